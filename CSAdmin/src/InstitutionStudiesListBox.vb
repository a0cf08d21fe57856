' A checked list box that lists every case type from the database and checks those assigned to one
' institution. Open rebuilds the items as ItemWithID objects and then checks the assigned ones by
' matching IDs. UpdateInstitutionStudies replaces the stored assignments: it clears them and then
' inserts one row per checked item. Each database call opens and closes its own connection. Errors
' appear in a message box and are not rethrown, so callers get no failure signal.
Imports FenraLix
Imports System.Data.SqlClient
Public Class InstitutionStudiesListBox
    Inherits CheckedListBox

    ''' <summary>
    ''' Starts at 0 and is set only by Open with a non-negative ID; a negative ID leaves the earlier
    ''' value, which UpdateInstitutionStudies then still uses.
    ''' </summary>
    Private _institutionID As Int32

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Open list of study types
    ''' </summary>
    Public Sub Open(ByVal institutionID As Int32)
        ' The list is rebuilt first so the checks applied next land on fresh, unchecked items.
        Call PopulateStudies()
        ' A negative ID shows every case type unchecked and skips the assignment query.
        If institutionID >= 0 Then
            _institutionID = institutionID
            Call PopulateInstitutionStudies()
        End If
    End Sub
    ''' <summary>
    ''' Populate all studies
    ''' </summary>
    Private Sub PopulateStudies()
        Dim conn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim caseTypeID As Int32
        Dim caseTypeName As String

        ' empty list box items
        If Me.Items.Count > 0 Then
            Me.Items.Clear()
        End If

        conn = New SqlConnection(My.Settings.csConnectionString)

        Try
            cmd = New SqlCommand("cssp_GetCaseTypes", conn)
            With cmd
                .CommandType = CommandType.StoredProcedure
            End With

            conn.Open()
            dr = cmd.ExecuteReader()
            Do While dr.Read()
                ' The ID is implicitly converted to Int32; every item starts unchecked.
                caseTypeID = dr("CaseTypeID")
                caseTypeName = dr("CaseTypeName").ToString
                Items.Add(New ItemWithID(caseTypeID, caseTypeName), False)
            Loop
            dr.Close()
            cmd.Dispose()
        Catch ex As Exception
            ' The error is swallowed after the message, so the list may hold only the rows read
            ' before the failure.
            MsgBox(ex.Message, vbCritical)
        Finally
            ' Closing the connection here also runs on failure, when the reader was never closed.
            If conn IsNot Nothing AndAlso conn.State = ConnectionState.Open Then
                conn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Populate list box items for current institution
    ''' </summary>
    Private Sub PopulateInstitutionStudies()
        Dim conn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim caseTypeID As Int32

        ' With no items there is nothing to check, so the query is skipped.
        If Me.Items.Count > 0 Then
            conn = New SqlConnection(My.Settings.csConnectionString)

            Try
                cmd = New SqlCommand("usp_GetInstitutionStudies", conn)
                With cmd
                    .CommandType = CommandType.StoredProcedure
                    .Parameters.Add(New SqlParameter("@InstitutionID", _institutionID))
                End With

                conn.Open()
                dr = cmd.ExecuteReader()
                Do While dr.Read()
                    caseTypeID = dr("CaseTypeID")
                    ' Each assigned ID is checked if present; IDs absent from the list are
                    ' ignored.
                    Call CheckAStudy(caseTypeID)
                Loop
                dr.Close()
                cmd.Dispose()
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical)
            Finally
                If conn IsNot Nothing AndAlso conn.State = ConnectionState.Open Then
                    conn.Close()
                End If
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Look for study in all items and check it
    ''' </summary>
    Private Sub CheckAStudy(ByVal studyID As Int32)
        If Me.Items.Count > 0 Then
            For i As Int32 = 0 To Items.Count - 1
                ' Linear search that stops at the first item with a matching ID; an item that is
                ' not an ItemWithID makes DirectCast throw.
                If studyID = (DirectCast(Items(i), ItemWithID).ID) Then
                    Me.SetItemChecked(i, True)
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Update database
    ''' </summary>
    Public Sub UpdateInstitutionStudies()
        Dim studyID As Int32
        If _institutionID >= 0 Then
            ' delete previously assigned studies
            Call DeleteStudies()
            ' add all currently checked studies
            For i As Int32 = 0 To CheckedItems.Count - 1
                studyID = DirectCast(CheckedItems(i), ItemWithID).ID
                AddInstitutionStudy(studyID)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens a connection per study, so N checked items cost N round trips.
    ''' </summary>
    Private Sub AddInstitutionStudy(ByVal studyID As Int32)
        Dim conn As SqlConnection
        Dim cmd As SqlCommand
        conn = New SqlConnection(My.Settings.csConnectionString)
        Try
            cmd = New SqlCommand("usp_AddInstitutionStudy", conn)
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@InstitutionID", _institutionID))
                .Parameters.Add(New SqlParameter("@CaseTypeID", studyID))
            End With

            conn.Open()
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        Finally
            If conn IsNot Nothing AndAlso conn.State = ConnectionState.Open Then
                conn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Delete assignments
    ''' </summary>
    Private Sub DeleteStudies()
        Dim conn As SqlConnection
        Dim cmd As SqlCommand
        conn = New SqlConnection(My.Settings.csConnectionString)
        Try
            cmd = New SqlCommand("usp_ClearInstitutionStudies", conn)
            With cmd
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlParameter("@InstitutionID", _institutionID))
            End With

            conn.Open()
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        Finally
            If conn IsNot Nothing AndAlso conn.State = ConnectionState.Open Then
                conn.Close()
            End If
        End Try
    End Sub

End Class
