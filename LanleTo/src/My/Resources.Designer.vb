Option Strict On
Option Explicit On

Imports System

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

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("LanleTo.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to The database server cannot be reached. Please check the network connection and t.
        ''' </summary>
        Friend ReadOnly Property A001() As String
            Get
                Return ResourceManager.GetString("A001", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to The database server answers, but the database could not be opened. Please contac.
        ''' </summary>
        Friend ReadOnly Property A002() As String
            Get
                Return ResourceManager.GetString("A002", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Patients.
        ''' </summary>
        Friend ReadOnly Property A006() As String
            Get
                Return ResourceManager.GetString("A006", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Find, open and add patients.
        ''' </summary>
        Friend ReadOnly Property A007() As String
            Get
                Return ResourceManager.GetString("A007", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Reports.
        ''' </summary>
        Friend ReadOnly Property A008() As String
            Get
                Return ResourceManager.GetString("A008", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Run and manage reports.
        ''' </summary>
        Friend ReadOnly Property A009() As String
            Get
                Return ResourceManager.GetString("A009", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Tools.
        ''' </summary>
        Friend ReadOnly Property A010() As String
            Get
                Return ResourceManager.GetString("A010", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Administration tools.
        ''' </summary>
        Friend ReadOnly Property A011() As String
            Get
                Return ResourceManager.GetString("A011", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Event Log.
        ''' </summary>
        Friend ReadOnly Property A012() As String
            Get
                Return ResourceManager.GetString("A012", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to View the audit log.
        ''' </summary>
        Friend ReadOnly Property A013() As String
            Get
                Return ResourceManager.GetString("A013", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Q&amp;A.
        ''' </summary>
        Friend ReadOnly Property A019() As String
            Get
                Return ResourceManager.GetString("A019", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Questions and answers about data forms.
        ''' </summary>
        Friend ReadOnly Property A020() As String
            Get
                Return ResourceManager.GetString("A020", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to There are {0} question(s) waiting for you..
        ''' </summary>
        Friend ReadOnly Property A021() As String
            Get
                Return ResourceManager.GetString("A021", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Switch to the Training database? Data entered there is for practice only..
        ''' </summary>
        Friend ReadOnly Property A022() As String
            Get
                Return ResourceManager.GetString("A022", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to You are logged on to the Training database. Data entered here is for practice on.
        ''' </summary>
        Friend ReadOnly Property A023() As String
            Get
                Return ResourceManager.GetString("A023", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to You are logged on to the Local database..
        ''' </summary>
        Friend ReadOnly Property A024() As String
            Get
                Return ResourceManager.GetString("A024", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Reset the password of {0}.
        ''' </summary>
        Friend ReadOnly Property A025() As String
            Get
                Return ResourceManager.GetString("A025", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Production.
        ''' </summary>
        Friend ReadOnly Property A030() As String
            Get
                Return ResourceManager.GetString("A030", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Training.
        ''' </summary>
        Friend ReadOnly Property A031() As String
            Get
                Return ResourceManager.GetString("A031", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Local.
        ''' </summary>
        Friend ReadOnly Property A033() As String
            Get
                Return ResourceManager.GetString("A033", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to This computer is no longer trusted for your logon..
        ''' </summary>
        Friend ReadOnly Property A034() As String
            Get
                Return ResourceManager.GetString("A034", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to The file is not a valid patient data file..
        ''' </summary>
        Friend ReadOnly Property A035() As String
            Get
                Return ResourceManager.GetString("A035", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Import Patient Data.
        ''' </summary>
        Friend ReadOnly Property A036() As String
            Get
                Return ResourceManager.GetString("A036", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Completed..
        ''' </summary>
        Friend ReadOnly Property A037() As String
            Get
                Return ResourceManager.GetString("A037", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Nothing was imported..
        ''' </summary>
        Friend ReadOnly Property A038() As String
            Get
                Return ResourceManager.GetString("A038", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Please enter your user name and password..
        ''' </summary>
        Friend ReadOnly Property A039() As String
            Get
                Return ResourceManager.GetString("A039", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Your account is inactive. Please contact the system administrator..
        ''' </summary>
        Friend ReadOnly Property A040() As String
            Get
                Return ResourceManager.GetString("A040", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to The user name or password is wrong..
        ''' </summary>
        Friend ReadOnly Property A041() As String
            Get
                Return ResourceManager.GetString("A041", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Wrong password..
        ''' </summary>
        Friend ReadOnly Property A042() As String
            Get
                Return ResourceManager.GetString("A042", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to The answer to the secure question is wrong..
        ''' </summary>
        Friend ReadOnly Property A043() As String
            Get
                Return ResourceManager.GetString("A043", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to The password could not be reset..
        ''' </summary>
        Friend ReadOnly Property A044() As String
            Get
                Return ResourceManager.GetString("A044", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Your secure question has been saved..
        ''' </summary>
        Friend ReadOnly Property A045() As String
            Get
                Return ResourceManager.GetString("A045", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to The file is not a valid filter file..
        ''' </summary>
        Friend ReadOnly Property A046() As String
            Get
                Return ResourceManager.GetString("A046", resourceCulture)
            End Get
        End Property

        ''' <summary>
        '''   Looks up a localized string similar to Connecting to the database... attempt.
        ''' </summary>
        Friend ReadOnly Property A048() As String
            Get
                Return ResourceManager.GetString("A048", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property success_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("success_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fail_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fail_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property filter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("filter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property exit_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("exit_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property db() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("db", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property copy_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("copy_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property User() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("User", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Restore() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Restore", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HomeInstitution() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HomeInstitution", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Dictionary() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Dictionary", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
