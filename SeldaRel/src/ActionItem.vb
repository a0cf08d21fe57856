''' <summary>
''' One element rule: when the handler fires (the element's data changes or it is clicked) and the
''' value matches OnValue, the target elements (Element, "a|b") are enabled, disabled, hidden, shown
''' or given SetValue.
''' </summary>
Public Class ActionItem

    Public Enum HandlerTypeEnums
        OnDataChange
        OnClick
    End Enum

    Public Enum ActionTypeEnums
        ChangeValue
        Disable
        Enable
        Hide
        Visible
    End Enum

    Public Property HandlerType As HandlerTypeEnums = HandlerTypeEnums.OnDataChange
    Public Property ActionType As ActionTypeEnums = ActionTypeEnums.ChangeValue
    Public Property Element As String = String.Empty
    Public Property OnValue As String = String.Empty
    Public Property HasValueToChange As Boolean

    Private _setValue As String = String.Empty
    Public Property SetValue As String
        Get
            Return _setValue
        End Get
        Set(value As String)
            _setValue = value
            HasValueToChange = True
        End Set
    End Property

    ''' <summary>
    ''' Reads one rule node, e.g. &lt;OnDataChange action="Disable" element="a|b" onvalue="!yes"/&gt;
    ''' or &lt;action handler="OnClick" action="ChangeValue" element="c" setvalue="=[a]*2"/&gt;.
    ''' Unknown handler or action names keep the defaults (OnDataChange, ChangeValue).
    ''' </summary>
    Public Sub Parse(node As Xml.XmlNode)
        If String.Compare(node.Name, "onclick", True) = 0 Then HandlerType = HandlerTypeEnums.OnClick
        For Each attr As Xml.XmlAttribute In node.Attributes
            Select Case attr.Name.ToLower
                Case "handler" : [Enum].TryParse(attr.Value, True, HandlerType)
                Case "action", "type" : [Enum].TryParse(attr.Value, True, ActionType)
                Case "element", "elements" : Element = attr.Value
                Case "onvalue" : OnValue = attr.Value
                Case "setvalue" : SetValue = attr.Value
            End Select
        Next
    End Sub

End Class
