Imports System.ComponentModel
Imports System.IO
Imports Xunit

Public Class RalbeVexTests

    <Fact>
    Public Sub SavedFilterComesBackFromItsXmlFile()
        ' This is a real temporary file, and the Finally deletes it whether the assertions pass or
        ' fail.
        Dim file As String = Path.GetTempFileName()
        Try
            Using saved As New EventLogFilterDataSet()
                saved.TimeType = 5
                saved.StartDate = #2024-03-01#
                saved.EndDate = #2024-03-31#
                saved.Level = 2
                saved.Source = 11
                saved.PersonID = "7"
                saved.EntityID = "42"
                ' Category and PatientID are never set, so reading the file back gives their
                ' defaults, 0 and an empty string.
                saved.WriteXml(file)
            End Using
            Using loaded As New EventLogFilterDataSet()
                loaded.ReadXml(file)
                Assert.Equal(5, loaded.TimeType)
                Assert.Equal(#2024-03-01#, loaded.StartDate)
                Assert.Equal(#2024-03-31#, loaded.EndDate)
                Assert.Equal(2, loaded.Level)
                Assert.Equal(0, loaded.Category)
                Assert.Equal(11, loaded.Source)
                Assert.Equal("7", loaded.PersonID)
                Assert.Equal("", loaded.PatientID)
                Assert.Equal("42", loaded.EntityID)
            End Using
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    ''' <summary>
    ''' This subclass exposes the protected OnValidating, so the test can run validation without
    ''' moving focus between controls.
    ''' </summary>
    Private Class TestUserNameBox
        Inherits UserNameBox
        Public Sub Validate()
            OnValidating(New CancelEventArgs())
        End Sub
    End Class

    <Fact>
    Public Sub UserNameBoxTakesANumberAsThePersonIDAndRaisesOnlyOnChange()
        Using box As New TestUserNameBox()
            Dim raised As Integer = 0
            AddHandler box.UserNameChanged, Sub() raised += 1
            ' The spaces around the number are trimmed, and the PersonID comes back as plain 15.
            box.Text = " 15 "
            box.Validate()
            ' A second validation with unchanged text must not raise UserNameChanged again, so the
            ' count stays at 1.
            box.Validate()
            Assert.Equal("15", box.PersonID)
            Assert.Equal(1, raised)
            ' Reset clears the text and whatever the box compares against, so entering the same
            ' number again counts as a change and raises the event a second time.
            box.Reset()
            Assert.Equal("", box.Text)
            box.Text = "15"
            box.Validate()
            Assert.Equal(2, raised)
        End Using
    End Sub

End Class
