Imports System.Data.SqlClient
Imports PtDataAdaptor

<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("TAVI.Tests")>

''' <summary>
''' The medication form's data (form type 24): current medications, their history, dosage changes
''' and the log of every change made on the form. It is stored as the form's data, written by
''' sfmlBuilder and read back by sfmlParser.
''' </summary>
Public Class MedsDataSet
    Inherits DataSet

    Private _isNew As Boolean = True

    Public Sub New()
        MyBase.New("MedsDataSet")
        Tables.Add(New CurrentMedicationDataTable())
        Tables.Add(New MedsHistoryDataTable())
        Tables.Add(New DosageChangesDataTable())
        Tables.Add(New MedsDataTable("EventLogs", "EventDate", "Source", "EventType", "Medication", "Description", "ConductBy"))
    End Sub

    Public ReadOnly Property CurrentMedication As CurrentMedicationDataTable
        Get
            Return CType(Tables("CurrentMedication"), CurrentMedicationDataTable)
        End Get
    End Property

    Public ReadOnly Property MedsHistory As MedsHistoryDataTable
        Get
            Return CType(Tables("MedsHistory"), MedsHistoryDataTable)
        End Get
    End Property

    Public ReadOnly Property DosageChanges As DosageChangesDataTable
        Get
            Return CType(Tables("DosageChanges"), DosageChangesDataTable)
        End Get
    End Property

    Public ReadOnly Property EventLogs As DataTable
        Get
            Return Tables("EventLogs")
        End Get
    End Property

    ''' <summary>
    ''' True when the last ParseDataSet had no form data, i.e. the form has never been saved.
    ''' </summary>
    Public ReadOnly Property IsNew As Boolean
        Get
            Return _isNew
        End Get
    End Property

    ''' <summary>
    ''' Replaces the content with the given form data. An empty string leaves the tables empty.
    ''' The rows read count as unchanged, so a later Delete marks them Deleted.
    ''' </summary>
    Public Sub ParseDataSet(ByVal formData As String)
        Clear()
        _isNew = String.IsNullOrEmpty(formData)
        If Not _isNew Then
            Dim parser As New sfmlParser()
            parser.ParseDataSet(formData, Me)
        End If
        AcceptChanges()
    End Sub

    ''' <summary>
    ''' Saves the data as the form's data, as FormBase.Submit does: cssp_UpdatePtForm for a saved
    ''' form, otherwise cssp_AddPTForm, whose new id goes into g_FormInfo.FormID. Errors are thrown.
    ''' </summary>
    Public Sub SaveFormData()
        Dim formData As String = sfmlBuilder.BuildSfml(Me, g_FormInfo.FormTypeName, "", "", False)
        If g_FormInfo.FormName.Length = 0 Then
            g_FormInfo.FormName = DataAdaptor.GetFormDefaultName(g_FormInfo.FormTypeID, g_ConnectionString)
        End If

        Using cnn As New SqlConnection(g_ConnectionString)
            Dim cmd As SqlCommand
            Dim sqlID As New SqlParameter("@FormID", SqlDbType.Int)
            If g_FormInfo.FormID > 0 Then
                cmd = New SqlCommand("cssp_UpdatePtForm", cnn)
                sqlID.Value = g_FormInfo.FormID
            Else
                cmd = New SqlCommand("cssp_AddPTForm", cnn)
                sqlID.Direction = ParameterDirection.Output
                cmd.Parameters.Add(New SqlParameter("@FormTypeID", g_FormInfo.FormTypeID))
                cmd.Parameters.Add(New SqlParameter("@GUID", Guid.NewGuid.ToString))
            End If
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.Add(sqlID)
            cmd.Parameters.Add(New SqlParameter("@CaseID", g_FormInfo.CaseID))
            cmd.Parameters.Add(New SqlParameter("@FormName", g_FormInfo.FormName))
            cmd.Parameters.Add(New SqlParameter("@EventDate", DBNull.Value))
            cmd.Parameters.Add(New SqlParameter("@FormData", formData))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserID", g_UserInfo.UserID))
            cmd.Parameters.Add(New SqlParameter("@CurrentUserInstitution", g_UserInfo.HomeInstitutionID))
            cnn.Open()
            cmd.ExecuteNonQuery()
            g_FormInfo.FormID = CInt(sqlID.Value)
        End Using
    End Sub

    ''' <summary>
    ''' A table of text columns that defaults to "".
    ''' </summary>
    Public Class MedsDataTable
        Inherits DataTable

        Public Sub New(ByVal tableName As String, ByVal ParamArray columnNames() As String)
            MyBase.New(tableName)
            For Each name As String In columnNames
                Columns.Add(name, GetType(String)).DefaultValue = String.Empty
            Next
        End Sub
    End Class

    Public Class CurrentMedicationDataTable
        Inherits MedsDataTable
        Public Sub New()
            MyBase.New("CurrentMedication", "DrugClass", "DrugName", "Dosage", "Units", "Frequency", "DrugRoute", "StartDate")
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New CurrentMedicationRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(CurrentMedicationRow)
        End Function
    End Class

    Public Class MedsHistoryDataTable
        Inherits MedsDataTable
        Public Sub New()
            MyBase.New("MedsHistory", "DrugName", "Dosage", "Units", "Frequency", "DrugRoute", "StartDate", "StopDate", "ReasonForStop")
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New MedsHistoryRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(MedsHistoryRow)
        End Function
    End Class

    Public Class DosageChangesDataTable
        Inherits MedsDataTable
        Public Sub New()
            MyBase.New("DosageChanges", "ChangeDate", "DrugName", "OrignalDose", "NewDose", "ReasonForChange")
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DosageChangesRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Type
            Return GetType(DosageChangesRow)
        End Function
    End Class

    Public Class CurrentMedicationRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class

    Public Class MedsHistoryRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class

    Public Class DosageChangesRow
        Inherits DataRow
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub
    End Class
End Class
