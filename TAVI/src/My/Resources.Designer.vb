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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TAVI.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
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

        Friend ReadOnly Property T001() As String
            Get
                Return ResourceManager.GetString("T001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T002() As String
            Get
                Return ResourceManager.GetString("T002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T003() As String
            Get
                Return ResourceManager.GetString("T003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T008() As String
            Get
                Return ResourceManager.GetString("T008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T009() As String
            Get
                Return ResourceManager.GetString("T009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T010() As String
            Get
                Return ResourceManager.GetString("T010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T011() As String
            Get
                Return ResourceManager.GetString("T011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T012() As String
            Get
                Return ResourceManager.GetString("T012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T013() As String
            Get
                Return ResourceManager.GetString("T013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T014() As String
            Get
                Return ResourceManager.GetString("T014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T015() As String
            Get
                Return ResourceManager.GetString("T015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T016() As String
            Get
                Return ResourceManager.GetString("T016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T017() As String
            Get
                Return ResourceManager.GetString("T017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T018() As String
            Get
                Return ResourceManager.GetString("T018", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T019() As String
            Get
                Return ResourceManager.GetString("T019", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T036() As String
            Get
                Return ResourceManager.GetString("T036", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T037() As String
            Get
                Return ResourceManager.GetString("T037", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T038() As String
            Get
                Return ResourceManager.GetString("T038", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T039() As String
            Get
                Return ResourceManager.GetString("T039", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property T040() As String
            Get
                Return ResourceManager.GetString("T040", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property save_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("save_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Cancel_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icon_board_check() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_board_check", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property print_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("print_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Show_QA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Show_QA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Hide_QA() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Hide_QA", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fit_widht() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fit_widht", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fit_height() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fit_height", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Zoom_Out() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Zoom_Out", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property normal_size() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("normal_size", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property zoom_in() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("zoom_in", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property attachdoc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("attachdoc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property opendoc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("opendoc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property signature_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("signature_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P8() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P8", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P9() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P9", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P10() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P10", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P12() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("P12", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property imageicon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("imageicon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property soundfile() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("soundfile", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property videoicon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("videoicon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MSWord() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MSWord", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property excel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("excel", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ppticon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ppticon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pdf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pdf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property textfile() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("textfile", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
