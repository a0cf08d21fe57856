' Hosts the PageBase controls that make up one patient form and moves its data between XML, the
' pages and the database. OpenForm only stores the incoming strings, ParseData loads them into one
' shared DalviZo data source, and BindingData then makes each page populate itself from it. ToXML,
' Save and Submit call CheckInData first, so every page pushes its edits back before serialising.
' ReadOnly, WaterMaker and ZoomRatio are pushed down to every page, and page events bubble up as
' DataChanged and ElementClick. Scrolling to a page or element is stored as a pending position and
' applied later by the tmrFlick timer.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Public Class FormBase

    ''' <summary>
    ''' Raised by FireDataChange, which each page's own DataChanged reaches through
    ''' Page_DataChanged; it is suppressed while the form is read-only.
    ''' </summary>
    Public Event DataChanged As EventHandler
    ''' <summary>
    ''' The sender is the clicked or located element, not this form, whether the event is forwarded
    ''' from a page or raised by NavigateTo.
    ''' </summary>
    Public Event ElementClick As EventHandler

    ''' <summary>
    ''' Dirty flag: set through FireDataChange or IsDataChanged, and reset to False by ParseData
    ''' after fresh data is loaded.
    ''' </summary>
    Private _dataChanged As Boolean
    ''' <summary>
    ''' Raw form data string, filled by OpenForm or the FormData setter and read only when ParseData
    ''' hands it to the data source.
    ''' </summary>
    Private _formData As String
    Private _patientInfo As String
    ''' <summary>
    ''' Pending scroll request (position, target page and whether to focus it), written by GotoPage
    ''' or NavigateTo and consumed by tmrFlick_Tick.
    ''' </summary>
    Private _locationToMove As Point
    Private _pageToGo As Short
    Private _readOnly As Boolean
    Private _waterMaker As String
    Private _focusOnPage As Boolean

    ''' <summary>
    ''' Declared WithEvents so the PrintPage and QueryPageSettings handlers attach; Print creates a
    ''' new document on every call.
    ''' </summary>
    Private WithEvents _pdPrtDoc As PrintDocument
    ''' <summary>
    ''' Zero-based index into Controls of the next page to print; Print resets it and each PrintPage
    ''' advances it.
    ''' </summary>
    Private _currentPrintPage As Short

    ''' <summary>
    ''' One instance for the whole form, handed to every page in FormBase_ControlAdded so all pages
    ''' read and write the same data.
    ''' </summary>
    Private ReadOnly _dataSource As DalviZo.DalviZo
    ''' <summary>
    ''' Holds the IDs and names behind FormID, FormTitle, FormType, InstitutionID and FormTypeName;
    ''' OpenForm loads it from XML and ParseData serialises it back.
    ''' </summary>
    Private ReadOnly _formInfo As DalviZo.FormInfoDataGroup

    Public Sub New()
        InitializeComponent()
        ' Created with an empty string so the form-info properties have a backing object before
        ' OpenForm runs.
        _formInfo = New DalviZo.FormInfoDataGroup("")
        ' g_userName is a shared global, so constructing any form clears it for every reader.
        g_userName = String.Empty
        _formData = String.Empty
        _patientInfo = String.Empty
        _locationToMove = Nothing

        _dataSource = New DalviZo.DalviZo
        _waterMaker = String.Empty
    End Sub

    Protected WriteOnly Property PatientInfo() As String
        Set(ByVal Value As String)
            _patientInfo = Value
        End Set
    End Property

    Protected WriteOnly Property FormData() As String
        Set(ByVal Value As String)
            _formData = Value
        End Set
    End Property

    Public Property WaterMaker() As String
        Get
            Return _waterMaker
        End Get
        Set(ByVal Value As String)
            _waterMaker = Value
            ' The loop casts each child to PageBase; this holds because FormBase_ControlAdded
            ' removes any child that is not a page.
            For Each page As PageBase In Controls
                page.WaterMaker = Value
            Next
        End Set
    End Property

    Public ReadOnly Property DataSource() As DalviZo.DalviZo
        Get
            Return _dataSource
        End Get
    End Property

    Private _CanViewPatientInfo As Boolean

    Public Property CanViewPatientInfo() As Boolean
        Get
            Return _CanViewPatientInfo
        End Get
        Set(ByVal value As Boolean)
            _CanViewPatientInfo = value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DefaultValue(GetType(String), ""), Description("Gets or sets database connection string"), Browsable(False)> Public Overridable Property ConnectionString() As String
        Get
            Return g_connectionString
        End Get
        Set(ByVal Value As String)
            ' A Nothing value is stored as an empty string, so the shared global never holds
            ' Nothing through this setter.
            If Value Is Nothing Then
                g_connectionString = String.Empty
            Else
                g_connectionString = Value
            End If
        End Set
    End Property

    Private _EventDate As Date

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Overridable Property EventDate() As Date
        Get
            Return _EventDate
        End Get
        Set(ByVal Value As Date)
            _EventDate = Value
        End Set
    End Property

    ''' <summary>
    ''' A value of 0 or less means the form is not stored yet: Submit then inserts it and writes the
    ''' new ID back here, while a positive ID makes Submit update.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DefaultValue(GetType(Integer), "0"), Description("Gets or sets patient form ID"), Browsable(False)> Public Overridable Property FormID() As Integer
        Get
            Return _formInfo.FormID
        End Get
        Set(ByVal Value As Integer)
            _formInfo.FormID = Value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Overridable Property FormTitle() As String
        Get
            Return _formInfo.FormName
        End Get
        Set(ByVal Value As String)
            _formInfo.FormName = Value
        End Set
    End Property

    Private _FormNameSpace As String = "http://tempuri.org/SFML.xsd"

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Property FormNameSpace() As String
        Get
            Return _FormNameSpace
        End Get
        Set(ByVal value As String)
            _FormNameSpace = value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Overridable Property FormType() As Short
        Get
            Return _formInfo.FormTypeID
        End Get
        Set(ByVal Value As Short)
            _formInfo.FormTypeID = Value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Property FormTypeName() As String
        Get
            Return _formInfo.FormTypeName
        End Get
        Set(ByVal Value As String)
            _formInfo.FormTypeName = Value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DefaultValue(GetType(Short), "0"), Description("Gets or sets institution ID"), Browsable(False)> Public Overridable Property InstitutionID() As Short
        Get
            Return _formInfo.InstitutionID
        End Get
        Set(ByVal Value As Short)
            _formInfo.InstitutionID = Value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Property IsDataChanged() As Boolean
        Get
            Return _dataChanged
        End Get
        Set(ByVal Value As Boolean)
            _dataChanged = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored in a shared global; MutationImplement applies only those lines whose language field
    ''' equals this value.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DefaultValue(GetType(Short), "0"), Description("Gets or sets form display language ID"), Browsable(False)> _
    Public Property LanguageID() As Short
        Get
            Return g_LanguageID
        End Get
        Set(ByVal Value As Short)
            g_LanguageID = Value
        End Set
    End Property

    ''' <summary>
    ''' Besides propagating to every page, this flag makes FireDataChange ignore changes.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DefaultValue(GetType(Boolean), "False"), Description("Gets or sets a value indicates whether a form is read-only or not"), Browsable(False)> Public Overridable Property [ReadOnly]() As Boolean
        Get
            Return _readOnly
        End Get
        Set(ByVal Value As Boolean)
            _readOnly = Value

            For Each page As PageBase In Controls
                page.[ReadOnly] = Value
            Next
        End Set
    End Property

    ''' <summary>
    ''' Counts all child controls, which equals the page count because non-page controls are removed
    ''' when added.
    ''' </summary>
    Public ReadOnly Property TotalPages() As Short
        Get
            Return Controls.Count
        End Get
    End Property
    Private _MutipleForm As Boolean
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
    Public Property ZoomRatio() As Single
        Get
            Return g_ZoomRatio
        End Get

        Set(ByVal Value As Single)
            ' Values outside 0.5 to 5 are ignored and the previous zoom stays. The effective scale
            ' also folds in screen DPI: zoom 1.5 at 144 DPI gives 1.5 * 1.5 = 2.25.
            If Value >= 0.5 And Value <= 5 Then
                g_ZoomRatio = Value
                Dim iScaleFactor As Single
                Using gDpi As Graphics = Me.CreateGraphics
                    iScaleFactor = (gDpi.DpiX / 96)
                End Using
                g_ScaleRatio = g_ZoomRatio * iScaleFactor
                ' Pages are hidden during resizing so the form does not lay out and repaint after
                ' each ZoomPage; g_ScaleRatio is already updated before any page zooms.
                Me.SuspendLayout()

                For Each pg As PageBase In Controls
                    pg.Visible = False
                Next

                For Each pg As PageBase In Controls
                    pg.ZoomPage()
                Next

                For Each pg As PageBase In Controls
                    pg.Visible = True
                Next
                Me.ResumeLayout()
            End If
        End Set
    End Property

    Public Property MutipleForm() As Boolean
        Get
            Return _MutipleForm
        End Get
        Set(ByVal value As Boolean)
            _MutipleForm = value
        End Set
    End Property

    ''' <summary>
    ''' Passes the status to every page's EnablePage.
    ''' </summary>
    Public Sub EnablePage(ByVal status As Boolean)
        For Each page As PageBase In Controls
            page.EnablePage(status)
        Next
    End Sub

    ''' <summary>
    ''' Lets each page finish any edit in progress before data is read back.
    ''' </summary>
    Public Overridable Sub EndEdit()
        For Each page As PageBase In Controls
            page.EndEdit()
        Next
    End Sub

    ''' <summary>
    ''' Both the dirty flag and the event are skipped entirely while ReadOnly is True.
    ''' </summary>
    Public Sub FireDataChange(ByVal status As Boolean)
        If [ReadOnly] = False Then
            _dataChanged = status
            RaiseEvent DataChanged(Me, New EventArgs())
        End If
    End Sub

    Public Sub GotoPage(ByVal pageNumber As Short, Optional ByVal focusOnPage As Boolean = True)
        ' pageNumber is one-based; anything outside 1 to TotalPages only beeps.
        If pageNumber > 0 And pageNumber <= TotalPages Then
            Dim iPosY As Integer = 0
            If pageNumber > 1 Then
                ' The differences telescope to Top of the target minus Top of the first page, so
                ' the scroll offset cancels out. With pages at Top 10, 1110 and 2210, page 3 gives
                ' 2200.
                For i As Integer = 1 To pageNumber - 1
                    iPosY = iPosY + (Controls.Item(i).Top - Controls.Item(i - 1).Top)
                Next
            End If

            _locationToMove = New Point(Me.AutoScrollPosition.X, iPosY)
            _pageToGo = pageNumber
            _focusOnPage = focusOnPage
            ' The scroll is applied on the next timer tick instead of here; tmrFlick_Tick stops
            ' the timer, so it fires once.
            tmrFlick.Start()
        Else
            Beep()
        End If
    End Sub

    Public Sub NavigateTo(ByVal pageID As Integer, ByVal elementName As String, ByVal tableName As String)
        ' An empty element name does nothing: no highlight, event or scroll.
        If elementName.Length > 0 Then
            Dim spaceBetweenPage As Integer
            Dim iPosY As Integer
            Dim iPosX As Integer
            ' The gap is measured only between the first two pages and used for every page; with a
            ' single page it stays 0.
            If Me.Controls.Count > 1 Then
                spaceBetweenPage = Me.Controls(1).Top - Me.Controls(0).Top - Me.Controls(0).Height
            End If

            iPosX = Me.AutoScrollPosition.X
            Dim iPageNumber As Integer = 0

            Dim element As PageElement = Nothing

            For i As Integer = 0 To Me.Controls.Count - 1
                Dim vPage As PageBase = DirectCast(Me.Controls(i), PageBase)
                If vPage.PageID = pageID Then
                    ' A leading "*" marks a table header item: the remaining text is the header
                    ' code looked up in tableName, and the table's top is added to the element's
                    ' Y.
                    If elementName.StartsWith("*") Then
                        element = vPage.GetTableHeaderItem(tableName, elementName.Substring(1, elementName.Length - 1))
                        If element IsNot Nothing Then
                            iPosY = iPosY + (element.UpperLeftCorner.Y + vPage.GetTableTop(tableName))
                        End If
                    Else
                        element = vPage.GetElementByID(elementName)
                        If element IsNot Nothing Then
                            iPosY = iPosY + (element.UpperLeftCorner.Y)
                        End If
                    End If

                    If element IsNot Nothing Then
                        ' Centres the element vertically, with 6 pixels extra. For an element at Y
                        ' 300 on the first page in a 500-high form: 300 - 250 - 6 = 44. A negative
                        ' result is clamped to 1 instead of 0, so the iPosY <> 0 test below still
                        ' scrolls.
                        iPosY = iPosY - (Me.Height / 2)
                        iPosY = iPosY - 6
                        If iPosY < 0 Then
                            iPosY = 1
                        End If

                        ' The horizontal scroll jumps to the element's left edge, replacing the
                        ' current horizontal offset.
                        iPosX = element.UpperLeftCorner.X

                        If elementName.StartsWith("*") Then
                            vPage.HighlightTableHeaderElement(tableName, element.Code)
                        Else
                            vPage.HighlightElement(element.ID)
                        End If
                        element.SetFocus()
                        Exit For
                    End If
                Else
                    ' Every page before the target has its highlight cleared; pages after the
                    ' target are not reached because of Exit For.
                    vPage.HighlightElement(String.Empty)
                    ' A page before the target adds its height plus the gap measured between
                    ' the first two pages. If no page matches, the total of all these still
                    ' triggers a scroll below.
                    iPosY = iPosY + (Me.Controls(i).Height + spaceBetweenPage)
                End If
                ' Counts only the pages passed before the target, because Exit For skips this line
                ' for the matching page.
                iPageNumber += 1
            Next
            ' The event fires only when the element was found, with that element as sender.
            If element IsNot Nothing Then
                RaiseEvent ElementClick(element, New EventArgs())
            End If
            ' A found element always leaves iPosY at least 1, so it always scrolls. Focus is not
            ' moved to the page because the element already took focus.
            If iPosY <> 0 Then
                _locationToMove = New Point(iPosX, iPosY)
                _pageToGo = iPageNumber
                _focusOnPage = False
                tmrFlick.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores inputs only; nothing is parsed into the data source until ParseData runs, and pages
    ''' are filled only by BindingData after that.
    ''' </summary>
    Public Overridable Sub OpenForm(ByVal patientInfo As String, ByVal formInfo As String, ByVal userInfo As String, ByVal formSettings As String, ByVal mutations As String, ByVal formData As String, ByVal connectionString As String)
        'Parse form structure
        g_connectionString = connectionString
        _formInfo.LoadXML(formInfo)
        _formData = formData
        _patientInfo = patientInfo
        ParseUserProfile(userInfo)
    End Sub

    Public Sub ParseData()
        ' Form info is serialised from _formInfo here, so changes made to FormID, FormTitle and
        ' the like after OpenForm still reach the data source.
        _dataSource.ParseFormData(_formData, _patientInfo, _formInfo.ToXML)
        _dataSource.CanViewPatientIdentifier = CanViewPatientInfo
        _dataChanged = False
    End Sub

    Public Sub BindingData()
        ' A failure on one page shows a message and skips all later pages.
        Try
            For i As Integer = 0 To Me.Controls.Count - 1
                If TypeOf (Me.Controls.Item(i)) Is PageBase Then
                    DirectCast(Me.Controls.Item(i), PageBase).PopulateData()
                End If
            Next
        Catch ex As Exception
            Call MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    'Printing form
    Public Sub Print()
        _pdPrtDoc = New PrintDocument
        Dim pdia As New PrintDialog
        pdia.Document = _pdPrtDoc

        If pdia.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim savedZoomRatio As Single
            Dim g As Graphics
            ' The current zoom is saved so the Finally block can restore it after printing, even
            ' when printing fails.
            savedZoomRatio = ZoomRatio
            Try
                Me.Cursor = Cursors.WaitCursor

                _currentPrintPage = 0
                g = Me.CreateGraphics()
                ' This makes g_ScaleRatio exactly 1 so pages print at their unzoomed size: at 120
                ' DPI the zoom is 0.8 and 0.8 * 1.25 = 1. Above 192 DPI the value falls below 0.5
                ' and the setter ignores it.
                ZoomRatio = 96 / g.DpiX
                g.Dispose()

                ' Runs synchronously, raising QueryPageSettings and then PrintPage for each page
                ' until HasMorePages is False.
                _pdPrtDoc.Print()

            Catch ex As Exception
                Call MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                Me.Cursor = Cursors.Default
                ZoomRatio = savedZoomRatio
            End Try
        End If

        _pdPrtDoc.Dispose()
    End Sub

    Public Sub Save(ByVal fileName As String)
        ' Any existing file is removed first; the new file holds ToXML(False), which is empty if
        ' serialising failed.
        If IO.File.Exists(fileName) Then
            IO.File.Delete(fileName)
        End If

        Dim fs As New IO.StreamWriter(fileName)
        fs.Write(ToXML(False))
        fs.Close()
    End Sub

    Public Overridable Function Submit(ByVal connectionString As String, ByVal userID As Integer, ByVal userInstitutionID As Short) As Boolean
        Dim Result As Boolean
        ' An empty title is filled with the default name for this FormType before it is sent.
        If FormTitle.ToString.Length = 0 Then
            FormTitle = PtDataAdaptor.DataAdaptor.GetFormDefaultName(FormType, connectionString)
        End If

        Dim cnn As New SqlConnection(connectionString)

        Try
            ' ValidateForm may ask the user; answering No navigates to the empty element and makes
            ' Submit return False without touching the database.
            If ValidateForm() Then
                Dim xmlData As String = ToXML(False)

                If FormID > 0 Then
                    Dim cmd As New SqlCommand("cssp_UpdatePtForm", cnn)
                    cmd.CommandType = CommandType.StoredProcedure

                    cmd.Parameters.Add(New SqlParameter("@CaseID", _formInfo.CaseID))
                    cmd.Parameters.Add(New SqlParameter("@FormID", FormID))
                    cmd.Parameters.Add(New SqlParameter("@FormName", FormTitle))
                    ' Date is a value type, so this compares against its default value; an unset
                    ' EventDate is sent as NULL.
                    If EventDate = Nothing Then
                        cmd.Parameters.Add(New SqlParameter("@EventDate", DBNull.Value))
                    Else
                        cmd.Parameters.Add(New SqlParameter("@EventDate", EventDate))
                    End If
                    cmd.Parameters.Add(New SqlParameter("@FormData", xmlData))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", g_userID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", g_homeInstitutionID))

                    cnn.Open()
                    cmd.ExecuteNonQuery()

                    cmd.Dispose()
                    Result = True
                Else
                    Dim sTitle As String
                    ' For a multiple form the user is asked for a name, prefilled with FormTitle;
                    ' otherwise the title is used as it is.
                    If MutipleForm Then
                        sTitle = InputBox("Please enter form name:", "Form Name", FormTitle)
                    Else
                        sTitle = FormTitle
                    End If

                    Dim cmd As New SqlCommand("cssp_AddPTForm", cnn)
                    ' Output parameter that receives the ID of the new row.
                    Dim sqlID As New SqlParameter("@FormID", SqlDbType.Int, -1)
                    sqlID.Direction = ParameterDirection.Output
                    cmd.CommandType = CommandType.StoredProcedure

                    cmd.Parameters.Add(sqlID)
                    cmd.Parameters.Add(New SqlParameter("@CaseID", _formInfo.CaseID))
                    cmd.Parameters.Add(New SqlParameter("@FormTypeID", FormType))
                    cmd.Parameters.Add(New SqlParameter("@FormName", sTitle))
                    If EventDate = Nothing Then
                        cmd.Parameters.Add(New SqlParameter("@EventDate", DBNull.Value))
                    Else
                        cmd.Parameters.Add(New SqlParameter("@EventDate", EventDate))
                    End If
                    ' A new GUID is generated for every insert.
                    cmd.Parameters.Add(New SqlParameter("@GUID", Guid.NewGuid.ToString))
                    cmd.Parameters.Add(New SqlParameter("@FormData", xmlData))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", g_userID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", g_homeInstitutionID))

                    cnn.Open()
                    cmd.ExecuteNonQuery()

                    ' Storing the new ID makes the next Submit on this form update the row instead
                    ' of inserting another.
                    FormID = CInt(sqlID.Value)
                    cmd.Dispose()
                    Result = True
                End If
            End If
        Catch ex As Exception
            Call MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' The connection is closed whether the command succeeded, failed or never ran.
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Returns the stored name for the current FormID, or an empty string when FormID is not
    ''' positive, no row comes back, or the query fails.
    ''' </summary>
    Public Function GetFormName(ByVal connectionString As String)
        Dim Result As String = String.Empty
        If FormID > 0 Then
            Dim cnn As New SqlConnection(connectionString)

            Try
                Dim cmd As New SqlCommand("cssp_GetPtFormProperties", cnn)
                cmd.CommandType = CommandType.StoredProcedure

                cmd.Parameters.Add(New SqlParameter("@FormID", FormID))
                cnn.Open()
                Dim reader As SqlDataReader = cmd.ExecuteReader
                If reader.Read = True Then
                    Result = reader("FormName").ToString()
                End If
                reader.Close()
            Catch ex As Exception
                Call MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                cnn.Close()
            End Try
        End If
        Return Result
    End Function

    ''' <summary>
    ''' The shared data source is cleaned and given the form type name before each page writes its
    ''' values back into it, in page order.
    ''' </summary>
    Public Sub CheckInData()
        _dataSource.Clean(False, False)
        _dataSource.FormTypeName = FormTypeName

        For i As Integer = 0 To Me.Controls.Count - 1
            If TypeOf (Me.Controls.Item(i)) Is PageBase Then
                DirectCast(Me.Controls.Item(i), PageBase).CheckInData()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each call runs CheckInData first, so the XML reflects the current page contents. On any
    ''' error the message is shown and callers such as Save and Submit receive an empty string.
    ''' </summary>
    Public Function ToXML(ByVal withPID As Boolean) As String
        Dim sResult As String

        Try
            CheckInData()
            sResult = _dataSource.ToXML(withPID)
        Catch ex As Exception
            Call MsgBox(ex.Message, MsgBoxStyle.Critical)
            sResult = String.Empty
        End Try

        Return sResult
    End Function

    ''' <summary>
    ''' Returns True when no mandatory element is empty, or when the user confirms submitting anyway
    ''' for the first empty one found.
    ''' </summary>
    Public Function ValidateForm() As Boolean
        Dim iPageNo As Short
        Dim pgID As Short
        Dim element As PageElement = Nothing

        Dim vResult As Boolean = False

        ' Only the first incomplete mandatory element, in page order, is reported.
        If GetIncompleteElement(iPageNo, pgID, element) Then
            If MsgBox(String.Format("'{0}' is empty. Do you really want to submit and close the form?", element.Caption), MsgBoxStyle.Question Or MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                vResult = True
            Else
                NavigateTo(pgID, element.ID, String.Empty)
            End If
        Else
            vResult = True
        End If
        Return vResult
    End Function

    ''' <summary>
    ''' Scans pages in Controls order and fills the ByRef values from the first page that reports an
    ''' incomplete mandatory element; they are left unchanged when it returns False.
    ''' </summary>
    Private Function GetIncompleteElement(ByRef pageNo As Short, ByRef pageID As Short, ByRef element As PageElement) As Boolean
        Dim vResult As Boolean = False
        For i As Integer = 0 To Me.Controls.Count - 1
            If TypeOf (Me.Controls.Item(i)) Is PageBase Then
                Dim page As PageBase = DirectCast(Controls.Item(i), PageBase)
                Dim e As PageElement = page.GetIncompleteMandatoryElement
                If e IsNot Nothing Then
                    pageNo = page.PageNumber
                    pageID = page.PageID
                    element = e
                    vResult = True
                    Exit For
                End If
            End If
        Next
        Return vResult
    End Function

    'Zooming functions
    Public Sub ZoomToPageHeight()
        ' Fits page 1 to the form height, floored to one decimal. A 900-pixel form and an
        ' 1100-pixel page at 96 DPI give 900 / 1100 = 0.818, which becomes 0.8.
        Dim clHeight As Integer = Me.Height
        Dim sRatio As Single

        Dim pg As PageBase = GetPageByPageNo(1)
        If pg IsNot Nothing Then
            sRatio = CSng(Me.CreateGraphics.DpiX / 96)
            Dim newRatio As Single = System.Math.Floor(clHeight / (pg.Paper.UnzoomedSize.Height * sRatio) * 10) / 10
            ZoomRatio = newRatio
        End If
    End Sub

    Public Sub ZoomToPageWidth()
        Dim clWidth As Integer
        Dim pageWidth As Integer
        Dim sRatio As Single
        Dim newRatio As Single

        ' Fits the widest page, so narrower pages also fit.
        For Each c As Control In Controls
            If TypeOf (c) Is PageBase Then
                Dim pg As PageBase = DirectCast(c, PageBase)
                If pg.Paper.UnzoomedSize.Width > pageWidth Then
                    pageWidth = pg.Paper.UnzoomedSize.Width
                End If
            End If
        Next
        If pageWidth > 0 Then
            clWidth = Me.ClientRectangle.Width
            sRatio = CSng(Me.CreateGraphics.DpiX / 96)
            ' Floored to one decimal: a 1000-pixel client width and an 850-wide page at 120 DPI
            ' give 1000 / (850 * 1.25) = 0.94, which becomes 0.9.
            newRatio = System.Math.Floor(clWidth / (pageWidth * sRatio) * 10) / 10
            ZoomRatio = newRatio
        End If
    End Sub

    ''' <summary>
    ''' Returns the first page whose number matches, or Nothing when none does.
    ''' </summary>
    Public Function GetPageByPageNo(ByVal pageNumber As Integer) As PageBase
        For Each c As Control In Controls
            If DirectCast(c, PageBase).PageNumber = pageNumber Then
                Return c
            End If
        Next

        Return Nothing
    End Function

    Public Function GetPageByPageID(ByVal pageID As String) As PageBase
        For Each c As Control In Controls
            ' The string is converted with CDbl, so a non-numeric pageID throws.
            If DirectCast(c, PageBase).PageID = CDbl(pageID) Then
                Return c
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Numbers pages 1..n in Controls order and gives each page the total, so numbers stay in step
    ''' with the current children.
    ''' </summary>
    Private Sub ResetPageNumber()
        Dim iTotalpages As Short = Controls.Count
        For i As Integer = 0 To Controls.Count - 1
            Dim pg As PageBase = DirectCast(Controls(i), PageBase)
            pg.TotalPages = iTotalpages
            pg.PageNumber = i + 1
        Next
    End Sub

    ''' <summary>
    ''' Returning the current display location keeps the form from jumping when a child takes focus;
    ''' scrolling happens only when tmrFlick_Tick sets AutoScrollPosition.
    ''' </summary>
    Protected Overrides Function ScrollToControl(ByVal activeControl As Control) As Point
        Return Me.DisplayRectangle.Location
    End Function

    Private Sub tmrFlick_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFlick.Tick
        ' Stopped first so each GotoPage or NavigateTo request is applied only once.
        tmrFlick.Stop()
        Me.AutoScrollPosition = _locationToMove
        If _focusOnPage Then
            GetPageByPageNo(_pageToGo).Focus()
        End If
    End Sub

    ''' <summary>
    ''' TotalPages already includes the new control here, so the first page is named ctlPage1 and
    ''' numbered 1.
    ''' </summary>
    Private Sub FormBase_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        Try
            Me.SuspendLayout()

            Dim page As PageBase = DirectCast(e.Control, PageBase)
            page.TabIndex = Me.Controls.Count
            page.Name = "ctlPage" & TotalPages
            page.PageNumber = TotalPages

            page.Font = Font
            page.Visible = True
            page.PageFolder = String.Empty
            page.DataSource = _dataSource
            page.WaterMaker = _waterMaker
            page.InstitutionName = _formInfo.InstitutionName

            ' A flow break after each page puts every page on its own row, so pages stack
            ' vertically; GotoPage and NavigateTo rely on this when they compute positions from
            ' Top and Height.
            SetFlowBreak(page, True)
            ResetPageNumber()
            Me.ResumeLayout(False)
            AddHandler page.DataChanged, AddressOf Page_DataChanged

            AddHandler page.ElementClick, AddressOf Page_ElementClick
        Catch ex As Exception
            ' The cast above fails for any non-PageBase control, which is then removed again so
            ' every child stays a page.
            MsgBox("Only SWPage control can added into a form!")
            Me.Controls.Remove(e.Control)
        End Try
    End Sub

    Private Sub Page_DataChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        FireDataChange(True)
    End Sub

    'Printing form
    Private Sub _pdPrtDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles _pdPrtDoc.PrintPage
        Try
            ' Pages print in Controls order, one per PrintPage call.
            DirectCast(Me.Controls.Item(_currentPrintPage), PageBase).PrintPage(e.Graphics)
            _currentPrintPage += 1
            ' Asks for another page until every page has printed.
            e.HasMorePages = (_currentPrintPage < TotalPages)
        Catch ex As Exception
            Call MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Resets the cursor after each page as well as in Print's Finally block.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs before each PrintPage with the same _currentPrintPage, so each sheet's orientation
    ''' follows that page's shape: wider than tall prints landscape.
    ''' </summary>
    Private Sub _pdPrtDoc_QueryPageSettings(ByVal sender As Object, ByVal e As QueryPageSettingsEventArgs) Handles _pdPrtDoc.QueryPageSettings
        With DirectCast(Me.Controls.Item(_currentPrintPage), PageBase)
            If .Width > .Height Then
                e.PageSettings.Landscape = True
            Else
                e.PageSettings.Landscape = False
            End If
        End With
    End Sub

    Private Sub Page_ElementClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent ElementClick(sender, e)
    End Sub

    ''' <summary>
    ''' Applies only to the first page with that ID; no match does nothing.
    ''' </summary>
    Public Sub SetElementValue(ByVal pageID As Integer, ByVal elementID As String, ByVal value As String)
        For i As Integer = 0 To Me.Controls.Count - 1
            If TypeOf (Me.Controls.Item(i)) Is PageBase Then
                Dim pb As PageBase = DirectCast(Me.Controls.Item(i), PageBase)
                If pb.PageID = pageID Then
                    pb.SetElementValue(elementID, value)
                    Exit Sub
                End If
            End If
        Next
    End Sub

    Public Sub ChangeElementCaption(ByVal pageID As Integer, ByVal elementID As String, ByVal caption As String)
        For i As Integer = 0 To Me.Controls.Count - 1
            If TypeOf (Me.Controls.Item(i)) Is PageBase Then
                Dim pb As PageBase = DirectCast(Me.Controls.Item(i), PageBase)
                If pb.PageID = pageID Then
                    pb.ChangeElementCaption(elementID, caption)
                    Exit Sub
                End If
            End If
        Next
    End Sub

    Public Sub Mutations(ByVal parameters As String)
        ' Normalises CRLF and LF to CR, then splits, so each line is one mutation; blank lines are
        ' skipped later because they do not have five fields.
        Dim pars() As String = parameters.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr).Split(CType(vbCr, Char))
        For Each par As String In pars
            MutationImplement(par)
        Next
    End Sub

    Private Sub MutationImplement(ByVal parameter As String)
        ' Expected format is action,pageID,languageID,elementID,value. Any line without exactly
        ' five fields, such as one whose value contains a comma, is ignored.
        Dim pars() As String = parameter.Split(CChar(","))

        If pars.Count = 5 Then
            Dim action As String = pars(0)
            ' Non-numeric page or language fields become -1, which fails the check below, so such
            ' lines are dropped.
            Dim pageID As Integer = -1
            If IsNumeric(pars(1)) Then
                pageID = CInt(pars(1))
            End If

            Dim langID As Integer = -1
            If IsNumeric(pars(2)) Then
                langID = CInt(pars(2))
            End If

            Dim elementID As String = pars(3)
            Dim value As String = pars(4)

            ' For example "Caption,3,1,lblName,Full name" with LanguageID 1 calls
            ' ChangeElementCaption(3, "lblName", "Full name"); the action is matched
            ' case-insensitively, and unknown actions are ignored.
            If pageID > 0 And langID = LanguageID Then
                Select Case action.ToLower
                    Case "caption"
                        ChangeElementCaption(pageID, elementID, value)
                    Case "value"
                        SetElementValue(pageID, elementID, value)
                    Case Else
                        'Do nothing
                End Select
            End If
        End If

    End Sub
End Class
