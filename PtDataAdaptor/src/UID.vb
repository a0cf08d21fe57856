Imports System.Text
Imports System.Xml

''' <summary>
''' User identity record that round-trips through a single-line XML fragment with root UID. Unknown
''' elements are ignored when reading.
''' </summary>
Public Class UID
    ' this class cane be used to construct a UID object needed for the access to the data 
    ' The other parts name the user types and access levels differently. Each of their names is an
    ' alias of one level below, chosen by meaning, so that the callers' >= tests hold:
    '   NoAccess (-1) < SystemUser (0) < DataAuditor (1) < Researcher (2) < SiteAdmin (3) < SystemAdmin (255)
    '   ClinicalSupervisor (1) < Tier1DM (2) < Tier2DM (3): 002 CSPSMain shows the event log and data
    '   dictionary from ClinicalSupervisor up and the tools from Tier2DM up.
    '   None and All are the callers' "no restriction" type (013 report editing, 011 home institution).
    '   Access levels: Institution = Hospital; Global and Superuser = AllPatients.
    Enum UserTypes
        NoAccess = -1
        SystemUser = 0
        CareWare = 0
        Contributor = 0
        DataEncoder = 0
        LabAssistant = 0
        DataAuditor = 1
        ClinicalSupervisor = 1
        Monitor = 1
        Researcher = 2
        Tier1DM = 2
        Investigator = 2
        CC = 2
        SiteAdmin = 3
        Tier2DM = 3
        Admin = 255
        Administrators = 3
        PersonalAdmin = 3
        SystemAdmin = 255
        SysAdmin = 255
        SystemAdministrator = 255
        ExtendedSystemAdministrator = 255
        BuiltIn = 255
        Developer = 255
        Developers = 255
        All = 255
        None = 255
    End Enum
    Enum AccessLevels
        AccessGroup = 0
        Hospital = 1
        Institution = 1
        AllPatients = 2
        [Global] = 2
        Superuser = 2
    End Enum

#Region "Initialization"
    Public Sub New()
        Clear()
    End Sub
    Public Sub New(ByVal uidString As String)
        Clear()
        ' uidString must not be Nothing. An empty string leaves the default record.
        If uidString.Length > 0 Then
            Parse(uidString)
        End If
    End Sub
#End Region

#Region "properties"

    Private _UserID As Integer
    Property UserID() As Integer
        Get
            Return _UserID
        End Get
        Set(value As Integer)
            _UserID = value
        End Set
    End Property

    Private _UserName As String
    Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal value As String)
            _UserName = value
        End Set
    End Property

    Private _userType As UserTypes
    Public Property UserType() As UserTypes
        Get
            Return _userType
        End Get
        Set(value As UserTypes)
            _userType = value
            ' Setting UserType overwrites AllowCopyDataDictionary, and only SystemAdmin gets True.
            ' An explicit flag must therefore be set after UserType.
            If _userType = UserTypes.SystemAdmin Then
                AllowCopyDataDictionary = True
            Else
                AllowCopyDataDictionary = False
            End If
        End Set
    End Property

    Private _AccessLevel As AccessLevels
    Public Property AccessLevel() As AccessLevels
        Get
            Return _AccessLevel
        End Get
        Set(ByVal value As AccessLevels)
            _AccessLevel = value
        End Set
    End Property

    Private _HomeInstitutionID As Integer
    Public Property HomeInstitutionID As Integer
        Get
            Return _HomeInstitutionID
        End Get
        Set(value As Integer)
            _HomeInstitutionID = value
        End Set
    End Property

    Private _HomeInstitutionName As String
    Public Property HomeInstitutionName As String
        Get
            Return _HomeInstitutionName
        End Get
        Set(value As String)
            _HomeInstitutionName = value
        End Set
    End Property

    Private _HomeInstitutionAbbrev As String
    Public Property HomeInstitutionAbbrev As String
        Get
            Return _HomeInstitutionAbbrev
        End Get
        Set(value As String)
            _HomeInstitutionAbbrev = value
        End Set
    End Property

    Private _HomeInstitutionCode As String = String.Empty
    Public Property HomeInstitutionCode As String
        Get
            Return _HomeInstitutionCode
        End Get
        Set(value As String)
            _HomeInstitutionCode = value
        End Set
    End Property

    Private _CanViewPatientID As Boolean
    ''' <summary>
    ''' Returns True if abstractor can view patient ID data
    ''' </summary>
    Public Property CanViewPatientID As Boolean
        Get
            Return _CanViewPatientID
        End Get
        Set(value As Boolean)
            _CanViewPatientID = value
        End Set
    End Property

    Private _AllowCopyDataDictionary As Boolean
    Public Property AllowCopyDataDictionary As Boolean
        Get
            Return _AllowCopyDataDictionary
        End Get
        Set(value As Boolean)
            _AllowCopyDataDictionary = value
        End Set
    End Property

    Public Property XMLString() As String
        ' return the XML string
        Get
            Return BuildXML()
        End Get
        Set(value As String)
            ' nothing necessary here
        End Set
    End Property

#End Region

#Region "Methods"
    Public Sub Clear()
        ' Back to the values of a new record, so a second Parse keeps nothing of the first.
        _UserID = 0
        _UserName = String.Empty
        _userType = UserTypes.SystemUser
        _AccessLevel = AccessLevels.AccessGroup
        _HomeInstitutionID = 0
        _HomeInstitutionName = String.Empty
        _HomeInstitutionAbbrev = String.Empty
        _HomeInstitutionCode = String.Empty
        _CanViewPatientID = False
        _AllowCopyDataDictionary = False
    End Sub

    Public Sub Parse(ByVal xmlString As String)
        ' fill the UID object with data read from
        ' the XML string
        Clear()
        If xmlString.Length > 0 Then
            ' Any failure ends the parse silently. Elements read before the failing one keep their
            ' values, and later ones keep their defaults.
            Try
                Dim xdoc As New XmlDocument
                ' With no resolver, external DTDs and entities are not fetched while loading.
                xdoc.XmlResolver = Nothing
                xdoc.LoadXml(xmlString)
                ParseANode(xdoc.DocumentElement)
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' parse one node of the XML
    ''' </summary>
    Private Sub ParseANode(ByVal xNode As XmlNode)
        ' Only direct children of the root are read, and names match case-insensitively. If an
        ' element repeats, the last one wins.
        If xNode.NodeType = XmlNodeType.Element Then
            ' this is an element
            For Each tNode As XmlNode In xNode.ChildNodes
                If tNode.NodeType = XmlNodeType.Element Then
                    ' treat the elements we expect to find
                    Select Case tNode.Name.ToLower
                        Case "userid"
                            UserID = Integer.Parse(tNode.InnerText)
                        Case "username"
                            UserName = tNode.InnerText
                        Case "usertype"
                            ' The number is cast without checking it against the enum, so "7" is
                            ' stored as UserTypes 7.
                            UserType = CType(Short.Parse(tNode.InnerText), UserTypes)
                        Case "accesslevel"
                            AccessLevel = CType(Short.Parse(tNode.InnerText), AccessLevels)
                        Case "homeinstitutionid"
                            ' Values outside the Integer range throw OverflowException here and stop
                            ' the parse.
                            HomeInstitutionID = Integer.Parse(tNode.InnerText)
                        Case "homeinstitutionname"
                            HomeInstitutionName = tNode.InnerText
                        Case "homeinstitutionabbrev"
                            HomeInstitutionAbbrev = tNode.InnerText
                        Case "homeinstitutioncode"
                            HomeInstitutionCode = tNode.InnerText
                        Case "canviewpatientid"
                            ' Anything but "true" in any case, such as "1" or "yes", gives False.
                            If tNode.InnerText.ToLower = "true" Then
                                CanViewPatientID = True
                            Else
                                CanViewPatientID = False
                            End If
                        ' This comes after UserType in the written XML, so the stored flag
                        ' overrides the default that UserType applied.
                        Case "allowcopydatadictionary"
                            If tNode.InnerText.ToLower = "true" Then
                                AllowCopyDataDictionary = True
                            Else
                                AllowCopyDataDictionary = False
                            End If
                        Case Else
                            ' nop
                    End Select

                End If
            Next
        End If
    End Sub

    Private Function BuildXML() As String
        ' build the XML string based on UID information
        Dim retVal As String = String.Empty

        ' A UserID of 0 or less yields an empty string, so a new record has no XML.
        If UserID > 0 Then

            Dim sB As New StringBuilder
            Dim xSettings As New XmlWriterSettings
            ' No declaration and no indentation give one line, for example
            ' <UID><UserID>5</UserID>...</UID>.
            xSettings.OmitXmlDeclaration = True
            xSettings.Indent = False
            xSettings.NewLineOnAttributes = False
            Using writer As XmlWriter = XmlWriter.Create(sB, xSettings)
                ' start writing our elements
                writer.WriteStartDocument()
                ' root
                writer.WriteStartElement("UID")
                ' user ID
                WriteAnElement(writer, "UserID", UserID)
                ' username
                WriteAnElement(writer, "UserName", UserName)
                ' usertype
                WriteAnElement(writer, "UserType", Convert.ToInt16(UserType))
                ' access level
                WriteAnElement(writer, "AccessLevel", Convert.ToInt16(AccessLevel))
                ' home institution
                WriteAnElement(writer, "HomeInstitutionID", HomeInstitutionID)
                ' Nothing or empty strings are skipped, and the reader then keeps its defaults.
                WriteAnElement(writer, "HomeInstitutionName", HomeInstitutionName)
                WriteAnElement(writer, "HomeInstitutionAbbrev", HomeInstitutionAbbrev)
                WriteAnElement(writer, "HomeInstitutionCode", HomeInstitutionCode.ToString)
                ' show patient identifiable info
                WriteAnElement(writer, "CanViewPatientID", CanViewPatientID)
                ' Booleans become "True" or "False" through string conversion, and Parse
                ' lowercases them before comparing.
                WriteAnElement(writer, "AllowCopyDataDictionary", AllowCopyDataDictionary)

                writer.WriteEndElement()
                writer.WriteEndDocument()
                writer.Flush()
                ' The builder is read only after the writer is closed, since end tags may still be
                ' buffered before that.
                writer.Close()
                retVal = sB.ToString
            End Using
        End If

        Return retVal
    End Function
    ''' <summary>
    ''' writes an element if it contains a value
    ''' </summary>
    Private Sub WriteAnElement(ByVal writer As XmlWriter, ByVal name As String, ByVal value As String)
        ' if the element has a value write it out
        If name.Length > 0 And Not String.IsNullOrEmpty(value) Then
            writer.WriteStartElement(name)
            ' WriteString escapes markup characters, so names containing < or & read back
            ' unchanged.
            writer.WriteString(value)
            writer.WriteEndElement()
        End If

    End Sub

#End Region


End Class
