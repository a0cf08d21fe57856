Imports System.Data.SqlClient
Imports CSError

''' <summary>
''' The person record PersonDialog binds to (table ATPerson), with the name rules of that dialog.
''' </summary>
Friend Class ATPersonDataSet
    Inherits DataSet

    Private ReadOnly _tableATPerson As ATPersonDataTable

    Public Sub New()
        DataSetName = "ATPersonDataSet"
        _tableATPerson = New ATPersonDataTable()
        Tables.Add(_tableATPerson)
    End Sub

    Public ReadOnly Property ATPerson As ATPersonDataTable
        Get
            Return _tableATPerson
        End Get
    End Property

    ''' <summary>
    ''' Adds the blank row a new person is typed into; the column defaults keep the bound check
    ''' boxes and the person type away from DBNull.
    ''' </summary>
    Public Sub AddNew()
        ' NewRow fills the column defaults, and Rows.Add puts the row in the Added state. PersonID
        ' has no default, so it stays DBNull until the database supplies it.
        _tableATPerson.Rows.Add(_tableATPerson.NewRow())
    End Sub

    ''' <summary>
    ''' "Last, First Middle", followed by " #code" when a physician code is given; ToolsList finds
    ''' such names with a "#code" search, and PersonDialog takes a "#" as a name built here.
    ''' </summary>
    Public Shared Function BuildDisplayName(lastName As String, firstName As String, middleName As String, physicianCode As String) As String
        ' Trims the first and middle names and drops whichever is empty before joining them with
        ' one space. All four arguments must be non-Nothing, because each one is trimmed.
        Dim givenNames As String = String.Join(" ", New String() {firstName.Trim, middleName.Trim}.Where(Function(s) s.Length > 0))
        ' ("Smith", " Ann ", "", "12") gives "Smith, Ann #12". ("Smith", "", "", "") gives just
        ' "Smith" with no comma.
        Return AppendCode(If(givenNames.Length > 0, lastName.Trim & ", " & givenNames, lastName.Trim), physicianCode)
    End Function

    ''' <summary>
    ''' "Last, F." (the first name's initial), followed by " #code" when a physician code is given.
    ''' </summary>
    Public Shared Function BuildShortDisplayName(lastName As String, firstName As String, middleName As String, physicianCode As String) As String
        Dim first As String = firstName.Trim
        ' Only the first character of the trimmed first name is used, in the case it was typed.
        ' ("Smith", "anne", "", "") gives "Smith, a.".
        Return AppendCode(If(first.Length > 0, String.Format("{0}, {1}.", lastName.Trim, first.Substring(0, 1)), lastName.Trim), physicianCode)
    End Function

    Private Shared Function AppendCode(name As String, physicianCode As String) As String
        ' A code of spaces only counts as no code. " 7 " is trimmed and gives "name #7".
        If physicianCode.Trim.Length > 0 Then
            Return String.Format("{0} #{1}", name, physicianCode.Trim)
        End If
        Return name
    End Function

    ''' <summary>
    ''' The number of persons with this first, last and middle name; 0 when the check fails.
    ''' </summary>
    Public Function IsPersonExisted(firstName As String, lastName As String, middleName As String) As Integer
        ' Stays 0 if any step inside the Try throws, so a failed check returns the same value as
        ' no match.
        Dim count As Integer
        Using conn As New SqlConnection(My.Settings.csConnectionString)
            Try
                Using cmd As New SqlCommand("cssp_IsPersonExisted", conn)
                    cmd.CommandType = CommandType.StoredProcedure
                    ' The names are trimmed here just as BuildDisplayName trims them, so stray
                    ' spaces typed in the dialog do not change the count.
                    cmd.Parameters.Add(New SqlParameter("@PersonFirstName", firstName.Trim))
                    cmd.Parameters.Add(New SqlParameter("@PersonLastName", lastName.Trim))
                    cmd.Parameters.Add(New SqlParameter("@PersonMiddleName", middleName.Trim))
                    conn.Open()
                    ' CInt of Nothing is 0 in Visual Basic, so an empty result also counts as no
                    ' match.
                    count = CInt(cmd.ExecuteScalar())
                End Using
            Catch ex As Exception
                ' Shows the error and falls through to return 0.
                CSErrorHandler.Show(ex)
            End Try
        End Using
        Return count
    End Function

    Public Class ATPersonDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("ATPerson")
            Columns.Add("PersonID", GetType(Integer))
            ' Column order is PersonID, PersonTypeID, then the TextColumns in order, then
            ' RowIsActive and AddressLock. Update names one parameter after each column, in this
            ' order.
            Columns.Add("PersonTypeID", GetType(Short)).DefaultValue = CShort(255)
            For Each name As String In TextColumns
                Columns.Add(name, GetType(String)).DefaultValue = ""
            Next
            Columns.Add("RowIsActive", GetType(Boolean)).DefaultValue = True
            Columns.Add("AddressLock", GetType(Boolean)).DefaultValue = False
        End Sub

        ''' <summary>
        ''' Insert pairs TextColumns(i) with values(i + 1). This order must match the order of
        ''' Insert's string arguments, or values would go out under the wrong parameter names.
        ''' </summary>
        Friend Shared ReadOnly TextColumns As String() = {"PhysicianCode", "PersonTitle", "PersonFirstName", "PersonLastName",
            "PersonMiddleName", "DisplayName", "ShortDisplayName", "Address1", "Address2", "Address3", "City", "Province",
            "Country", "PostalCode", "Fax", "Phone", "EMail"}
    End Class
End Class

Namespace ATPersonDataSetTableAdapters

    ''' <summary>
    ''' Reads a person with cssp_GetPersonByID, adds one with cssp_AddPerson and saves edited rows
    ''' with cssp_UpdatePerson (one parameter per column of ATPerson, plus the acting user).
    ''' </summary>
    Friend Class ATPersonTableAdapter
        Inherits System.ComponentModel.Component

        ''' <summary>
        ''' When False, FillByID adds the fetched rows to whatever the table already holds.
        ''' </summary>
        Public Property ClearBeforeFill As Boolean = True

        Public Function FillByID(dataTable As ATPersonDataSet.ATPersonDataTable, personID As Integer, currentUserID As Integer, currentUserInstitution As Integer) As Integer
            Using conn As New SqlConnection(My.Settings.csConnectionString)
                Using cmd As New SqlCommand("cssp_GetPersonByID", conn) With {.CommandType = CommandType.StoredProcedure}
                    cmd.Parameters.Add(New SqlParameter("@PersonID", personID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", currentUserID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", currentUserInstitution))
                    ' The table is cleared before Fill runs, so it is empty even if the query then
                    ' fails.
                    If ClearBeforeFill Then dataTable.Clear()
                    ' With Ignore, any column in the result that ATPerson lacks is dropped instead
                    ' of being added to the table.
                    Using adapter As New SqlDataAdapter(cmd) With {.MissingSchemaAction = MissingSchemaAction.Ignore}
                        ' Fill opens the closed connection itself, closes it again, and returns
                        ' the number of rows loaded.
                        Return adapter.Fill(dataTable)
                    End Using
                End Using
            End Using
        End Function

        Public Function Insert(personTypeID As Short, physicianCode As String, personTitle As String, personFirstName As String,
                               personLastName As String, personMiddleName As String, displayName As String, shortDisplayName As String,
                               address1 As String, address2 As String, address3 As String, city As String, province As String,
                               country As String, postalCode As String, fax As String, phone As String, eMail As String,
                               rowIsActive As Boolean, addressLock As Boolean, currentUserID As Integer, currentUserInstitution As Integer) As Integer
            ' values(0) is the person type, which is sent as its own parameter, so the text values
            ' start at index 1.
            Dim values As Object() = {personTypeID, physicianCode, personTitle, personFirstName, personLastName, personMiddleName,
                displayName, shortDisplayName, address1, address2, address3, city, province, country, postalCode, fax, phone, eMail}
            Using conn As New SqlConnection(My.Settings.csConnectionString)
                Using cmd As New SqlCommand("cssp_AddPerson", conn) With {.CommandType = CommandType.StoredProcedure}
                    cmd.Parameters.Add(New SqlParameter("@PersonTypeID", personTypeID))
                    For i As Integer = 0 To ATPersonDataSet.ATPersonDataTable.TextColumns.Length - 1
                        ' With i = 0 this sends @PhysicianCode with values(1). With i = 16 it
                        ' sends @EMail with values(17), the last entry.
                        cmd.Parameters.Add(New SqlParameter("@" & ATPersonDataSet.ATPersonDataTable.TextColumns(i), values(i + 1)))
                    Next
                    cmd.Parameters.Add(New SqlParameter("@RowIsActive", rowIsActive))
                    cmd.Parameters.Add(New SqlParameter("@AddressLock", addressLock))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", currentUserID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", currentUserInstitution))
                    conn.Open()
                    Return cmd.ExecuteNonQuery()
                End Using
            End Using
        End Function

        Public Function Update(dataTable As ATPersonDataSet.ATPersonDataTable) As Integer
            Using conn As New SqlConnection(My.Settings.csConnectionString)
                Using cmd As New SqlCommand("cssp_UpdatePerson", conn) With {.CommandType = CommandType.StoredProcedure}
                    ' Each parameter takes its value from its column through SourceColumn, once
                    ' per row being saved.
                    For Each column As DataColumn In dataTable.Columns
                        cmd.Parameters.Add(New SqlParameter() With {.ParameterName = "@" & column.ColumnName, .SourceColumn = column.ColumnName})
                    Next
                    ' The acting user comes from the settings, not from the row.
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserID", My.Settings.UserID))
                    cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))
                    ' Only an UpdateCommand is given, so this saves rows edited after FillByID.
                    ' New persons go through Insert.
                    Using adapter As New SqlDataAdapter() With {.UpdateCommand = cmd}
                        ' Opens the connection itself and returns the number of rows saved. Rows
                        ' that save successfully are accepted.
                        Return adapter.Update(dataTable)
                    End Using
                End Using
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Saves the changed rows of an ATPersonDataSet through its table adapter.
    ''' </summary>
    Friend Class TableAdapterManager
        Inherits System.ComponentModel.Component

        Public Enum UpdateOrderOption
            InsertUpdateDelete = 0
            UpdateInsertDelete = 1
        End Enum

        Public Property ATPersonTableAdapter As ATPersonTableAdapter
        Public Property BackupDataSetBeforeUpdate As Boolean
        Public Property UpdateOrder As UpdateOrderOption

        Public Function UpdateAll(dataSet As ATPersonDataSet) As Integer
            ' With no pending changes the database is not contacted and 0 is returned.
            If Not dataSet.HasChanges Then Return 0
            ' ATPersonTableAdapter must have been set before this call.
            Return ATPersonTableAdapter.Update(dataSet.ATPerson)
        End Function
    End Class
End Namespace
