''' <summary>
''' Event data holding one settable Point offset, stored in a private field and starting at (0,0)
''' after construction.
''' </summary>
Public Class EnsurePageControlVisibleEventArgs
	Inherits System.EventArgs

	Private _Offset As System.Drawing.Point

	Public Property Offset() As System.Drawing.Point
		Get
			Return _Offset
		End Get
		Set
			_Offset = value
		End Set
	End Property

	Public Sub New()
	End Sub
End Class
