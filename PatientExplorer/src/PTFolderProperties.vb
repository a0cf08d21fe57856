''' <summary>
''' Holds the properties of one node in a patient folder tree and converts them to and from a
''' caret-delimited string of eleven fields. The fields are a one-letter type code, institution,
''' case type, case ID, form type, form ID, open-case and child-loaded flags as Y or N, caption,
''' locked flag and institution info. ToString builds this string and Parse reads it back, with
''' BuildTypeName and ParseType mapping FolderTypes values to and from the letters A through J. One
''' constructor fills the properties from such a string through Parse; the other takes each value
''' directly.
''' </summary>
Public Class PTFolderProperties
    ''' <summary>
    ''' Every member except Unknown has its own letter code in ParseType and BuildTypeName.
    ''' </summary>
    Enum FolderTypes
        Unknown = 0
        Root = 1
        TopCategory = 2
        Institution = 3
        PtCase = 4
        SingleForm = 5
        FormFolder = 6
        LabDataFolder = 7
        LabDataForm = 8
        DocFolder = 9
        Document = 10
    End Enum

    Private _ItemType As FolderTypes
    Private _InstitutionID As Short
    Private _CaseType As Short
    Private _CaseID As Integer
    Private _FormType As Short
    Private _FormID As Integer
    Private _IsOpenCase As Boolean
    Private _ChildLoaded As Boolean
    ''' <summary>
    ''' Starts as an empty string, while _InstitutionInfo stays Nothing until it is assigned.
    ''' </summary>
    Private _Caption As String = String.Empty
    Private _Locked As Boolean
    Private _InstitutionInfo As String

    ''' <summary>
    ''' A string with no caret after its first character gives a node with default values; see
    ''' Parse.
    ''' </summary>
    Public Sub New(value As String)
        Parse(value)
    End Sub

    Public Sub New(nodeType As FolderTypes, institutionID As Short, caseType As Short, caseID As Integer, formType As Short, formID As Integer, isOpenCase As Boolean, childLoaded As Boolean, caption As String, locked As Boolean, institutionInfo As String)
        Me.ItemType = nodeType
        Me.InstitutionID = institutionID
        Me.CaseType = caseType
        Me.CaseID = caseID
        Me.FormType = formType
        Me.FormID = formID
        Me.IsOpenCase = isOpenCase
        Me.ChildLoaded = childLoaded
        Me.Caption = caption
        Me.Locked = locked
        Me.InstitutionInfo = institutionInfo
    End Sub

    Public Sub Parse(value As String)
        ' Locked is cleared first because the field loop can only set it to True, so a missing or
        ' non-"True" tenth field leaves it False.
        Me.Locked = False
        ' A caret at position 0, or no caret at all, counts as no data, so "^1" takes the reset
        ' branch below rather than the field loop.
        If value.IndexOf("^") > 0 Then
            Dim item As String()
            item = value.Split("^"c)
            ' Fields are read by position. A shorter string leaves the later properties as they
            ' were before the call, and fields after the eleventh are ignored. CShort and CInt
            ' throw on text that is not numeric or is out of range.
            For i As Integer = 0 To item.Length - 1
                Select Case i
                    Case 0
                        Me.ItemType = ParseType(item(i))
                    Case 1
                        Me.InstitutionID = CShort(item(i))
                    Case 2
                        Me.CaseType = CShort(item(i))
                    Case 3
                        Me.CaseID = CInt(item(i))
                    Case 4
                        Me.FormType = CShort(item(i))
                    Case 5
                        Me.FormID = CInt(item(i))
                    Case 6
                        ' Only an exact uppercase "Y" counts as true, which matches what ToString
                        ' writes.
                        Me.IsOpenCase = (item(i) = "Y")
                    Case 7
                        Me.ChildLoaded = (item(i) = "Y")
                    Case 8
                        Me.Caption = item(i)
                    Case 9
                        ' Compared without regard to case because ToString writes the Boolean as
                        ' "True" or "False".
                        If item(i).ToUpper = "TRUE" Then Me.Locked = True
                    Case 10
                        Me.InstitutionInfo = item(i)
                End Select
            Next
        Else
            ' No-data case: every property except Locked is reset here, because Locked was already
            ' cleared above.
            Me.ItemType = FolderTypes.Unknown
            Me.InstitutionID = 0
            Me.CaseType = 0
            Me.CaseID = 0
            Me.FormType = 0
            Me.FormID = 0
            Me.IsOpenCase = False
            Me.ChildLoaded = False
            Me.Caption = String.Empty
            Me.InstitutionInfo = String.Empty
        End If
    End Sub


    Public Property ItemType As FolderTypes
        Get
            Return Me._ItemType
        End Get
        Set(value As FolderTypes)
            Me._ItemType = value
        End Set
    End Property


    Public Property InstitutionID As Short
        Get
            Return Me._InstitutionID
        End Get
        Set
            Me._InstitutionID = Value
        End Set
    End Property

    Public Property CaseType As Short
        Get
            Return Me._CaseType
        End Get
        Set
            Me._CaseType = Value
        End Set
    End Property

    Public Property CaseID As Integer
        Get
            Return Me._CaseID
        End Get
        Set
            Me._CaseID = Value
        End Set
    End Property

    Public Property FormType As Short
        Get
            Return Me._FormType
        End Get
        Set
            Me._FormType = Value
        End Set
    End Property

    Public Property FormID As Integer
        Get
            Return Me._FormID
        End Get
        Set
            Me._FormID = Value
        End Set
    End Property

    Public Property IsOpenCase As Boolean
        Get
            Return Me._IsOpenCase
        End Get
        Set
            Me._IsOpenCase = Value
        End Set
    End Property

    Public Property ChildLoaded As Boolean
        Get
            Return Me._ChildLoaded
        End Get
        Set
            Me._ChildLoaded = Value
        End Set
    End Property

    Public Property Caption As String
        Get
            Return Me._Caption
        End Get
        Set
            Me._Caption = Value
        End Set
    End Property

    Public Property Locked As Boolean
        Get
            Return Me._Locked
        End Get
        Set(value As Boolean)
            Me._Locked = value
        End Set
    End Property

    Public Property InstitutionInfo As String
        Get
            Return Me._InstitutionInfo
        End Get
        Set(value As String)
            Me._InstitutionInfo = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' For example, an open PtCase node with institution 3, case type 1, case 42, no form,
        ' children not loaded, caption "Visit", unlocked and no institution info gives
        ' "D^3^1^42^0^0^Y^N^Visit^False^". Parse reads each field back by position, so a caret
        ' inside Caption or InstitutionInfo acts as a field delimiter.
        Return String.Format("{0}^{1}^{2}^{3}^{4}^{5}^{6}^{7}^{8}^{9}^{10}", BuildTypeName(ItemType), InstitutionID, CaseType, CaseID, FormType, FormID, IIf(IsOpenCase, "Y", "N"), IIf(ChildLoaded, "Y", "N"), Caption, Locked, InstitutionInfo)
    End Function

    ''' <summary>
    ''' The match is exact and case-sensitive, so "d" or the "X" that BuildTypeName writes for
    ''' Unknown both map to Unknown.
    ''' </summary>
    Private Function ParseType(nodeTypeName As String) As FolderTypes
        Select Case nodeTypeName
            Case "A"
                Return FolderTypes.Root
            Case "B"
                Return FolderTypes.TopCategory
            Case "C"
                Return FolderTypes.Institution
            Case "D"
                Return FolderTypes.PtCase
            Case "E"
                Return FolderTypes.SingleForm
            Case "F"
                Return FolderTypes.FormFolder
            Case "G"
                Return FolderTypes.LabDataFolder
            Case "H"
                Return FolderTypes.LabDataForm
            Case "I"
                Return FolderTypes.DocFolder
            Case "J"
                Return FolderTypes.Document
            Case Else
                Return FolderTypes.Unknown
        End Select
    End Function

    ''' <summary>
    ''' Inverse of ParseType; Unknown and any value outside the enum are written as "X", which
    ''' ParseType reads back as Unknown.
    ''' </summary>
    Private Function BuildTypeName(nodeType As PTFolderProperties.FolderTypes) As String
        Select Case nodeType
            Case FolderTypes.Root
                Return "A"
            Case FolderTypes.TopCategory
                Return "B"
            Case FolderTypes.Institution
                Return "C"
            Case FolderTypes.PtCase
                Return "D"
            Case FolderTypes.SingleForm
                Return "E"
            Case FolderTypes.FormFolder
                Return "F"
            Case FolderTypes.LabDataFolder
                Return "G"
            Case FolderTypes.LabDataForm
                Return "H"
            Case FolderTypes.DocFolder
                Return "I"
            Case FolderTypes.Document
                Return "J"
            Case Else
                Return "X"
        End Select
    End Function

End Class
