' Presents two check boxes as an exclusive choice, with CheckBox1 meaning No and CheckBox2 meaning
' Yes, and exposes it as the string Value: "No", "Yes" or empty. User clicks go through the change
' handlers, which keep at most one box checked and raise ValueChanged when the string changes.
' Assigning Value sets the boxes with _ignoreClickAction on, so it never raises the event.
Imports System.ComponentModel
Imports System.Windows.Forms

<DefaultBindingProperty("Value")>
Partial Public Class NoYesOptionBox
    Inherits UserControl

#Region "Variables"
    Public Event ValueChanged As EventHandler
    Private _value As String
    Private _init As Boolean
    ''' <summary>
    ''' True while the Value setter changes the boxes, so the handlers neither rewrite _value nor
    ''' raise ValueChanged.
    ''' </summary>
    Private _ignoreClickAction As Boolean
    Private _spacing As Integer
#End Region

#Region "Constructors"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _value = String.Empty
    End Sub
#End Region

#Region "Properties"

    <Browsable(True)>
    <DefaultValue(0), Category("Layout")>
    Public Property Spacing() As Integer
        Get
            Return _spacing
        End Get
        Set(value As Integer)
            _spacing = value
        End Set
    End Property

    <Browsable(True)>
    <DefaultValue(GetType(String), ""), Category("Data")>
    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal Value As String)
            _ignoreClickAction = True
            If Value Is Nothing Then
                Clear()
                _value = ""
            Else
                ' Input is trimmed and upper-cased, so " true " becomes "TRUE" and selects Yes.
                Select Case Value.Trim.ToUpper
                    Case "YES", "TRUE", "1"
                        CheckBox1.Checked = False
                        CheckBox2.Checked = True
                        _value = "Yes"
                    Case "NO", "FALSE", "0"
                        CheckBox1.Checked = True
                        CheckBox2.Checked = False
                        _value = "No"
                    ' Other text unchecks both boxes and empties _value.
                    Case Else
                        Clear()
                        _value = ""
                End Select
            End If
            _ignoreClickAction = False
        End Set
    End Property

    <Browsable(True)>
    <Category("Behavior")>
    <DefaultValue(GetType(String), "")>
    Public Property NullValue() As Object = ""

#End Region

#Region "Subroutines"

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object,
                                         ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Not _ignoreClickAction Then
            ' Unchecking the other box re-enters its handler, which stores the new value and
            ' raises ValueChanged. Back here the values already match, so one click raises the
            ' event once.
            If CheckBox1.Checked AndAlso CheckBox2.Checked Then
                CheckBox2.Checked = False
            End If
            Dim newvalue As String = BuildValue()
            If _value <> newvalue Then
                _value = newvalue
                RaiseEvent ValueChanged(Me, New EventArgs)
            End If
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object,
                                         ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If Not _ignoreClickAction Then
            If CheckBox2.Checked AndAlso CheckBox1.Checked Then
                CheckBox1.Checked = False
            End If
            Dim newvalue As String = BuildValue()
            If _value <> newvalue Then
                _value = newvalue
                RaiseEvent ValueChanged(Me, New EventArgs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' CheckBox1 wins if both boxes are checked, and neither checked gives an empty string.
    ''' </summary>
    Private Function BuildValue() As String
        If CheckBox1.Checked Then
            Return "No"
        ElseIf CheckBox2.Checked Then
            Return "Yes"
        End If
        Return ""
    End Function

    Private Sub Clear()
        CheckBox1.Checked = False
        CheckBox2.Checked = False
    End Sub

#End Region

End Class
