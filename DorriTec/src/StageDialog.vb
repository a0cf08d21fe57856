''' <summary>
''' Dialog that asks for the stage a stored-procedure report runs for. SelectedStage 0 means no
''' stage, which the viewer sends as NULL (all stages).
''' </summary>
Public Class StageDialog
    Public ReadOnly Property SelectedStage As Integer
        Get
            Return CInt(nudStage.Value)
        End Get
    End Property
End Class
