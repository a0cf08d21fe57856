' Provides a page for editing one patient's medication record, kept in three grids for current
' medications, past medication trials and dosage changes, all bound to the single dataset
' _formData. Open parses the record, binds the grids and fills _editItems with one entry per drug
' name. EnableMenuItems reads the IsNew flags in _editItems to decide whether Delete is offered.
' Each add, edit, change, stop or delete handler first finds the selected row through
' GetActiveRow, then changes the dataset and appends an audit row through AddEventLog, with
' BuildDrugDetails formatting the dosage text. ExportLogs copies the audit rows into a new Excel
' sheet.
Imports CSError

Public Class MedicationPage

    ''' <summary>
    ''' Tracks one drug on the current list by name; in this class only DrugName and IsNew are read
    ''' back, and IsNew decides whether ordinary users may delete the drug.
    ''' </summary>
    Private Class MedItem
        ''' <summary>
        ''' Short form for items with no pending change: NewValue and the reason start as empty
        ''' strings.
        ''' </summary>
        Public Sub New(ByVal drugClass As String, ByVal drugName As String, ByVal operationType As OperateTypes, ByVal originalValue As String, ByVal isNew As Boolean)
            Me.DrugClass = drugClass
            Me.DrugName = drugName
            Me.OpType = operationType
            Me.OriginalValue = originalValue
            Me.NewValue = ""
            Me.ReasonToChagne = ""
            Me.IsNew = isNew
        End Sub
        Public Sub New(ByVal drugClass As String, ByVal drugName As String, ByVal operationType As OperateTypes, ByVal originalValue As String, ByVal newValue As String, ByVal reasonToChange As String, ByVal isNew As Boolean)
            Me.DrugClass = drugClass
            Me.DrugName = drugName
            Me.OpType = operationType
            Me.OriginalValue = originalValue
            Me.NewValue = newValue
            Me.ReasonToChagne = reasonToChange
            Me.IsNew = isNew
        End Sub
        ''' <summary>
        ''' Also written to the EventType column of each audit row; Stop is bracketed because it is
        ''' a Visual Basic keyword.
        ''' </summary>
        Public Enum OperateTypes
            Init
            Add
            Edit
            Change
            [Stop]
            Delete
        End Enum
        Public Property DrugClass As String
        Public Property DrugName As String
        Public Property OpType As OperateTypes
        Public Property OriginalValue As String
        Public Property NewValue As String
        Public Property ReasonToChagne As String
        Public Property IsNew As Boolean

    End Class
    ''' <summary>
    ''' Chooses which grid GetActiveRow reads, and its name is stored as text in the Source column
    ''' of each audit row.
    ''' </summary>
    Private Enum MedsObjects
        CurrentMeds
        MedsTrials
        DosageChange
    End Enum

    ''' <summary>
    ''' Set to True only while Open parses and binds the dataset, and cleared once binding is done.
    ''' </summary>
    Private _init As Boolean
    Private _activeRowIndex As Integer
    ''' <summary>
    ''' Filled by Open and the Add handler, and shrunk by the Delete handler; lookups match names
    ''' without regard to case.
    ''' </summary>
    Private _editItems As New List(Of MedItem)
    ''' <summary>
    ''' Reset to True by EnableMenuItems and passed on to the edit dialog as its CanEdit setting.
    ''' </summary>
    Private _canEdit As Boolean = True
    Private _readOnly As Boolean
    Private _drugNameSource As AutoCompleteStringCollection

    ''' <summary>
    ''' Returns the first item whose name matches without regard to case, or Nothing when none does;
    ''' if duplicate names were allowed in, later entries are never found.
    ''' </summary>
    Private Function FindEditItem(ByVal drugName As String) As MedItem
        For Each item As MedItem In _editItems
            If String.Compare(item.DrugName, drugName, True) = 0 Then Return item
        Next
        Return Nothing
    End Function
    Private Function IsDrugInEditList(ByVal drugName As String) As Boolean
        For Each item As MedItem In _editItems
            If String.Compare(item.DrugName, drugName, True) = 0 Then Return True
        Next
        Return False
    End Function

    Private _PID As String
    Public Property PID As String
        Get
            Return _PID
        End Get
        Set(value As String)
            _PID = value
        End Set
    End Property
    Private _CanViewPatientInfo As Boolean
    Public Property CanViewPatientInfo As Boolean
        Get
            Return _CanViewPatientInfo
        End Get
        Set(value As Boolean)
            _CanViewPatientInfo = value
        End Set
    End Property
    ''' <summary>
    ''' The binding sources are attached only after ParseDataSet has run, so the grids show the
    ''' parsed tables. The Finally block clears _init again, so an exception during parsing or
    ''' binding cannot leave the flag set.
    ''' </summary>
    Public Sub Open(ByVal formData As String)
        Try
            _init = True

            _formData.ParseDataSet(formData)
            CurrentMedicationBindingSource.DataSource = _formData
            MedsHistoryBindingSource.DataSource = _formData
            DosageChangesBindingSource.DataSource = _formData

            _init = False

            ' Drugs on a new form are seeded as Init with IsNew True, which lets any user delete
            ' them. Drugs loaded from an existing form are seeded as Add with IsNew False.
            Dim operateType As MedItem.OperateTypes = MedItem.OperateTypes.Add
            Dim isNewMed As Boolean
            If _formData.IsNew Then
                operateType = MedItem.OperateTypes.Init
                isNewMed = True
            End If
            For Each dr As DataRow In _formData.CurrentMedication.Rows
                ' Rows already marked deleted are skipped, because reading their fields would
                ' throw.
                If dr.RowState <> DataRowState.Deleted Then
                    _editItems.Add(New MedItem(dr("DrugClass").ToString, dr("DrugName").ToString, operateType, "", isNewMed))
                End If
            Next
            ' Sets the Delete buttons for whichever row is current once the grid is bound.
            EnableMenuItems()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            _init = False
        End Try
    End Sub
    ''' <summary>
    ''' Success is judged only by the global form ID being positive after the save, not by any
    ''' result from SaveFormData itself.
    ''' </summary>
    Public Function SaveFormData() As Boolean
        _formData.SaveFormData()
        Return g_FormInfo.FormID > 0
    End Function

    Public Property [ReadOnly] As Boolean
        Get
            Return _readOnly
        End Get
        Set(value As Boolean)
            _readOnly = value
            ' Only True has an effect: it hides the button panel and disables the context menus,
            ' and setting False later does not restore them.
            If (value) Then
                Me.TableLayoutPanel1.Visible = False
                cmsCurrentMeds.Enabled = False
                cmsTrials.Enabled = False
                cmdDoseChange.Enabled = False
            End If
        End Set
    End Property

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click, mnuAdd.Click
        Try
            Dim dlg As New AddDrugDialog()
            dlg.DrugName = ""
            dlg.CanEdit = True
            dlg.DrugNameSource = _drugNameSource
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' A blank or whitespace-only name closes the dialog without adding anything.
                Dim medName As String = dlg.DrugName.Trim
                If medName.Length > 0 Then
                    Dim proceedAddNewDrug As Boolean
                    ' The duplicate check ignores case and skips deleted rows; the user may still
                    ' confirm a duplicate row.
                    If IsDrugExisted(medName) Then
                        Dim result As MsgBoxResult = MsgBox(String.Format("{0} has already existed in the list. Do you want to add a duplicate row?", medName), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Duplicated medication found")
                        If result = MsgBoxResult.Yes Then
                            proceedAddNewDrug = True
                        End If
                    Else
                        proceedAddNewDrug = True
                    End If
                    If proceedAddNewDrug Then
                        ' The audit entry is written before the row is added, using the dialog
                        ' values, so it records the same details that end up in the row.
                        AddEventLog(MedsObjects.CurrentMeds, MedItem.OperateTypes.Add, dlg.DrugName, BuildDrugDetails(dlg.Dosage, dlg.Units, dlg.Frequency, dlg.Route, dlg.StartDate))
                        Dim dr As DataRow = _formData.CurrentMedication.NewRow
                        dr("DrugName") = dlg.DrugName
                        dr("Dosage") = dlg.Dosage
                        dr("Units") = dlg.Units
                        dr("Frequency") = dlg.Frequency
                        dr("DrugRoute") = dlg.Route
                        dr("StartDate") = dlg.StartDate
                        _formData.CurrentMedication.Rows.Add(dr)
                        dgvCurrentMeds.Refresh()
                        ' New drugs get IsNew True, so EnableMenuItems lets any user delete them;
                        ' the drug class is left empty.
                        _editItems.Add(New MedItem("", dr("DrugName").ToString, MedItem.OperateTypes.Add, "", True))
                    End If
                End If
            End If

        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try

    End Sub
    Private Sub mnuEdit_Click(sender As Object, e As EventArgs) Handles mnuEdit.Click, btnEdit.Click
        Try
            Dim dr As DataRow = GetActiveRow(MedsObjects.CurrentMeds)
            If Not dr Is Nothing Then
                Dim dlg As New AddDrugDialog()
                dlg.CanEdit = _canEdit
                dlg.DrugNameSource = _drugNameSource
                dlg.DrugName = dr("DrugName").ToString
                dlg.Dosage = dr("Dosage").ToString
                dlg.Units = dr("Units").ToString
                dlg.Frequency = dr("Frequency").ToString
                dlg.Route = dr("DrugRoute").ToString
                dlg.StartDate = dr("StartDate").ToString
                dlg.ReadOnly = True

                If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Both sides go through BuildDrugDetails, so only fields that show up in the
                    ' formatted text count as a change. For example, "5","mg","daily","oral" gives
                    ' "5mg, daily, oral" on each side, and nothing is logged or written.
                    Dim originalValue As String = BuildDrugDetails(dr("Dosage").ToString, dr("Units").ToString, dr("Frequency").ToString, dr("DrugRoute").ToString, dr("StartDate").ToString)
                    Dim newValue As String = BuildDrugDetails(dlg.Dosage, dlg.Units, dlg.Frequency, dlg.Route, dlg.StartDate)
                    If originalValue <> newValue Then
                        If originalValue.Length = 0 Then originalValue = "{empty}"
                        AddEventLog(MedsObjects.CurrentMeds, MedItem.OperateTypes.Edit, dr("DrugName").ToString, String.Format("Changed from {0} to {1}", originalValue, newValue))
                        dr("Dosage") = dlg.Dosage
                        dr("Units") = dlg.Units
                        dr("Frequency") = dlg.Frequency
                        dr("DrugRoute") = dlg.Route
                        dr("StartDate") = dlg.StartDate
                    End If
                    dgvCurrentMeds.Refresh()
                End If
            End If

        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try

    End Sub
    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles mnuChange.Click, btnChange.Click
        Try
            Dim dr As DataRow = GetActiveRow(MedsObjects.CurrentMeds)
            If Not dr Is Nothing Then
                ' Val reads the leading number, so "2.5mg" passes while an empty or non-numeric
                ' dosage gives 0 and blocks the change.
                If Val(dr("Dosage").ToString) = 0 Then
                    MsgBox("There is no dosage specified for this medication. Please click Edit button to enter dosage.", MsgBoxStyle.Exclamation)
                Else
                    Dim dlg As New ChangeDosageDialog
                    dlg.DrugName = dr("DrugName").ToString
                    dlg.Frequency = dr("Frequency").ToString
                    dlg.Dosage = dr("Dosage").ToString
                    dlg.Route = dr("DrugRoute").ToString
                    dlg.Units = dr("Units").ToString
                    If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' The start date is passed as empty, so the comparison and the stored dose
                        ' text cover only dosage, units, frequency and route.
                        Dim orignalDos As String = BuildDrugDetails(dr("Dosage").ToString, dr("Units").ToString, dr("Frequency").ToString, dr("DrugRoute").ToString, "")
                        Dim newDos As String = BuildDrugDetails(dlg.Dosage, dlg.Units, dlg.Frequency, dlg.Route, "")
                        If orignalDos <> newDos Then
                            ' The history row is filled from the current row before that row is
                            ' overwritten, so OrignalDose keeps the value from before the change.
                            Dim nr As DataRow = _formData.DosageChanges.NewRow
                            nr("ChangeDate") = dlg.ChangeDate
                            nr("DrugName") = dr("DrugName").ToString
                            nr("OrignalDose") = orignalDos
                            nr("NewDose") = newDos
                            nr("ReasonForChange") = dlg.ReasonForChange
                            _formData.DosageChanges.Rows.Add(nr)
                            dgvDoseChange.Refresh()
                            AddEventLog(MedsObjects.CurrentMeds, MedItem.OperateTypes.Change, dr("DrugName").ToString, String.Format("Changed dosage from {0} to {1}", orignalDos, newDos))
                            ' The current medication row is updated only after the change row and
                            ' audit entry exist, and its start date is left untouched.
                            dr("Dosage") = dlg.Dosage
                            dr("Units") = dlg.Units
                            dr("Frequency") = dlg.Frequency
                            dr("DrugRoute") = dlg.Route
                            dgvCurrentMeds.Refresh()
                        End If
                    End If
                End If

            End If

        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try

    End Sub
    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles mnuStop.Click, btnStop.Click
        Try
            Dim dr As DataRow = GetActiveRow(MedsObjects.CurrentMeds)
            If Not dr Is Nothing Then
                Dim dlg As New StopDrugDialog
                dlg.DrugName = dr("DrugName").ToString
                dlg.Frequency = dr("Frequency").ToString
                dlg.Dosage = dr("Dosage").ToString
                dlg.Units = dr("Units").ToString
                dlg.StartDate = dr("StartDate").ToString
                If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' The details, name and start date are read before dr.Delete below, because a
                    ' deleted row's fields can no longer be read.
                    Dim details As String = BuildDrugDetails(dr("Dosage").ToString, dr("Units").ToString, dr("Frequency").ToString, dr("DrugRoute").ToString, "")
                    Dim nr As DataRow = _formData.MedsHistory.NewRow
                    nr("DrugName") = dr("DrugName").ToString
                    nr("StartDate") = dr("StartDate").ToString
                    nr("StopDate") = dlg.StopDate
                    nr("ReasonForStop") = dlg.ReasonForStop
                    ' The dosage saved in history comes from the dialog, which was seeded from the
                    ' row's dosage above.
                    nr("Dosage") = dlg.Dosage
                    _formData.MedsHistory.Rows.Add(nr)
                    dgvMedsTrials.Refresh()
                    AddEventLog(MedsObjects.CurrentMeds, MedItem.OperateTypes.Stop, dr("DrugName").ToString, String.Format("dosage: {0}; stopped due to {1}", details, dlg.ReasonForStop))
                    ' Removes the drug from the current list; the MedsHistory row added above now
                    ' holds its record.
                    dr.Delete()
                    dgvCurrentMeds.Refresh()
                End If
            End If

        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try

    End Sub
    Private Sub mnuDelete_Click(sender As Object, e As EventArgs) Handles mnuDelete.Click, btnDelete.Click
        Try
            Dim dr As DataRow = GetActiveRow(MedsObjects.CurrentMeds)
            If Not dr Is Nothing Then
                If MsgBox(String.Format("Do you really want to delete ""{0}"" from current medication list?", dr("DrugName").ToString), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    ' Logs the full details, start date included, and looks up the edit item while
                    ' the row can still be read. Delete must come last.
                    AddEventLog(MedsObjects.CurrentMeds, MedItem.OperateTypes.Delete, dr("DrugName").ToString, BuildDrugDetails(dr("Dosage").ToString, dr("Units").ToString, dr("Frequency").ToString, dr("DrugRoute").ToString, dr("StartDate").ToString))
                    'remove from edit list
                    Dim editItem As MedItem = FindEditItem(dr("DrugName").ToString)
                    ' Only the first matching name is removed, so with duplicate rows the
                    ' remaining rows keep their edit item.
                    If editItem IsNot Nothing Then
                        _editItems.Remove(editItem)
                    End If
                    dr.Delete()
                    dgvCurrentMeds.Refresh()
                End If
            End If
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Compares names without regard to case over live rows only; if an error occurs it is shown
    ''' and the result is False.
    ''' </summary>
    Private Function IsDrugExisted(ByVal drugName As String) As Boolean
        Try
            For Each dr As DataRow In _formData.CurrentMedication.Rows
                If dr.RowState <> DataRowState.Deleted AndAlso String.Compare(dr("DrugName").ToString, drugName, True) = 0 Then
                    Return True
                End If
            Next
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Each call adds one audit row to EventLogs; errors are shown but not rethrown, so the calling
    ''' handler still goes on to change the data.
    ''' </summary>
    Private Sub AddEventLog(ByVal source As MedsObjects, ByVal eventType As MedItem.OperateTypes, ByVal medication As String, ByVal description As String)
        Try
            Dim row As DataRow = _formData.EventLogs.NewRow
            ' Uses a year-month-day date with a 12-hour clock and an AM/PM marker, stored as text.
            row("EventDate") = Now.ToString("yyyy-MM-dd hh:mm:ss tt")
            row("Source") = source.ToString
            row("EventType") = eventType
            row("Medication") = medication
            row("Description") = description
            ' Records the name of the logged-in user from g_UserInfo.
            row("ConductBy") = g_UserInfo.UserName
            _formData.EventLogs.Rows.Add(row)
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Gives "{dosage}{units}, {frequency}, {route}", with ", Start since" and the start date
    ''' appended when a start date is given. If either dosage or units is empty, the other fields
    ''' are ignored and the result is "{empty}", so the result is never an empty string.
    ''' </summary>
    Private Function BuildDrugDetails(ByVal dosage As String, ByVal units As String, ByVal frequency As String, ByVal route As String, ByVal startDate As String) As String
        Dim s As String = ""
        If dosage.Length > 0 And units.Length > 0 Then
            s = String.Format("{0}{1}, {2}, {3}", dosage, units, frequency, route)
            If startDate.Length > 0 Then
                s = s & String.Format(", Start since {0}", startDate)
            End If
        End If
        If s.Length = 0 Then s = "{empty}"
        Return s
    End Function
    ''' <summary>
    ''' Maps the grid's current row back to its dataset row through the bound DataRowView; returns
    ''' Nothing when the grid has no current row.
    ''' </summary>
    Private Function GetActiveRow(ByVal objType As MedsObjects) As DataRow
        Select Case objType
            Case MedsObjects.CurrentMeds
                If Not dgvCurrentMeds.CurrentRow Is Nothing Then
                    Return CType(CType(dgvCurrentMeds.CurrentRow.DataBoundItem, DataRowView).Row, MedsDataSet.CurrentMedicationRow)
                End If
            Case MedsObjects.MedsTrials
                If Not dgvMedsTrials.CurrentRow Is Nothing Then
                    Return CType(CType(dgvMedsTrials.CurrentRow.DataBoundItem, DataRowView).Row, MedsDataSet.MedsHistoryRow)
                End If
            Case MedsObjects.DosageChange
                If Not dgvDoseChange.CurrentRow Is Nothing Then
                    Return CType(CType(dgvDoseChange.CurrentRow.DataBoundItem, DataRowView).Row, MedsDataSet.DosageChangesRow)
                End If
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses late-bound automation, so Excel must be installed and every call is resolved at run
    ''' time. The workbook is shown before the data is written.
    ''' </summary>
    Private Sub ExportLogs(sender As Object, e As EventArgs) Handles mnuExportLogs.Click
        Try
            Dim xlApp As Object
            xlApp = CreateObject("Excel.Application")
            xlApp.Workbooks.Add()
            xlApp.ActiveSheet.Name = "Medication Logs"
            xlApp.Visible = True
            xlApp.Range("A1").Value = "Loading the DataSet...."
            Try
                xlApp.ScreenUpdating = False
                With _formData.EventLogs
                    Dim colCounter As Integer = 0
                    ' Row 1 receives the column names; colCounter ends equal to the column count
                    ' and sets the width of each data row below.
                    For Each col As DataColumn In .Columns
                        xlApp.Range("A1").Offset(0, colCounter).Value = col.ColumnName
                        colCounter = colCounter + 1
                    Next
                    Dim rowCounter As Integer = 0
                    For rowCounter = 0 To .Rows.Count - 1
                        ' Writes each record in one call by assigning its ItemArray to a
                        ' single-row range, starting at row 2.
                        xlApp.Range("A2").Offset(rowCounter).Resize(1, colCounter).Value = .Rows(rowCounter).ItemArray
                    Next
                End With

            Catch ex As Exception
                CSErrorHandler.Show(ex)
            Finally
                ' Screen updating is turned back on even if writing the data fails.
                xlApp.ScreenUpdating = True
            End Try
            With xlApp.ActiveSheet.Range("A1")
                ' Adds a filter to the table around A1 and applies the simple built-in format.
                .AutoFilter()
                .AutoFormat(MSOffice.OfficeConst.XlRangeAutoFormat.xlRangeAutoFormatSimple)
            End With
            ' Drops this reference only; Excel stays open and visible for the user.
            xlApp = Nothing
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
    End Sub

    Private Sub mnuTrialAdd_Click(sender As Object, e As EventArgs) Handles mnuTrialAdd.Click
        Try
            Dim dlg As New StopDrugDialog()
            dlg.DrugName = ""
            ' Start and stop both default to the current month, written as a three-letter month
            ' and a four-digit year.
            dlg.StartDate = DateTime.Today.ToString("MMM-yyyy")
            dlg.StopDate = DateTime.Today.ToString("MMM-yyyy")
            dlg.ReasonForStop = ""
            ' The name field is editable here, unlike the edit path, where it is locked.
            dlg.DruaNameReadOnly = False
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim dosChangeDescription As String = String.Format("{0}: {1}", dlg.StopDate, dlg.ReasonForStop)
                Dim dr As DataRow = _formData.MedsHistory.NewRow
                dr("DrugName") = dlg.DrugName
                dr("StartDate") = dlg.StartDate
                dr("StopDate") = dlg.StopDate
                dr("ReasonForStop") = dlg.ReasonForStop
                dr("Dosage") = dlg.Dosage
                _formData.MedsHistory.Rows.Add(dr)
                dgvMedsTrials.Refresh()
                ' Unlike the stop path, this adds only a history row and does not change the
                ' current medication list.
                AddEventLog(MedsObjects.MedsTrials, MedItem.OperateTypes.Add, dlg.DrugName, String.Format("Administered between {0} and {1}", dlg.StartDate, dlg.StopDate))
            End If
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try

    End Sub
    Private Sub mnuTrialEdit_Click(sender As Object, e As EventArgs) Handles mnuTrialEdit.Click
        Try
            Dim dr As DataRow = GetActiveRow(MedsObjects.MedsTrials)
            If Not dr Is Nothing Then
                Dim dlg As New StopDrugDialog()
                dlg.DrugName = dr("DrugName").ToString
                dlg.StartDate = dr("StartDate").ToString
                dlg.StopDate = dr("StopDate").ToString
                dlg.ReasonForStop = dr("ReasonForStop").ToString
                dlg.DruaNameReadOnly = True
                If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Only the stop date and reason are compared and written back; a start date
                    ' changed in the dialog is not saved.
                    Dim originalValue As String = String.Format("{0}: {1}", dr("StopDate").ToString, dr("ReasonForStop").ToString)
                    Dim newValue As String = String.Format("{0}: {1}", dlg.StopDate, dlg.ReasonForStop)
                    ' The comparison ignores case, so a change that only alters letter case is
                    ' neither saved nor logged.
                    If String.Compare(originalValue, newValue, True) <> 0 Then
                        dr("StopDate") = dlg.StopDate
                        dr("ReasonForStop") = dlg.ReasonForStop
                        dgvMedsTrials.Refresh()
                        AddEventLog(MedsObjects.MedsTrials, MedItem.OperateTypes.Edit, dr("DrugName").ToString, String.Format("Edit: from {0} to {1}", originalValue, newValue))
                    End If
                End If
            End If
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try

    End Sub
    Private Sub mnuTrialDelete_Click(sender As Object, e As EventArgs) Handles mnuTrialDelete.Click
        Try
            Dim dr As DataRow = GetActiveRow(MedsObjects.MedsTrials)
            If Not dr Is Nothing Then
                If MsgBox(String.Format("Do you really want to delete ""{0}"" from AF medication trials?", dr("DrugName").ToString), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    ' The description is built and logged before dr.Delete, because the deleted
                    ' row's fields cannot be read afterwards.
                    Dim description As String = String.Format("{0}: {1}", dr("StopDate").ToString, dr("ReasonForStop").ToString)
                    AddEventLog(MedsObjects.MedsTrials, MedItem.OperateTypes.Delete, dr("DrugName").ToString, description)
                    dr.Delete()
                    dgvMedsTrials.Refresh()
                End If
            End If

        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try

    End Sub

    Private Sub mnuAddDoseChange_Click(sender As Object, e As EventArgs) Handles mnuAddDoseChange.Click
        MsgBox("Add")
    End Sub

    Private Sub mnuEditDoseChange_Click(sender As Object, e As EventArgs) Handles mnuEditDoseChange.Click
        MsgBox("Edit")
    End Sub

    Private Sub mnuDeleteDoseChange_Click(sender As Object, e As EventArgs) Handles mnuDeleteDoseChange.Click
        Try
            Dim dr As DataRow = GetActiveRow(MedsObjects.DosageChange)
            If Not dr Is Nothing Then
                If MsgBox(String.Format("Do you really want to delete ""{0}"" from AF Medication Dosage Changes?", dr("DrugName").ToString), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    ' Records every field of the dosage-change row in the audit text before the
                    ' row is deleted.
                    Dim description As String = String.Format("Date: {0}; Drug name: {1}; Orignal Dose: {2}; New Dose: {3}; Reason for change: {4}", dr("ChangeDate").ToString, dr("DrugName").ToString, dr("OrignalDose").ToString, dr("NewDose").ToString, dr("ReasonForChange").ToString)
                    AddEventLog(MedsObjects.DosageChange, MedItem.OperateTypes.Delete, dr("DrugName").ToString, description)
                    dr.Delete()
                    dgvDoseChange.Refresh()
                End If
            End If

        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Delete starts out disabled and is enabled only when the selected drug's edit item is new.
    ''' Users whose type ranks at or above UserTypes.CC can always delete, since this check runs
    ''' last and overrides the IsNew result.
    ''' </summary>
    Private Sub EnableMenuItems()
        Try
            mnuDelete.Enabled = False
            btnDelete.Enabled = False
            _canEdit = True
            Dim dr As DataRow = GetActiveRow(MedsObjects.CurrentMeds)
            If Not dr Is Nothing Then
                Dim editItem As MedItem = FindEditItem(dr("DrugName").ToString)
                If Not editItem Is Nothing Then
                    mnuDelete.Enabled = editItem.IsNew
                    btnDelete.Enabled = editItem.IsNew
                End If
            End If
            If (g_UserInfo.UserType >= UserTypes.CC) Then
                btnDelete.Enabled = True
                mnuDelete.Enabled = True
            End If
        Catch ex As Exception
            CSErrorHandler.Show(ex)
        End Try
    End Sub

    Private Sub MedicationPage_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Without a connection string the auto-complete source stays Nothing, and the add and edit
        ' dialogs receive Nothing.
        If g_ConnectionString.Length > 0 Then
            _drugNameSource = CydaLin.AutoCompleteResource.GetDrugNameSource(g_ConnectionString)
        End If
    End Sub
End Class
