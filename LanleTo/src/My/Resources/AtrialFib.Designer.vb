Namespace My.Resources
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Friend Class AtrialFib
    
    Private Shared resourceMan As Global.System.Resources.ResourceManager
    
    Private Shared resourceCulture As Global.System.Globalization.CultureInfo
    
    Friend Sub New()
        MyBase.New
    End Sub
    
    '<summary>
    '  Returns the cached ResourceManager instance used by this class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleTo.AtrialFib", GetType(AtrialFib).Assembly)
                resourceMan = temp
            End If
            Return resourceMan
        End Get
    End Property
    
    '<summary>
    '  Overrides the current thread's CurrentUICulture property for all
    '  resource lookups using this strongly typed resource class.
    '</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
        Get
            Return resourceCulture
        End Get
        Set
            resourceCulture = value
        End Set
    End Property
    
    Friend Shared ReadOnly Property cfold16() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("cfold16", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    Friend Shared ReadOnly Property NEW16() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("NEW16", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    Friend Shared ReadOnly Property no() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("no", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    Friend Shared ReadOnly Property open_folder() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("open_folder", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    Friend Shared ReadOnly Property Page16() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("Page16", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    Friend Shared ReadOnly Property pkg16() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("pkg16", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    Friend Shared ReadOnly Property PROPS() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("PROPS", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    Friend Shared ReadOnly Property style() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("style", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    Friend Shared ReadOnly Property tag_node() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("tag_node", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    Friend Shared ReadOnly Property TOOL16() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("TOOL16", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
    
    Friend Shared ReadOnly Property word() As System.Drawing.Icon
        Get
            Dim obj As Object = ResourceManager.GetObject("word", resourceCulture)
            Return CType(obj,System.Drawing.Icon)
        End Get
    End Property
End Class
End Namespace
