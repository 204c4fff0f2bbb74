' Saves edits made on this form to reference records: payment conditions, causes, classes,
' families, object families, reprocessing reasons, organs, symptoms, sectors, order types, OT
' types and preparation types. Every Alterar method first runs its matching ValidarDados check and
' returns False at once if it fails, so nothing is written or redrawn for rejected input. Most
' methods then fill an ObsaRen.Functions.Param array of column name, DbType and value, and call
' Funções.BDActualizar with a table name and a WHERE text built from the form's code. Only when
' that call returns True do they refresh the caller's list or tree node, and some also raise a
' RegAlterado flag. Multi-language records take their 21 translations from the shared DscParam,
' while single-description records read the Descricao text box directly.
Partial Public Class Reg1
    Inherits System.Windows.Forms.Form

#Region "Declarações Globais"

#End Region

#Region "Tabelas/Arquivos"

    ''' <summary>
    ''' Stores one description column, DscCndPag, in table CondPag for the row whose CodCndPag
    ''' equals the code on the form. Returns False when validation or the update fails, and in those
    ''' cases leaves the payment-condition list as it was.
    ''' </summary>
    Public Function AlterarCondPagamento() As Boolean

        ' Returning before the array is built means a failed check never reaches the database.
        If ValidarDadosCondPagamento() = False Then Return False

        ' The array bound is inclusive, so Arg(0) gives exactly one element for the single column
        ' being written.
        Dim Arg(0) As ObsaRen.Functions.Param

        Arg(0).Campo = "DscCndPag" : Arg(0).Tipo = DbType.String
        ' The column gets the text as typed. Only the list cell below is trimmed, so surrounding
        ' spaces are kept in the table but not shown.
        Arg(0).Valor = Descricao.Text

        ' The key is passed through Funções.FixString before it is placed between single quotes.
        ' For code 05 the filter reads CodCndPag = '05'.
        If Funções.BDActualizar("CondPag",
                                Arg,
                                "CodCndPag = '" & Funções.FixString(Codigo.Text) & "'") = True Then

            ' SelectedItems(0) needs a selected row in the payment-condition list. With no
            ' selection this indexing throws instead of returning False.
            Dim Regto As ListViewItem = Principal.SelCondPagamento.LVParam.SelectedItems(0)
            ' SubItems(1) is the description column. The code in column 0 is unchanged because the
            ' key is not edited here.
            Regto.SubItems(1).Text = Descricao.Text.Trim
            ' Selecting, focusing and scrolling the row keeps the edited record highlighted and
            ' visible after the save.
            Regto.Selected = True
            Regto.Focused = True
            Regto.EnsureVisible()

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes all 21 language descriptions of a cause, read from DscParam, to table Causas for the
    ''' row keyed by CodCausa_. On success it updates the selected row of the causes list.
    ''' </summary>
    Public Function AlterarCausa() As Boolean

        If ValidarDadosCausa() = False Then Return False

        ' Arg(20) holds 21 elements, indices 0 to 20, one per language column. Adding a language
        ' means raising this bound and adding a line.
        Dim Arg(20) As ObsaRen.Functions.Param

        Arg(0).Campo = "DscCausaBA" : Arg(0).Tipo = DbType.String : Arg(0).Valor = DscParam.DescricaoBA
        Arg(1).Campo = "DscCausaBR" : Arg(1).Tipo = DbType.String : Arg(1).Valor = DscParam.DescricaoBR
        Arg(2).Campo = "DscCausaCN" : Arg(2).Tipo = DbType.String : Arg(2).Valor = DscParam.DescricaoCN
        Arg(3).Campo = "DscCausaCZ" : Arg(3).Tipo = DbType.String : Arg(3).Valor = DscParam.DescricaoCZ
        Arg(4).Campo = "DscCausaDE" : Arg(4).Tipo = DbType.String : Arg(4).Valor = DscParam.DescricaoDE
        Arg(5).Campo = "DscCausaEN" : Arg(5).Tipo = DbType.String : Arg(5).Valor = DscParam.DescricaoEN
        Arg(6).Campo = "DscCausaES" : Arg(6).Tipo = DbType.String : Arg(6).Valor = DscParam.DescricaoES
        Arg(7).Campo = "DscCausaFR" : Arg(7).Tipo = DbType.String : Arg(7).Valor = DscParam.DescricaoFR
        Arg(8).Campo = "DscCausaHR" : Arg(8).Tipo = DbType.String : Arg(8).Valor = DscParam.DescricaoHR
        Arg(9).Campo = "DscCausaHU" : Arg(9).Tipo = DbType.String : Arg(9).Valor = DscParam.DescricaoHU
        Arg(10).Campo = "DscCausaIT" : Arg(10).Tipo = DbType.String : Arg(10).Valor = DscParam.DescricaoIT
        Arg(11).Campo = "DscCausaNL" : Arg(11).Tipo = DbType.String : Arg(11).Valor = DscParam.DescricaoNL
        Arg(12).Campo = "DscCausaNO" : Arg(12).Tipo = DbType.String : Arg(12).Valor = DscParam.DescricaoNO
        Arg(13).Campo = "DscCausaPL" : Arg(13).Tipo = DbType.String : Arg(13).Valor = DscParam.DescricaoPL
        ' The PT translation goes to the column with only an underscore suffix, not a language
        ' code. The other twenty columns end in their two-letter code.
        Arg(14).Campo = "DscCausa_" : Arg(14).Tipo = DbType.String : Arg(14).Valor = DscParam.DescricaoPT
        Arg(15).Campo = "DscCausaRO" : Arg(15).Tipo = DbType.String : Arg(15).Valor = DscParam.DescricaoRO
        Arg(16).Campo = "DscCausaRU" : Arg(16).Tipo = DbType.String : Arg(16).Valor = DscParam.DescricaoRU
        Arg(17).Campo = "DscCausaSA" : Arg(17).Tipo = DbType.String : Arg(17).Valor = DscParam.DescricaoSA
        Arg(18).Campo = "DscCausaSR" : Arg(18).Tipo = DbType.String : Arg(18).Valor = DscParam.DescricaoSR
        Arg(19).Campo = "DscCausaTH" : Arg(19).Tipo = DbType.String : Arg(19).Valor = DscParam.DescricaoTH
        Arg(20).Campo = "DscCausaVN" : Arg(20).Tipo = DbType.String : Arg(20).Valor = DscParam.DescricaoVN

        ' The filter uses the key column CodCausa_, which carries the same underscore suffix. It
        ' matches the row whose code is shown in Codigo.
        If Funções.BDActualizar("Causas",
                                Arg,
                                "CodCausa_ = '" & Funções.FixString(Codigo.Text) & "'") = True Then

            '# Obtém Registo a Alterar
            Dim Regto As ListViewItem = Principal.SelCausas.LVParam.SelectedItems(0)
            ' The list cell is refreshed from the Descricao box, not from DscParam. This assumes
            ' the box holds the text that the list displays.
            Regto.SubItems(1).Text = Descricao.Text.Trim
            Regto.Selected = True
            Regto.Focused = True
            Regto.EnsureVisible()

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes the 21 class translations to table ARQ01 keyed by CodClasse. On success it relabels
    ''' the tree node as code, dash, trimmed description (01 and Motors give "01 - Motors") and sets
    ''' Principal.RegAlterado.
    ''' </summary>
    Public Function AlterarClasse() As Boolean

        If ValidarDadosClasse() = False Then Return False

        Dim Arg(20) As ObsaRen.Functions.Param

        Arg(0).Campo = "DscClasseBA" : Arg(0).Tipo = DbType.String : Arg(0).Valor = DscParam.DescricaoBA
        Arg(1).Campo = "DscClasseBR" : Arg(1).Tipo = DbType.String : Arg(1).Valor = DscParam.DescricaoBR
        Arg(2).Campo = "DscClasseCN" : Arg(2).Tipo = DbType.String : Arg(2).Valor = DscParam.DescricaoCN
        Arg(3).Campo = "DscClasseCZ" : Arg(3).Tipo = DbType.String : Arg(3).Valor = DscParam.DescricaoCZ
        Arg(4).Campo = "DscClasseDE" : Arg(4).Tipo = DbType.String : Arg(4).Valor = DscParam.DescricaoDE
        Arg(5).Campo = "DscClasseEN" : Arg(5).Tipo = DbType.String : Arg(5).Valor = DscParam.DescricaoEN
        Arg(6).Campo = "DscClasseES" : Arg(6).Tipo = DbType.String : Arg(6).Valor = DscParam.DescricaoES
        Arg(7).Campo = "DscClasseFR" : Arg(7).Tipo = DbType.String : Arg(7).Valor = DscParam.DescricaoFR
        Arg(8).Campo = "DscClasseHR" : Arg(8).Tipo = DbType.String : Arg(8).Valor = DscParam.DescricaoHR
        Arg(9).Campo = "DscClasseHU" : Arg(9).Tipo = DbType.String : Arg(9).Valor = DscParam.DescricaoHU
        Arg(10).Campo = "DscClasseIT" : Arg(10).Tipo = DbType.String : Arg(10).Valor = DscParam.DescricaoIT
        Arg(11).Campo = "DscClasseNL" : Arg(11).Tipo = DbType.String : Arg(11).Valor = DscParam.DescricaoNL
        Arg(12).Campo = "DscClasseNO" : Arg(12).Tipo = DbType.String : Arg(12).Valor = DscParam.DescricaoNO
        Arg(13).Campo = "DscClassePL" : Arg(13).Tipo = DbType.String : Arg(13).Valor = DscParam.DescricaoPL
        ' Here the PT column has no suffix at all. That differs from the cause table's underscore
        ' form.
        Arg(14).Campo = "DscClasse" : Arg(14).Tipo = DbType.String : Arg(14).Valor = DscParam.DescricaoPT
        Arg(15).Campo = "DscClasseRO" : Arg(15).Tipo = DbType.String : Arg(15).Valor = DscParam.DescricaoRO
        Arg(16).Campo = "DscClasseRU" : Arg(16).Tipo = DbType.String : Arg(16).Valor = DscParam.DescricaoRU
        Arg(17).Campo = "DscClasseSA" : Arg(17).Tipo = DbType.String : Arg(17).Valor = DscParam.DescricaoSA
        Arg(18).Campo = "DscClasseSR" : Arg(18).Tipo = DbType.String : Arg(18).Valor = DscParam.DescricaoSR
        Arg(19).Campo = "DscClasseTH" : Arg(19).Tipo = DbType.String : Arg(19).Valor = DscParam.DescricaoTH
        Arg(20).Campo = "DscClasseVN" : Arg(20).Tipo = DbType.String : Arg(20).Valor = DscParam.DescricaoVN

        ' Only CodClasse filters this table, so a class code is matched by itself, without any
        ' parent key.
        If Funções.BDActualizar("ARQ01",
                                Arg,
                                "CodClasse = '" & Funções.FixString(Codigo.Text) & "'") = True Then

            '# Actualiza Lista
            Node.Text = Codigo.Text & " - " & Descricao.Text.Trim

            '# Assinala Registo Foi Alterado
            Principal.RegAlterado = True

            ' True is returned only after the node text and the change flag have both been set.
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes the 21 family translations to table ARQ02. Unlike the other methods, the row is
    ''' chosen by two keys: the parent class held in CodClasse and the family code on the form.
    ''' </summary>
    Public Function AlterarFamilia() As Boolean

        If ValidarDadosFamilia() = False Then Return False

        Dim Arg(20) As ObsaRen.Functions.Param

        Arg(0).Campo = "DscFamLiaBA" : Arg(0).Tipo = DbType.String : Arg(0).Valor = DscParam.DescricaoBA
        Arg(1).Campo = "DscFamLiaBR" : Arg(1).Tipo = DbType.String : Arg(1).Valor = DscParam.DescricaoBR
        Arg(2).Campo = "DscFamLiaCN" : Arg(2).Tipo = DbType.String : Arg(2).Valor = DscParam.DescricaoCN
        Arg(3).Campo = "DscFamLiaCZ" : Arg(3).Tipo = DbType.String : Arg(3).Valor = DscParam.DescricaoCZ
        Arg(4).Campo = "DscFamLiaDE" : Arg(4).Tipo = DbType.String : Arg(4).Valor = DscParam.DescricaoDE
        Arg(5).Campo = "DscFamLiaEN" : Arg(5).Tipo = DbType.String : Arg(5).Valor = DscParam.DescricaoEN
        Arg(6).Campo = "DscFamLiaES" : Arg(6).Tipo = DbType.String : Arg(6).Valor = DscParam.DescricaoES
        Arg(7).Campo = "DscFamLiaFR" : Arg(7).Tipo = DbType.String : Arg(7).Valor = DscParam.DescricaoFR
        Arg(8).Campo = "DscFamLiaHR" : Arg(8).Tipo = DbType.String : Arg(8).Valor = DscParam.DescricaoHR
        Arg(9).Campo = "DscFamLiaHU" : Arg(9).Tipo = DbType.String : Arg(9).Valor = DscParam.DescricaoHU
        Arg(10).Campo = "DscFamLiaIT" : Arg(10).Tipo = DbType.String : Arg(10).Valor = DscParam.DescricaoIT
        Arg(11).Campo = "DscFamLiaNL" : Arg(11).Tipo = DbType.String : Arg(11).Valor = DscParam.DescricaoNL
        Arg(12).Campo = "DscFamLiaNO" : Arg(12).Tipo = DbType.String : Arg(12).Valor = DscParam.DescricaoNO
        Arg(13).Campo = "DscFamLiaPL" : Arg(13).Tipo = DbType.String : Arg(13).Valor = DscParam.DescricaoPL
        ' The PT value goes to the unsuffixed DscFamLia column, the same pattern as classes.
        Arg(14).Campo = "DscFamLia" : Arg(14).Tipo = DbType.String : Arg(14).Valor = DscParam.DescricaoPT
        Arg(15).Campo = "DscFamLiaRO" : Arg(15).Tipo = DbType.String : Arg(15).Valor = DscParam.DescricaoRO
        Arg(16).Campo = "DscFamLiaRU" : Arg(16).Tipo = DbType.String : Arg(16).Valor = DscParam.DescricaoRU
        Arg(17).Campo = "DscFamLiaSA" : Arg(17).Tipo = DbType.String : Arg(17).Valor = DscParam.DescricaoSA
        Arg(18).Campo = "DscFamLiaSR" : Arg(18).Tipo = DbType.String : Arg(18).Valor = DscParam.DescricaoSR
        Arg(19).Campo = "DscFamLiaTH" : Arg(19).Tipo = DbType.String : Arg(19).Valor = DscParam.DescricaoTH
        Arg(20).Campo = "DscFamLiaVN" : Arg(20).Tipo = DbType.String : Arg(20).Valor = DscParam.DescricaoVN

        ' Both keys go through FixString. With CodClasse A and code 01 the filter reads CodClasse
        ' = 'A' AND CodFamLia = '01'. This ensures only that family under that class is changed,
        ' even when other classes use the same family code.
        If Funções.BDActualizar("ARQ02",
                                Arg,
                                "CodClasse = '" & Funções.FixString(CodClasse) & "' AND CodFamLia = '" & Funções.FixString(Codigo.Text) & "'") = True Then

            '# Actualiza Lista
            Node.Text = Codigo.Text & " - " & Descricao.Text.Trim

            '# Assinala Registo Foi Alterado
            Principal.RegAlterado = True

            ' On success the tree node shows "code - description" and Principal.RegAlterado is
            ' set, just as for classes.
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes the 21 object-family translations to table Familia keyed by CodFmlObj. On success it
    ''' refreshes the selected row of Principal.SelFamílias.
    ''' </summary>
    Public Function AlterarFamilias() As Boolean

        If ValidarDadosFamilias() = False Then Return False

        Dim Arg(20) As ObsaRen.Functions.Param

        Arg(0).Campo = "DscFmlObjBA" : Arg(0).Tipo = DbType.String : Arg(0).Valor = DscParam.DescricaoBA
        Arg(1).Campo = "DscFmlObjBR" : Arg(1).Tipo = DbType.String : Arg(1).Valor = DscParam.DescricaoBR
        Arg(2).Campo = "DscFmlObjCN" : Arg(2).Tipo = DbType.String : Arg(2).Valor = DscParam.DescricaoCN
        Arg(3).Campo = "DscFmlObjCZ" : Arg(3).Tipo = DbType.String : Arg(3).Valor = DscParam.DescricaoCZ
        Arg(4).Campo = "DscFmlObjDE" : Arg(4).Tipo = DbType.String : Arg(4).Valor = DscParam.DescricaoDE
        Arg(5).Campo = "DscFmlObjEN" : Arg(5).Tipo = DbType.String : Arg(5).Valor = DscParam.DescricaoEN
        Arg(6).Campo = "DscFmlObjES" : Arg(6).Tipo = DbType.String : Arg(6).Valor = DscParam.DescricaoES
        Arg(7).Campo = "DscFmlObjFR" : Arg(7).Tipo = DbType.String : Arg(7).Valor = DscParam.DescricaoFR
        Arg(8).Campo = "DscFmlObjHR" : Arg(8).Tipo = DbType.String : Arg(8).Valor = DscParam.DescricaoHR
        Arg(9).Campo = "DscFmlObjHU" : Arg(9).Tipo = DbType.String : Arg(9).Valor = DscParam.DescricaoHU
        Arg(10).Campo = "DscFmlObjIT" : Arg(10).Tipo = DbType.String : Arg(10).Valor = DscParam.DescricaoIT
        Arg(11).Campo = "DscFmlObjNL" : Arg(11).Tipo = DbType.String : Arg(11).Valor = DscParam.DescricaoNL
        Arg(12).Campo = "DscFmlObjNO" : Arg(12).Tipo = DbType.String : Arg(12).Valor = DscParam.DescricaoNO
        Arg(13).Campo = "DscFmlObjPL" : Arg(13).Tipo = DbType.String : Arg(13).Valor = DscParam.DescricaoPL
        Arg(14).Campo = "DscFmlObj" : Arg(14).Tipo = DbType.String : Arg(14).Valor = DscParam.DescricaoPT
        Arg(15).Campo = "DscFmlObjRO" : Arg(15).Tipo = DbType.String : Arg(15).Valor = DscParam.DescricaoRO
        Arg(16).Campo = "DscFmlObjRU" : Arg(16).Tipo = DbType.String : Arg(16).Valor = DscParam.DescricaoRU
        Arg(17).Campo = "DscFmlObjSA" : Arg(17).Tipo = DbType.String : Arg(17).Valor = DscParam.DescricaoSA
        Arg(18).Campo = "DscFmlObjSR" : Arg(18).Tipo = DbType.String : Arg(18).Valor = DscParam.DescricaoSR
        Arg(19).Campo = "DscFmlObjTH" : Arg(19).Tipo = DbType.String : Arg(19).Valor = DscParam.DescricaoTH
        Arg(20).Campo = "DscFmlObjVN" : Arg(20).Tipo = DbType.String : Arg(20).Valor = DscParam.DescricaoVN

        ' A single-key filter on CodFmlObj, with the code escaped by FixString.
        If Funções.BDActualizar("Familia",
                                Arg,
                                "CodFmlObj = '" & Funções.FixString(Codigo.Text) & "'") = True Then

            '# Obtém Registo a Alterar
            Dim Regto As ListViewItem = Principal.SelFamílias.LVParam.SelectedItems(0)
            ' The description cell in column 1 receives the trimmed Descricao text.
            Regto.SubItems(1).Text = Descricao.Text.Trim
            Regto.Selected = True
            Regto.Focused = True
            Regto.EnsureVisible()

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Stores the single reprocessing-reason description, DscRepro_, in table Repro for the row
    ''' keyed by CodRepro_. It then refreshes the selected row in the reprocessing-reason list.
    ''' </summary>
    Public Function AlterarMotivoRepro() As Boolean

        If ValidarDadosMotivosRepro() = False Then Return False

        Dim Arg(0) As ObsaRen.Functions.Param

        Arg(0).Campo = "DscRepro_" : Arg(0).Tipo = DbType.String
        Arg(0).Valor = Descricao.Text

        ' If BDActualizar returns anything other than True, the method returns False and the list
        ' stays untouched.
        If Funções.BDActualizar("Repro",
                                Arg,
                                "CodRepro_ = '" & Funções.FixString(Codigo.Text) & "'") = True Then

            '# Obtém Registo a Alterar
            Dim Regto As ListViewItem = Principal.SelMotivosRepro.LVParam.SelectedItems(0)
            ' The list shows the trimmed text while the column receives Descricao.Text as entered.
            Regto.SubItems(1).Text = Descricao.Text.Trim
            Regto.Selected = True
            Regto.Focused = True
            Regto.EnsureVisible()

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Changes an organ without calling BDActualizar at all. It copies the 21 DscParam translations
    ''' into DscOrgao(0), updates the selected row of RegTipoObjecto.LV1 and raises
    ''' RegTipoObjecto.RegAlterado, so any saving is left to whatever reads that flag.
    ''' </summary>
    Public Function AlterarOrgao() As Boolean

        ' This is the only step here that can return False. After it passes the method always ends
        ' with True.
        If ValidarDadosOrgao() = False Then Return False

        '# Actualiza Registo em Memória
        DscOrgao(0).DescricaoBA = DscParam.DescricaoBA
        ' Only element 0 of DscOrgao is written, so the edited organ's translations must sit at
        ' that index.
        DscOrgao(0).DescricaoBR = DscParam.DescricaoBR
        DscOrgao(0).DescricaoCN = DscParam.DescricaoCN
        DscOrgao(0).DescricaoCZ = DscParam.DescricaoCZ
        DscOrgao(0).DescricaoDE = DscParam.DescricaoDE
        DscOrgao(0).DescricaoEN = DscParam.DescricaoEN
        DscOrgao(0).DescricaoES = DscParam.DescricaoES
        DscOrgao(0).DescricaoFR = DscParam.DescricaoFR
        DscOrgao(0).DescricaoHR = DscParam.DescricaoHR
        DscOrgao(0).DescricaoHU = DscParam.DescricaoHU
        DscOrgao(0).DescricaoIT = DscParam.DescricaoIT
        DscOrgao(0).DescricaoNL = DscParam.DescricaoNL
        DscOrgao(0).DescricaoNO = DscParam.DescricaoNO
        DscOrgao(0).DescricaoPL = DscParam.DescricaoPL
        DscOrgao(0).DescricaoPT = DscParam.DescricaoPT
        DscOrgao(0).DescricaoRO = DscParam.DescricaoRO
        DscOrgao(0).DescricaoRU = DscParam.DescricaoRU
        DscOrgao(0).DescricaoSA = DscParam.DescricaoSA
        DscOrgao(0).DescricaoSR = DscParam.DescricaoSR
        DscOrgao(0).DescricaoTH = DscParam.DescricaoTH
        DscOrgao(0).DescricaoVN = DscParam.DescricaoVN

        '# Obtém Registo a Alterar
        Dim Regto As ListViewItem = RegTipoObjecto.LV1.SelectedItems(0)
        ' The row's main text is set to the trimmed code, not to the description. This differs
        ' from the lists that update SubItems(1).
        Regto.Text = Codigo.Text.Trim
        Regto.Selected = True
        Regto.Focused = True
        Regto.EnsureVisible()

        '# Assinala Registo Foi Alterado
        RegTipoObjecto.RegAlterado = True

        ' The result is set by assigning to the function name rather than with Return. Nothing
        ' follows it, so the effect is the same.
        AlterarOrgao = True

    End Function

    ''' <summary>
    ''' Writes the 21 symptom translations to table Sintomas keyed by CodSintom. On success it
    ''' refreshes the selected row of the symptoms list.
    ''' </summary>
    Public Function AlterarSintoma() As Boolean

        If ValidarDadosSintoma() = False Then Return False

        Dim Arg(20) As ObsaRen.Functions.Param

        Arg(0).Campo = "DscSintomBA" : Arg(0).Tipo = DbType.String : Arg(0).Valor = DscParam.DescricaoBA
        Arg(1).Campo = "DscSintomBR" : Arg(1).Tipo = DbType.String : Arg(1).Valor = DscParam.DescricaoBR
        Arg(2).Campo = "DscSintomCN" : Arg(2).Tipo = DbType.String : Arg(2).Valor = DscParam.DescricaoCN
        Arg(3).Campo = "DscSintomCZ" : Arg(3).Tipo = DbType.String : Arg(3).Valor = DscParam.DescricaoCZ
        Arg(4).Campo = "DscSintomDE" : Arg(4).Tipo = DbType.String : Arg(4).Valor = DscParam.DescricaoDE
        Arg(5).Campo = "DscSintomEN" : Arg(5).Tipo = DbType.String : Arg(5).Valor = DscParam.DescricaoEN
        Arg(6).Campo = "DscSintomES" : Arg(6).Tipo = DbType.String : Arg(6).Valor = DscParam.DescricaoES
        Arg(7).Campo = "DscSintomFR" : Arg(7).Tipo = DbType.String : Arg(7).Valor = DscParam.DescricaoFR
        Arg(8).Campo = "DscSintomHR" : Arg(8).Tipo = DbType.String : Arg(8).Valor = DscParam.DescricaoHR
        Arg(9).Campo = "DscSintomHU" : Arg(9).Tipo = DbType.String : Arg(9).Valor = DscParam.DescricaoHU
        Arg(10).Campo = "DscSintomIT" : Arg(10).Tipo = DbType.String : Arg(10).Valor = DscParam.DescricaoIT
        Arg(11).Campo = "DscSintomNL" : Arg(11).Tipo = DbType.String : Arg(11).Valor = DscParam.DescricaoNL
        Arg(12).Campo = "DscSintomNO" : Arg(12).Tipo = DbType.String : Arg(12).Valor = DscParam.DescricaoNO
        Arg(13).Campo = "DscSintomPL" : Arg(13).Tipo = DbType.String : Arg(13).Valor = DscParam.DescricaoPL
        ' The PT translation goes to the unsuffixed DscSintom column.
        Arg(14).Campo = "DscSintom" : Arg(14).Tipo = DbType.String : Arg(14).Valor = DscParam.DescricaoPT
        Arg(15).Campo = "DscSintomRO" : Arg(15).Tipo = DbType.String : Arg(15).Valor = DscParam.DescricaoRO
        Arg(16).Campo = "DscSintomRU" : Arg(16).Tipo = DbType.String : Arg(16).Valor = DscParam.DescricaoRU
        Arg(17).Campo = "DscSintomSA" : Arg(17).Tipo = DbType.String : Arg(17).Valor = DscParam.DescricaoSA
        Arg(18).Campo = "DscSintomSR" : Arg(18).Tipo = DbType.String : Arg(18).Valor = DscParam.DescricaoSR
        Arg(19).Campo = "DscSintomTH" : Arg(19).Tipo = DbType.String : Arg(19).Valor = DscParam.DescricaoTH
        Arg(20).Campo = "DscSintomVN" : Arg(20).Tipo = DbType.String : Arg(20).Valor = DscParam.DescricaoVN

        ' The filter matches the single row whose CodSintom equals the escaped form code.
        If Funções.BDActualizar("Sintomas",
                                Arg,
                                "CodSintom = '" & Funções.FixString(Codigo.Text) & "'") = True Then

            '# Obtém Registo a Alterar
            Dim Regto As ListViewItem = Principal.SelSintomas.LVParam.SelectedItems(0)
            Regto.SubItems(1).Text = Descricao.Text.Trim
            Regto.Selected = True
            Regto.Focused = True
            Regto.EnsureVisible()

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Renames a sector by rewriting its key column CodSector. It relies on Codigo.Tag holding the
    ''' code the row had when it was loaded, while Codigo.Text holds the new one.
    ''' </summary>
    Public Function AlterarSector() As Boolean

        If ValidarDadosSector() = False Then Return False

        Dim Arg(0) As ObsaRen.Functions.Param

        ' The value written is the new code, trimmed. So " S2 " is stored as S2.
        Arg(0).Campo = "CodSector" : Arg(0).Tipo = DbType.String : Arg(0).Valor = Codigo.Text.Trim
        ' The row is found by the old code in Codigo.Tag, not by the text box. After the rename,
        ' the text box value may not exist in the table yet.
        If Funções.BDActualizar("Sectores",
                                Arg,
                                "CodSector = '" & Funções.FixString(CStr(Codigo.Tag)) & "'") = True Then

            ' Tag must take the new code once the update succeeds. Without this, a second save
            ' would filter on the old code, which no longer exists: for example, Tag S1 renamed to
            ' S2 and then saved again would match no row.
            Codigo.Tag = Codigo.Text.Trim

            Dim Regto As ListViewItem = Principal.SelSectores.LVParam.SelectedItems(0)
            ' The sector list shows the code in its main text, so that is the cell replaced with
            ' the new key.
            Regto.Text = Codigo.Text.Trim
            Regto.Selected = True
            Regto.Focused = True
            Regto.EnsureVisible()

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Stores the order-type description DscTipRqc in table TiposReq keyed by CodTipRqc. On success
    ''' it refreshes the selected row of the order-type list and also raises Principal.RegAlterado.
    ''' </summary>
    Public Function AlterarTipoEncomenda() As Boolean

        If ValidarDadosTipoEncomenda() = False Then Return False

        Dim Arg(0) As ObsaRen.Functions.Param

        Arg(0).Campo = "DscTipRqc" : Arg(0).Tipo = DbType.String
        Arg(0).Valor = Descricao.Text

        ' The escaped form code selects the single TiposReq row to update.
        If Funções.BDActualizar("TiposReq",
                                Arg,
                                "CodTipRqc = '" & Funções.FixString(Codigo.Text) & "'") = True Then

            Dim Regto As ListViewItem = Principal.SelTiposEncomenda.LVParam.SelectedItems(0)
            Regto.SubItems(1).Text = Descricao.Text.Trim
            Regto.Selected = True
            Regto.Focused = True
            Regto.EnsureVisible()

            ' Among the single-description methods, only this one sets Principal.RegAlterado after
            ' the list is refreshed.
            Principal.RegAlterado = True

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Stores the OT-type description DscTipClb in table TiposOT keyed by CodTipClb. It then
    ''' refreshes the selected row in Principal.SelTiposOT without setting any change flag.
    ''' </summary>
    Public Function AlterarTipoOT() As Boolean

        If ValidarDadosTipoOT() = False Then Return False

        Dim Arg(0) As ObsaRen.Functions.Param

        Arg(0).Campo = "DscTipClb" : Arg(0).Tipo = DbType.String
        Arg(0).Valor = Descricao.Text

        ' The WHERE text is built by concatenation from the escaped code, the same pattern as
        ' every other table here.
        If Funções.BDActualizar("TiposOT",
                                Arg,
                                "CodTipClb = '" & Funções.FixString(Codigo.Text) & "'") = True Then

            Dim Regto As ListViewItem = Principal.SelTiposOT.LVParam.SelectedItems(0)
            Regto.SubItems(1).Text = Descricao.Text.Trim
            Regto.Selected = True
            Regto.Focused = True
            Regto.EnsureVisible()

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Writes the 21 preparation-type translations to table TiposTrbPdr keyed by CodTipPrd. On
    ''' success it refreshes the selected row of the preparation-type list.
    ''' </summary>
    Public Function AlterarTipoPreparacao() As Boolean

        If ValidarDadosTipoPreparacao() = False Then Return False

        Dim Arg(20) As ObsaRen.Functions.Param

        Arg(0).Campo = "DscTipPrdBA" : Arg(0).Tipo = DbType.String : Arg(0).Valor = DscParam.DescricaoBA
        Arg(1).Campo = "DscTipPrdBR" : Arg(1).Tipo = DbType.String : Arg(1).Valor = DscParam.DescricaoBR
        Arg(2).Campo = "DscTipPrdCN" : Arg(2).Tipo = DbType.String : Arg(2).Valor = DscParam.DescricaoCN
        Arg(3).Campo = "DscTipPrdCZ" : Arg(3).Tipo = DbType.String : Arg(3).Valor = DscParam.DescricaoCZ
        Arg(4).Campo = "DscTipPrdDE" : Arg(4).Tipo = DbType.String : Arg(4).Valor = DscParam.DescricaoDE
        Arg(5).Campo = "DscTipPrdEN" : Arg(5).Tipo = DbType.String : Arg(5).Valor = DscParam.DescricaoEN
        Arg(6).Campo = "DscTipPrdES" : Arg(6).Tipo = DbType.String : Arg(6).Valor = DscParam.DescricaoES
        Arg(7).Campo = "DscTipPrdFR" : Arg(7).Tipo = DbType.String : Arg(7).Valor = DscParam.DescricaoFR
        Arg(8).Campo = "DscTipPrdHR" : Arg(8).Tipo = DbType.String : Arg(8).Valor = DscParam.DescricaoHR
        Arg(9).Campo = "DscTipPrdHU" : Arg(9).Tipo = DbType.String : Arg(9).Valor = DscParam.DescricaoHU
        Arg(10).Campo = "DscTipPrdIT" : Arg(10).Tipo = DbType.String : Arg(10).Valor = DscParam.DescricaoIT
        Arg(11).Campo = "DscTipPrdNL" : Arg(11).Tipo = DbType.String : Arg(11).Valor = DscParam.DescricaoNL
        Arg(12).Campo = "DscTipPrdNO" : Arg(12).Tipo = DbType.String : Arg(12).Valor = DscParam.DescricaoNO
        Arg(13).Campo = "DscTipPrdPL" : Arg(13).Tipo = DbType.String : Arg(13).Valor = DscParam.DescricaoPL
        ' The PT value goes to the unsuffixed DscTipPrd column, the same pattern as classes and
        ' symptoms.
        Arg(14).Campo = "DscTipPrd" : Arg(14).Tipo = DbType.String : Arg(14).Valor = DscParam.DescricaoPT
        Arg(15).Campo = "DscTipPrdRO" : Arg(15).Tipo = DbType.String : Arg(15).Valor = DscParam.DescricaoRO
        Arg(16).Campo = "DscTipPrdRU" : Arg(16).Tipo = DbType.String : Arg(16).Valor = DscParam.DescricaoRU
        Arg(17).Campo = "DscTipPrdSA" : Arg(17).Tipo = DbType.String : Arg(17).Valor = DscParam.DescricaoSA
        Arg(18).Campo = "DscTipPrdSR" : Arg(18).Tipo = DbType.String : Arg(18).Valor = DscParam.DescricaoSR
        Arg(19).Campo = "DscTipPrdTH" : Arg(19).Tipo = DbType.String : Arg(19).Valor = DscParam.DescricaoTH
        Arg(20).Campo = "DscTipPrdVN" : Arg(20).Tipo = DbType.String : Arg(20).Valor = DscParam.DescricaoVN

        ' The filter uses CodTipPrd with the code escaped by FixString, so one preparation type is
        ' matched by its code.
        If Funções.BDActualizar("TiposTrbPdr",
                                Arg,
                                "CodTipPrd = '" & Funções.FixString(Codigo.Text) & "'") = True Then

            '# Obtém Registo a Alterar
            Dim Regto As ListViewItem = Principal.SelTiposPreparacao.LVParam.SelectedItems(0)
            Regto.SubItems(1).Text = Descricao.Text.Trim
            Regto.Selected = True
            Regto.Focused = True
            Regto.EnsureVisible()

            ' Reached only after the database update succeeded and the list row was updated,
            ' focused and scrolled into view.
            Return True

        Else
            ' A failed update leaves both the list and the selection as they were before the call.
            Return False
        End If

    End Function

#End Region

End Class
