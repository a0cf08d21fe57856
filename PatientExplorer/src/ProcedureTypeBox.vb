''' <summary>
''' Presents four procedure check boxes as one comma-separated string. Reading Values joins the
''' checked codes in the fixed order TAVR, SAVR, TMVR, SMVR, with no spaces. For example, SAVR and
''' SMVR checked gives "SAVR,SMVR", and nothing checked gives an empty string. Writing Values first
''' clears every box, then splits on commas and checks each box whose code matches a part after
''' trimming and upper-casing. So " tmvr ,TAVR" checks TMVR and TAVR, and unknown or repeated parts
''' are ignored. Append joins with a literal comma unless the running result is empty.
''' </summary>
Public Class ProcedureTypeBox
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property Values As String
        Get
            Dim result As String = ""
            If Me.TAVRCheckBox.Checked Then
                result = "TAVR"
            End If
            If Me.SAVRCheckBox.Checked Then
                result = Me.Append(result, "SAVR")
            End If
            If Me.TMVRCheckBox.Checked Then
                result = Me.Append(result, "TMVR")
            End If
            If Me.SMVRCheckBox.Checked Then
                result = Me.Append(result, "SMVR")
            End If
            Return result
        End Get
        Set(ByVal value As String)
            Me.TAVRCheckBox.Checked = False
            Me.SAVRCheckBox.Checked = False
            Me.TMVRCheckBox.Checked = False
            Me.SMVRCheckBox.Checked = False
            Dim parts() As String = value.Split(","c)
            For Each s As String In parts
                Select Case s.Trim.ToUpper
                    Case "TAVR"
                        Me.TAVRCheckBox.Checked = True
                    Case "SAVR"
                        Me.SAVRCheckBox.Checked = True
                    Case "TMVR"
                        Me.TMVRCheckBox.Checked = True
                    Case "SMVR"
                        Me.SMVRCheckBox.Checked = True
                End Select
            Next
        End Set
    End Property

    Private Function Append(ByVal sourceString As String, ByVal strToAppend As String, Optional delimit As String = ",") As String
        If sourceString.Length = 0 Then
            Return strToAppend
        Else
            Return String.Format("{0},{1}", sourceString, strToAppend)
        End If
    End Function

End Class
