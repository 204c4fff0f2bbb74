' Loads the descriptions belonging to the code typed in Codigo from one of several lookup tables,
' chosen by which method is called. Each database-backed method builds a SELECT that embeds the
' code as a quoted literal after passing it through Funções.FixString. It runs the query with
' Funções.BDSelect and reads only the first returned row. Tables with one column per language copy
' 21 values into the shared DscParam object and then call ActualizarDescricao; single-column
' tables write straight into the Descricao text box. AbrirOrgao skips the database, copying from
' the first element of DscOrgao and finishing with ActualizarCodigo.
Partial Public Class Reg1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills DscParam from the Causas row whose CodCausa_ matches Codigo.Text, then refreshes the
    ''' description display. When no row matches, DscParam keeps whatever an earlier Abrir call left
    ''' in it and ActualizarDescricao is not called, so the screen keeps showing the previous
    ''' values.
    ''' </summary>
    Public Sub AbrirCausa()
        Dim sql As String = String.Empty
        ' The unsuffixed column DscCausa_ is the one mapped to DescricaoPT below. Every other
        ' column ends in the two-letter code of the DscParam property it feeds. The text FixString
        ' returns for Codigo.Text is placed between single quotes, so CodCausa_ is compared
        ' against a string literal.
        sql = "SELECT DscCausa_, DscCausaBA, DscCausaBR, DscCausaCN, DscCausaCZ, " &
              "DscCausaDE, DscCausaEN, DscCausaES, DscCausaFR, DscCausaHR, DscCausaHU, " &
              "DscCausaIT, DscCausaNL, DscCausaNO, DscCausaPL, DscCausaRO, DscCausaRU, " &
              "DscCausaSA, DscCausaSR, DscCausaTH, DscCausaVN" &
              " FROM Causas WHERE CodCausa_ = '" & Funções.FixString(Codigo.Text) & "'"
        ' BDSelect runs outside the Try below, so an exception it raises is not handled by this
        ' method's error dialog and reaches the caller. The Using block disposes the DataSet on
        ' every exit path.
        Using DsDados As DataSet = Funções.BDSelect(sql)
            ' Both counts guard the Rows(0) access: an empty DataSet or a table with zero rows
            ' leaves the form and DscParam untouched.
            If DsDados.Tables.Count <> 0 Then
                If DsDados.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Only the first row is read; if the code matches several rows, the others
                        ' are ignored.
                        With DsDados.Tables(0).Rows(0)
                            ' IIf is an ordinary function, so both .Item and "" are evaluated
                            ' every time. Reading a NULL column just yields DBNull.Value, and the
                            ' IsNull test keeps that value from reaching CType, where converting
                            ' DBNull to String would throw. A NULL column therefore becomes an
                            ' empty string.
                            DscParam.DescricaoBA = CType(IIf(Not .IsNull("DscCausaBA"), .Item("DscCausaBA"), ""), String)
                            DscParam.DescricaoBR = CType(IIf(Not .IsNull("DscCausaBR"), .Item("DscCausaBR"), ""), String)
                            DscParam.DescricaoCN = CType(IIf(Not .IsNull("DscCausaCN"), .Item("DscCausaCN"), ""), String)
                            DscParam.DescricaoCZ = CType(IIf(Not .IsNull("DscCausaCZ"), .Item("DscCausaCZ"), ""), String)
                            DscParam.DescricaoDE = CType(IIf(Not .IsNull("DscCausaDE"), .Item("DscCausaDE"), ""), String)
                            DscParam.DescricaoEN = CType(IIf(Not .IsNull("DscCausaEN"), .Item("DscCausaEN"), ""), String)
                            DscParam.DescricaoES = CType(IIf(Not .IsNull("DscCausaES"), .Item("DscCausaES"), ""), String)
                            DscParam.DescricaoFR = CType(IIf(Not .IsNull("DscCausaFR"), .Item("DscCausaFR"), ""), String)
                            DscParam.DescricaoHR = CType(IIf(Not .IsNull("DscCausaHR"), .Item("DscCausaHR"), ""), String)
                            DscParam.DescricaoHU = CType(IIf(Not .IsNull("DscCausaHU"), .Item("DscCausaHU"), ""), String)
                            DscParam.DescricaoIT = CType(IIf(Not .IsNull("DscCausaIT"), .Item("DscCausaIT"), ""), String)
                            DscParam.DescricaoNL = CType(IIf(Not .IsNull("DscCausaNL"), .Item("DscCausaNL"), ""), String)
                            DscParam.DescricaoNO = CType(IIf(Not .IsNull("DscCausaNO"), .Item("DscCausaNO"), ""), String)
                            DscParam.DescricaoPL = CType(IIf(Not .IsNull("DscCausaPL"), .Item("DscCausaPL"), ""), String)
                            ' DescricaoPT is fed by the base column without a language suffix.
                            ' Example: with DscCausa_ = "X" and DscCausaEN NULL, DescricaoPT
                            ' becomes "X" and DescricaoEN becomes "".
                            DscParam.DescricaoPT = CType(IIf(Not .IsNull("DscCausa_"), .Item("DscCausa_"), ""), String)
                            DscParam.DescricaoRO = CType(IIf(Not .IsNull("DscCausaRO"), .Item("DscCausaRO"), ""), String)
                            DscParam.DescricaoRU = CType(IIf(Not .IsNull("DscCausaRU"), .Item("DscCausaRU"), ""), String)
                            DscParam.DescricaoSA = CType(IIf(Not .IsNull("DscCausaSA"), .Item("DscCausaSA"), ""), String)
                            DscParam.DescricaoSR = CType(IIf(Not .IsNull("DscCausaSR"), .Item("DscCausaSR"), ""), String)
                            DscParam.DescricaoTH = CType(IIf(Not .IsNull("DscCausaTH"), .Item("DscCausaTH"), ""), String)
                            DscParam.DescricaoVN = CType(IIf(Not .IsNull("DscCausaVN"), .Item("DscCausaVN"), ""), String)
                        End With

                        ' Runs only after all 21 properties are assigned. If any assignment
                        ' throws, DscParam is left partly updated and the display is not
                        ' refreshed.
                        ActualizarDescricao()
                    Catch ex As Exception
                        ' Shows the exception message in a modal error form tagged with
                        ' Principal.Produto. ShowDialog blocks until the user closes it, and the
                        ' method then continues to clear the DataSet.
                        Dim Frm As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
            End If
            ' Empties the tables before the Using block disposes the DataSet.
            DsDados.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Same flow as AbrirCausa, against table ARQ01 keyed by CodClasse. The base DscClasse column
    ''' is the one that ends up in DescricaoPT.
    ''' </summary>
    Public Sub AbrirClasse()
        Dim sql As String = "SELECT DscClasse, DscClasseBA, DscClasseBR, DscClasseCN, " &
                            "DscClasseCZ, DscClasseDE, DscClasseEN, DscClasseES, " &
                            "DscClasseFR, DscClasseHR, DscClasseHU, DscClasseIT, " &
                            "DscClasseNL, DscClasseNO, DscClassePL, DscClasseRO, " &
                            "DscClasseRU, DscClasseSA, DscClasseSR, DscClasseTH, " &
                            "DscClasseVN" &
                            " FROM ARQ01 WHERE CodClasse = '" & Funções.FixString(Codigo.Text) & "'"
        ' A failure inside BDSelect escapes this method; only errors while reading the row reach
        ' the Catch below.
        Using DsDados As DataSet = Funções.BDSelect(sql)

            If DsDados.Tables.Count <> 0 Then
                If DsDados.Tables(0).Rows.Count <> 0 Then
                    Try
                        ' Every DscParam property is overwritten from this single row, so no
                        ' language value from a previous lookup survives once a row is found.
                        With DsDados.Tables(0).Rows(0)
                            DscParam.DescricaoBA = CType(IIf(Not .IsNull("DscClasseBA"), .Item("DscClasseBA"), ""), String)
                            DscParam.DescricaoBR = CType(IIf(Not .IsNull("DscClasseBR"), .Item("DscClasseBR"), ""), String)
                            DscParam.DescricaoCN = CType(IIf(Not .IsNull("DscClasseCN"), .Item("DscClasseCN"), ""), String)
                            DscParam.DescricaoCZ = CType(IIf(Not .IsNull("DscClasseCZ"), .Item("DscClasseCZ"), ""), String)
                            DscParam.DescricaoDE = CType(IIf(Not .IsNull("DscClasseDE"), .Item("DscClasseDE"), ""), String)
                            DscParam.DescricaoEN = CType(IIf(Not .IsNull("DscClasseEN"), .Item("DscClasseEN"), ""), String)
                            DscParam.DescricaoES = CType(IIf(Not .IsNull("DscClasseES"), .Item("DscClasseES"), ""), String)
                            DscParam.DescricaoFR = CType(IIf(Not .IsNull("DscClasseFR"), .Item("DscClasseFR"), ""), String)
                            DscParam.DescricaoHR = CType(IIf(Not .IsNull("DscClasseHR"), .Item("DscClasseHR"), ""), String)
                            DscParam.DescricaoHU = CType(IIf(Not .IsNull("DscClasseHU"), .Item("DscClasseHU"), ""), String)
                            DscParam.DescricaoIT = CType(IIf(Not .IsNull("DscClasseIT"), .Item("DscClasseIT"), ""), String)
                            DscParam.DescricaoNL = CType(IIf(Not .IsNull("DscClasseNL"), .Item("DscClasseNL"), ""), String)
                            DscParam.DescricaoNO = CType(IIf(Not .IsNull("DscClasseNO"), .Item("DscClasseNO"), ""), String)
                            DscParam.DescricaoPL = CType(IIf(Not .IsNull("DscClassePL"), .Item("DscClassePL"), ""), String)
                            DscParam.DescricaoPT = CType(IIf(Not .IsNull("DscClasse"), .Item("DscClasse"), ""), String)
                            DscParam.DescricaoRO = CType(IIf(Not .IsNull("DscClasseRO"), .Item("DscClasseRO"), ""), String)
                            DscParam.DescricaoRU = CType(IIf(Not .IsNull("DscClasseRU"), .Item("DscClasseRU"), ""), String)
                            DscParam.DescricaoSA = CType(IIf(Not .IsNull("DscClasseSA"), .Item("DscClasseSA"), ""), String)
                            DscParam.DescricaoSR = CType(IIf(Not .IsNull("DscClasseSR"), .Item("DscClasseSR"), ""), String)
                            DscParam.DescricaoTH = CType(IIf(Not .IsNull("DscClasseTH"), .Item("DscClasseTH"), ""), String)
                            DscParam.DescricaoVN = CType(IIf(Not .IsNull("DscClasseVN"), .Item("DscClasseVN"), ""), String)
                        End With

                        ' Reached only when a row was found and all columns were read without
                        ' error.
                        ActualizarDescricao()
                    Catch ex As Exception
                        Dim Frm As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
            End If
            ' Runs whether or not a row was found or an error was shown.
            DsDados.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Loads a single description from CondPag straight into Descricao.Text. DscParam is not
    ''' touched and ActualizarDescricao is not called, so language values from an earlier
    ''' multi-language lookup remain in DscParam.
    ''' </summary>
    Public Sub AbrirCondPagamento()
        ' Only one column is selected, so there is no per-language data for this table.
        Dim sql As String = "SELECT DscCndPag FROM CondPag WHERE CodCndPag = '" & Funções.FixString(Codigo.Text) & "'"
        Using DsDados As DataSet = Funções.BDSelect(sql)
            If DsDados.Tables.Count <> 0 Then
                If DsDados.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DsDados.Tables(0).Rows(0)
                            ' A NULL DscCndPag clears the text box. When no row matches, the box
                            ' keeps its previous text.
                            Descricao.Text = CType(IIf(Not .IsNull("DscCndPag"), .Item("DscCndPag"), ""), String)
                        End With
                    Catch ex As Exception
                        ' Errors here can only come from reading the row or setting the text box,
                        ' since the query already ran.
                        Dim Frm As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
            End If
            DsDados.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Looks up ARQ02 by the pair CodClasse and CodFamLia, so the CodClasse member must already
    ''' hold the parent class code before this runs. If it is unset or left over from another
    ''' selection, the query finds no row or a different family, and DscParam stays as it was or
    ''' takes that family's texts.
    ''' </summary>
    Public Sub AbrirFamilia()
        ' Each key goes through FixString separately because each is embedded in its own quoted
        ' literal. The column names keep the FamLia spelling the table uses.
        Dim sql As String = "SELECT DscFamLia, DscFamLiaBA, DscFamLiaBR, DscFamLiaCN, " &
                            "DscFamLiaCZ, DscFamLiaDE, DscFamLiaEN, DscFamLiaES, DscFamLiaFR, " &
                            "DscFamLiaHR, DscFamLiaHU, DscFamLiaIT, DscFamLiaNL, " &
                            "DscFamLiaNO, DscFamLiaPL, DscFamLiaRO, DscFamLiaRU, DscFamLiaSA, DscFamLiaSR, " &
                            "DscFamLiaTH, DscFamLiaVN FROM ARQ02 " &
                            "WHERE CodClasse = '" & Funções.FixString(CodClasse) & "' AND CodFamLia = '" & Funções.FixString(Codigo.Text) & "'"
        ' Without a match on both keys, nothing below runs and the display is not refreshed.
        Using DsDados As DataSet = Funções.BDSelect(sql)

            If DsDados.Tables.Count <> 0 Then
                If DsDados.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DsDados.Tables(0).Rows(0)
                            DscParam.DescricaoBA = CType(IIf(Not .IsNull("DscFamLiaBA"), .Item("DscFamLiaBA"), ""), String)
                            DscParam.DescricaoBR = CType(IIf(Not .IsNull("DscFamLiaBR"), .Item("DscFamLiaBR"), ""), String)
                            DscParam.DescricaoCN = CType(IIf(Not .IsNull("DscFamLiaCN"), .Item("DscFamLiaCN"), ""), String)
                            DscParam.DescricaoCZ = CType(IIf(Not .IsNull("DscFamLiaCZ"), .Item("DscFamLiaCZ"), ""), String)
                            DscParam.DescricaoDE = CType(IIf(Not .IsNull("DscFamLiaDE"), .Item("DscFamLiaDE"), ""), String)
                            DscParam.DescricaoEN = CType(IIf(Not .IsNull("DscFamLiaEN"), .Item("DscFamLiaEN"), ""), String)
                            DscParam.DescricaoES = CType(IIf(Not .IsNull("DscFamLiaES"), .Item("DscFamLiaES"), ""), String)
                            DscParam.DescricaoFR = CType(IIf(Not .IsNull("DscFamLiaFR"), .Item("DscFamLiaFR"), ""), String)
                            DscParam.DescricaoHR = CType(IIf(Not .IsNull("DscFamLiaHR"), .Item("DscFamLiaHR"), ""), String)
                            DscParam.DescricaoHU = CType(IIf(Not .IsNull("DscFamLiaHU"), .Item("DscFamLiaHU"), ""), String)
                            DscParam.DescricaoIT = CType(IIf(Not .IsNull("DscFamLiaIT"), .Item("DscFamLiaIT"), ""), String)
                            DscParam.DescricaoNL = CType(IIf(Not .IsNull("DscFamLiaNL"), .Item("DscFamLiaNL"), ""), String)
                            DscParam.DescricaoNO = CType(IIf(Not .IsNull("DscFamLiaNO"), .Item("DscFamLiaNO"), ""), String)
                            DscParam.DescricaoPL = CType(IIf(Not .IsNull("DscFamLiaPL"), .Item("DscFamLiaPL"), ""), String)
                            ' DscFamLia, with no suffix, supplies DescricaoPT.
                            DscParam.DescricaoPT = CType(IIf(Not .IsNull("DscFamLia"), .Item("DscFamLia"), ""), String)
                            DscParam.DescricaoRO = CType(IIf(Not .IsNull("DscFamLiaRO"), .Item("DscFamLiaRO"), ""), String)
                            DscParam.DescricaoRU = CType(IIf(Not .IsNull("DscFamLiaRU"), .Item("DscFamLiaRU"), ""), String)
                            DscParam.DescricaoSA = CType(IIf(Not .IsNull("DscFamLiaSA"), .Item("DscFamLiaSA"), ""), String)
                            DscParam.DescricaoSR = CType(IIf(Not .IsNull("DscFamLiaSR"), .Item("DscFamLiaSR"), ""), String)
                            DscParam.DescricaoTH = CType(IIf(Not .IsNull("DscFamLiaTH"), .Item("DscFamLiaTH"), ""), String)
                            DscParam.DescricaoVN = CType(IIf(Not .IsNull("DscFamLiaVN"), .Item("DscFamLiaVN"), ""), String)
                        End With

                        ' Called only after the full set of 21 values has been copied.
                        ActualizarDescricao()
                    Catch ex As Exception
                        Dim Frm As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
            End If
            DsDados.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Same pattern, for table Familia keyed by CodFmlObj alone. Although the name is close to
    ''' AbrirFamilia, this method reads a different table and key and does not use CodClasse.
    ''' </summary>
    Public Sub AbrirFamilias()
        Dim sql As String = String.Empty
        ' DscFmlObj without suffix is the column routed to DescricaoPT below.
        sql = "SELECT DscFmlObj, DscFmlObjBA, DscFmlObjBR, DscFmlObjCN, DscFmlObjCZ, " &
              "DscFmlObjDE, DscFmlObjEN, DscFmlObjES, DscFmlObjFR, DscFmlObjHR, DscFmlObjHU, " &
              "DscFmlObjIT, DscFmlObjNL, DscFmlObjNO, DscFmlObjPL, DscFmlObjRO, DscFmlObjRU, " &
              "DscFmlObjSA, DscFmlObjSR, DscFmlObjTH, DscFmlObjVN" &
              " FROM Familia WHERE CodFmlObj = '" & Funções.FixString(Codigo.Text) & "'"
        Using DsDados As DataSet = Funções.BDSelect(sql)
            If DsDados.Tables.Count <> 0 Then
                If DsDados.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DsDados.Tables(0).Rows(0)
                            DscParam.DescricaoBA = CType(IIf(Not .IsNull("DscFmlObjBA"), .Item("DscFmlObjBA"), ""), String)
                            DscParam.DescricaoBR = CType(IIf(Not .IsNull("DscFmlObjBR"), .Item("DscFmlObjBR"), ""), String)
                            DscParam.DescricaoCN = CType(IIf(Not .IsNull("DscFmlObjCN"), .Item("DscFmlObjCN"), ""), String)
                            DscParam.DescricaoCZ = CType(IIf(Not .IsNull("DscFmlObjCZ"), .Item("DscFmlObjCZ"), ""), String)
                            DscParam.DescricaoDE = CType(IIf(Not .IsNull("DscFmlObjDE"), .Item("DscFmlObjDE"), ""), String)
                            DscParam.DescricaoEN = CType(IIf(Not .IsNull("DscFmlObjEN"), .Item("DscFmlObjEN"), ""), String)
                            DscParam.DescricaoES = CType(IIf(Not .IsNull("DscFmlObjES"), .Item("DscFmlObjES"), ""), String)
                            DscParam.DescricaoFR = CType(IIf(Not .IsNull("DscFmlObjFR"), .Item("DscFmlObjFR"), ""), String)
                            DscParam.DescricaoHR = CType(IIf(Not .IsNull("DscFmlObjHR"), .Item("DscFmlObjHR"), ""), String)
                            DscParam.DescricaoHU = CType(IIf(Not .IsNull("DscFmlObjHU"), .Item("DscFmlObjHU"), ""), String)
                            DscParam.DescricaoIT = CType(IIf(Not .IsNull("DscFmlObjIT"), .Item("DscFmlObjIT"), ""), String)
                            DscParam.DescricaoNL = CType(IIf(Not .IsNull("DscFmlObjNL"), .Item("DscFmlObjNL"), ""), String)
                            DscParam.DescricaoNO = CType(IIf(Not .IsNull("DscFmlObjNO"), .Item("DscFmlObjNO"), ""), String)
                            DscParam.DescricaoPL = CType(IIf(Not .IsNull("DscFmlObjPL"), .Item("DscFmlObjPL"), ""), String)
                            ' The base column lands in DescricaoPT, as in the other multi-language
                            ' loaders.
                            DscParam.DescricaoPT = CType(IIf(Not .IsNull("DscFmlObj"), .Item("DscFmlObj"), ""), String)
                            DscParam.DescricaoRO = CType(IIf(Not .IsNull("DscFmlObjRO"), .Item("DscFmlObjRO"), ""), String)
                            DscParam.DescricaoRU = CType(IIf(Not .IsNull("DscFmlObjRU"), .Item("DscFmlObjRU"), ""), String)
                            DscParam.DescricaoSA = CType(IIf(Not .IsNull("DscFmlObjSA"), .Item("DscFmlObjSA"), ""), String)
                            DscParam.DescricaoSR = CType(IIf(Not .IsNull("DscFmlObjSR"), .Item("DscFmlObjSR"), ""), String)
                            DscParam.DescricaoTH = CType(IIf(Not .IsNull("DscFmlObjTH"), .Item("DscFmlObjTH"), ""), String)
                            DscParam.DescricaoVN = CType(IIf(Not .IsNull("DscFmlObjVN"), .Item("DscFmlObjVN"), ""), String)
                        End With

                        ' Refreshes the display from the DscParam values just assigned.
                        ActualizarDescricao()
                    Catch ex As Exception
                        Dim Frm As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
            End If
            DsDados.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Single-column lookup in Repro, written directly to Descricao.Text like AbrirCondPagamento.
    ''' </summary>
    Public Sub AbrirMotivoRepro()
        Dim sql As String = "SELECT DscRepro_ FROM Repro WHERE CodRepro_ = '" & Funções.FixString(Codigo.Text) & "'"
        Using DsDados As DataSet = Funções.BDSelect(sql)
            If DsDados.Tables.Count <> 0 Then
                If DsDados.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DsDados.Tables(0).Rows(0)
                            ' A NULL DscRepro_ becomes an empty text box. When no row exists, the
                            ' existing text stays.
                            Descricao.Text = CType(IIf(Not .IsNull("DscRepro_"), .Item("DscRepro_"), ""), String)
                        End With
                    Catch ex As Exception
                        Dim Frm As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
            End If
            DsDados.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Copies the 21 language descriptions from the first element of DscOrgao without querying the
    ''' database, so DscOrgao must be filled before this is called. Only its first element is read.
    ''' </summary>
    Public Sub AbrirOrgao()
        ' Each property is copied one to one; there is no null-to-empty conversion here, unlike
        ' the database loaders.
        DscParam.DescricaoBA = DscOrgao.Item(0).DescricaoBA
        DscParam.DescricaoBR = DscOrgao.Item(0).DescricaoBR
        DscParam.DescricaoCN = DscOrgao.Item(0).DescricaoCN
        DscParam.DescricaoCZ = DscOrgao.Item(0).DescricaoCZ
        DscParam.DescricaoDE = DscOrgao.Item(0).DescricaoDE
        DscParam.DescricaoEN = DscOrgao.Item(0).DescricaoEN
        DscParam.DescricaoES = DscOrgao.Item(0).DescricaoES
        DscParam.DescricaoFR = DscOrgao.Item(0).DescricaoFR
        DscParam.DescricaoHR = DscOrgao.Item(0).DescricaoHR
        DscParam.DescricaoHU = DscOrgao.Item(0).DescricaoHU
        DscParam.DescricaoIT = DscOrgao.Item(0).DescricaoIT
        DscParam.DescricaoNL = DscOrgao.Item(0).DescricaoNL
        DscParam.DescricaoNO = DscOrgao.Item(0).DescricaoNO
        DscParam.DescricaoPL = DscOrgao.Item(0).DescricaoPL
        DscParam.DescricaoPT = DscOrgao.Item(0).DescricaoPT
        DscParam.DescricaoRO = DscOrgao.Item(0).DescricaoRO
        DscParam.DescricaoRU = DscOrgao.Item(0).DescricaoRU
        DscParam.DescricaoSA = DscOrgao.Item(0).DescricaoSA
        DscParam.DescricaoSR = DscOrgao.Item(0).DescricaoSR
        DscParam.DescricaoTH = DscOrgao.Item(0).DescricaoTH
        DscParam.DescricaoVN = DscOrgao.Item(0).DescricaoVN

        ' Ends with ActualizarCodigo rather than ActualizarDescricao, unlike the database loaders.
        ' There is no Try here, so an exception while reading DscOrgao is not turned into the
        ' error dialog and reaches the caller.
        ActualizarCodigo()
    End Sub

    ''' <summary>
    ''' Same pattern for table Sintomas keyed by CodSintom, filling all DscParam languages and
    ''' refreshing the display only when a row is found.
    ''' </summary>
    Public Sub AbrirSintoma()
        Dim sql As String = String.Empty
        ' DscSintom without suffix is the column mapped to DescricaoPT.
        sql = "SELECT DscSintom, DscSintomBA, DscSintomBR, DscSintomCN, DscSintomCZ, " &
              "DscSintomDE, DscSintomEN, DscSintomES, DscSintomFR, DscSintomHR, DscSintomHU, " &
              "DscSintomIT, DscSintomNL, DscSintomNO, DscSintomPL, DscSintomRO, DscSintomRU, " &
              "DscSintomSA, DscSintomSR, DscSintomTH, DscSintomVN" &
              " FROM Sintomas WHERE CodSintom = '" & Funções.FixString(Codigo.Text) & "'"
        Using DsDados As DataSet = Funções.BDSelect(sql)
            If DsDados.Tables.Count <> 0 Then
                If DsDados.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DsDados.Tables(0).Rows(0)
                            DscParam.DescricaoBA = CType(IIf(Not .IsNull("DscSintomBA"), .Item("DscSintomBA"), ""), String)
                            DscParam.DescricaoBR = CType(IIf(Not .IsNull("DscSintomBR"), .Item("DscSintomBR"), ""), String)
                            DscParam.DescricaoCN = CType(IIf(Not .IsNull("DscSintomCN"), .Item("DscSintomCN"), ""), String)
                            DscParam.DescricaoCZ = CType(IIf(Not .IsNull("DscSintomCZ"), .Item("DscSintomCZ"), ""), String)
                            DscParam.DescricaoDE = CType(IIf(Not .IsNull("DscSintomDE"), .Item("DscSintomDE"), ""), String)
                            DscParam.DescricaoEN = CType(IIf(Not .IsNull("DscSintomEN"), .Item("DscSintomEN"), ""), String)
                            DscParam.DescricaoES = CType(IIf(Not .IsNull("DscSintomES"), .Item("DscSintomES"), ""), String)
                            DscParam.DescricaoFR = CType(IIf(Not .IsNull("DscSintomFR"), .Item("DscSintomFR"), ""), String)
                            DscParam.DescricaoHR = CType(IIf(Not .IsNull("DscSintomHR"), .Item("DscSintomHR"), ""), String)
                            DscParam.DescricaoHU = CType(IIf(Not .IsNull("DscSintomHU"), .Item("DscSintomHU"), ""), String)
                            DscParam.DescricaoIT = CType(IIf(Not .IsNull("DscSintomIT"), .Item("DscSintomIT"), ""), String)
                            DscParam.DescricaoNL = CType(IIf(Not .IsNull("DscSintomNL"), .Item("DscSintomNL"), ""), String)
                            DscParam.DescricaoNO = CType(IIf(Not .IsNull("DscSintomNO"), .Item("DscSintomNO"), ""), String)
                            DscParam.DescricaoPL = CType(IIf(Not .IsNull("DscSintomPL"), .Item("DscSintomPL"), ""), String)
                            ' The unsuffixed column feeds DescricaoPT; the other 20 assignments
                            ' follow the suffix-to-property naming.
                            DscParam.DescricaoPT = CType(IIf(Not .IsNull("DscSintom"), .Item("DscSintom"), ""), String)
                            DscParam.DescricaoRO = CType(IIf(Not .IsNull("DscSintomRO"), .Item("DscSintomRO"), ""), String)
                            DscParam.DescricaoRU = CType(IIf(Not .IsNull("DscSintomRU"), .Item("DscSintomRU"), ""), String)
                            DscParam.DescricaoSA = CType(IIf(Not .IsNull("DscSintomSA"), .Item("DscSintomSA"), ""), String)
                            DscParam.DescricaoSR = CType(IIf(Not .IsNull("DscSintomSR"), .Item("DscSintomSR"), ""), String)
                            DscParam.DescricaoTH = CType(IIf(Not .IsNull("DscSintomTH"), .Item("DscSintomTH"), ""), String)
                            DscParam.DescricaoVN = CType(IIf(Not .IsNull("DscSintomVN"), .Item("DscSintomVN"), ""), String)
                        End With

                        ' Skipped when any column read throws, leaving DscParam partly updated.
                        ActualizarDescricao()
                    Catch ex As Exception
                        Dim Frm As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
            End If
            DsDados.Clear()
        End Using
    End Sub

    ''' <summary>
    ''' Single-column lookup in TiposReq keyed by CodTipRqc, written to Descricao.Text. DscParam and
    ''' ActualizarDescricao are not involved.
    ''' </summary>
    Public Sub AbrirTipoEncomenda()
        Dim sql As String = "SELECT DscTipRqc FROM TiposReq WHERE CodTipRqc = '" & Funções.FixString(Codigo.Text) & "'"
        Using DsDados As DataSet = Funções.BDSelect(sql)
            If DsDados.Tables.Count <> 0 Then
                If DsDados.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DsDados.Tables(0).Rows(0)
                            ' A NULL DscTipRqc yields an empty text box; a missing row leaves the
                            ' previous text untouched.
                            Descricao.Text = CType(IIf(Not .IsNull("DscTipRqc"), .Item("DscTipRqc"), ""), String)
                        End With
                    Catch ex As Exception
                        Dim Frm As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()
                    End Try
                End If
            End If
            ' Runs on every path out of the row checks before disposal.
            DsDados.Clear()
        End Using
    End Sub
End Class
