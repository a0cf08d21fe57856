' Binds a group of child check boxes, plus an optional free-text box, to a DataTable in which each
' live row holds one selected value in a single column. Load scans the child controls into a value
' list. Setting DataSource resolves DataField to a column index and checks the matching boxes,
' with the shared _init flag keeping those programmatic checks from writing back. After that, each
' user check adds a row and each uncheck deletes one. Typed text becomes the row whose value
' matches no box, and it is committed on Enter, on validation or through EndEdit.
Imports System.ComponentModel
Imports System.Windows.Forms

<ComplexBindingProperties("DataSource", "DataMember")> _
Partial Public Class MultchoiceBase
    Inherits UserControl

#Region "Variables"
    ''' <summary>
    ''' True while PopulateData sets boxes from the table, so that CheckBox_CheckedChanged ignores
    ''' those changes instead of adding or deleting rows.
    ''' </summary>
    Private _init As Boolean
    ''' <summary>
    ''' Column holding the values. Only PopulateData assigns it, from DataField, and GetColumnIndex
    ''' gives -1 when no column matches.
    ''' </summary>
    Private _dataFieldIndex As Integer
    Private WithEvents _otherTextBox As TextBox
    Private _allowsOther As Boolean
    ''' <summary>
    ''' Read when Load builds the value list and again on each check change, so it should be set
    ''' before the control loads.
    ''' </summary>
    Private _valueSource As ValueSources = ValueSources.ByText
    Private _valueList As List(Of ValueItem)
#Region "Data Table Variables"
    Private _dataTable As DataTable
    ''' <summary>
    ''' Column name, or a column index written as text. "0" selects the first column.
    ''' </summary>
    Private _DataField As String = "0"
    Private _DataMember As System.String = String.Empty
#End Region
#End Region

#Region "Subroutines"
    ''' <summary>
    ''' Keeps the table in step with one box. Checking a value that has no live row adds a row
    ''' holding it, and unchecking a value that has a row deletes that row. Every other case changes
    ''' nothing, and without a DataSource only the box changes.
    ''' </summary>
    Private Sub CheckBox_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not _init Then
            Dim cbox As CheckBox = DirectCast(sender, CheckBox)
            Dim value As String
            If ValueSource = ValueSources.ByTag Then
                value = cbox.Tag.ToString
            Else
                value = cbox.Text
            End If
            If _dataTable IsNot Nothing Then
                Dim dr As DataRow = FindDataRow(value)
                If dr Is Nothing Then
                    If cbox.Checked Then
                        dr = _dataTable.NewRow
                        dr.Item(_dataFieldIndex) = value
                        _dataTable.Rows.Add(dr)
                    End If
                ElseIf Not cbox.Checked Then
                    ' Delete only marks a loaded row as Deleted, while a row added since the last
                    ' AcceptChanges is removed from the table at once.
                    dr.Delete()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Matches ignoring case, so a row value "yes" finds a box whose value is "Yes". Returns
    ''' Nothing when no box matches.
    ''' </summary>
    Private Function FindCheckBox(ByVal value As String) As CheckBox
        For Each vitem As ValueItem In _valueList
            If String.Compare(value, vitem.Value, True) = 0 Then
                Return vitem.Box
            End If
        Next
        Return Nothing
    End Function

    Private Function FindDataRow(ByVal value As String) As DataRow
        If Not _dataTable Is Nothing Then
            Dim lastRow As Integer = _dataTable.Rows.Count - 1
            For i As Integer = 0 To lastRow
                ' Rows marked Deleted are skipped because reading their current values throws.
                If _dataTable.Rows(i).RowState <> DataRowState.Deleted Then
                    If String.Compare(_dataTable.Rows(i).Item(_dataFieldIndex).ToString, value, True) = 0 Then
                        Return _dataTable.Rows(i)
                    End If
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The free-text entry is the first live row whose value matches no check box.
    ''' ValidateOtherText edits or deletes only that row.
    ''' </summary>
    Private Function FindOtherDataRow() As DataRow
        If Not _dataTable Is Nothing Then
            Dim lastRow As Integer = _dataTable.Rows.Count - 1
            For i As Integer = 0 To lastRow
                If _dataTable.Rows(i).RowState <> DataRowState.Deleted Then
                    Dim value As String = _dataTable.Rows(i).Item(_dataFieldIndex).ToString
                    If FindCheckBox(value) Is Nothing Then
                        Return _dataTable.Rows(i)
                    End If
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Maps DataField to a column index, or -1. A numeric string is taken as an index if it is in
    ''' range: with three columns "2" gives 2 and "3" gives -1. Any other string is compared with
    ''' the column names ignoring case.
    ''' </summary>
    Private Function GetColumnIndex(ByVal columnName As String) As Integer
        Dim index As Integer = -1
        If columnName.Length > 0 Then
            If IsNumeric(columnName) Then
                If Val(columnName) < _dataTable.Columns.Count And Val(columnName) >= 0 Then
                    index = CInt(Val(columnName))
                End If
            Else
                Dim lastColumn As Integer = _dataTable.Columns.Count - 1
                For i As Integer = 0 To lastColumn
                    If columnName.ToLower = _dataTable.Columns(i).ColumnName.ToLower Then
                        index = i
                        Exit For
                    End If
                Next
            End If
        End If
        Return index
    End Function

    ''' <summary>
    ''' Clears the boxes and rechecks them from the live rows. Values with no box go to the
    ''' free-text box, so when several rows match no box, the last one is what is shown.
    ''' </summary>
    Private Sub PopulateData()
        ' Set before Clear so that unchecking and rechecking boxes here neither adds nor deletes
        ' rows.
        _init = True
        Clear()
        If Not _dataTable Is Nothing And _DataField.Length > 0 Then
            If _dataTable.Columns.Count > 0 Then
                _dataFieldIndex = GetColumnIndex(_DataField)
                If (_dataTable.Rows.Count > 0) And (_dataFieldIndex >= 0) Then
                    Dim lastRow As Integer = _dataTable.Rows.Count - 1
                    For i As Integer = 0 To lastRow
                        If _dataTable.Rows(i).RowState <> DataRowState.Deleted Then
                            Dim value As String = _dataTable.Rows(i).Item(_dataFieldIndex).ToString
                            Dim cbox As CheckBox = FindCheckBox(value)
                            If cbox IsNot Nothing Then
                                cbox.Checked = True
                            ElseIf _allowsOther And _valueList.Count > 0 Then
                                _otherTextBox.Text = value
                            End If
                        End If
                    Next
                End If
            End If
        End If
        _init = False
    End Sub

    ''' <summary>
    ''' Fits the control to the right and bottom edges of its children; for example, a child at Left
    ''' 10 with Width 100 gives a width of 110. It does not resize when either extent stays 0, as
    ''' happens with no children.
    ''' </summary>
    Private Sub PerformAutoSize()
        Dim sz As New System.Drawing.Size(0, 0)
        Dim c As Control
        Dim val As Integer
        For Each c In Controls()
            val = c.Left + c.Width
            If val > sz.Width Then
                sz.Width = val
            End If
            val = c.Top + c.Height
            If val > sz.Height Then
                sz.Height = val
            End If
        Next
        If (sz.Width > 0) And (sz.Height > 0) Then
            If (Not Me.Width = sz.Width) Or (Not Me.Height = sz.Height) Then
                Me.Size = sz
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits the free-text box. If the trimmed text matches a box ignoring case, the text is
    ''' cleared and the box is checked, which adds its row through CheckBox_CheckedChanged, and the
    ''' old free-text row is deleted. Empty text deletes the free-text row, and any other text
    ''' overwrites that row or adds one.
    ''' </summary>
    Private Sub ValidateOtherText()
        If _dataTable IsNot Nothing And _otherTextBox IsNot Nothing Then
            Dim val As String = _otherTextBox.Text.Trim
            If val.Length > 0 Then
                Dim chk As CheckBox = FindCheckBox(val)
                If chk IsNot Nothing Then
                    _otherTextBox.Text = String.Empty
                    chk.Checked = True
                    Dim dr As DataRow = FindOtherDataRow()
                    If dr IsNot Nothing Then
                        If dr.RowState <> DataRowState.Deleted Then
                            dr.Delete()
                        End If
                    End If
                    Exit Sub
                End If
            End If
            Dim drow As DataRow = FindOtherDataRow()
            If val.Length = 0 Then
                If drow IsNot Nothing Then
                    If drow.RowState <> DataRowState.Deleted Then
                        drow.Delete()
                    End If
                End If
            Else
                If drow Is Nothing Then
                    drow = _dataTable.NewRow
                    drow.Item(_dataFieldIndex) = val
                    _dataTable.Rows.Add(drow)
                Else
                    drow.Item(_dataFieldIndex) = val
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Scans direct children once. Every check box gets the change handler, and those with a
    ''' non-empty Text or Tag, chosen by ValueSource, join the value list. Any text box turns on
    ''' free-text entry, and the last one found is used.
    ''' </summary>
    Private Sub MultchoiceBase_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        _valueList = New List(Of ValueItem)
        _allowsOther = False
        For Each c As Object In Controls()
            If TypeOf c Is CheckBox Then
                Dim cbox As CheckBox = DirectCast(c, CheckBox)
                AddHandler cbox.CheckedChanged, AddressOf CheckBox_CheckedChanged
                Dim s As String = cbox.Text
                If _valueSource = ValueSources.ByTag Then
                    s = cbox.Tag.ToString
                End If
                If s.Length > 0 Then
                    _valueList.Add(New ValueItem(cbox, s))
                End If
            ElseIf TypeOf c Is TextBox Then
                _allowsOther = True
                _otherTextBox = DirectCast(c, TextBox)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Enter commits the typed text at once, without waiting for focus to leave.
    ''' </summary>
    Private Sub _otherTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _otherTextBox.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            ValidateOtherText()
        End If
    End Sub

    Private Sub _otherTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _otherTextBox.Validating
        ValidateOtherText()
    End Sub

#End Region

#Region "Data Provider Properties"
    ''' <summary>
    ''' Pass a Data Table to the control to export the data to.
    ''' </summary>
    Public Property DataSource() As DataTable
        Get
            Return _dataTable
        End Get
        Set(ByVal Value As DataTable)
            ' Nothing is ignored, so the previous table stays bound. Every other assignment, even
            ' of the same table, reloads the boxes.
            If Value IsNot Nothing Then
                _dataTable = Value
                PopulateData()
            End If
        End Set
    End Property

    Public Enum ValueSources
        ByText
        ByTag
    End Enum

    ''' <summary>
    ''' Use the Checkbox Text or the Tag property as the value for the value list
    ''' </summary>
    <DefaultValue(GetType(ValueSources), "ByText"), Category("Data")> _
    Public Property ValueSource() As ValueSources
        Get
            Return _valueSource
        End Get
        Set(ByVal Value As ValueSources)
            _valueSource = Value
        End Set
    End Property

    ''' <summary>
    ''' Name of the Data Field, or its index (0 to use the first field).
    ''' </summary>
    <DefaultValue(GetType(String), "0"), Category("Data")> _
    Public Property DataField() As String
        Get
            Return _DataField
        End Get
        Set(ByVal Value As String)
            ' Only PopulateData reads it, so a change takes effect at the next DataSource
            ' assignment.
            _DataField = Value
        End Set
    End Property

    ''' <summary>
    ''' Name of the Member of the Table or Array to use as the Data source.
    ''' </summary>
    <DefaultValue(GetType(String), ""), Category("Data")> _
    Public Property DataMember() As System.String
        Get
            Return _DataMember
        End Get
        Set(ByVal Value As System.String)
            _DataMember = Value
        End Set
    End Property

#End Region
    <DefaultValue(GetType(Boolean), "False"), Category("Layout")> _
    Public Overrides Property AutoSize() As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal Value As Boolean)
            MyBase.AutoSize = Value
            ' Sizes once when turned on, so later changes to the children do not resize the
            ' control from here.
            If Value Then
                PerformAutoSize()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pairs a check box with the value it stands for, taken from its Text or Tag when the control
    ''' loaded.
    ''' </summary>
    Private Class ValueItem

        Public Sub New(ByVal chkbox As CheckBox, ByVal value As String)
            Box = chkbox
            Me.Value = value
        End Sub

        Private _Value As String
        Public Property Value() As String
            Get
                Return _Value
            End Get
            Set(ByVal Value As String)
                _Value = Value
            End Set
        End Property

        Private _Box As CheckBox
        Public Property Box() As CheckBox
            Get
                Return _Box
            End Get
            Set(ByVal Value As CheckBox)
                _Box = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Call before saving the table so that text still in the free-text box is written to its row.
    ''' </summary>
    Public Sub EndEdit()
        ValidateOtherText()
    End Sub

    ''' <summary>
    ''' Unchecking here goes through CheckBox_CheckedChanged, so outside PopulateData it deletes the
    ''' rows of the unchecked values. The free-text row stays until the emptied text is validated.
    ''' </summary>
    Public Sub Clear()
        If _allowsOther Then
            _otherTextBox.Text = String.Empty
        End If
        For Each vitem As ValueItem In _valueList
            If vitem.Box.Checked Then vitem.Box.Checked = False
        Next
    End Sub


End Class
