' Declares the DB partial class's shared data-access state: generic and OleDb connections, a
' command, a data adapter, and datasets.
Imports System.Data.Common
Imports System.Data.OleDb
Partial Public Class DB

    Dim Conn As IDbConnection
    Dim Command As IDbCommand

    Dim DataProvider As DbProviderFactory
    Private DBConexao As OleDbConnection
    ''' <summary>
    ''' ReadOnly fixes only these DataSet references; their tables and rows can still be filled or
    ''' cleared.
    ''' </summary>
    Private ReadOnly DSAcessos As New DataSet
    Private ReadOnly DSAcessosPerfilArz As New DataSet
    Private ReadOnly DSAcessosPerfilTiposOT As New DataSet
    Private ReadOnly DSFuncionarios As New DataSet
    Dim DT As IDbDataAdapter


    Dim Tabelas As New DataTable
    Public HorarioTrabalho, Produto As String

End Class
