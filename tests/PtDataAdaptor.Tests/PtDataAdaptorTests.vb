Imports Xunit
Imports PtDataAdaptor.UID

Public Class PtDataAdaptorTests

    <Fact>
    Public Sub UIDComesBackFromItsXML()
        ' The user name holds angle brackets, so the round trip checks that they are escaped when
        ' written and restored when read, alongside the numeric, enum and boolean fields.
        Dim user As New UID With {
            .UserID = 5, .UserName = "jdoe <QA>", .UserType = UserTypes.SiteAdmin,
            .AccessLevel = AccessLevels.Hospital, .HomeInstitutionID = 3,
            .HomeInstitutionName = "General", .HomeInstitutionAbbrev = "GH", .HomeInstitutionCode = "G01",
            .CanViewPatientID = True}
        ' This flag is set outside the initializer, and the parsed copy must still report it as
        ' True.
        user.AllowCopyDataDictionary = True

        Dim xml = user.XMLString
        ' The serialized form is expected on one line, with no line feeds in it.
        Assert.DoesNotContain(vbLf, xml)
        Dim back As New UID(xml)
        ' Serializing the parsed copy must give back the identical string, so element order and
        ' formatting are stable from one round trip to the next.
        Assert.Equal(xml, back.XMLString)
        Assert.Equal("jdoe <QA>", back.UserName)
        Assert.Equal(UserTypes.SiteAdmin, back.UserType)
        Assert.True(back.AllowCopyDataDictionary)
        ' A UID built without arguments serializes to an empty string, not to an empty UID
        ' element.
        Assert.Equal("", New UID().XMLString)

        ' Parsing again into an object that already holds values, with only UserID given: the
        ' other numbers and flags come out as 0 and False and the text fields are left out, so
        ' nothing is kept from the earlier parse.
        back.Parse("<UID><UserID>6</UserID></UID>")
        Assert.Equal("<UID><UserID>6</UserID><UserType>0</UserType><AccessLevel>0</AccessLevel><HomeInstitutionID>0</HomeInstitutionID><CanViewPatientID>False</CanViewPatientID><AllowCopyDataDictionary>False</AllowCopyDataDictionary></UID>", back.XMLString)
    End Sub

    ''' <summary>
    ''' CSPSMain: event log and data dictionary from ClinicalSupervisor up, tools from Tier2DM up,
    ''' data review for ClinicalSupervisor only, backup for SystemAdmin only.
    ''' </summary>
    <Fact>
    Public Sub UserTypesStandInTheOrderTheMainWindowCompares()
        Dim seen = Function(stored As Integer) New UID($"<UID><UserID>1</UserID><UserType>{stored}</UserType></UID>").UserType
        Assert.False(seen(0) >= UserTypes.ClinicalSupervisor)
        Assert.True(seen(1) >= UserTypes.ClinicalSupervisor AndAlso seen(1) < UserTypes.Tier2DM)
        Assert.True(seen(1) = UserTypes.ClinicalSupervisor AndAlso seen(2) <> UserTypes.ClinicalSupervisor)
        Assert.True(seen(2) = UserTypes.Tier1DM AndAlso seen(2) < UserTypes.Tier2DM)
        Assert.True(seen(3) >= UserTypes.Tier2DM AndAlso seen(3) <> UserTypes.SystemAdmin)
        Assert.True(seen(255) >= UserTypes.Tier2DM AndAlso seen(255) = UserTypes.SysAdmin)
    End Sub

    <Fact>
    Public Sub EncryptionGivesBackTheTextOnlyUnderTheSameKey()
        Dim cipher = New Encryption("key one").EncryptData("AB123456789")
        Assert.NotEqual("AB123456789", cipher)
        Assert.Equal(cipher, New Encryption("key one").EncryptData("AB123456789"))
        Assert.Equal("AB123456789", New Encryption("key one").DecryptData(cipher))
        Assert.NotEqual(cipher, New Encryption("key two").EncryptData("AB123456789"))
    End Sub
End Class
