Namespace Helpers

    ''' <summary>
    ''' Completes the access profiles that the CriarPerfis script creates.
    ''' </summary>
    Friend Class CriarPerfisHelper

        ''' <summary>
        ''' The program's routine codes, in the order in which the user change history (Mww5G
        ''' RegAlteracoesLista) names the routines a user's rights hold, and ANL001, which the analyses
        ''' check with VerificarAcesso but the history does not name.
        ''' </summary>
        Private Shared ReadOnly Rotinas As String() = {
            "WIZ001", "WIZ002", "WIZ101", "WIZ102", "WIZ103", "WIZ104", "WIZ105", "WIZ106", "WIZ107", "WIZ108", "WIZ109",
            "WIZ110", "WIZ111", "WIZ201", "WIZ202", "WIZ203", "WIZ204", "WIZ301", "WIZ302", "WIZ303", "WIZ304", "WIZ305",
            "WIZ306", "WIZ307", "WIZ308", "WIZ309", "WIZ401", "WIZ402", "WIZ701", "WIZ702", "WIZ703", "WIZ704", "WIZ501",
            "WIZ502", "WIZ503", "WIZ601", "PAR001", "PAR002", "PAR003", "PAR004", "PAR005", "PAR006", "PAR007", "PAR008",
            "PAR009", "PAR010", "PAR011", "PAR012", "PAR013", "PAR014", "PAR015", "PAR016", "PAR017", "PAR018", "PAR019",
            "PAR020", "PAR021", "PAR022", "PAR023", "MAN001", "MAN002", "MAN003", "MAN004", "MAN005", "MAN006", "MAN007",
            "MAN008", "MAN009", "MAN011", "MAN012", "MAN014", "MAN013", "MAN015", "MAN016", "MAN017", "MAN018", "MAN019",
            "MAN020", "MAN021", "MAN022", "MAN023", "MAN024", "MAN025", "MAN026", "MAN027", "MAN028", "MAN029", "MAN030",
            "MAN031", "MAN032", "MAT001", "MAT002", "MAT003", "MAT004", "MAT005", "MAT006", "MAT007", "MAT008", "MAT009",
            "MAT010", "MAT011", "MAT012", "MAT013", "MAT014", "MAT015", "MAT016", "MAT017", "MAT018", "ENC001", "ENC002",
            "ENC003", "ENC004", "ENC005", "ENC006", "ENC007", "CST001", "CST002", "CST003", "CST004", "CST005", "CST006",
            "CST007", "CST008", "CST009", "CST010", "ANE001", "ANE002", "ANE003", "ANE004", "ANE005", "ANL001", "PMAN01",
            "PMAN02", "PMAN03", "PMAN04", "PMAN05", "PMAT01", "PCMP01", "GMAO01"}

        ''' <summary>
        ''' Fills the catalogue of module rights (AcessosAutorizacaoItem.Codigo) with the program's
        ''' routines and any other code held in Acessos, one module per code prefix (the letters
        ''' before the number, e.g. MAT for MAT003), and gives the admin profile every item. Codes
        ''' already in the catalogue are skipped.
        ''' </summary>
        Public Shared Sub PreencherCodigo(ByVal cmd As IDbCommand)

            Dim Codigos As New List(Of String)(Rotinas)
            cmd.Parameters.Clear()
            cmd.CommandText = "SELECT CodRotAcs FROM Acessos WHERE NOT CodRotAcs IS NULL GROUP BY CodRotAcs ORDER BY CodRotAcs"
            Using Leitor As IDataReader = cmd.ExecuteReader()
                While Leitor.Read()
                    If Leitor.GetString(0).Trim() <> "" AndAlso Not Codigos.Contains(Leitor.GetString(0).Trim()) Then Codigos.Add(Leitor.GetString(0).Trim())
                End While
            End Using

            Dim Ordem As Integer = 0
            For Each Codigo As String In Codigos
                Ordem += 1
                Dim Modulo As String = New String(Codigo.TakeWhile(Function(X) Char.IsLetter(X)).ToArray())
                If Modulo = "" Then Modulo = Codigo

                cmd.Parameters.Clear()
                AdicionarParametro(cmd, "@Modulo", Modulo)
                cmd.CommandText = "SELECT IdAutModulo FROM AcessosAutorizacaoModulo WHERE Descricao = @Modulo AND Tabela IS NULL"
                Dim IdModulo As Object = cmd.ExecuteScalar()
                If IdModulo Is Nothing OrElse IsDBNull(IdModulo) Then
                    cmd.CommandText = "INSERT INTO AcessosAutorizacaoModulo (Descricao) VALUES (@Modulo)"
                    cmd.ExecuteNonQuery()
                    cmd.CommandText = "SELECT IdAutModulo FROM AcessosAutorizacaoModulo WHERE Descricao = @Modulo AND Tabela IS NULL"
                    IdModulo = cmd.ExecuteScalar()
                End If

                cmd.Parameters.Clear()
                AdicionarParametro(cmd, "@Codigo", Codigo)
                cmd.CommandText = "SELECT IdAutorizacao FROM AcessosAutorizacaoItem WHERE Codigo = @Codigo"
                Dim IdItem As Object = cmd.ExecuteScalar()
                If IdItem Is Nothing OrElse IsDBNull(IdItem) Then
                    AdicionarParametro(cmd, "@IdAutModulo", CInt(IdModulo))
                    AdicionarParametro(cmd, "@Ordem", Ordem)
                    cmd.CommandText = "INSERT INTO AcessosAutorizacaoItem (Codigo, Descricao, IdAutModulo, Ordem) VALUES (@Codigo, @Codigo, @IdAutModulo, @Ordem)"
                    cmd.ExecuteNonQuery()
                End If
            Next

            cmd.Parameters.Clear()
            AdicionarParametro(cmd, "@Admin", "admin")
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
