Public Class StudyProtocolDialog

    ''' <summary>
    ''' Name, code or country edits set this. OK saves only when it is True.
    ''' </summary>
    Private _changed As Boolean
    ' set by UpdateStudyProtocol when the save fails
    Private _saveFailed As Boolean
    Public Property StudyProtocolID As Integer

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' UpdateStudyProtocol shows its own errors; if the save fails, the dialog stays open.
        If _changed Then
            _saveFailed = False
            UpdateStudyProtocol()
            If _saveFailed Then Return
        End If
        Me.DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Close()
    End Sub


    ''' <summary>
    ''' Loads the record when StudyProtocolID is positive and otherwise blanks the fields for a new
    ''' one. Filling the boxes raises TextChanged, so _changed is reset at the end.
    ''' </summary>
    Private Sub PopulateStudyProtocol()
        'read all of the properties from the database and update the fields
        If StudyProtocolID > 0 Then
            Using cn As New SqlClient.SqlConnection(My.Settings.csConnectionString)
                Try
                    Using cmd As New SqlClient.SqlCommand("usp_GetStudyProtocolByID", cn) With {.CommandType = CommandType.StoredProcedure}
                        cmd.Parameters.Add(New SqlClient.SqlParameter("@StudyProtocolID", StudyProtocolID))
                        cn.Open()
                        'create a SqlDataReader to retrieve the study protocol row
                        Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        'if a row was returned then populate the controls
                        If r.Read() Then
                            StudyProtocolIDLabel.Text = StudyProtocolID
                            NameTextBox.Text = r.Item("Desc").ToString()
                            CodeTextBox.Text = r.Item("StudyCode").ToString()
                            Dim countryID As Integer = -1
                            If Not IsDBNull(r.Item("CountryID")) Then
                                countryID = r.Item("CountryID")
                            End If
                            cboCountry.SelectedValue = countryID
                        End If
                        r.Close()
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                Finally
                    cn.Close()
                End Try
            End Using
        Else
            StudyProtocolIDLabel.Text = "{New}"
            NameTextBox.Text = ""
            CodeTextBox.Text = ""
            cboCountry.SelectedIndex = 0
        End If
        'Set the flag to false to start with
        _changed = False
        EnableOKButton()
    End Sub

    Private Sub EnableOKButton()
        ' Name needs at least two non-blank characters and code at least one.
        OK_Button.Enabled = NameTextBox.Text.Trim().Length > 1 And CodeTextBox.Text.Trim().Length > 0
    End Sub
    Private Sub InitCountries()
        Using cn As New SqlClient.SqlConnection(My.Settings.csConnectionString)
            Try
                cn.Open()
                ' Set up a command with the stored procedure and associate
                ' this with the current connection. 
                Using cmd As New SqlClient.SqlCommand("cssp_GetCountries", cn) With {.CommandType = CommandType.StoredProcedure}
                    ' Make data reader from the stored procedure
                    Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader()
                    'create a dictionary
                    Dim countries As New Dictionary(Of String, Integer)
                    ' This first entry, valued -1, stands for no country. PopulateStudyProtocol
                    ' selects it for a NULL CountryID, and UpdateStudyProtocol sends NULL for it.
                    countries.Add("", -1)
                    'Loop thru the rows which are returned and add to the dictionary
                    While r.Read
                        ' Rows with an ID of zero or less are skipped so none can clash with the
                        ' -1 entry. A repeated country name makes Add throw, which leaves the list
                        ' unbound.
                        If r.Item("CountryID") > 0 Then
                            countries.Add(r.Item("CountryName"), r.Item("CountryID"))
                        End If
                    End While
                    r.Close()

                    'Bind the dictionary to the ComboBox
                    cboCountry.DisplayMember = "Key"
                    cboCountry.ValueMember = "Value"
                    cboCountry.DataSource = New BindingSource(countries, Nothing)

                End Using
            Catch ex As Exception
                CSError.CSErrorHandler.Show(ex)
            Finally
                If cn.State = ConnectionState.Open Then
                    cn.Close()
                End If
            End Try
        End Using
    End Sub


    Private Sub StudyProtocolDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Countries must be bound before PopulateStudyProtocol, which selects a country by value
        ' or index in this list.
        InitCountries()
        PopulateStudyProtocol()
    End Sub

    Private Sub UpdateStudyProtocol()
        Dim cn As New SqlClient.SqlConnection(My.Settings.csConnectionString)
        Try
            Dim cmd As New SqlClient.SqlCommand("usp_AddOrUpdateStudyProtocol", cn) With {.CommandType = CommandType.StoredProcedure}
            cmd.Parameters.Add(New SqlClient.SqlParameter("@StudyProtocolID", StudyProtocolID))
            If cboCountry.SelectedValue = -1 Then
                cmd.Parameters.Add(New SqlClient.SqlParameter("@CountryID", DBNull.Value))
            Else
                cmd.Parameters.Add(New SqlClient.SqlParameter("@CountryID", cboCountry.SelectedValue))
            End If
            ' Only trailing spaces are cut, so leading spaces are saved even though the OK check
            ' ignores them.
            cmd.Parameters.Add(New SqlClient.SqlParameter("@StudyCode", CodeTextBox.Text.TrimEnd()))
            cmd.Parameters.Add(New SqlClient.SqlParameter("@Desc", NameTextBox.Text.TrimEnd()))
            cmd.Parameters.Add(New SqlClient.SqlParameter("@CurrentUserID", My.Settings.UserID))
            cmd.Parameters.Add(New SqlClient.SqlParameter("@CurrentUserInstitution", My.Settings.HomeInstitutionID))

            cn.Open()
            cmd.ExecuteNonQuery()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            _saveFailed = True
        Finally
            If Not cn Is Nothing AndAlso cn.State = ConnectionState.Open Then
                cn.Close()
            End If
        End Try
    End Sub

    Private Sub NameTextBox_TextChanged(sender As Object, e As EventArgs) Handles NameTextBox.TextChanged, CodeTextBox.TextChanged, cboCountry.SelectedIndexChanged
        _changed = True
        EnableOKButton()
    End Sub
End Class
