' Collects a new question and its category from the user. On load, the category list is rebuilt
' for the caller-set FormTypeID and headed by a fixed "General" entry with ID 0. Edits toggle the
' OK button. OK copies the choice and text into the public properties, which the caller reads
' after the dialog returns.
Imports System.Data
Imports System.Data.SqlClient

Public Class NewQuestionDialog

    Public Property Category As String
    Public Property Question As String
    Public Property CategoryID As Short
    Public Property LanguageID As Short
    ''' <summary>
    ''' Must be set before the dialog loads, since it is the only filter passed to the category
    ''' lookup.
    ''' </summary>
    Public Property FormTypeID As Short
    Public Property PageNum As Short
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        ' With no category selected, nothing is stored and the dialog stays open.
        If Not IsNothing(cboCategory.SelectedItem) Then
            Me.CategoryID = CType(cboCategory.SelectedItem, ItemWithID).ID
            Me.Category = CType(cboCategory.SelectedItem, ItemWithID).Name
            Me.Question = txtQuestion.Text

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub NewQuestionDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' get categories for combo box - do this first so it happens for each new question

        cboCategory.Items.Clear()
        ' Added before the database rows so it stays first even when the lookup fails or returns
        ' nothing.
        cboCategory.Items.Add(New ItemWithID(0, "General"))

        Dim thisConnection As SqlConnection = New SqlConnection(_connectionString)
        Dim thisCommand As SqlCommand
        Dim thisReader As SqlDataReader

        Try
            thisCommand = New SqlCommand("usp_GetQuestionCategories", thisConnection)
            thisCommand.CommandType = CommandType.StoredProcedure

            thisCommand.Parameters.Add(New SqlParameter("@FormTypeID", FormTypeID))
            thisConnection.Open()

            ' read categories into combo box
            thisReader = thisCommand.ExecuteReader()
            Do While thisReader.Read()

                cboCategory.Items.Add(New ItemWithID(CShort(thisReader("CategoryID")), thisReader("CategoryName").ToString))

            Loop

            thisReader.Close()
            thisCommand.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        Finally
            ' make sure connection closes in case of error
            thisConnection.Close()
        End Try

    End Sub

    Private Class ItemWithID
        Public Sub New(id As Short, name As String)
            Me.ID = id
            Me.Name = name
        End Sub
        Public Property ID As Short
        Public Property Name As String
        ''' <summary>
        ''' The combo box shows each item through ToString, so the user sees the name while the ID
        ''' travels with it.
        ''' </summary>
        Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    Private Sub EnableOKButton()

        ' The question needs at least two characters after trimming: "a " trims to "a", length 1,
        ' so OK stays disabled.
        OK_Button.Enabled = (cboCategory.SelectedIndex >= 0 And txtQuestion.Text.Trim.Length > 1)

    End Sub

    Private Sub cboCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCategory.SelectedIndexChanged
        EnableOKButton()
    End Sub

    Private Sub txtQuestion_TextChanged(sender As Object, e As EventArgs) Handles txtQuestion.TextChanged
        EnableOKButton()
    End Sub
End Class
