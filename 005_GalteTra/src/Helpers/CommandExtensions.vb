Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions

Namespace Helpers

    ''' <summary>
    ''' Runs the SQL scripts of My.Resources on an IDbCommand.
    ''' </summary>
    Friend Module CommandExtensions

        ''' <summary>
        ''' Applies each (pattern, value) as a regular-expression replacement to Script, splits it on
        ''' lines holding only GO, and runs every non-blank batch. Returns the rows affected in all.
        ''' </summary>
        <Extension()>
        Public Function ExecuteNonQuery(ByVal Command As IDbCommand, ByVal Script As String, ByVal ParamArray Substituicoes() As (Padrao As String, Valor As String)) As Integer
            For Each S In Substituicoes
                Script = Regex.Replace(Script, S.Padrao, S.Valor.Replace("$", "$$"))
            Next
            Dim Total As Integer = 0
            For Each Lote As String In Regex.Split(Script, "^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If Lote.Trim() <> "" Then
                    Command.CommandText = Lote
                    Dim Linhas As Integer = Command.ExecuteNonQuery()
                    If Linhas > 0 Then Total += Linhas
                End If
            Next
            Return Total
        End Function

        <Extension()>
        Public Sub ExecuteDropFunction(ByVal Command As IDbCommand, ByVal Nome As String)
            ExecuteDrop(Command, "FUNCTION", Nome)
        End Sub

        <Extension()>
        Public Sub ExecuteDropProcedure(ByVal Command As IDbCommand, ByVal Nome As String)
            ExecuteDrop(Command, "PROCEDURE", Nome)
        End Sub

        <Extension()>
        Public Sub ExecuteDropTrigger(ByVal Command As IDbCommand, ByVal Nome As String)
            ExecuteDrop(Command, "TRIGGER", Nome)
        End Sub

        <Extension()>
        Public Sub ExecuteDropType(ByVal Command As IDbCommand, ByVal Nome As String)
            ExecuteDrop(Command, "TYPE", Nome)
        End Sub

        ''' <summary>
        ''' Drops the object Nome of kind Tipo when it is there (OBJECT_ID, or sys.types for a type), and
        ''' does nothing otherwise.
        ''' </summary>
        Private Sub ExecuteDrop(ByVal Command As IDbCommand, ByVal Tipo As String, ByVal Nome As String)
            Dim P As IDbDataParameter = Command.CreateParameter()
            P.ParameterName = "@Nome"
            P.Value = Nome
            Command.Parameters.Add(P)
            Command.CommandText = If(Tipo = "TYPE", "IF EXISTS (SELECT name FROM sys.types WHERE name = @Nome AND is_user_defined = 1)", "IF OBJECT_ID(@Nome) IS NOT NULL") & " DROP " & Tipo & " " & Nome
            Command.ExecuteNonQuery()
            Command.Parameters.Clear()
        End Sub

    End Module

End Namespace
