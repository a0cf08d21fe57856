' Hosts one data-entry form in a window, with a navigation tree on the left, a question-and-answer
' panel on the right and a toolbar across the top. The caller sets the string and flag properties
' before the window is shown. Load then parses the patient, form and user XML into the g_ objects,
' reads the form type's settings from the database, creates the DataForm, opens it with all of
' that input, and builds the controls that depend on it. Toolbar handlers act on _dataForm and the
' g_ objects for zoom, printing, documents, submission and signing. Panel visibility, panel widths
' and the zoom ratio are kept in My.Settings, read during Load and saved again when the window
' closes.
Imports System.Xml
Imports System.Data.SqlClient
Imports DalviZo
Imports System.IO
Imports SeldaRel
Imports PtDataAdaptor

Public Class DataFormWindow
    ''' <summary>
    ''' Backing value for ReadOnly. Load overwrites it with the form info's FormReadOnly flag, so a
    ''' value assigned before the window loads does not survive.
    ''' </summary>
    Private _readOnly As Boolean
    ''' <summary>
    ''' Handed to the data form's WaterMaker during Load, so it only takes effect if set before the
    ''' window is shown.
    ''' </summary>
    Public Property PageWaterMaker As String = String.Empty
    ''' <summary>
    ''' Filled by GetFormSettings from the formSettings column and passed unchanged to
    ''' DataForm.OpenForm.
    ''' </summary>
    Private Property FormSettingsXML As String = ""

    ''' <summary>
    ''' Passed to both the data form and the question panel during Load.
    ''' </summary>
    Public Property LanguageID As Short

    ''' <summary>
    ''' Filled by GetFormSettings from the Mutations column and passed unchanged to OpenForm.
    ''' </summary>
    Private Property Mutations As String = ""
    ''' <summary>
    ''' Taken from the Namespaces column, or built from FormTypeName when that column is empty.
    ''' </summary>
    Private Property FormNameSpace As String = ""
    Private Property FormTypeName As String = ""

    ''' <summary>
    ''' Every new window replaces the g_ user, form and patient objects with empty instances, so no
    ''' state carries over from a previous window. The right-hand splitter and the QA panel are
    ''' configured here but only join Controls later, in AddForm, together with the data form.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' F2 (DataFormWindow_KeyUp) must reach the window whichever control has the focus.
        Me.KeyPreview = True

        g_UserInfo = New PtDataAdaptor.UID()
        g_FormInfo = New FormInfoDataGroup("")
        g_PatientInfo = New PatientInfoDataGroup()

        Me.CollapsibleSplitter1 = New FenraLix.CollapsibleSplitter()
        Me.QuestionAndAnswerPanel = New QuestionAndAnswer.QAPanel()
        Me.SuspendLayout()
        ' 
        ' CollapsibleSplitter1
        ' 
        Me.CollapsibleSplitter1.AnimationDelay = 20
        Me.CollapsibleSplitter1.AnimationStep = 20
        Me.CollapsibleSplitter1.BorderStyle3D = System.Windows.Forms.Border3DStyle.Flat
        ' Collapsing this splitter hides the QA panel; both controls are docked to the right edge.
        Me.CollapsibleSplitter1.ControlToHide = Me.QuestionAndAnswerPanel
        Me.CollapsibleSplitter1.ExpandParentForm = False
        Me.CollapsibleSplitter1.Name = "CollapsibleSplitter1"
        Me.CollapsibleSplitter1.SplitterDistance = 320
        Me.CollapsibleSplitter1.TabStop = False
        Me.CollapsibleSplitter1.UseAnimations = False
        Me.CollapsibleSplitter1.VisualStyle = FenraLix.CollapsibleSplitter.VisualStyles.Default
        Me.CollapsibleSplitter1.Dock = System.Windows.Forms.DockStyle.Right
        ' 
        ' QuestionAndAnswerPanel
        ' 
        Me.QuestionAndAnswerPanel.BackColor = System.Drawing.Color.White
        Me.QuestionAndAnswerPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.QuestionAndAnswerPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.QuestionAndAnswerPanel.Name = "QuestionAndAnswerPanel"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The getter serializes g_FormInfo on each read instead of keeping a string, so it reflects
    ''' later changes such as the FormID that Submit stores. The setter creates g_FormInfo when
    ''' absent and otherwise reloads the existing instance in place.
    ''' </summary>
    Public Property FormInfo As String
        Get
            If g_FormInfo Is Nothing Then Return String.Empty Else Return g_FormInfo.ToXML
        End Get
        Set(value As String)
            If g_FormInfo Is Nothing Then
                g_FormInfo = New FormInfoDataGroup(value)
            Else
                g_FormInfo.LoadXML(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passed as-is to OpenForm during Load, which is the only place it is read.
    ''' </summary>
    Public Property FormData As String = String.Empty


    ''' <summary>
    ''' Write-only; it stores into g_ConnectionString, which every database call in this class uses,
    ''' so it must be set before the window loads.
    ''' </summary>
    Public WriteOnly Property ConnectionString As String
        Set(value As String)
            g_ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Replaced by GetFormSettings whenever the form type row is found, then applied as the data
    ''' form's title.
    ''' </summary>
    Public Property FormCaption As String
    Public Property PatientInfo As String
    ''' <summary>
    ''' Forwards to the data form, which exists only after Load. Before that, the getter's Nothing
    ''' becomes 0 for an Integer and the setter does nothing. The setter narrows with CShort, so a
    ''' value outside the Short range throws OverflowException.
    ''' </summary>
    Public Property InstitutionID As Integer
        Get
            If _dataForm Is Nothing Then
                Return Nothing
            Else
                Return _dataForm.InstitutionID
            End If
        End Get
        Set(value As Integer)
            If Not _dataForm Is Nothing Then _dataForm.InstitutionID = CShort(value)
        End Set
    End Property

    ''' <summary>
    ''' Updates the stored flag and, once it exists, the live data form as well.
    ''' </summary>
    Public Property [ReadOnly] As Boolean
        Get
            Return _readOnly
        End Get
        Set(value As Boolean)
            _readOnly = value
            If Not _dataForm Is Nothing Then _dataForm.ReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by g_UserInfo: the getter serializes it and the setter parses into the instance
    ''' created by the constructor.
    ''' </summary>
    Public Property UserInfo As String
        Get
            Return g_UserInfo.XMLString
        End Get
        Set(value As String)
            g_UserInfo.Parse(value)
        End Set
    End Property

    ''' <summary>
    ''' Passed to the data form's MutipleForm during Load.
    ''' </summary>
    Public Property MultipleForm As Boolean

    ''' <summary>
    ''' When True, Load opens the form's review data in the navigation tree after the tree has been
    ''' bound to the data source.
    ''' </summary>
    Public Property DataReview As Boolean

    ''' <summary>
    ''' Step order matters here. GetFormSettings has to run before the data form is configured, and
    ''' PopulateToolBar has to run before any step that touches its buttons. Any exception is shown
    ''' in a message box. The Finally block still adds the toolbar and resumes layout, so the window
    ''' stays open with whatever was built up to that point.
    ''' </summary>
    Private Sub DataFormWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            g_PatientInfo.LoadXML(PatientInfo)
            g_FormInfo.LoadXML(FormInfo)
            ' Fills FormTypeName, FormNameSpace, FormCaption, FormSettingsXML and Mutations, all
            ' of which the data form set-up below reads.
            Me.GetFormSettings(g_FormInfo.FormTypeID)

            g_UserInfo.Parse(UserInfo)
            ' The form info decides read-only mode, replacing any value assigned to ReadOnly
            ' before Load.
            _readOnly = g_FormInfo.FormReadOnly

            Me.SuspendLayout()
            ' A zero or negative stored zoom is reset to 1, so the data form starts at normal
            ' size.
            If My.Settings.zoomRatio <= 0 Then My.Settings.zoomRatio = 1

            Dim displayName As String = g_FormInfo.FormName
            If _readOnly Then displayName = displayName & " (Readonly)"
            Me.Text = displayName
            ' Creates the toolbar and every button on it. ToggleQAPanel, PopulateCaseDocuments,
            ' AddPageButtons and the sign-button code below all set properties on those buttons.
            Me.PopulateToolBar()

            'setup the map view
            Me.MapViewSplitter = New FenraLix.CollapsibleSplitter()
            Me.ctlFormMapView = New SeldaRel.FormMapView()

            ' 
            ' MapViewSplitter
            ' 
            Me.MapViewSplitter.AnimationDelay = 20
            Me.MapViewSplitter.AnimationStep = 20
            Me.MapViewSplitter.BorderStyle3D = System.Windows.Forms.Border3DStyle.Flat
            Me.MapViewSplitter.ControlToHide = Me.ctlFormMapView
            Me.MapViewSplitter.ExpandParentForm = False
            Me.MapViewSplitter.Location = New System.Drawing.Point(236, 51)
            Me.MapViewSplitter.Name = "MapViewSplitter"
            Me.MapViewSplitter.Size = New System.Drawing.Size(8, 447)
            Me.MapViewSplitter.SplitterDistance = 236
            Me.MapViewSplitter.TabIndex = 2
            Me.MapViewSplitter.TabStop = False
            Me.MapViewSplitter.UseAnimations = False
            Me.MapViewSplitter.VisualStyle = FenraLix.CollapsibleSplitter.VisualStyles.Default
            ' 
            ' ctlFormMapView
            ' 
            Me.ctlFormMapView.Dock = System.Windows.Forms.DockStyle.Left
            Me.ctlFormMapView.Location = New System.Drawing.Point(0, 51)
            Me.ctlFormMapView.Name = "ctlFormMapView"
            Me.ctlFormMapView.Size = New System.Drawing.Size(236, 447)
            Me.ctlFormMapView.TabIndex = 5

            'add an instance of data form
            Me._dataForm = New TAVI.DataForm()

            ' 
            ' _dataForm
            ' 
            With Me._dataForm
                .WaterMaker = Me.PageWaterMaker
                .FormType = g_FormInfo.FormTypeID
                .FormNameSpace = Me.FormNameSpace
                .Name = "_dataForm"
                .FormTypeName = Me.FormTypeName
                .Size = New System.Drawing.Size(1007, 663)
                .TabIndex = 1
                .Dock = System.Windows.Forms.DockStyle.Fill
                .Visible = True
                .AutoScroll = True
                .ZoomRatio = My.Settings.zoomRatio
                .LanguageID = Me.LanguageID
                .MutipleForm = MultipleForm
            End With

            ' AddForm subscribes to DataChanged and adds the data form ahead of the QA splitter
            ' and panel.
            Me.AddForm(_dataForm)
            'add the main form
            Me._dataForm.OpenForm(Me.PatientInfo, Me.FormInfo, Me.UserInfo, Me.FormSettingsXML, Me.Mutations, Me.FormData, g_ConnectionString)
            Me._dataForm.ReadOnly = _readOnly
            Me._dataForm.GotoPage(1, True)
            Me._dataForm.FormTitle = Me.FormCaption

            Me.Controls.Add(Me.MapViewSplitter)
            Me.Controls.Add(Me.ctlFormMapView)


            ' Restores the navigation panel. It is collapsed if it was saved as hidden. Otherwise
            ' the saved width is used only when above 50 pixels; for example, a stored 30 keeps
            ' the set distance of 236.
            If Not My.Settings.NaviPanelVisible Then
                Me.MapViewSplitter.Collapse()
            Else
                If My.Settings.NaviPanelWidth > 50 Then
                    Me.MapViewSplitter.SplitterDistance = My.Settings.NaviPanelWidth
                End If
            End If

            ' ToggleQAPanel also rewrites QAPanelVisible, so the setting stays in step with the
            ' splitter.
            If Not My.Settings.QAPanelVisible Then
                ToggleQAPanel(False)
            Else
                ToggleQAPanel(True)
            End If

            If Not (_dataForm Is Nothing) Then
                _dataForm.AutoScroll = True
                Me.ctlFormMapView.FormName = g_FormInfo.FormName
                ' Binding the tree to the data form's data source is what lets a node selection
                ' navigate the form in ctlFormMapView_AfterSelect.
                Me.ctlFormMapView.DataSource = Me._dataForm.DataSource

                If Me.DataReview Then
                    Me.ctlFormMapView.OpenFormReview(g_FormInfo.FormID, g_UserInfo.UserID)
                End If
            End If

            Me.PopulateCaseDocuments()
            ' The QA panel is used only for a form that already has a database ID. A new form
            ' (FormID 0 or less) hides both the panel and its splitter. Even when the panel opens,
            ' it is collapsed again if Open finds no questions.
            If g_FormInfo.FormID > 0 Then
                Me.QuestionAndAnswerPanel.FormTypeID = g_FormInfo.FormTypeID
                Me.QuestionAndAnswerPanel.LanguageID = LanguageID
                Me.QuestionAndAnswerPanel.Open(g_FormInfo.FormID, -1, UserInfo, g_ConnectionString)
                ' Lets pending window messages run before HasQuestion is read.
                System.Windows.Forms.Application.DoEvents()
                If Not Me.QuestionAndAnswerPanel.HasQuestion Then
                    ToggleQAPanel(False)
                End If
            Else
                QuestionAndAnswerPanel.Visible = False
                CollapsibleSplitter1.Visible = False
            End If

            ' Runs after OpenForm, because the page count comes from the opened data form.
            AddPageButtons()

            ' An empty SignatureUserName means the form is unsigned. The button then offers
            ' signing (T036) and is enabled only when CanSigningForm allows this user, institution
            ' and form. A signed form shows T037 and keeps the button enabled, so tsbtnSign_Click
            ' can show the signature details.
            If g_FormInfo.SignatureUserName.Length = 0 Then
                tsbtnSign.Text = My.Resources.T036
                If DataAdaptor.CanSigningForm(g_UserInfo.UserID, g_FormInfo.InstitutionID, g_FormInfo.FormID, g_ConnectionString) Then
                    tsbtnSign.Enabled = True
                Else
                    tsbtnSign.Enabled = False
                End If
            Else
                tsbtnSign.Text = My.Resources.T037
            End If
            _dataForm.GotoPage(1, True)

            'set the form to maximized by default
            Me.WindowState = FormWindowState.Maximized
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Runs whether or not the steps above succeeded, so the toolbar is always placed and
            ' layout always resumes.
            Me.Controls.Add(Me.ToolStrip1)
            Me.ResumeLayout(True)

            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Calls the stored procedure usp_GetFormTypeInfo with the type ID and copies the columns of
    ''' the first row into the settings properties. When no row comes back, the properties keep
    ''' their current values. Errors are shown in a message box and not rethrown, so Load carries on
    ''' with whatever values were set.
    ''' </summary>
    Private Sub GetFormSettings(formTypeID As Integer)
        Using con As New SqlClient.SqlConnection(g_ConnectionString)
            Try
                Dim query As String = "usp_GetFormTypeInfo"

                Using cmd As SqlCommand = New SqlCommand(query, con)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add(New SqlParameter("@FormTypeID", formTypeID))
                    con.Open()

                    Dim dr As SqlDataReader = cmd.ExecuteReader()

                    If dr.Read() Then
                        Me.FormTypeName = dr("FormName").ToString()
                        Me.FormCaption = dr("FormLabel").ToString()

                        ' An empty label falls back to the type name.
                        If String.IsNullOrEmpty(Me.FormCaption) Then
                            Me.FormCaption = Me.FormTypeName
                        End If

                        Me.FormNameSpace = dr("Namespaces").ToString()
                        If String.IsNullOrEmpty(Me.FormNameSpace) Then
                            ' The default namespace embeds the type name with spaces removed; for
                            ' example, "Blood Test" is inserted as "BloodTest".
                            Me.FormNameSpace = $"http://tempuri.org/{Me.FormTypeName.Replace(" ", "")}.xsd"
                        End If
                        Me.FormSettingsXML = dr("formSettings").ToString()
                        Me.Mutations = dr("Mutations").ToString()
                    End If


                    dr.Close()
                End Using
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                con.Close()
            End Try

        End Using
    End Sub

    ''' <summary>
    ''' Moves the data form to the page, element and table picked in the tree, then gives it focus
    ''' so keyboard input goes to the form.
    ''' </summary>
    Private Sub ctlFormMapView_AfterSelect(sender As Object, e As EventArgs) Handles ctlFormMapView.AfterSelect
        _dataForm.NavigateTo(ctlFormMapView.SelectedPageID, ctlFormMapView.SelectedElement, ctlFormMapView.SelectedTable)
        _dataForm.Select()
    End Sub

    ''' <summary>
    ''' F2 opens the data dictionary as a modal dialog with editing disabled (EditLevels.None).
    ''' Copying depends on the user's AllowCopyDataDictionary right.
    ''' </summary>
    Private Sub DataFormWindow_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F2 Then
            Dim dataDict As DataDictionaryForm = New DataDictionaryForm()
            dataDict.UserID = g_UserInfo.UserID
            dataDict.EditLevel = DDItemView.EditLevels.None
            dataDict.ConnectionString = g_ConnectionString
            dataDict.AllowCopyDataDictionary = g_UserInfo.AllowCopyDataDictionary
            dataDict.ShowDialog()
        End If

    End Sub

    ''' <summary>
    ''' Adds page buttons only when the form has more than one page, placing them after separator 6
    ''' from PopulateToolBar. Pages 1 to 12 get icons; a 13th or later page matches no Case and gets
    ''' no image. Each button's Tag holds its page number for tsbtnGopage_Click.
    ''' </summary>
    Private Sub AddPageButtons()
        Dim pagecount As Integer = Me._dataForm.TotalPages
        If pagecount > 1 Then
            Me.ToolStrip1.SuspendLayout()
            Me.ToolStrip1.Items.Add(Me.ToolStripSeparator6)

            For num = 1 To pagecount
                Dim tool As New ToolStripButton With {
                    .DisplayStyle = ToolStripItemDisplayStyle.Image
                }

                Select Case num
                    Case 1
                        tool.Image = My.Resources.P1
                    Case 2
                        tool.Image = My.Resources.P2
                    Case 3
                        tool.Image = My.Resources.P3
                    Case 4
                        tool.Image = My.Resources.P4
                    Case 5
                        tool.Image = My.Resources.P5
                    Case 6
                        tool.Image = My.Resources.P6
                    Case 7
                        tool.Image = My.Resources.P7
                    Case 8
                        tool.Image = My.Resources.P8
                    Case 9
                        tool.Image = My.Resources.P9
                    Case 10
                        tool.Image = My.Resources.P10
                    Case 11
                        tool.Image = My.Resources.P11
                    Case 12
                        tool.Image = My.Resources.P12
                End Select

                tool.ImageTransparentColor = System.Drawing.Color.Magenta
                tool.Name = String.Format("btnGoPage{0}", num)
                tool.Size = New System.Drawing.Size(23, 22)
                ' T019 is a format string whose {0} receives the page number; for example, num 3
                ' fills in 3.
                Dim txt As String = My.Resources.T019
                tool.Text = String.Format(txt, num)
                tool.Tag = num
                AddHandler tool.Click, AddressOf tsbtnGopage_Click

                Me.ToolStrip1.Items.Add(tool)
            Next


            Me.ToolStrip1.ResumeLayout(False)
            Me.ToolStrip1.PerformLayout()
        End If

    End Sub

    Private Sub tsbtnGopage_Click(sender As Object, e As EventArgs)
        ' The Tag holds the Integer page number set in AddPageButtons; CShort converts it to the
        ' Short that GotoPage takes.
        Dim pagenum As Short = CShort(DirectCast(sender, ToolStripButton).Tag)
        _dataForm.GotoPage(pagenum, True)
    End Sub


    ''' <summary>
    ''' Hooks DataChanged so the Submit button follows edits, then adds the data form, QA splitter
    ''' and QA panel in that order inside one layout suspension.
    ''' </summary>
    Private Sub AddForm(form As FormBase)
        Me.SuspendLayout()
        AddHandler form.DataChanged, AddressOf OnForm_DataChanged
        Me.Controls.Add(form)
        Me.Controls.Add(Me.CollapsibleSplitter1)
        Me.Controls.Add(Me.QuestionAndAnswerPanel)
        Me.ResumeLayout(True)

    End Sub

    ''' <summary>
    ''' Creates a new toolbar and all of its buttons; AddPageButtons and Load's Finally block both
    ''' rely on the instances created here. Submit starts disabled until OnForm_DataChanged reports
    ''' a change.
    ''' </summary>
    Private Sub PopulateToolBar()

        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbtnSubmit = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnCancel = New System.Windows.Forms.ToolStripButton()

        tsbtnFormData = New ToolStripButton()
        Me.tsbtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnQA = New System.Windows.Forms.ToolStripButton()

        tsbtnFitWidth = New System.Windows.Forms.ToolStripButton()
        tsbtnFitHeight = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnZoomOut = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnZoomNormal = New System.Windows.Forms.ToolStripButton()
        Me.txbtnZoomIn = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnDocs = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbtnAttachDoc = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnSign = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip1.SuspendLayout()
        ' This order is the left-to-right order on screen; page buttons from AddPageButtons follow
        ' the Sign button.
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnSubmit, Me.tsbtnCancel, tsbtnFormData, tsbtnPrint, Me.ToolStripSeparator1, tsbtnFitWidth, tsbtnFitHeight, tsbtnZoomOut, tsbtnZoomNormal, txbtnZoomIn, Me.ToolStripSeparator2, tsbtnDocs, Me.ToolStripSeparator3, tsbtnAttachDoc, Me.ToolStripSeparator4, tsbtnQA, Me.ToolStripSeparator5, tsbtnSign})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1007, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        ' 
        ' tsbtnSubmit
        ' 
        Me.tsbtnSubmit.Enabled = False
        Me.tsbtnSubmit.Image = My.Resources.save_icon
        Me.tsbtnSubmit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSubmit.Name = "tsbtnSubmit"
        Me.tsbtnSubmit.Size = New System.Drawing.Size(65, 22)
        Me.tsbtnSubmit.Text = My.Resources.T001
        ' 
        ' tsbtnCancel
        ' 
        Me.tsbtnCancel.Image = My.Resources.Cancel_icon
        Me.tsbtnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnCancel.Name = "tsbtnCancel"
        Me.tsbtnCancel.Size = New System.Drawing.Size(63, 22)
        Me.tsbtnCancel.Text = My.Resources.T002
        ' 
        ' tsbtnFormData
        ' 
        tsbtnFormData.Image = My.Resources.icon_board_check
        tsbtnFormData.ImageTransparentColor = System.Drawing.Color.Magenta
        tsbtnFormData.Name = "tsbtnFormData"
        tsbtnFormData.Size = New System.Drawing.Size(81, 22)
        tsbtnFormData.Text = "Form data"
        tsbtnFormData.ToolTipText = "Check form data"
        ' 
        ' tsbtnPrint
        ' 
        Me.tsbtnPrint.Image = My.Resources.print_icon
        Me.tsbtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnPrint.Name = "tsbtnPrint"
        Me.tsbtnPrint.Size = New System.Drawing.Size(52, 22)
        Me.tsbtnPrint.Text = My.Resources.T003

        Me.tsbtnQA.Image = My.Resources.Show_QA
        Me.tsbtnQA.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnQA.Name = "tsbtnQA"
        Me.tsbtnQA.Size = New System.Drawing.Size(52, 22)
        Me.tsbtnQA.Text = My.Resources.T038
        Me.tsbtnQA.DisplayStyle = ToolStripItemDisplayStyle.Image

        tsbtnFitWidth.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsbtnFitWidth.Image = My.Resources.fit_widht
        tsbtnFitWidth.ImageTransparentColor = System.Drawing.Color.Magenta
        tsbtnFitWidth.Name = "tsbtnFitWidth"
        tsbtnFitWidth.Size = New System.Drawing.Size(23, 22)
        tsbtnFitWidth.Text = My.Resources.T008
        ' 
        ' tsbtnFitHeight
        ' 
        tsbtnFitHeight.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsbtnFitHeight.Image = My.Resources.fit_height
        tsbtnFitHeight.ImageTransparentColor = System.Drawing.Color.Magenta
        tsbtnFitHeight.Name = "tsbtnFitHeight"
        tsbtnFitHeight.Size = New System.Drawing.Size(23, 22)
        tsbtnFitHeight.Text = My.Resources.T009
        ' 
        ' tsbtnZoomOut
        ' 
        Me.tsbtnZoomOut.DisplayStyle = ToolStripItemDisplayStyle.Image
        Me.tsbtnZoomOut.Image = My.Resources.Zoom_Out
        Me.tsbtnZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnZoomOut.Name = "tsbtnZoomOut"
        Me.tsbtnZoomOut.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnZoomOut.Text = My.Resources.T010
        ' 
        ' tsbtnZoomNormal
        ' 
        Me.tsbtnZoomNormal.DisplayStyle = ToolStripItemDisplayStyle.Image
        Me.tsbtnZoomNormal.Image = My.Resources.normal_size
        Me.tsbtnZoomNormal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnZoomNormal.Name = "tsbtnZoomNormal"
        Me.tsbtnZoomNormal.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnZoomNormal.Text = My.Resources.T011
        ' 
        ' txbtnZoomIn
        ' 
        Me.txbtnZoomIn.DisplayStyle = ToolStripItemDisplayStyle.Image
        Me.txbtnZoomIn.Image = My.Resources.zoom_in
        Me.txbtnZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.txbtnZoomIn.Name = "txbtnZoomIn"
        Me.txbtnZoomIn.Size = New System.Drawing.Size(23, 22)
        Me.txbtnZoomIn.Text = My.Resources.T012
        ' 
        ' tsbtnAttachDoc
        ' 
        Me.tsbtnAttachDoc.DisplayStyle = ToolStripItemDisplayStyle.Image
        Me.tsbtnAttachDoc.Image = My.Resources.attachdoc
        Me.tsbtnAttachDoc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnAttachDoc.Name = "tsbtnAttachDoc"
        Me.tsbtnAttachDoc.Size = New System.Drawing.Size(63, 22)
        Me.tsbtnAttachDoc.Text = My.Resources.T013
        Me.tsbtnAttachDoc.ToolTipText = My.Resources.T013
        ' 
        ' tsbtnDocs
        ' 
        Me.tsbtnDocs.DisplayStyle = ToolStripItemDisplayStyle.Image
        Me.tsbtnDocs.Image = My.Resources.opendoc
        Me.tsbtnDocs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnDocs.Name = "tsbtnDocs"
        Me.tsbtnDocs.Size = New System.Drawing.Size(63, 22)
        Me.tsbtnDocs.Text = My.Resources.T014
        Me.tsbtnDocs.ToolTipText = My.Resources.T014
        ' 
        ' tsbtnSign
        ' 
        Me.tsbtnSign.Image = My.Resources.signature_icon
        Me.tsbtnSign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSign.Name = "tsbtnSign"
        Me.tsbtnSign.Size = New System.Drawing.Size(63, 22)
        Me.tsbtnSign.Text = My.Resources.T036
        Me.tsbtnSign.ToolTipText = "Sign the form"
        ' 
        ' ToolStripSeparator1
        ' 
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        ' 
        ' ToolStripSeparator2
        ' 
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        ' 
        ' ToolStripSeparator3
        ' 
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        ' 
        ' ToolStripSeparator4
        ' 
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        ' 
        ' ToolStripSeparator5
        ' 
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        ' 
        ' ToolStripSeparator6
        ' 
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()

        ' 
        ' Hide / Show some buttons
        ' 
        Me.tsbtnSubmit.Enabled = False ' To be checked if data changed

        ' The Form data button is shown only to users whose UserType is Developer or higher.
        tsbtnFormData.Visible = g_UserInfo.UserType >= UserTypes.Developer

    End Sub

    ''' <summary>
    ''' Each click lowers the ratio by 0.1, for example 1.0 to 0.9 to 0.8. ZoomRatio is read back
    ''' instead of storing the computed value, so the saved value is whatever the data form kept.
    ''' </summary>
    Private Sub tsbtnZoomOut_Click(sender As Object, e As EventArgs) Handles tsbtnZoomOut.Click
        If Not _dataForm Is Nothing Then
            _dataForm.ZoomRatio -= 0.1
            My.Settings.zoomRatio = _dataForm.ZoomRatio
        End If

    End Sub


    ''' <summary>
    ''' Resets to normal size and saves 1 directly.
    ''' </summary>
    Private Sub tsbtnZoomNormal_Click(sender As Object, e As EventArgs) Handles tsbtnZoomNormal.Click
        If Not _dataForm Is Nothing Then
            _dataForm.ZoomRatio = 1
            My.Settings.zoomRatio = 1
        End If
    End Sub

    ''' <summary>
    ''' Saves the ratio the data form arrived at after fitting to the page width.
    ''' </summary>
    Private Sub tsbtnFitWidth_Click(sender As Object, e As EventArgs) Handles tsbtnFitWidth.Click
        If Not _dataForm Is Nothing Then
            _dataForm.ZoomToPageWidth()
            My.Settings.zoomRatio = _dataForm.ZoomRatio
        End If

    End Sub


    Private Sub tsbtnPrint_Click(sender As Object, e As EventArgs) Handles tsbtnPrint.Click
        If Not _dataForm Is Nothing Then
            _dataForm.Print()
        End If
    End Sub


    ''' <summary>
    ''' Treats the saved QAPanelVisible flag as the current state. ToggleQAPanel and
    ''' CollapsibleSplitter1_StateChanged keep that flag matched to the splitter.
    ''' </summary>
    Private Sub tsbtnQA_Click(sender As Object, e As EventArgs) Handles tsbtnQA.Click
        If My.Settings.QAPanelVisible Then
            ToggleQAPanel(False)
        Else
            ToggleQAPanel(True)
        End If
    End Sub


    ''' <summary>
    ''' True expands the panel, using the saved width when it is above 50 pixels and 200 otherwise;
    ''' for example, a saved 40 opens at 200. False collapses it. Both branches update the button's
    ''' icon and text and the saved flag.
    ''' </summary>
    Private Sub ToggleQAPanel(status As Boolean)
        If status Then
            tsbtnQA.Image = My.Resources.Hide_QA
            tsbtnQA.Text = My.Resources.T039
            If My.Settings.QAPanelWidth > 50 Then
                CollapsibleSplitter1.SplitterDistance = My.Settings.QAPanelWidth
            Else
                CollapsibleSplitter1.SplitterDistance = 200
            End If
            CollapsibleSplitter1.Expand()
            My.Settings.QAPanelVisible = True
        Else
            CollapsibleSplitter1.Collapse()

            tsbtnQA.Image = My.Resources.Show_QA
            tsbtnQA.Text = My.Resources.T038

            My.Settings.QAPanelVisible = False
        End If
    End Sub

    ''' <summary>
    ''' Unlike fit-width, this does not write the ratio to settings; Closing saves it when the
    ''' window closes.
    ''' </summary>
    Private Sub tsbtnFitHeight_Click(sender As Object, e As EventArgs) Handles tsbtnFitHeight.Click
        If Not _dataForm Is Nothing Then
            _dataForm.ZoomToPageHeight()
        End If
    End Sub


    ''' <summary>
    ''' Each click raises the ratio by 0.1, for example 1.0 to 1.1, and saves the value read back
    ''' from the data form.
    ''' </summary>
    Private Sub txbtnZoomIn_Click(sender As Object, e As EventArgs) Handles txbtnZoomIn.Click
        If Not _dataForm Is Nothing Then
            _dataForm.ZoomRatio += 0.1
            My.Settings.zoomRatio = _dataForm.ZoomRatio
        End If
    End Sub


    ''' <summary>
    ''' Writes the current form data to a uniquely named XML file in the temp folder and opens it
    ''' with the system's handler for that file type.
    ''' </summary>
    Private Sub tsbtnFormData_Click(sender As Object, e As EventArgs) Handles tsbtnFormData.Click
        Dim tempFile As String = Path.GetTempPath() & Guid.NewGuid().ToString() & ".xml"
        Me._dataForm.Save(tempFile)
        ' Mono does not hand a document to xdg-open by itself.
        If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", """" & tempFile & """") Else Process.Start(tempFile)
    End Sub

    ''' <summary>
    ''' Closing goes through DataFormWindow_Closing, which prompts when there are unsaved changes.
    ''' </summary>
    Private Sub tsBtnCancel_Click(sender As Object, e As EventArgs) Handles tsbtnCancel.Click

        Me.Close()
    End Sub

    ''' <summary>
    ''' With unsaved changes, asks Yes/No/Cancel. No closes without saving. Yes submits and keeps
    ''' the window open if the submit fails. Cancel keeps the window open. The navigation panel
    ''' state is then saved, with the width kept only when above 100 pixels. Zoom is stored and
    ''' settings saved only when a data form exists.
    ''' </summary>
    Private Sub DataFormWindow_Closing(sender As Object, e As ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not _dataForm Is Nothing AndAlso _dataForm.IsDataChanged Then
            Dim rst As MsgBoxResult = MsgBox(My.Resources.T015, MsgBoxStyle.YesNoCancel)
            Select Case rst
                Case MsgBoxResult.No

                Case MsgBoxResult.Yes
                    If Not Me.Submit() Then
                        e.Cancel = True
                        Return
                    End If

                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Return

            End Select
        End If

        If Me.ctlFormMapView.Visible Then
            My.Settings.NaviPanelVisible = True
            If Me.MapViewSplitter.SplitterDistance > 100 Then
                My.Settings.NaviPanelWidth = Me.MapViewSplitter.SplitterDistance
            End If
        Else
            My.Settings.NaviPanelVisible = False
        End If

        If Not _dataForm Is Nothing Then
            My.Settings.zoomRatio = _dataForm.ZoomRatio
            My.Settings.Save()
        End If

    End Sub


    Private Sub ctlFormMapView_BeforeInspect(sender As Object, e As EventArgs) Handles ctlFormMapView.BeforeInspect
        'In case data changed but user didn't click outside.
        If Not _dataForm Is Nothing Then
            _dataForm.CheckInData()
        End If

    End Sub


    ''' <summary>
    ''' On success, clearing IsDataChanged stops Closing from asking a second time.
    ''' </summary>
    Private Sub tsbtnSubmit_Click(sender As Object, e As EventArgs) Handles tsbtnSubmit.Click
        Dim rstSubmit As Boolean = Me.Submit()
        If rstSubmit Then
            _dataForm.IsDataChanged = False
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Saves through the data form using the home institution narrowed to Short. On success, the
    ''' FormID the data form now holds is copied into g_FormInfo, so signing and the FormInfo getter
    ''' use the saved ID. Returns the result so callers decide whether to close.
    ''' </summary>
    Private Function Submit() As Boolean
        Dim result As Boolean = _dataForm.Submit(g_ConnectionString, g_UserInfo.UserID, CShort(g_UserInfo.HomeInstitutionID))
        'If the data is saved
        If result Then
            g_FormInfo.FormID = _dataForm.FormID
        End If


        Return result
    End Function

    ''' <summary>
    ''' Lets the user pick any single file and hands it to ImportAFile; cancelling the dialog does
    ''' nothing.
    ''' </summary>
    Private Sub tsbtnAttachDoc_Click(sender As Object, e As EventArgs) Handles tsbtnAttachDoc.Click

        Dim file As OpenFileDialog = New OpenFileDialog With
                {
                    .Filter = "All files(*.*)|*.*",
                    .Multiselect = False
                }


        Dim response As DialogResult = file.ShowDialog()

        If response = DialogResult.OK Then
            Dim fName As String = file.FileName
            Me.ImportAFile(fName)
        End If

    End Sub


    ''' <summary>
    ''' Read-only forms never enable Submit. Otherwise the button mirrors IsDataChanged, so it turns
    ''' off again when the form reports no change.
    ''' </summary>
    Private Sub OnForm_DataChanged(sender As Object, e As EventArgs)
        If Not DirectCast(sender, SeldaRel.FormBase).ReadOnly Then
            Me.tsbtnSubmit.Enabled = DirectCast(sender, SeldaRel.FormBase).IsDataChanged
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the documents drop-down from scratch; it runs during Load and again after each
    ''' import. Each item carries its DocID in Tag. DocTypeID 2 to 8 pick specific icons, and any
    ''' other value falls back to the text-file icon. The button is disabled when the case has no
    ''' documents.
    ''' </summary>
    Private Sub PopulateCaseDocuments()
        If Me.tsbtnDocs.DropDownItems.Count > 0 Then Me.tsbtnDocs.DropDownItems.Clear()
        Dim list As List(Of PtDocumentItem) = PtDocument.GetCaseDocumentList(g_FormInfo.CaseID, g_ConnectionString)
        For Each doc As PtDocumentItem In list
            Dim tool As New ToolStripMenuItem(doc.FileName) With {.Tag = doc.DocID}
            Select Case doc.DocTypeID
                Case 2
                    tool.Image = My.Resources.imageicon

                Case 3
                    tool.Image = My.Resources.soundfile

                Case 4
                    tool.Image = My.Resources.videoicon

                Case 5
                    tool.Image = My.Resources.MSWord

                Case 6
                    tool.Image = My.Resources.excel

                Case 7
                    tool.Image = My.Resources.ppticon

                Case 8
                    tool.Image = My.Resources.pdf
                Case Else
                    tool.Image = My.Resources.textfile
            End Select
            AddHandler tool.Click, AddressOf DocButton_Click
            Me.tsbtnDocs.DropDownItems.Add(tool)
        Next
        Me.tsbtnDocs.Enabled = (Me.tsbtnDocs.DropDownItems.Count > 0)
    End Sub

    ''' <summary>
    ''' Opens the document with the current user and home institution; a False return shows T016.
    ''' </summary>
    Private Sub DocButton_Click(sender As Object, e As EventArgs)
        If Not PtDocument.OpenDocument(CInt(DirectCast(sender, ToolStripMenuItem).Tag), g_ConnectionString, g_UserInfo.UserID, g_UserInfo.HomeInstitutionID) Then
            MsgBox(My.Resources.T016, MsgBoxStyle.Critical)
        End If
    End Sub


    ''' <summary>
    ''' Imports only when the file exists (otherwise it beeps), CheckPtDocExists approves, and the
    ''' size is at most 10,000,000 bytes. After a successful import the documents list is rebuilt so
    ''' the new file appears. Errors go to CSErrorHandler, and the wait cursor is always restored.
    ''' </summary>
    Private Sub ImportAFile(ByVal fileName As String)
        Try
            Dim oImportFile As FileInfo = New FileInfo(fileName)
            If oImportFile.Exists Then
                Dim extension = Path.GetExtension(fileName)
                Dim onlyFileName As String = Path.GetFileName(fileName)

                If Me.CheckPtDocExists(onlyFileName, extension) Then
                    ' The limit is in bytes: 10,000,000 passes, while 12,000,000 is rejected with
                    ' T017.
                    If oImportFile.Length > 10000000 Then
                        MsgBox(My.Resources.T017, MsgBoxStyle.Exclamation, "Failed to import")
                    Else
                        Me.Cursor = Cursors.WaitCursor
                        Try
                            PtDocument.ImportDocument(g_PatientInfo.PatientID, g_FormInfo.CaseID, fileName, g_ConnectionString, g_UserInfo.UserID, g_UserInfo.HomeInstitutionID)
                            Me.PopulateCaseDocuments()
                        Catch ex As Exception
                            CSError.CSErrorHandler.Show(ex)
                        Finally
                            Me.Cursor = Cursors.Default

                        End Try
                    End If
                End If
            Else
                Beep()
            End If
        Catch ex As Exception
            CSError.CSErrorHandler.Show(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A True return means the import may go ahead. When the case has no document with this name
    ''' and extension, it returns True without asking. When one exists, it shows T018 with the file
    ''' name and returns whether the user answered Yes.
    ''' </summary>
    Private Function CheckPtDocExists(ByVal fileName As String, ByVal [extension] As String) As Boolean
        Dim flag As Boolean = PtDocument.IsDocumentExists(g_FormInfo.CaseID, fileName, [extension], g_ConnectionString)
        If flag Then
            Dim rst As MsgBoxResult = MsgBox(String.Format(My.Resources.T018, fileName), MsgBoxStyle.YesNo)

            If rst = MsgBoxResult.Yes Then
                flag = True
            Else
                flag = False
            End If
        Else
            flag = True
        End If
        Return flag
    End Function

    ''' <summary>
    ''' An unsigned form is signed after confirmation in SigningFormDialog. A signed form shows its
    ''' signature details, and can then be unsigned with a reason. Every successful path closes the
    ''' window.
    ''' </summary>
    Private Sub tsbtnSign_Click(sender As Object, e As EventArgs) Handles tsbtnSign.Click
        If g_FormInfo.SignatureUserName.Length = 0 Then
            ' Only a form with a database ID can be signed; a new form first has to be submitted.
            If g_FormInfo.FormID > 0 Then
                Dim dialog As SigningFormDialog = New SigningFormDialog With {.UserName = g_UserInfo.UserName}
                If dialog.ShowDialog() = DialogResult.OK Then
                    Me.Cursor = Cursors.WaitCursor
                    Try
                        ' An enabled Submit button marks unsaved changes. The form is then
                        ' submitted first and signed only when that succeeds, so a failed submit
                        ' leaves the window open and the form unsigned.
                        If Me.tsbtnSubmit.Enabled Then
                            Dim b As Boolean = Me.Submit()
                            If b Then
                                ' Cleared before closing so Closing does not ask about changes
                                ' that were just saved.
                                _dataForm.IsDataChanged = False
                                DataAdaptor.SigningForm(g_FormInfo.FormID, g_UserInfo.UserID, CShort(g_UserInfo.HomeInstitutionID), g_ConnectionString)
                                Me.Close()
                            End If
                        Else
                            DataAdaptor.SigningForm(g_FormInfo.FormID, g_UserInfo.UserID, CShort(g_UserInfo.HomeInstitutionID), g_ConnectionString)
                            Me.Close()
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical)
                    Finally
                        Me.Cursor = Cursors.Default
                    End Try
                End If
                dialog.Dispose()
            Else
                MsgBox("Please submit the form first.", MsgBoxStyle.Information)
            End If
        Else
            Dim infoDialog As SignatureInfoDialog = New SignatureInfoDialog With {.SignatureUserID = g_FormInfo.SignatureUserID, .SignatureBy = g_FormInfo.SignatureUserName, .SignatureTime = g_FormInfo.SignatureTime, .UserID = g_UserInfo.UserID}

            Dim result As DialogResult = infoDialog.ShowDialog()
            infoDialog.Dispose()

            ' A Cancel result from the details dialog starts unsigning. The window closes only
            ' when UnsigningForm returns True.
            If result = DialogResult.Cancel Then
                Dim dialog As UnlockReasonDialog = New UnlockReasonDialog
                If dialog.ShowDialog() = DialogResult.OK Then
                    If DataAdaptor.UnsigningForm(g_FormInfo.FormID, dialog.Reason, g_UserInfo.UserID, CShort(g_UserInfo.HomeInstitutionID), g_ConnectionString) Then
                        Me.Close()
                    End If
                End If
                dialog.Dispose()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Offers to save review changes made in the tree, then records each panel's collapsed state
    ''' and current width and saves settings. Widths are stored here with no minimum, but Load and
    ''' ToggleQAPanel ignore saved widths of 50 or less when restoring.
    ''' </summary>
    Private Sub DataFormWindow_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim changed As Boolean = Me.ctlFormMapView.ReviewChanged

        If changed Then
            Dim msg As MsgBoxResult = MsgBox(My.Resources.T040, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            If msg = MsgBoxResult.Yes Then
                Me.ctlFormMapView.SaveFormReviewData()
            End If
        End If

        My.Settings.NaviPanelVisible = Not Me.MapViewSplitter.IsCollapsed
        If My.Settings.NaviPanelVisible Then My.Settings.NaviPanelWidth = Me.MapViewSplitter.SplitterDistance


        My.Settings.QAPanelVisible = Not Me.CollapsibleSplitter1.IsCollapsed
        If My.Settings.QAPanelVisible Then My.Settings.QAPanelWidth = Me.CollapsibleSplitter1.SplitterDistance
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Keeps the QA button and the saved flag matched when the splitter is collapsed or expanded
    ''' directly rather than through ToggleQAPanel.
    ''' </summary>
    Private Sub CollapsibleSplitter1_StateChanged(sender As Object, e As EventArgs) Handles CollapsibleSplitter1.StateChanged
        If Me.CollapsibleSplitter1.State = FenraLix.CollapsibleSplitter.SplitterState.Collapsed Then
            Me.tsbtnQA.Image = My.Resources.Show_QA
            Me.tsbtnQA.Text = My.Resources.T038
            My.Settings.QAPanelVisible = False
        Else
            Me.tsbtnQA.Image = My.Resources.Hide_QA
            Me.tsbtnQA.Text = My.Resources.T039
            My.Settings.QAPanelVisible = True
        End If
    End Sub

End Class
