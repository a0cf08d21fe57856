Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The part's images (blank placeholders) and strings.
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SeldaRel.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property SW001() As String
            Get
                Return ResourceManager.GetString("SW001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SW002() As String
            Get
                Return ResourceManager.GetString("SW002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SW003() As String
            Get
                Return ResourceManager.GetString("SW003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SW004() As String
            Get
                Return ResourceManager.GetString("SW004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SW005() As String
            Get
                Return ResourceManager.GetString("SW005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SW006() As String
            Get
                Return ResourceManager.GetString("SW006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SW007() As String
            Get
                Return ResourceManager.GetString("SW007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SW011() As String
            Get
                Return ResourceManager.GetString("SW011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SW012() As String
            Get
                Return ResourceManager.GetString("SW012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SW013() As String
            Get
                Return ResourceManager.GetString("SW013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SW014() As String
            Get
                Return ResourceManager.GetString("SW014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SW015() As String
            Get
                Return ResourceManager.GetString("SW015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property arrow_down() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("arrow_down", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property calendar() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("calendar", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property edit_icon() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("edit_icon", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property icon_delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("icon_delete", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property iconNew() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("iconNew", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ok() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ok", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property question() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("question", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Add_icon() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Add_icon", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property C() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("C", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property P() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("P", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property refresh() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("refresh", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property search() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("search", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property T() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("T", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property to_excel() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("to_excel", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
