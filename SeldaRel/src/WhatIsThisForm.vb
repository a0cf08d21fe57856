Imports System.Data.SqlClient

Public Class WhatIsThisForm
    Private _Code As String
    ''' <summary>
    ''' Read only in the Load handler, which passes it to ctlDdReader.Open; a value set after the
    ''' form has loaded is not reapplied.
    ''' </summary>
    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set(ByVal value As String)
            _Code = value
        End Set
    End Property
    Private _ConnectionString As String
    ''' <summary>
    ''' Never handed to ctlDdReader directly; the Load handler copies it into g_connectionString.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
        End Set
    End Property
    Private _FullView As Boolean
    ''' <summary>
    ''' Copied to ctlDdReader.FullView in the Load handler, before Open is called with Code.
    ''' </summary>
    Public Property FullView() As Boolean
        Get
            Return _FullView
        End Get
        Set(ByVal value As Boolean)
            _FullView = value
        End Set
    End Property
    ''' <summary>
    ''' Overwrites the shared g_connectionString that TablesDialog also reads. Set ConnectionString,
    ''' FullView and Code before showing the form.
    ''' </summary>
    Private Sub WhatIsThisForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        g_connectionString = ConnectionString
        ctlDdReader.FullView = FullView
        ctlDdReader.Open(Code)
    End Sub
End Class
