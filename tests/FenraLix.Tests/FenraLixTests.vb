Imports Xunit
Imports FenraLix

Public Class FenraLixTests

    <Fact>
    Public Sub PHNBoxAcceptsAValidPHNAndRefusesAWrongCheckDigit()
        ' IsPHN turns on checking of the number as a PHN.
        Dim box As New PHNBox() With {.IsPHN = True}
        Dim completed As Integer
        AddHandler box.PHNCompleted, Sub() completed += 1
        Using f = Host(box)
            ' The spaces and the letter typed are dropped, leaving ten digits. A complete number
            ' with a valid check digit raises PHNCompleted once and opens no dialog.
            Dim seen = Dialogs(Sub() Type(box, "9123 456 798x"))
            Assert.Empty(seen)
            Assert.Equal("9123456798", box.Text)
            Assert.Equal(1, completed)
            Assert.True(f.ValidateChildren(ValidationConstraints.None))

            box.SelectAll()
            ' The same number with its last digit changed fails the check digit. A message appears
            ' and PHNCompleted is not raised a second time.
            seen = Dialogs(Sub() Type(box, "9123456797"))
            Assert.Equal({"Invalid PHN"}, seen)
            Assert.Equal(1, completed)
            Dim valid As Boolean
            ' Validating the invalid text shows the same message again, and ValidateChildren
            ' returns False.
            seen = Dialogs(Sub() valid = f.ValidateChildren(ValidationConstraints.None))
            Assert.False(valid)
            Assert.Equal({"Invalid PHN"}, seen)
        End Using
    End Sub

    <Fact>
    Public Sub PhoneBoxFormatsTypedDigitsAndQueriesAShortNumber()
        Dim box As New PhoneBox()
        Using f = Host(box)
            ' Letters are dropped while typing, but the x marker may stay, so the text is compared
            ' with x removed.
            Type(box, "604a555b1234x12")
            Assert.Equal("604555123412", box.Text.Replace("x", ""))
            ' Formatting happens on validation: the area code goes in parentheses, a dash follows
            ' the exchange and the extension follows " x".
            Assert.Empty(Dialogs(Sub() Assert.True(f.ValidateChildren(ValidationConstraints.None))))
            Assert.Equal("(604) 555-1234 x12", box.Text)

            box.SelectAll()
            Type(box, "55512")
            Dim valid As Boolean = True
            ' A number that is too short is queried. Answering No keeps the text as typed and
            ' fails validation.
            Assert.Equal({"Invalid phone number"}, Dialogs(Sub() valid = f.ValidateChildren(ValidationConstraints.None), DialogResult.No))
            Assert.False(valid)
            Assert.Equal("55512", box.Text)
            ' Answering Yes accepts the number, and the partial digits are formatted as far as
            ' they go: "(555) 12".
            Dialogs(Sub() valid = f.ValidateChildren(ValidationConstraints.None), DialogResult.Yes)
            Assert.True(valid)
            Assert.Equal("(555) 12", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PostalCodeBoxFormatsACanadianCodeAndRefusesOthers()
        Dim box As New PostalCodeBox()
        Using f = Host(box)
            ' The dash is dropped while typing and the letters keep their case. Validation then
            ' upper-cases them and puts a space in the middle.
            Type(box, "k1a-0b1")
            Assert.Equal("k1a0b1", box.Text)
            Assert.Empty(Dialogs(Sub() Assert.True(f.ValidateChildren(ValidationConstraints.None))))
            Assert.Equal("K1A 0B1", box.Text)

            ' A code that begins with a digit is refused at validation with the postal code
            ' message.
            box.Text = "1a1a1a"
            Dim valid As Boolean = True
            Assert.Equal({"Invalid Postal code"}, Dialogs(Sub() valid = f.ValidateChildren(ValidationConstraints.None)))
            Assert.False(valid)

            ' Setting Country to US turns CodeType to Zip. From then on the typed letter is
            ' dropped, and the digits pass validation unchanged.
            box.Country = "US"
            Assert.Equal(PostalCodeBox.PostalCodeTypes.Zip, box.CodeType)
            box.Text = ""
            Type(box, "9021a0")
            Assert.Equal("90210", box.Text)
            Assert.Empty(Dialogs(Sub() Assert.True(f.ValidateChildren(ValidationConstraints.None))))
        End Using
    End Sub

    <Fact>
    Public Sub NumericBoxKeepsToItsRange()
        ' The range bounds are given as strings.
        Dim box As New NumericBox() With {.MinValue = "1", .MaxValue = "100"}
        Using f = Host(box)
            ' The letter is dropped, leaving 150, which is above MaxValue 100.
            Type(box, "1a50")
            Assert.Equal("150", box.Text)
            Dim valid As Boolean = True
            Assert.Equal({"Invalid value"}, Dialogs(Sub() valid = f.ValidateChildren(ValidationConstraints.None)))
            Assert.False(valid)

            ' 0 is below MinValue 1 and is refused with the same message.
            box.Text = "0"
            Assert.Equal({"Invalid value"}, Dialogs(Sub() valid = f.ValidateChildren(ValidationConstraints.None)))
            Assert.False(valid)

            ' A value in range passes and is normalized on validation: the leading zeros and the
            ' trailing zero go, so 007.50 becomes 7.5.
            box.Text = "007.50"
            Assert.Empty(Dialogs(Sub() valid = f.ValidateChildren(ValidationConstraints.None)))
            Assert.True(valid)
            Assert.Equal("7.5", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DatePickerTakesATypedDateAndOnePickedInItsCalendar()
        Dim picker As New DatePicker()
        Dim changes As Integer
        AddHandler picker.ValueChanged, Sub() changes += 1
        Using f = Host(picker)
            ' Typing goes into the inner txtDate box. After validation the picker holds the date,
            ' shows it as a long date and has raised ValueChanged once.
            Dim txt = CType(picker.Controls("txtDate"), TextBoxBase)
            Type(txt, "2020-03-05")
            Assert.Empty(Dialogs(Sub() Assert.True(f.ValidateChildren(ValidationConstraints.None))))
            Assert.True(picker.HasDate)
            Assert.Equal(New Date(2020, 3, 5), picker.DateValue)
            Assert.Equal(New Date(2020, 3, 5).ToLongDateString(), picker.Text)
            Assert.Equal(1, changes)

            ' The calendar opens on the date held; a day picked there becomes the value.
            Dim opened As Date
            ' Reads the date the calendar opened on, then raises a day selection on its
            ' MonthCalendar as a click on that day would.
            Dim pick = Sub(cal As Form)
                           Dim month = CType(cal.Controls("ctlMonthCalendar"), MonthCalendar)
                           opened = month.SelectionStart
                           Raise(month, "OnDateSelected", New DateRangeEventArgs(New Date(2021, 7, 9), New Date(2021, 7, 9)))
                       End Sub
            ' A left mouse-down on Button1 opens the calendar as exactly one dialog, and pick
            ' chooses the day inside it.
            Assert.Single(Dialogs(Sub() Raise(picker.Controls("Button1"), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)), answer:=pick))
            Assert.Equal(New Date(2020, 3, 5), opened)
            Assert.Equal(New Date(2021, 7, 9), picker.DateValue)
            Assert.Equal(2, changes)

            txt.SelectAll()
            ' A date after today is refused at validation, and DateValue keeps the day picked in
            ' the calendar.
            Type(txt, Today.AddDays(2).ToString("yyyy-MM-dd"))
            Dim valid As Boolean = True
            Assert.Single(Dialogs(Sub() valid = f.ValidateChildren(ValidationConstraints.None)))
            Assert.False(valid)
            Assert.Equal(New Date(2021, 7, 9), picker.DateValue)
        End Using
    End Sub

    <Fact>
    Public Sub DatePickerKeepsUnknownChosenInItsCalendar()
        Dim picker As New DatePicker() With {.AllowUnknown = True}
        Using f = Host(picker)
            ' Unknown chosen in the calendar is the value, and it passes validation.
            Dim pick = Sub(cal As Form) CType(cal.Controls("lblUnknown"), Button).PerformClick()
            Assert.Single(Dialogs(Sub() Raise(picker.Controls("Button1"), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)), answer:=pick))
            Assert.Equal("Unknown", picker.Text)
            Assert.Empty(Dialogs(Sub() Assert.True(f.ValidateChildren(ValidationConstraints.None))))
        End Using
    End Sub

    <Fact>
    Public Sub OptionBoxSetsItsValueFromItsList()
        Dim box As New OptionBox()
        ' Each ChoiceItem pairs the text shown with the value stored: "Beta" is shown and "B" is
        ' stored.
        box.ChoiceItems.Add(New ChoiceItem("Alpha", "A"))
        box.ChoiceItems.Add(New ChoiceItem("Beta", "B"))
        Dim changed As Integer
        AddHandler box.TextChanged, Sub() changed += 1
        Using f = Host(box)
            CType(box.Controls("btnPopup"), DropDownButton).PerformClick()
            ' The popup is its own SingleChoiceForm, found among the open forms once the drop-down
            ' button is clicked.
            Dim popup = Application.OpenForms.OfType(Of SingleChoiceForm)().Single()
            Dim choice = popup.Controls("ctlSingleChoice")
            ' Option1 shows the second item, so the options are numbered from 0 in list order.
            Assert.Equal("Beta", choice.Controls("Option1").Text)
            ' Checking an option completes the choice: the popup hides, Value becomes the item's
            ' value, TextChanged fires once and the popup is disposed.
            CType(choice.Controls("Option1"), CheckBox).Checked = True
            Assert.False(popup.Visible)
            Assert.Equal("B", box.Value)
            Assert.Equal(1, changed)
            Assert.True(popup.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub CollapsibleSplitterCollapsesAndRestoresItsPanel()
        Dim panel As New Panel() With {.Dock = DockStyle.Right, .Width = 200}
        Dim splitter As New CollapsibleSplitter() With {.Dock = DockStyle.Right, .ControlToHide = panel}
        Dim states As New List(Of CollapsibleSplitter.SplitterState)
        AddHandler splitter.StateChanged, Sub() states.Add(splitter.State)
        Using f = Host(New Panel() With {.Dock = DockStyle.Fill}, splitter, panel)
            f.Width = 600
            ' SplitterDistance sets the width of ControlToHide directly.
            splitter.SplitterDistance = 150
            Assert.Equal(150, panel.Width)

            splitter.Collapse()
            Assert.True(splitter.IsCollapsed)
            Assert.False(panel.Visible)
            ' A distance set while collapsed is the width the panel gets back.
            splitter.SplitterDistance = 180
            splitter.Expand()
            Assert.True(panel.Visible)
            Assert.Equal(180, panel.Width)

            ' A click on the grip in the middle of the splitter toggles it.
            Dim middle As New MouseEventArgs(MouseButtons.Left, 1, splitter.Width \ 2, splitter.Height \ 2, 0)
            Raise(splitter, "OnMouseDown", middle)
            Assert.True(splitter.IsCollapsed)
            Raise(splitter, "OnMouseDown", middle)
            Assert.False(splitter.IsCollapsed)
            ' Toggling with the grip keeps the distance that was set before.
            Assert.Equal(180, splitter.SplitterDistance)
            ' StateChanged fires on every change, whether it comes from Collapse and Expand or
            ' from a mouse click.
            Assert.Equal("Collapsed Expanded Collapsed Expanded", String.Join(" ", states))
        End Using
    End Sub
End Class
