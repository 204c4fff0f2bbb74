' Builds the rights catalogue over one shared command: read the distinct access codes, give each a
' module row and an item row, then grant the admin profile the items it lacks. Modules come before
' items because an item stores its module's id, and the grant runs last so items added in this
' call are included.
Namespace Helpers

    ''' <summary>
    ''' Completes the access profiles that the CriarPerfis script creates.
    ''' </summary>
    Friend Class CriarPerfisHelper

        ''' <summary>
        ''' Fills the catalogue of module rights (AcessosAutorizacaoItem.Codigo) with every code held
        ''' in Acessos, one module per code prefix (the letters before the number, e.g. MAT for MAT003),
        ''' and gives the admin profile every item. Codes already in the catalogue are skipped.
        ''' </summary>
        Public Shared Sub PreencherCodigo(ByVal cmd As IDbCommand)

            Dim Codigos As New List(Of String)
            cmd.Parameters.Clear()
            ' GROUP BY drops repeated codes, and ORDER BY fixes the sequence that Ordem numbers.
            cmd.CommandText = "SELECT CodRotAcs FROM Acessos WHERE NOT CodRotAcs IS NULL GROUP BY CodRotAcs ORDER BY CodRotAcs"
            Using Leitor As IDataReader = cmd.ExecuteReader()
                While Leitor.Read()
                    If Leitor.GetString(0).Trim() <> "" Then Codigos.Add(Leitor.GetString(0).Trim())
                End While
            End Using

            ' Ordem counts skipped codes too: if the first two codes already have items, a new
            ' third one still gets Ordem 3.
            Dim Ordem As Integer = 0
            For Each Codigo As String In Codigos
                Ordem += 1
                ' MAT003 gives MAT; a code starting with a digit, such as 3AB, gives an empty
                ' prefix, so the whole code becomes the module.
                Dim Modulo As String = New String(Codigo.TakeWhile(Function(X) Char.IsLetter(X)).ToArray())
                If Modulo = "" Then Modulo = Codigo

                cmd.Parameters.Clear()
                AdicionarParametro(cmd, "@Modulo", Modulo)
                cmd.CommandText = "SELECT IdAutModulo FROM AcessosAutorizacaoModulo WHERE Descricao = @Modulo AND Tabela IS NULL"
                Dim IdModulo As Object = cmd.ExecuteScalar()
                If IdModulo Is Nothing OrElse IsDBNull(IdModulo) Then
                    cmd.CommandText = "INSERT INTO AcessosAutorizacaoModulo (Descricao) VALUES (@Modulo)"
                    cmd.ExecuteNonQuery()
                    ' The new id is read back with the same lookup, so it is ready for the item
                    ' insert.
                    cmd.CommandText = "SELECT IdAutModulo FROM AcessosAutorizacaoModulo WHERE Descricao = @Modulo AND Tabela IS NULL"
                    IdModulo = cmd.ExecuteScalar()
                End If

                ' Clearing drops @Modulo, so the item queries carry only their own parameters.
                cmd.Parameters.Clear()
                AdicionarParametro(cmd, "@Codigo", Codigo)
                cmd.CommandText = "SELECT IdAutorizacao FROM AcessosAutorizacaoItem WHERE Codigo = @Codigo"
                Dim IdItem As Object = cmd.ExecuteScalar()
                If IdItem Is Nothing OrElse IsDBNull(IdItem) Then
                    ' The INSERT uses @Codigo as both code and description.
                    AdicionarParametro(cmd, "@IdAutModulo", CInt(IdModulo))
                    AdicionarParametro(cmd, "@Ordem", Ordem)
                    cmd.CommandText = "INSERT INTO AcessosAutorizacaoItem (Codigo, Descricao, IdAutModulo, Ordem) VALUES (@Codigo, @Codigo, @IdAutModulo, @Ordem)"
                    cmd.ExecuteNonQuery()
                End If
            Next

            cmd.Parameters.Clear()
            AdicionarParametro(cmd, "@Admin", "admin")
            ' Pairs each profile named admin with every item and keeps only the pairs not yet
            ' granted, so repeated runs add nothing.
            cmd.CommandText = "INSERT INTO AcessosPerfilAutorizacao (IdPerfil, IdAutorizacao) SELECT WebPerfis.IdPerfil_, AcessosAutorizacaoItem.IdAutorizacao FROM WebPerfis, AcessosAutorizacaoItem WHERE WebPerfis.NomePerfi = @Admin AND NOT EXISTS (SELECT IdPerfilAutorizacao FROM AcessosPerfilAutorizacao WHERE AcessosPerfilAutorizacao.IdPerfil = WebPerfis.IdPerfil_ AND AcessosPerfilAutorizacao.IdAutorizacao = AcessosAutorizacaoItem.IdAutorizacao)"
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

        End Sub

        Private Shared Sub AdicionarParametro(ByVal cmd As IDbCommand, ByVal Nome As String, ByVal Valor As Object)
            Dim P As IDbDataParameter = cmd.CreateParameter()
            P.ParameterName = Nome
            P.Value = Valor
            cmd.Parameters.Add(P)
        End Sub

    End Class

End Namespace
