' Edits a single data-dictionary item in a user control and keeps it in step with a SQL Server
' database through stored procedures. Open loads an item by ID, or starts a blank one with -1,
' filling the category, table and data-type lists the first time it runs. Saving sends every field
' to usp_AddOrUpdateDataDictionItem, and for a new categorical item it then writes the lookup rows
' from the grid. The shared _init flag is raised while code fills the controls, so the change
' handlers' AutoSave skips those moments. AutoSave also skips items that have no ID yet, so a new
' item reaches the database only through Save.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Public Class DDItemView

    Public Enum DataTypes
        NotSpecified = 0
        YesNo = 1
        YesNoUnknown = 2
        TrueFalse = 3
        [Date] = 4
        Time = 5
        Datetime = 6
        Numeric = 7
        SingleChoiceCategoricalText = 8
        SingleChoiceCategoricalTextOther = 9
        MultichoiceCategoricalText = 10
        MultichoiceCategoricalTextOther = 11
        DropdownList = 12
        ''' <summary>
        ''' Text sits at 255 rather than 13, so any code that compares against the numeric value has
        ''' to use 255.
        ''' </summary>
        Text = 255
    End Enum

    ''' <summary>
    ''' The program passes the user's reach: home institution 1 (AllRead) edits everything, a
    ''' Tier1DM (SameInstitution) edits definitions, anyone else (IndividualItem) and the data
    ''' form's F2 (None) only read.
    ''' </summary>
    Public Enum EditLevels
        FullControl = 0
        DefinitionOnly = 1
        [ReadOnly] = 2
        ''' <summary>
        ''' These four names reuse the values 0, 1, 2 and 2, so the EditLevel setter handles AllRead
        ''' as FullControl, SameInstitution as DefinitionOnly, and both IndividualItem and None as
        ''' ReadOnly.
        ''' </summary>
        AllRead = 0
        SameInstitution = 1
        IndividualItem = 2
        None = 2
    End Enum

    Public Event ItemDeleted As System.EventHandler
    Public Event ItemUpdated As System.EventHandler
    Dim _categoryID As Integer
    ''' <summary>
    ''' -1 marks an item not yet stored, and a positive value is the saved database ID. Lookup
    ''' writes and AutoSave require a positive value.
    ''' </summary>
    Dim _itemID As Integer
    Dim _name As String
    ''' <summary>
    ''' True while code fills or binds controls, so the SelectedIndexChanged handlers and AutoSave
    ''' skip writes to the database.
    ''' </summary>
    Dim _init As Boolean
    ''' <summary>
    ''' The last table for which columns were loaded, so reselecting the same table text does not
    ''' reload cboColumnName.
    ''' </summary>
    Dim _currentTable As String
    Dim _catAbbrev As String
    Dim _editLevel As EditLevels
    ''' <summary>
    ''' Holds the lookup rows shown in dgSelections. They come from the database for saved items, or
    ''' from the split valueSelections string for new ones.
    ''' </summary>
    Dim _dsLookup As DDlookupDataSet
    Dim _controlName As String

    Public Sub New()
        InitializeComponent()
        _dsLookup = New DDlookupDataSet
        _editLevel = EditLevels.FullControl
        _currentTable = String.Empty
        _catAbbrev = String.Empty
    End Sub

    ''' <summary>
    ''' The getter reads btnSave.Visible, while the setter shows or hides TableLayoutPanel1.
    ''' </summary>
    Public Property ButtonVisible() As Boolean
        Get
            ButtonVisible = btnSave.Visible
        End Get
        Set(ByVal value As Boolean)
            TableLayoutPanel1.Visible = value
        End Set
    End Property

    Public Property EditLevel() As EditLevels
        Get
            EditLevel = _editLevel
        End Get
        Set(ByVal value As EditLevels)
            _editLevel = value
            ' Me.Controls covers only direct children, so these loops do not reach controls nested
            ' inside panels. The named boxes below are set one by one for that reason.
            Select Case value
                Case EditLevels.FullControl
                    For Each ctl As Control In Me.Controls
                        If Not TypeOf (ctl) Is Label Then
                            ctl.Enabled = True
                        End If
                    Next
                    Exit Property
                Case EditLevels.DefinitionOnly
                    ' ComboBoxes and CheckBoxes are locked first. The text boxes below are then
                    ' switched individually, so definition text stays editable while codes and
                    ' names stay fixed.
                    For Each ctl As Control In Me.Controls
                        If TypeOf (ctl) Is ComboBox Then
                            ctl.Enabled = False
                        ElseIf TypeOf (ctl) Is CheckBox Then
                            ctl.Enabled = False
                        End If
                    Next
                    txtCCode.Enabled = False
                    txtICD10.Enabled = False
                    txtElementName.Enabled = False
                    txtName.Enabled = True
                    txtDesc.Enabled = True
                    txtDefinition.Enabled = True
                    txtMinValue.Enabled = True
                    txtMaxValue.Enabled = True
                    txtNormalvalueRange.Enabled = True
                    txtUnits.Enabled = True
                    ' The lookup editor needs a stored item ID, so it stays off for unsaved items.
                    btnEdit.Enabled = _itemID > 0
                    txtComments.Enabled = True
                    btnMultiTables.Enabled = False
                    btnNew.Enabled = False
                ' Covers ReadOnly and every other member with the value 2.
                Case Else
                    For Each ctl As Control In Me.Controls
                        If Not TypeOf (ctl) Is Label Then
                            ctl.Enabled = False
                        End If
                    Next
                    Exit Property
            End Select
        End Set
    End Property

    Private Sub PopulateCategories()
        ' Raised before the list is rebound, so the SelectedIndexChanged fired by binding does not
        ' trigger an AutoSave.
        _init = True
        cboCategory.Items.Clear()
        If g_connectionString.Length = 0 Then Return

        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Try
            ' Keyed by description, so the combo shows Desc and returns CategoryID as
            ' SelectedValue. A repeated description makes Add throw, and the catch then shows the
            ' error and leaves the list unbound.
            Dim categoryList As New Dictionary(Of String, Integer)
            Dim cmd As SqlCommand = New SqlCommand("usp_GetDDCategories", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader
            While reader.Read()
                categoryList.Add(reader("Desc"), reader("CategoryID"))
            End While
            reader.Close()
            cboCategory.DisplayMember = "Key"
            cboCategory.ValueMember = "Value"
            cboCategory.DataSource = New BindingSource(categoryList, Nothing)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cn Is Nothing Then
                If cn.State = System.Data.ConnectionState.Open Then cn.Close()
            End If
            _init = False
        End Try
    End Sub

    Public Sub AddNew()
        Open(-1)
    End Sub

    ''' <summary>
    ''' Prefills a new, unsaved item from a caller-supplied field description. Nothing is written
    ''' until Save assigns an ID.
    ''' </summary>
    Public Sub AddNew(dataType As DataTypes, caption As String, elementName As String, controlName As String, CCode As String,
                      valueSelections As String, minValue As String, maxValue As String)
        Open(-1)
        txtName.Text = caption
        txtDesc.Text = String.Empty
        txtElementName.Text = elementName
        ' Setting the data type fires cboDataType_SelectedIndexChanged, which clears or enables
        ' the range boxes. Min and max are therefore filled after this call so they are not wiped.
        PopulateDataType(dataType)
        txtCCode.Text = CCode
        txtICD10.Text = String.Empty
        _controlName = controlName
        txtNormalvalueRange.Text = String.Empty
        txtUnits.Text = String.Empty
        _dsLookup.DDLookups.Clear()
        If dataType = DataTypes.Numeric Then
            txtMaxValue.Text = maxValue
            txtMinValue.Text = minValue
        ElseIf IsCategoricalDataType(dataType) Then
            ' For example, "Yes|No|Unknown" gives three rows with ItemValue Yes, No and Unknown,
            ' SortOrder 1, 2 and 3, and an empty Desc. AddOrUpdateDataDictionItem inserts them
            ' once the new ID is known.
            Dim selections = valueSelections.Split("|")
            For j = 0 To selections.Count - 1
                Dim r As DDlookupDataSet.DDLookupsRow = _
                        _dsLookup.DDLookups.NewDDLookupsRow
                r.ItemValue = selections(j)
                r.SortOrder = j + 1
                r.Desc = String.Empty
                _dsLookup.DDLookups.Rows.Add(r)
            Next
            ' The lookup dialog works on a stored item ID, which does not exist yet.
            btnEdit.Enabled = False
        End If
        dgSelections.DataSource = _dsLookup.DDLookups
        dgSelections.AutoResizeColumns()
    End Sub

    Public Sub Open(itemID As Integer)
        If g_connectionString.Length = 0 Then Return
        ' The lists are filled lazily on the first Open, because they need g_connectionString,
        ' which is checked above.
        If cboCategory.Items.Count = 0 Then
            PopulateCategories()
            InitTableList()
        End If
        If cboDataType.Items.Count = 0 Then
            InitDataTypesComboBox()
        End If
        ' -1 opens a blank new item. Any other value is loaded from the database.
        If itemID = -1 Then
            _dsLookup.DDLookups.Clear()
            Clear()
            _itemID = -1
            _name = String.Empty
            Me.Enabled = True
            lblID.Text = ""
            lblItemName.Text = "New data field"
            Return
        Else
            Me.Enabled = True
            _itemID = itemID
            ' For saved items the header shows the ID and the name, or "{Untitled}" when the name
            ' is blank.
            lblID.Text = itemID
            PopulateItemDefinition()
            lblItemName.Text = txtName.Text
            If lblItemName.Text.Length = 0 Then
                lblItemName.Text = "{Untitled}"
            End If
        End If

    End Sub

    Private Sub PopulateItemDefinition()
        ' Suppresses AutoSave while the fields below are assigned one by one, since each
        ' assignment can fire change handlers.
        _init = True
        If g_connectionString.Length = 0 Then Return

        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Try
            Dim reader As SqlDataReader
            Dim cmd As SqlCommand = New SqlCommand("usp_GetDDItemDefinition", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@ID", _itemID))
            cn.Open()
            reader = cmd.ExecuteReader
            If reader.Read() Then
                _name = reader("Name").ToString
                _controlName = reader("ControlName").ToString
                txtElementName.Text = reader("DataField").ToString
                txtName.Text = reader("Name").ToString
                txtDesc.Text = reader("Desc").ToString
                txtCCode.Text = reader("CCode").ToString
                txtICD10.Text = reader("ICD10").ToString
                ' Selecting the category by its ID depends on PopulateCategories having bound
                ' CategoryID as ValueMember.
                cboCategory.SelectedValue = reader("CategoryID")
                ' The table is set before the column, because a table change fires
                ' cboDataTable_SelectedIndexChanged. That handler reloads and clears
                ' cboColumnName's items.
                PopulateComboBox(cboDataTable, reader("DBTable").ToString)
                PopulateComboBox(cboColumnName, reader("DBColumn").ToString)
                txtDefinition.Text = reader("Definition").ToString
                txtMinValue.Text = reader("MinValue").ToString
                txtMaxValue.Text = reader("MaxValue").ToString
                Dim maxLength As String = reader("MaxLength").ToString
                ' A stored MaxLength of 0 is shown as blank. This matches the save rule, which
                ' sends @MaxLength only for positive numbers.
                If maxLength = "0" Then maxLength = String.Empty
                txtMaxLength.Text = maxLength
                txtNormalvalueRange.Text = reader("NormalValueRange").ToString
                txtUnits.Text = reader("Units").ToString
                BusinessRulesTextBox.Text = reader("BusinessRules").ToString
                txtComments.Text = reader("Comments").ToString
                txtFormat.Text = reader("Format").ToString
                CaptionTextBox.Text = reader("Caption").ToString
                CaptionZhTextBox.Text = reader("CaptionZh").ToString
                ValuesZhTextBox.Text = reader("ValuesZh").ToString
                _catAbbrev = reader("CatAbbrev").ToString
                If IsDBNull(reader("L1CatID")) Then
                    _categoryID = 0
                Else
                    _categoryID = reader("L1CatID")
                End If
                ' Lookups are loaded before the data type is set, so the grid already holds rows
                ' when the data-type handler binds it for categorical types.
                GetLookups()
                If IsDBNull(reader("DataTypeID")) Then
                    PopulateDataType(DataTypes.NotSpecified)
                Else
                    PopulateDataType(reader("DataTypeID"))
                End If
            Else
                ' An ID with no matching row leaves a cleared form, with _itemID still set to that
                ' ID.
                Clear()
            End If
            reader.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cn Is Nothing Then
                If cn.State = System.Data.ConnectionState.Open Then cn.Close()
            End If
            _init = False
        End Try
    End Sub

    Private Sub PopulateDataType(dataType As DataTypes)
        ' Setting SelectedValue fires cboDataType_SelectedIndexChanged, which adjusts the
        ' dependent fields and may AutoSave.
        Me.cboDataType.SelectedValue = CInt(dataType)
    End Sub

    ''' <summary>
    ''' Turns a pipe-separated list into one value per line, for example "A|B" into "A", a line
    ''' break, then "B".
    ''' </summary>
    Private Function ParseCategoricalValues(ByVal value As String) As String
        While value.IndexOf("|") >= 0
            value = value.Replace("|", vbCrLf)
        End While
        ParseCategoricalValues = value
    End Function
    ' Packing categorical values like choice1:desc1|choice2:desc2
    Private Function BuildCategoricalValues() As String
        ' Rows give "value: desc" entries joined by "|". For example, rows (1, Male) and (2,
        ' Female) produce "1: Male|2: Female". Rows with no ItemValue are skipped.
        Dim values As String = String.Empty
        For i As Integer = 0 To dgSelections.RowCount - 1
            If Not dgSelections.Rows(i).Cells("ItemValue").Value Is Nothing Then
                If values.Length = 0 Then
                    values = String.Format("{0}: {1}", dgSelections.Rows(i).Cells("ItemValue").Value, _
                    dgSelections.Rows(i).Cells("Desc").Value.ToString)
                Else
                    values = values & "|" & String.Format("{0}: {1}", dgSelections.Rows(i).Cells("ItemValue").Value, _
                    dgSelections.Rows(i).Cells("Desc").Value.ToString)
                End If
            End If
        Next
        BuildCategoricalValues = values
    End Function

    Private Sub Clear()
        txtElementName.Text = String.Empty
        cboColumnName.SelectedIndex = -1
        cboColumnName.Text = String.Empty
        txtName.Text = String.Empty
        txtDesc.Text = String.Empty
        txtNormalvalueRange.Text = String.Empty
        txtUnits.Text = String.Empty
        txtCCode.Text = String.Empty
        txtICD10.Text = String.Empty
        txtFormat.Text = String.Empty
        ' Rebinds the grid to the shared lookup table, which callers such as Open(-1) have already
        ' emptied.
        dgSelections.DataSource = _dsLookup.DDLookups
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        ' Unsaved items have nothing to delete in the database.
        If _itemID <= 0 Then Return
        If MsgBox("Do you really want to delete this item?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Return
        DeleteDDItem()
    End Sub

    Private Sub DeleteDDItem()
        If g_connectionString.Length = 0 Then Return

        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("usp_DeleteDictionItem", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@ID", _itemID))
            cn.Open()
            ' On failure, the Return in the catch leaves the form and its item as they were. The
            ' Finally block still closes the connection.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return
        Finally
            If Not cn Is Nothing Then
                If cn.State = System.Data.ConnectionState.Open Then cn.Close()
            End If
        End Try
        ' After a successful delete, the control is emptied and disabled so the removed item
        ' cannot be edited. ItemDeleted then lets the host refresh.
        Clear()
        Me.Enabled = False
        RaiseEvent ItemDeleted(Me, New EventArgs)
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Save()
    End Sub

    Public Function Save() As Boolean
        ' A category is required before any write. The stored procedure always receives
        ' @CategoryID from this combo.
        If cboCategory.SelectedItem Is Nothing Then
            MsgBox("Please select a category", _
           MsgBoxStyle.Information)
            Return False
        End If
        ' ItemUpdated is raised only when the stored procedure returns a row.
        If AddOrUpdateDataDictionItem(_itemID) Then
            RaiseEvent ItemUpdated(Me, New EventArgs)
            Return True
        End If
        Return False
    End Function

    Private Function AddOrUpdateDataDictionItem(itemID As Integer) As Boolean
        Dim result As Boolean = False
        If g_connectionString.Length = 0 Then Return result

        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Try
            Dim dataType As DataTypes = DataTypes.NotSpecified
            If Not cboDataType.SelectedItem Is Nothing Then
                ' SelectedValue holds the DataTypeID from the bound dictionary, and it is used
                ' directly as a DataTypes value.
                dataType = cboDataType.SelectedValue
            End If
            Dim cmd As SqlCommand = New SqlCommand("usp_AddOrUpdateDataDictionItem", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@ID", itemID))
            ' The category from the combo replaces any category ID kept from loading or from the
            ' new-code dialog.
            _categoryID = cboCategory.SelectedValue
            cmd.Parameters.Add(New SqlParameter("@Name", txtName.Text))
            cmd.Parameters.Add(New SqlParameter("@CategoryID", _categoryID))
            cmd.Parameters.Add(New SqlParameter("@ControlName", ControlName(dataType)))
            cmd.Parameters.Add(New SqlParameter("@DataField", txtElementName.Text))
            cmd.Parameters.Add(New SqlParameter("@CCode", txtCCode.Text))
            cmd.Parameters.Add(New SqlParameter("@ICD10", txtICD10.Text))
            cmd.Parameters.Add(New SqlParameter("@Desc", txtDesc.Text))
            cmd.Parameters.Add(New SqlParameter("@DBTable", cboDataTable.Text))
            cmd.Parameters.Add(New SqlParameter("@DBColumn", cboColumnName.Text))
            cmd.Parameters.Add(New SqlParameter("@Definition", txtDefinition.Text))
            cmd.Parameters.Add(New SqlParameter("@DataType", dataType))
            cmd.Parameters.Add(New SqlParameter("@MinValue", txtMinValue.Text.Trim))
            cmd.Parameters.Add(New SqlParameter("@MaxValue", txtMaxValue.Text.Trim))
            ' @MaxLength is left out unless the box holds a positive number. For example, "40"
            ' sends 40, while "", "0" or "abc" send nothing.
            If txtMaxLength.Text.Length > 0 AndAlso
                IsNumeric(txtMaxLength.Text) Then
                Dim m As Long = Val(txtMaxLength.Text)

                If m > 0 Then
                    cmd.Parameters.Add(New SqlParameter("@MaxLength", m))
                End If

            End If
            cmd.Parameters.Add(New SqlParameter("@Format", txtFormat.Text))
            cmd.Parameters.Add(New SqlParameter("@NormalValueRange", txtNormalvalueRange.Text))
            ' Non-categorical types send an empty value list. Categorical types leave
            ' @ValueSelections out, because their values are stored as separate lookup rows.
            If IsCategoricalDataType(dataType) = False Then
                cmd.Parameters.Add(New SqlParameter("@ValueSelections", String.Empty))
            End If
            cmd.Parameters.Add(New SqlParameter("@BusinessRules", BusinessRulesTextBox.Text.Trim))
            cmd.Parameters.Add(New SqlParameter("@Comments", txtComments.Text))
            Dim catAbb As String
            catAbb = _catAbbrev
            ' The abbreviation is the first letter of the C code, for example "AB123" gives "A".
            ' It falls back to the loaded _catAbbrev when the code is blank.
            If txtCCode.Text.Trim().Length > 0 Then
                catAbb = txtCCode.Text.Trim().Substring(0, 1)
            End If

            cmd.Parameters.Add(New SqlParameter("@CatAbbrev", catAbb))
            cmd.Parameters.Add(New SqlParameter("@L1CatID", _categoryID))
            cmd.Parameters.Add(New SqlParameter("@Units", txtUnits.Text.Trim))

            cmd.Parameters.Add(New SqlParameter("@Caption", CaptionTextBox.Text.Trim))
            cmd.Parameters.Add(New SqlParameter("@CaptionZh", CaptionZhTextBox.Text.Trim))
            cmd.Parameters.Add(New SqlParameter("@ValuesZh", ValuesZhTextBox.Text.Trim))
            cn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader
            ' A returned row counts as success. With no row, the function returns False without
            ' raising an error.
            If reader.Read Then
                ' For a new item, the returned ID is kept so later saves update the same row. The
                ' grid's lookup rows are inserted only now, because InsertALookup needs that ID.
                If itemID = -1 Then
                    itemID = reader("ID")
                    _itemID = itemID

                    If IsCategoricalDataType(dataType) Then
                        btnEdit.Enabled = _itemID > 0
                        AddLookUps()
                    End If
                End If
                ' Runs after each successful save, so the category counter moves past the code
                ' just saved.
                UpdateCatNextID()
                Return True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cn Is Nothing Then
                If cn.State = System.Data.ConnectionState.Open Then cn.Close()
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds the form control name from the element name and a type prefix. For example, element
    ''' "Age" gives "txtAge" for Numeric, "chkAge" for TrueFalse and "ctlAge" for YesNo. A blank
    ''' element name gives an empty string.
    ''' </summary>
    Private Function ControlName(ByVal dataType As DataTypes) As String
        ControlName = String.Empty
        If txtElementName.Text.Trim.Length = 0 Then Exit Function

        Select Case dataType
            Case DataTypes.TrueFalse
                ControlName = "chk" & txtElementName.Text.Trim
            Case DataTypes.Numeric, DataTypes.Text
                ControlName = "txt" & txtElementName.Text.Trim
            Case Else
                ControlName = "ctl" & txtElementName.Text.Trim
        End Select
    End Function

    ''' <summary>
    ''' Advances the stored next number for the code's category. "A123" sets A to 124, "A1234" sets
    ''' A to 1235 and "AB123" sets AB to 124.
    ''' </summary>
    Private Sub UpdateCatNextID()
        Dim strValue As String = txtCCode.Text.Trim
        ' IsCCode guarantees four or five characters here, so the substrings below stay in range.
        If Not IsCCode(strValue) Then Return

        Dim cat As String = String.Empty
        Dim id As String = String.Empty
        ' A digit in the second position means a one-letter category. Otherwise the first two
        ' characters form the category.
        If IsNumeric(strValue.Substring(1, 1)) Then
            cat = strValue.Substring(0, 1)
            id = strValue.Substring(1, strValue.Length - 1)
        Else
            cat = strValue.Substring(0, 2)
            id = strValue.Substring(2, strValue.Length - 2)
        End If
        If Not (cat.Length > 0 And IsNumeric(id)) Then Return

        Dim cn As SqlConnection = _
                New SqlConnection(g_connectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("usp_UpdateDDCategoryNextID", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@Cat", cat))
            cmd.Parameters.Add(New SqlParameter("@NewID", Val(id) + 1))
            cn.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' These five types keep their values in the lookup table and use the selections grid, instead
    ''' of min and max ranges.
    ''' </summary>
    Private Function IsCategoricalDataType(ByVal dataType As DataTypes) As Boolean
        Select Case dataType
            Case DataTypes.SingleChoiceCategoricalText
                Return True
            Case DataTypes.SingleChoiceCategoricalTextOther
                Return True
            Case DataTypes.MultichoiceCategoricalText
                Return True
            Case DataTypes.MultichoiceCategoricalTextOther
                Return True
            Case DataTypes.DropdownList
                Return True
        End Select
        Return False
    End Function

    Private Sub GetLookups()
        ' Only saved items have lookup rows to load.
        If g_connectionString.Length = 0 Or _itemID <= 0 Then Return
        Try
            Dim adapt As New DDlookupDataSetTableAdapters.DDLookupsTableAdapter
            adapt.Connection = New SqlConnection(g_connectionString)
            ' The table adapter opens and closes the connection it is given around Fill.
            adapt.Fill(_dsLookup.DDLookups, _itemID)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub PopulateLookups()
        dgSelections.DataSource = _dsLookup.DDLookups
        dgSelections.AutoResizeColumns()
    End Sub

    Private Sub AddLookUps()
        ' Each grid row with a value in its first cell becomes one lookup row for the current
        ' item.
        For i = 0 To dgSelections.RowCount - 1
            If Not dgSelections.Rows(i).Cells(0).Value Is Nothing Then
                ' The row position plus one is used as the order when the SortOrder cell is blank
                ' or not numeric. For example, the third row with a blank SortOrder gets 3.
                Dim sortOrder As Short = i + 1
                Dim ss As String = dgSelections.Rows(i).Cells("SortOrder").Value.ToString
                If IsNumeric(ss) Then
                    sortOrder = Val(ss)
                End If
                InsertALookup(dgSelections.Rows(i).Cells("ItemValue").Value, _
                     dgSelections.Rows(i).Cells("Desc").Value.ToString, _
                     dgSelections.Rows(i).Cells("ICD10").Value.ToString, _
                    sortOrder)

            End If
        Next
    End Sub

    Private Sub InsertALookup(itemValue As String, _
                   desc As String, _
                   icd10 As String, _
                   sortOrder As Short)
        ' Requires a saved item ID, and skips rows where both the value and the description are
        ' empty.
        If g_connectionString.Length = 0 Or _itemID <= 0 Then Return
        If itemValue.Length = 0 And desc.Length = 0 Then Return

        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Dim cmd As SqlCommand
        Try
            cmd = New SqlCommand("usp_AddDDItemLookup", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@ItemID", _itemID))
            cmd.Parameters.Add(New SqlParameter("@ItemValue", itemValue))
            cmd.Parameters.Add(New SqlParameter("@Desc", desc))
            cmd.Parameters.Add(New SqlParameter("@ICD10", icd10))
            cmd.Parameters.Add(New SqlParameter("@SortOrder", sortOrder))
            cn.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Selects value in the box with a case-insensitive match, adding it as a new item when it is
    ''' not in the list. An empty value deselects and blanks the text.
    ''' </summary>
    Private Sub PopulateComboBox(box As ComboBox, value As String)
        Dim index As Short = -1
        If value.Length > 0 Then
            For i As Integer = 0 To box.Items.Count - 1
                ' String.Compare with True ignores case, so "patients" selects an existing
                ' "Patients" item.
                If String.Compare(box.Items(i), value, True) = 0 Then
                    index = i
                    Exit For
                End If
            Next
            If index = -1 AndAlso value.Length > 0 Then
                box.Items.Add(value)
                index = box.Items.Count - 1
            End If
        End If
        ' The index is assigned only when it differs, so SelectedIndexChanged does not fire again
        ' for an unchanged selection.
        If box.SelectedIndex <> index Then
            box.SelectedIndex = index
        End If
        If index = -1 And box.Text.Length > 0 Then
            box.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Writes the current fields only for a saved item with a category, outside of programmatic
    ''' fills. New items must go through Save.
    ''' </summary>
    Private Sub AutoSave()
        If _init = True Then Return
        If cboCategory.SelectedItem Is Nothing Then Return
        If _itemID <= 0 Then Return

        AddOrUpdateDataDictionItem(_itemID)
    End Sub

    Private Sub cboCategory_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboCategory.SelectedIndexChanged
        If _init = True Then Return
        AutoSave()
    End Sub

    Private Sub cboDataType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboDataType.SelectedIndexChanged
        Dim dataType As DataTypes = DataTypes.NotSpecified
        If Not cboDataType.SelectedItem Is Nothing Then
            dataType = cboDataType.SelectedValue
        End If
        ' Categorical types clear and lock the numeric range and unit boxes. They show the lookup
        ' grid, and its editor is available once the item has an ID.
        If IsCategoricalDataType(dataType) Then
            txtMinValue.Text = String.Empty
            txtMinValue.Enabled = False
            txtMaxValue.Text = String.Empty
            txtMaxValue.Enabled = False
            txtNormalvalueRange.Text = String.Empty
            txtNormalvalueRange.Enabled = False
            txtUnits.Text = String.Empty
            txtUnits.Enabled = False
            btnEdit.Enabled = _itemID > 0
            dgSelections.DataSource = _dsLookup.DDLookups
            dgSelections.AutoResizeColumns()
        Else
            ' Non-categorical types unbind the grid, which hides the lookup rows without deleting
            ' them from _dsLookup.
            dgSelections.DataSource = Nothing
            Select Case dataType
                ' These types take no range or units, so the boxes are emptied. Empty values are
                ' then what the next save sends.
                Case DataTypes.YesNo,
                     DataTypes.YesNoUnknown,
                     DataTypes.Date,
                     DataTypes.TrueFalse,
                     DataTypes.Time
                    txtMinValue.Text = String.Empty
                    txtMinValue.Enabled = False
                    txtMaxValue.Text = String.Empty
                    txtMaxValue.Enabled = False
                    txtNormalvalueRange.Text = String.Empty
                    txtNormalvalueRange.Enabled = False
                    txtUnits.Text = String.Empty
                    txtUnits.Enabled = False
                    btnEdit.Enabled = False
                Case DataTypes.Numeric
                    txtMinValue.Enabled = True
                    txtMaxValue.Enabled = True
                    txtNormalvalueRange.Enabled = True
                    btnEdit.Enabled = False
                    txtUnits.Enabled = True
                ' Text keeps units but drops the numeric range.
                Case DataTypes.Text
                    txtMinValue.Text = String.Empty
                    txtMinValue.Enabled = False
                    txtMaxValue.Text = String.Empty
                    txtMaxValue.Enabled = False
                    txtNormalvalueRange.Text = String.Empty
                    txtNormalvalueRange.Enabled = False
                    btnEdit.Enabled = False
                    txtUnits.Enabled = True
                Case Else
                    txtMinValue.Enabled = True
                    txtMaxValue.Enabled = True
                    txtNormalvalueRange.Enabled = True
                    txtUnits.Enabled = True
                    btnEdit.Enabled = _itemID > 0
            End Select
        End If
        ' Max length and format apply only to Numeric, Text and the two "Other" categorical types.
        ' For any other type, both are cleared so the save does not send stale values.
        If dataType = DataTypes.Numeric Or dataType = DataTypes.Text _
            Or dataType = DataTypes.SingleChoiceCategoricalTextOther _
            Or dataType = DataTypes.MultichoiceCategoricalTextOther Then
            txtMaxLength.Enabled = True
            txtFormat.Enabled = True
        Else
            txtMaxLength.Text = String.Empty
            txtMaxLength.Enabled = False
            txtFormat.Text = String.Empty
            txtFormat.Enabled = False
        End If
        AutoSave()
    End Sub
    Private Sub cboDataTable_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboDataTable.SelectedIndexChanged
        ' Columns are reloaded only when the table text changes. PopulateItemDefinition depends on
        ' this reload happening before it selects the column.
        If _currentTable <> cboDataTable.Text Then
            _currentTable = cboDataTable.Text
            PopulateTableColumns()
        End If
        AutoSave()
    End Sub

    Private Sub InitTableList()
        ' Filled only once. Open may call this on every Open while the category list is empty.
        If cboDataTable.Items.Count > 0 OrElse _
            g_connectionString.Length = 0 Then Return

        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("usp_GetDataTables", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader
            While reader.Read()
                cboDataTable.Items.Add(reader(0).ToString)
            End While
            reader.Close()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cn Is Nothing Then
                If cn.State = System.Data.ConnectionState.Open Then cn.Close()
            End If
        End Try
    End Sub

    Private Sub PopulateTableColumns()
        cboColumnName.Items.Clear()
        If g_connectionString.Length = 0 Then Return

        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("usp_GetDataTableColumns", cn)
            cmd.CommandType = CommandType.StoredProcedure
            ' A multi-table value from TablesDialog is cut at the first ";" to look up columns.
            ' For example, "Patients;Visits" queries "Patients". A leading ";" at position 0 is
            ' left as is.
            Dim tableName As String = _currentTable
            Dim pos As Integer = tableName.IndexOf(";")
            If pos > 0 Then
                tableName = tableName.Substring(0, pos)
            End If
            cmd.Parameters.Add(New SqlParameter("@TableName", tableName))
            cn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader
            While reader.Read()
                cboColumnName.Items.Add(reader(0).ToString)
            End While
            reader.Close()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not cn Is Nothing Then
                If cn.State = System.Data.ConnectionState.Open Then cn.Close()
            End If
        End Try
    End Sub

    Private Sub ClearLookups()
        ' Deletes every stored lookup row for the current saved item.
        If g_connectionString.Length = 0 Or _itemID <= 0 Then Return
        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("usp_DeleteDDItemLookups", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@ItemID", _itemID))
            cn.Open()
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
        End Try
    End Sub

    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit.Click
        Dim dlg As New LookupDialog
        ' The dialog works on the stored item ID. On OK, the grid is reloaded from the database
        ' and the item is saved again.
        dlg.ItemID = _itemID
        If (dlg.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            GetLookups()
            dgSelections.DataSource = _dsLookup.DDLookups
            dgSelections.AutoResizeColumns()
            AutoSave()
        End If
    End Sub

    Private Sub txtCCode_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtCCode.Validating
        Dim strValue As String = txtCCode.Text.Trim
        ' Duplicate checks run only for new items, and only for codes longer than one character.
        If _itemID > 0 Or Not (strValue.Length > 1) Then Return
        If IsCCodeExists(strValue) Then
            MsgBox(String.Format("Code {0} has already existed!", strValue), MsgBoxStyle.OkOnly)
            ' Cancelling keeps focus in the code box until the code is changed.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the procedure returns any row for the code. It is otherwise False,
    ''' including after an error.
    ''' </summary>
    Private Function IsCCodeExists(code As String) As Boolean
        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("usp_GetDDItemIDByCCode", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@CCode", code))
            cn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader
            If reader.Read() Then
                IsCCodeExists = True
            End If
            reader.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column of the first matching row, or 0 when no item has that name.
    ''' </summary>
    Private Function GetItemByName(name As String) As Integer
        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("usp_GetDDItemIDByName", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@Name", name))
            cn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader
            If reader.Read() Then
                GetItemByName = reader(0)
            End If
            reader.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
        End Try
    End Function

    Private Sub txtName_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtName.Validating
        Dim strValue As String = txtName.Text.Trim
        ' Only new items are checked. When a match is found, the user may switch to editing the
        ' existing item instead.
        If _itemID > 0 Or Not (strValue.Length > 1) Then Return

        Dim id As Integer = GetItemByName(strValue)
        If id > 0 AndAlso MsgBox("There is an item with same name found in the database. Do you want to open it?", _
                       MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Opening the found item replaces the values typed for the new one.
            Open(id)
        End If
    End Sub

    Private Sub txtName_Validated(sender As System.Object, e As System.EventArgs) Handles txtName.Validated, _
        txtNormalvalueRange.Validated, _
        txtMinValue.Validated, _
        txtNormalvalueRange.Validated, _
        txtDefinition.Validated, _
        txtComments.Validated, _
        txtMaxValue.Validated, _
        txtMaxLength.Validated, _
        txtICD10.Validated, _
        txtUnits.Validated, _
        BusinessRulesTextBox.Validated, txtDesc.Validated,
        CaptionTextBox.Validated, CaptionZhTextBox.Validated, ValuesZhTextBox.Validated, cboColumnName.Validated,
        txtElementName.Validated
        ' Every listed field saves when it loses focus after validation, subject to AutoSave's
        ' guards.
        AutoSave()
    End Sub

    ''' <summary>
    ''' The dialog supplies a category and the next free code. These are shown now and written on
    ''' the next save.
    ''' </summary>
    Private Sub btnNew_Click(sender As System.Object, e As System.EventArgs) Handles btnNew.Click
        Dim frm As NewCodeDialog = New NewCodeDialog
        If frm.ShowDialog() = DialogResult.OK Then
            _categoryID = frm.CategoryID
            txtCCode.Text = frm.NextCode
        End If
    End Sub

    Private Sub txtElementName_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtElementName.Validating, CaptionTextBox.Validating, CaptionZhTextBox.Validating, ValuesZhTextBox.Validating
        ' This handler is also attached to the caption and Chinese-text boxes, but it always
        ' checks the element name text.
        Dim strValue As String = txtElementName.Text.Trim
        If strValue.Length = 0 Then Return
        ' The name must start with a letter or "$", followed by letters, digits, "_" or "$". For
        ' example, "age_1" passes and "1age" is rejected.
        Dim pattern As String = "^[a-zA-Z$][a-zA-Z_$0-9]*$"
        Dim rx As New Regex(pattern)
        If Not rx.IsMatch(strValue) Then
            MsgBox("Invalid element name. Please use alphabet and number only.", _
                   MsgBoxStyle.Critical)
            e.Cancel = True
        Else
            ' Only new items are checked for an existing item with the same data field.
            If _itemID <= 0 Then
                Dim id As Integer = GetItemByDataField(strValue)
                If id > 0 AndAlso MsgBox("There is an item with same data field name found in the database. Do you want to open it?", _
                                         MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Open(id)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns the first column of the first row matching the data field name, or 0 when there is
    ''' none.
    ''' </summary>
    Private Function GetItemByDataField(name As String) As Integer
        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Try
            Dim cmd As SqlCommand = New SqlCommand("usp_GetDDItemIDByDataFieldName", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(New SqlParameter("@Name", name))
            cn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader
            If reader.Read() Then
                GetItemByDataField = reader(0)
            End If
            reader.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
        End Try
    End Function

    ' Initialize the combo box of data type
    Private Sub InitDataTypesComboBox()
        cboDataType.Items.Clear()
        Dim cn As SqlConnection = New SqlConnection(g_connectionString)
        Try
            ' Maps description to DataTypeID, so SelectedValue yields the ID used as a DataTypes
            ' value. A repeated description makes Add throw, and the list is then left unbound.
            Dim dlist As New Dictionary(Of String, Integer)
            Dim cmd As SqlCommand = New SqlCommand("usp_GetDataTypes", cn)
            cmd.CommandType = CommandType.StoredProcedure
            cn.Open()
            Dim reader As SqlDataReader = cmd.ExecuteReader
            While reader.Read()
                dlist.Add(reader("Desc"), reader("DataTypeID"))
            End While
            reader.Close()
            cboDataType.DisplayMember = "Key"
            cboDataType.ValueMember = "Value"
            cboDataType.DataSource = New BindingSource(dlist, Nothing)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            cn.Close()
        End Try


    End Sub

    Private Sub btnMultiTables_Click(sender As System.Object, e As System.EventArgs) Handles btnMultiTables.Click
        Dim frm As New TablesDialog
        ' The dialog starts from the current table text, which may hold several tables separated
        ' by ";".
        frm.SelectedTables = cboDataTable.Text
        If (frm.ShowDialog() = DialogResult.OK And frm.SelectedTables.Length > 0) Then
            ' Selecting the returned text fires cboDataTable's handler, which reloads columns and
            ' may AutoSave.
            PopulateComboBox(cboDataTable, frm.SelectedTables)
        End If
    End Sub

    Private Function IsCCode(strValue As String) As Boolean
        ' Accepts one uppercase letter and three or four digits, or two uppercase letters and
        ' three digits, such as "A123", "A1234" or "AB123". Empty or longer strings return False.
        If Not String.IsNullOrEmpty(strValue) And strValue.Length < 6 Then
            Dim pattern As String = "^[A-Z]\d{3}$|^[A-Z]\d{4}$|^[A-Z]{2}\d{3}$"

            Dim rx As New Regex(pattern)
            Return rx.IsMatch(strValue)

        End If

    End Function

    Private Sub CodeUsageButton_Click(sender As Object, e As EventArgs) Handles CodeUsageButton.Click
        ' The usage form opens only when the trimmed code has more than three characters. It
        ' receives the text as typed, untrimmed.
        If (txtCCode.Text.Trim.Length > 3) Then
            Dim F As New CodeUsageForm
            F.Code = txtCCode.Text

            F.ShowDialog()
        End If
    End Sub
End Class
