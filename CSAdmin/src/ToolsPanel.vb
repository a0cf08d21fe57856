Imports PtDataAdaptor

''' <summary>
''' The administration panel of the main window: a tree of tool categories beside the ToolsList
''' that lists the chosen one. A node's Name is the id handed to ToolsList.Open: C00 persons, C02
''' system users, C(1000 + group type ID) members of a person group, E00 institutions, B00 study
''' protocols; an empty Name shows the ToolsList title only.
''' </summary>
Public Class ToolsPanel
    Inherits UserControl

    Private ReadOnly _split As New SplitContainer
    Private WithEvents _tree As New TreeView
    Private ReadOnly _toolsList As New ToolsList
    Private ReadOnly _images As New ImageList

    Public Sub New()
        _images.Images.Add("system_tools", My.Resources.system_tools)
        _images.Images.Add("personnel", My.Resources.personnel)
        _images.Images.Add("hospital", My.Resources.hospital)
        _tree.ImageList = _images
        _tree.HideSelection = False
        _tree.Dock = DockStyle.Fill
        _toolsList.Dock = DockStyle.Fill
        _split.Dock = DockStyle.Fill
        _split.FixedPanel = FixedPanel.Panel1
        _split.Panel1.Controls.Add(_tree)
        _split.Panel2.Controls.Add(_toolsList)
        Size = New Size(800, 500)
        Controls.Add(_split)
    End Sub

    Public Property SplitterDistance As Integer
        Get
            Return _split.SplitterDistance
        End Get
        Set(value As Integer)
            _split.SplitterDistance = value
        End Set
    End Property

    Public Property DBType As Short

    Public Property UserType As Short
        Get
            Return My.Settings.UserType
        End Get
        Set(value As Short)
            My.Settings.UserType = value
        End Set
    End Property

    ''' <summary>
    ''' The main window sets this after a switch of home institution, so it also becomes the
    ''' HomeInstitutionID that every call sends as @CurrentUserInstitution.
    ''' </summary>
    Public Property InstitutionID As Short
        Get
            Return CShort(My.Settings.InstitutionID)
        End Get
        Set(value As Short)
            My.Settings.InstitutionID = value
            My.Settings.HomeInstitutionID = value
        End Set
    End Property

    ''' <summary>
    ''' Handed on to the settings first, then to ToolsList, whose setter already reads the person
    ''' group types through the settings.
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return My.Settings.csConnectionString
        End Get
        Set(value As String)
            My.Settings.csConnectionString = value
            _toolsList.ConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Called after each logon: stores the session in the settings every CSAdmin call reads and
    ''' rebuilds the tool tree.
    ''' </summary>
    Public Sub InitAdminControl(connectionString As String, userID As Integer, institutionID As Integer, userType As UID.UserTypes)
        My.Settings.csConnectionString = connectionString
        My.Settings.UserID = userID
        My.Settings.HomeInstitutionID = institutionID
        My.Settings.InstitutionID = institutionID
        My.Settings.UserType = CShort(userType)
        PopulateTree()
    End Sub

    Private Sub PopulateTree()
        _tree.BeginUpdate()
        _tree.Nodes.Clear()
        Dim root As TreeNode = _tree.Nodes.Add("", My.Resources.C000, "system_tools", "system_tools")
        root.Nodes.Add("C00", "Persons", "personnel", "personnel")
        root.Nodes.Add("C02", "System users", "personnel", "personnel")
        Dim groups As TreeNode = root.Nodes.Add("", "Person groups", "personnel", "personnel")
        For Each groupType As FenraLix.ItemWithID In New PersonGroupTypes().GetPersonGroupTypes()
            groups.Nodes.Add(String.Format("C{0}", 1000 + groupType.ID), groupType.Name, "personnel", "personnel")
        Next
        root.Nodes.Add("E00", "Institutions", "hospital", "hospital")
        root.Nodes.Add("B00", "Study protocols", "system_tools", "system_tools")
        root.ExpandAll()
        _tree.EndUpdate()
    End Sub

    Private Sub Tree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles _tree.AfterSelect
        _toolsList.Open(e.Node.Name, e.Node.Text)
    End Sub
End Class
