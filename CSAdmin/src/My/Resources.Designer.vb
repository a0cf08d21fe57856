Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("CSAdmin.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property C000() As String
            Get
                Return ResourceManager.GetString("C000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property C100() As String
            Get
                Return ResourceManager.GetString("C100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property C101() As String
            Get
                Return ResourceManager.GetString("C101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property C102() As String
            Get
                Return ResourceManager.GetString("C102", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property C200() As String
            Get
                Return ResourceManager.GetString("C200", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property C201() As String
            Get
                Return ResourceManager.GetString("C201", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property C202() As String
            Get
                Return ResourceManager.GetString("C202", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property C203() As String
            Get
                Return ResourceManager.GetString("C203", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property C204() As String
            Get
                Return ResourceManager.GetString("C204", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property C205() As String
            Get
                Return ResourceManager.GetString("C205", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property C206() As String
            Get
                Return ResourceManager.GetString("C206", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property hospital() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hospital", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property personnel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("personnel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property system_tools() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("system_tools", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
