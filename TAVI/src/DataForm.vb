' Builds a data-entry form from an XML settings string. OpenForm first lets the base class take
' its inputs, then creates one page control for each Page element with a positive page ID, and
' collects Modification elements to apply later. After every page has loaded its own settings,
' each Modification's Modify children are sent to the page matching its PageID. Only then is data
' parsed, mutations applied, bindings made and the data change raised, so pages and their elements
' exist before any data reaches them.
Option Explicit

Imports SeldaRel
Imports DalviZo
Imports PtDataAdaptor

Public Class DataForm

    Inherits SeldaRel.FormBase

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Overrides Sub OpenForm(patientInfo As String _
                                  , formInfo As String _
                                  , userInfo As String _
                                  , formSettings As String _
                                  , mutations As String _
                                  , formData As String _
                                  , connectionString As String)


        MyBase.OpenForm(patientInfo, formInfo, userInfo, formSettings, mutations, formData, connectionString)

        ' Modifications are applied once the pages have loaded their elements (below).
        Dim modifications As New List(Of System.Xml.XmlNode)
        Me.SuspendLayout()
        Try
            ' An empty settings string skips page creation, but the loading, parsing and binding
            ' steps below still run.
            If formSettings.Length > 0 Then
                Try
                    Dim xDoc As New System.Xml.XmlDocument
                    xDoc.LoadXml(formSettings)
                    Dim xSettings As System.Xml.XmlNode = xDoc.DocumentElement
                    For Each xNode As System.Xml.XmlNode In xSettings.ChildNodes
                        If String.Compare(xNode.Name, "Page", True) = 0 Then
                            AddPage(xNode)
                        End If
                    Next

                    ' Modifications are only gathered in this second pass, because pages have no
                    ' elements to modify until LoadPageSetting runs below.
                    For Each xNode As System.Xml.XmlNode In xSettings.ChildNodes
                        If String.Compare(xNode.Name, "Modification", True) = 0 Then
                            modifications.Add(xNode)
                        End If
                    Next

                Catch ex As Exception
                    ' An XML or page-creation error is shown to the user, and OpenForm carries on
                    ' with whatever pages were already added.
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                End Try

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try


        Me.ResumeLayout()
        ' Each page must load its settings before modifications, ParseData and binding, since all
        ' three act on the page's elements.
        For Each ctl As Object In MyBase.Controls
            If TypeOf ctl Is SeldaRel.PageBase Then
                DirectCast(ctl, SeldaRel.PageBase).LoadPageSetting(g_ConnectionString)
            End If
        Next
        For Each xNode As System.Xml.XmlNode In modifications
            ModifyPage(xNode)
        Next

        MyBase.ParseData()
        If mutations.Length > 0 Then
            MyBase.Mutations(mutations)
        End If

        MyBase.BindingData()
        MyBase.FireDataChange(False)


    End Sub

    Private Sub AddPage(xNode As Xml.XmlNode)

        Dim pageID As Short = 0
        Dim pageName As String = String.Empty
        Dim pageTitle As String = String.Empty

        ' Attribute names are matched case-insensitively. A non-numeric pageid throws here, and
        ' the caller's handler catches it.
        For Each xAttr As Xml.XmlAttribute In xNode.Attributes
            Select Case xAttr.Name.ToLower()
                Case "pageid"
                    pageID = CType(xAttr.Value, Short)
                Case "title"
                    pageTitle = xAttr.Value

                Case "pagename"
                    pageName = xAttr.Value

            End Select
        Next

        ' Page elements without a positive pageid are skipped silently.
        If pageID > 0 Then
            Dim m_NewPage As New PageBase
            With m_NewPage
                .PageID = pageID
                ' Name and number come from the control count at add time, which includes non-page
                ' controls. For example, with two controls already present the page becomes
                ' ctlPage3, number 3.
                .Name = String.Format("ctlPage{0}", Me.Controls.Count + 1)

                .PageNumber = CShort(Me.Controls.Count + 1)
                .PageName = pageName

            End With
            Me.Controls.Add(m_NewPage)
        End If

    End Sub

    Private Sub ModifyPage(xNode As Xml.XmlNode)

        ' Only element children named Modify are applied. The PageID is read from the parent
        ' Modification, so all of its Modify children go to one page. A missing PageID or an
        ' unknown page is ignored.
        For Each b As Xml.XmlNode In xNode.ChildNodes
            If b.NodeType = Xml.XmlNodeType.Element AndAlso String.Compare(b.Name, "Modify", True) = 0 Then

                Dim pageID As String = String.Empty
                For Each att As Xml.XmlAttribute In xNode.Attributes
                    If String.Compare(att.Name, "PageID", True) = 0 Then
                        pageID = att.Value
                        Exit For
                    End If
                Next

                If pageID.Length > 0 Then
                    Dim p As PageBase = MyBase.GetPageByPageID(pageID)
                    If p IsNot Nothing Then
                        p.ModifyPageSettings(b)
                    End If
                End If

            End If
        Next

    End Sub

End Class
