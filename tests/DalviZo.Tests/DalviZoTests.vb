Imports Xunit

Public Class DalviZoTests

    <Fact>
    Public Sub RegisteredFieldsAndTableRowsComeBackFromToXMLAndParseFormData()
        ' The form is filled through AddElement and Update and then written with ToXML, and a
        ' second instance reads that text back. The test therefore checks the whole round trip,
        ' not the writer or the parser alone.
        Dim form As New DalviZo()
        form.FormTypeName = "Baseline"
        form.AddElement("Vitals", "Vital signs", "Weight", False, True, "V001", "Weight", "", "txtWeight", False, 1, "Numeric")
        ' With the arguments given here, ToXML writes the Weight element with the attribute
        ' Lock="True" around the value 72, as the assertion below expects.
        form.Update("Vitals", "Weight", "72", True, True)
        Dim columns As New List(Of SColumn) From {New SColumn("Drug"), New SColumn("Dose")}
        form.AddTable("Meds", "Medications", columns, 1)
        Dim row = form.GetDataTable("Meds").NewRow("Meds")
        row.SetValue("Drug", "Aspirin", False)
        row.SetValue("Dose", "81", False)
        form.GetDataTable("Meds").AddRow(row)

        Dim xml = form.ToXML()
        Assert.Contains("FormType=""Baseline""", xml)
        Assert.Contains("<Weight Lock=""True"">72</Weight>", xml)
        ' ToXML leaves form properties out of its output, so the reopened form gets them only from
        ' the third argument of ParseFormData.
        Assert.DoesNotContain("FormProperties", xml)

        Dim reopened As New DalviZo()
        ' The reopened form is given the same Meds columns before ParseFormData runs. The row
        ' count and the Dose value are then read from that table.
        reopened.AddTable("Meds", "Medications", columns, 1)
        reopened.ParseFormData(xml, "<PatientDemographics><LastName>Doe</LastName></PatientDemographics>",
                               "<FormProperties><FormID>12</FormID></FormProperties>")
        Assert.Equal("72", reopened.GetValue("Vitals", "Weight"))
        Assert.Equal(1, reopened.GetDataTable("Meds").RowCount)
        Assert.Equal("81", reopened.GetDataTable("Meds").GetRow(0).GetValue("Dose"))
        ' FormID arrives as the text 12 inside the FormProperties XML. It is checked as the
        ' Integer 12 on the group, cast to FormInfoDataGroup.
        Assert.Equal(12, CType(reopened.GetDataGroupByName("FormProperties"), FormInfoDataGroup).FormID)
    End Sub

    <Fact>
    Public Sub FieldRegisteredAsEnabledIsEnabled()
        ' FormMapView flags an empty field only when it is enabled.
        Dim form As New DalviZo()
        form.AddElement("Vitals", "Vital signs", "Weight", False, True, "V001", "Weight", "", "txtWeight", False, 1, "Numeric")
        Assert.True(form.GetElementByCode("Vitals", "Vital signs", "V001").Enabled)
    End Sub

    <Fact>
    Public Sub FieldRegisteredAsMandatoryIsMandatoryWhateverItsValue()
        Dim form As New DalviZo()
        form.AddElement("Vitals", "Vital signs", "Weight", False, True, "V001", "Weight", "", "txtWeight", True, 1, "Numeric")
        form.AddElement("Vitals", "Vital signs", "Height", False, True, "V002", "Height", "", "txtHeight", False, 1, "Numeric")
        ' Height gets a value and Weight stays empty. IsMandatory still follows only the flag
        ' passed to AddElement: True for V001 and False for V002.
        form.Update("Vitals", "Height", "170", True, True)
        Assert.True(form.IsMandatory("Vitals", "Vital signs", "V001"))
        Assert.False(form.IsMandatory("Vitals", "Vital signs", "V002"))
    End Sub

    <Fact>
    Public Sub PatientInfoHidesIdentifyingFieldsUnlessTheViewerMaySeeThem()
        Dim patient As New PatientInfoDataGroup()
        patient.LastName = "Doe"
        patient.BirthDate = "1950-03-04"
        patient.Email = "jane@example.org"
        patient.City = "Springfield"

        ' With CanViewPatientIdentifier unset, the getters mask the values. The last name comes
        ' back as three asterisks, the birth date is cut to its year and the email is empty, while
        ' the city is returned unchanged.
        Assert.Equal("***", patient.LastName)
        Assert.Equal("1950", patient.BirthDate)
        Assert.Equal("", patient.Email)
        Assert.Equal("Springfield", patient.City)

        ' The flag is set only after the values were stored, yet the full values come back. The
        ' masking is therefore done on read, and the stored values are kept whole.
        patient.CanViewPatientIdentifier = True
        Assert.Equal("Doe", patient.LastName)
        Assert.Equal("jane@example.org", patient.Email)
    End Sub
End Class
