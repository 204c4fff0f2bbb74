' Checks whether the database holds the three tables WebFuncionarioPerfil, WebOpcoes and WebOt in
' the dbo schema, and returns True only when all three are found. The check first copies Produto
' into Funções and Propriedades, and it runs only when Propriedades.MotorBD is "SQL". It then
' reads the list of table names through Funções.BDSelect and sets one flag for each required
' table.
Imports System.Data.OleDb
Imports System.Data.Common

Partial Public Class DB
    Public Structure Campo
        Public NomeCampo As String
        Public TipoCampo As String
        Public TamanhoCampo As Integer
        Public CampoEncontrado As Boolean
    End Structure


    ''' <summary>
    ''' Any other engine value returns False, because the three flags start False and are set only
    ''' inside the SQL branch. A table list that lacks even one of the names also gives False.
    ''' </summary>
    Function VerificarMWWWeb() As Boolean

        Dim Sql As String = String.Empty
        Dim DS As New System.Data.DataSet
        Dim Dr As DataRow


        Dim WebFuncionarioPerfil As Boolean = False
        Dim WebOpcoes As Boolean = False
        Dim WebOt As Boolean = False


        '------------------------------------------------------------------------------
        ' Verifica as Tabelas a usar num SQL Server   Nov_2019
        '------------------------------------------------------------------------------
        ' Tabelas Web a obrigatórias exixtir na BD.  Nov_2019
        ' WEBFuncionarioPerfil 
        ' Webopcoes
        ' WebOt
        '------------------------------------------------------------------------------

        ' Esta verificacao não faz sentido ser em SQLServer e em MsAcess... Só SQl server...


        '------------------------------------------------------------------------------------------
        ' Motor SQL
        '------------------------------------------------------------------------------------------

        Funções.Produto = Produto
        Propriedades.Produto = Produto

        If Propriedades.MotorBD = "SQL" Then
            '--------------------------------------------------------
            ' Tabelas "WebFuncionarioPerfil", "WebOpcoes" e "WebOt"
            '--------------------------------------------------------
            Sql = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_SCHEMA = 'dbo' ORDER BY TABLE_NAME"
            ' The query lists every dbo table name in sorted order, and the code reads only the
            ' first table of the returned DataSet.
            DS = Funções.BDSelect(Sql)
            ' A DataSet with no tables skips the scan, so all three flags stay False.
            If DS.Tables.Count <> 0 Then
                ' Any error while reading rows is caught and ignored. Flags already set keep their
                ' values, so the result depends on how far the scan got before the error.
                Try
                    For Each Dr In DS.Tables(0).Rows
                        '-------------------------------------------------------
                        If Dr.IsNull("TABLE_NAME") = False Then
                            ' A row can match at most one name. Extra or duplicate tables do not
                            ' change the outcome, since a flag can only go from False to True.
                            If Dr("TABLE_NAME") = "WebFuncionarioPerfil" Then
                                WebFuncionarioPerfil = True
                            ElseIf Dr("TABLE_NAME") = "WebOpcoes" Then
                                WebOpcoes = True
                            ElseIf Dr("TABLE_NAME") = "WebOt" Then
                                WebOt = True
                            End If
                        End If
                        '-------------------------------------------------------
                    Next Dr
                Catch exc As Exception

                End Try
            End If
            ' Clear empties the DataSet's rows once the scan is done. From here on, the result
            ' rests only on the flags.
            DS.Clear()
        End If


        ' For example, if WebFuncionarioPerfil and WebOt are found but WebOpcoes is missing, the
        ' test is True And False And True, which gives False.
        If WebFuncionarioPerfil = True And WebOpcoes = True And WebOt = True Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
