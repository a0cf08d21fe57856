''' <summary>
''' Multi-line box for a report's script: the SQL text that a SQL report runs, or the name of the
''' stored procedure that a stored-procedure report runs.
''' </summary>
Public Class ScriptTextBox
    Inherits System.Windows.Forms.TextBox

    ''' <summary>How a report gets its rows. The values are the reports' reportTypeID; 0 is a built-in report.</summary>
    Public Enum ReportTypes
        SQL = 1
        StoredProcedure = 2
    End Enum

    Public Sub New()
        Multiline = True
        AcceptsReturn = True
        AcceptsTab = True
        WordWrap = False
        ScrollBars = System.Windows.Forms.ScrollBars.Both
        Font = New Font(FontFamily.GenericMonospace, 9.0!)
    End Sub
End Class
