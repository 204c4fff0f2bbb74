' Holds the routines a single-record editing form uses to insert, update or delete rows in several
' lookup tables. Each Incluir method first runs its matching ValidarDados check. It then fills a
' Param array that pairs column names and DbType with values from Codigo, Descricao or the
' suffixed descriptions in DscParam, and passes that array to Funções.BDInserir. Only when that
' call reports success does it add the new row to a list or tree on Principal and select it, so
' the Boolean result tells the caller whether the record was stored. AlterarTrabalhoPendente
' instead updates the row behind the selected list item, and IncluirOrgao keeps its new entry only
' in memory.
Imports ObsaRen
Imports ObsaRen.Functions

Partial Public Class Reg1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rewrites the 21 description columns of the TrabPendente row that matches the item selected
    ''' in Principal.SelMotivosTrabPendente. It returns True only when validation passes and
    ''' Funções.BDActualizar reports success. A selected item must exist, because SelectedItems(0)
    ''' is read both for the WHERE clause and for the refresh, and with no selection the indexer
    ''' throws before any update runs.
    ''' </summary>
    Public Function AlterarTrabalhoPendente() As Boolean
        If ValidarDadosTrabalhoPendente() Then
            ' An upper bound of 20 gives 21 slots, one per DscParam suffix. Elements are filled
            ' field by field without New, so Param is used as a value type here. The whole array
            ' is passed on, so adding a suffix means raising this bound and filling the extra
            ' slot.
            Dim Params(20) As Param

            Params(00).Campo = "MotTrbPndBA"
            Params(00).Tipo = DbType.String
            Params(00).Valor = DscParam.DescricaoBA
            Params(01).Campo = "MotTrbPndBR"
            Params(01).Tipo = DbType.String
            Params(01).Valor = DscParam.DescricaoBR
            Params(02).Campo = "MotTrbPndCN"
            Params(02).Tipo = DbType.String
            Params(02).Valor = DscParam.DescricaoCN
            Params(03).Campo = "MotTrbPndCZ"
            Params(03).Tipo = DbType.String
            Params(03).Valor = DscParam.DescricaoCZ
            Params(04).Campo = "MotTrbPndDE"
            Params(04).Tipo = DbType.String
            Params(04).Valor = DscParam.DescricaoDE
            Params(05).Campo = "MotTrbPndEN"
            Params(05).Tipo = DbType.String
            Params(05).Valor = DscParam.DescricaoEN
            Params(06).Campo = "MotTrbPndES"
            Params(06).Tipo = DbType.String
            Params(06).Valor = DscParam.DescricaoES
            Params(07).Campo = "MotTrbPndFR"
            Params(07).Tipo = DbType.String
            Params(07).Valor = DscParam.DescricaoFR
            Params(08).Campo = "MotTrbPndHR"
            Params(08).Tipo = DbType.String
            Params(08).Valor = DscParam.DescricaoHR
            Params(09).Campo = "MotTrbPndHU"
            Params(09).Tipo = DbType.String
            Params(09).Valor = DscParam.DescricaoHU
            Params(10).Campo = "MotTrbPndIT"
            Params(10).Tipo = DbType.String
            Params(10).Valor = DscParam.DescricaoIT
            Params(11).Campo = "MotTrbPndNL"
            Params(11).Tipo = DbType.String
            Params(11).Valor = DscParam.DescricaoNL
            Params(12).Campo = "MotTrbPndNO"
            Params(12).Tipo = DbType.String
            Params(12).Valor = DscParam.DescricaoNO
            Params(13).Campo = "MotTrbPndPL"
            Params(13).Tipo = DbType.String
            Params(13).Valor = DscParam.DescricaoPL
            ' The PT value goes to MotTrbPnd, the column with no suffix; in every other slot the
            ' column suffix matches the suffix of the DscParam property.
            Params(14).Campo = "MotTrbPnd"
            Params(14).Tipo = DbType.String
            Params(14).Valor = DscParam.DescricaoPT
            Params(15).Campo = "MotTrbPndRO"
            Params(15).Tipo = DbType.String
            Params(15).Valor = DscParam.DescricaoRO
            Params(16).Campo = "MotTrbPndRU"
            Params(16).Tipo = DbType.String
            Params(16).Valor = DscParam.DescricaoRU
            Params(17).Campo = "MotTrbPndSA"
            Params(17).Tipo = DbType.String
            Params(17).Valor = DscParam.DescricaoSA
            Params(18).Campo = "MotTrbPndSR"
            Params(18).Tipo = DbType.String
            Params(18).Valor = DscParam.DescricaoSR
            Params(19).Campo = "MotTrbPndTH"
            Params(19).Tipo = DbType.String
            Params(19).Valor = DscParam.DescricaoTH
            Params(20).Campo = "MotTrbPndVN"
            Params(20).Tipo = DbType.String
            Params(20).Valor = DscParam.DescricaoVN

            ' The WHERE clause is built by concatenating the selected item's Tag, so that Tag must
            ' hold the UltTrbPnd key of the row being edited. The list item is touched only after
            ' the update succeeds.
            If Funções.BDActualizar("TrabPendente", Params, "UltTrbPnd = " & Principal.SelMotivosTrabPendente.LVParam.SelectedItems(0).Tag) Then
                With Principal.SelMotivosTrabPendente.LVParam.SelectedItems(0)
                    ' Only the item's Text is rewritten, with the trimmed code, and its sub-items
                    ' keep their previous content. Re-selecting, focusing and EnsureVisible keep
                    ' the edited row highlighted and scrolled into view.
                    .Text = Codigo.Text.Trim
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Deletes the FTCencusto row whose UltCarCen equals the code in Codigo. IsNumeric guards the
    ''' CInt call, so a non-numeric code returns False without reaching the database. IsNumeric also
    ''' accepts text such as "12.6", which CInt rounds to 13. A value outside the Integer range
    ''' makes CInt throw OverflowException.
    ''' </summary>
    Public Function ApagarCaracteristica() As Boolean
        If IsNumeric(Codigo.Text) Then
            If Funções.BDDelete("DELETE FROM FTCencusto WHERE UltCarCen = " & CInt(Codigo.Text)) Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Creates a new FTCencusto row that holds only its key, taken from
    ''' Funções.CalcularCódigoCentroCustoCaracteristica. On success the key is written back to
    ''' Codigo, padded to three digits: 7 becomes "007", while 1234 stays "1234". No validation runs
    ''' first, and if the insert fails Codigo keeps its old text.
    ''' </summary>
    Public Function IncluirCaracteristica() As Boolean
        Dim Cód As Integer = Funções.CalcularCódigoCentroCustoCaracteristica()

        Dim Params(0) As Param
        Params(00).Campo = "UltCarCen"
        ' The Integer code is declared to the insert as DbType.Double.
        Params(00).Tipo = DbType.Double
        Params(0).Valor = Cód

        If Funções.BDInserir("FTCencusto", Params) Then
            Codigo.Text = Cód.ToString("000")
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a Causas row once ValidarDadosCausa passes. Upper bound 21 gives 22 parameters: slot
    ''' 0 carries the code and slots 1–21 carry the DscParam descriptions. The PT description goes
    ''' to DscCausa_, a column name that has no suffix of its own.
    ''' </summary>
    Public Function IncluirCausa() As Boolean
        If ValidarDadosCausa() Then
            Dim Params(21) As Param

            Params(00).Campo = "CodCausa_"
            Params(00).Tipo = DbType.String
            ' The code is stored exactly as typed, while the list item below shows it trimmed, so
            ' leading or trailing blanks reach the table but not the list.
            Params(00).Valor = Codigo.Text
            Params(01).Campo = "DscCausaBA"
            Params(01).Tipo = DbType.String
            Params(01).Valor = DscParam.DescricaoBA
            Params(02).Campo = "DscCausaBR"
            Params(02).Tipo = DbType.String
            Params(02).Valor = DscParam.DescricaoBR
            Params(03).Campo = "DscCausaCN"
            Params(03).Tipo = DbType.String
            Params(03).Valor = DscParam.DescricaoCN
            Params(04).Campo = "DscCausaCZ"
            Params(04).Tipo = DbType.String
            Params(04).Valor = DscParam.DescricaoCZ
            Params(05).Campo = "DscCausaDE"
            Params(05).Tipo = DbType.String
            Params(05).Valor = DscParam.DescricaoDE
            Params(06).Campo = "DscCausaEN"
            Params(06).Tipo = DbType.String
            Params(06).Valor = DscParam.DescricaoEN
            Params(07).Campo = "DscCausaES"
            Params(07).Tipo = DbType.String
            Params(07).Valor = DscParam.DescricaoES
            Params(08).Campo = "DscCausaFR"
            Params(08).Tipo = DbType.String
            Params(08).Valor = DscParam.DescricaoFR
            Params(09).Campo = "DscCausaHR"
            Params(09).Tipo = DbType.String
            Params(09).Valor = DscParam.DescricaoHR
            Params(10).Campo = "DscCausaHU"
            Params(10).Tipo = DbType.String
            Params(10).Valor = DscParam.DescricaoHU
            Params(11).Campo = "DscCausaIT"
            Params(11).Tipo = DbType.String
            Params(11).Valor = DscParam.DescricaoIT
            Params(12).Campo = "DscCausaNL"
            Params(12).Tipo = DbType.String
            Params(12).Valor = DscParam.DescricaoNL
            Params(13).Campo = "DscCausaNO"
            Params(13).Tipo = DbType.String
            Params(13).Valor = DscParam.DescricaoNO
            Params(14).Campo = "DscCausaPL"
            Params(14).Tipo = DbType.String
            Params(14).Valor = DscParam.DescricaoPL
            Params(15).Campo = "DscCausa_"
            Params(15).Tipo = DbType.String
            Params(15).Valor = DscParam.DescricaoPT
            Params(16).Campo = "DscCausaRO"
            Params(16).Tipo = DbType.String
            Params(16).Valor = DscParam.DescricaoRO
            Params(17).Campo = "DscCausaRU"
            Params(17).Tipo = DbType.String
            Params(17).Valor = DscParam.DescricaoRU
            Params(18).Campo = "DscCausaSA"
            Params(18).Tipo = DbType.String
            Params(18).Valor = DscParam.DescricaoSA
            Params(19).Campo = "DscCausaSR"
            Params(19).Tipo = DbType.String
            Params(19).Valor = DscParam.DescricaoSR
            Params(20).Campo = "DscCausaTH"
            Params(20).Tipo = DbType.String
            Params(20).Valor = DscParam.DescricaoTH
            Params(21).Campo = "DscCausaVN"
            Params(21).Tipo = DbType.String
            Params(21).Valor = DscParam.DescricaoVN

            ' If the insert fails, the method falls through to False and the list is left as it
            ' was.
            If Funções.BDInserir("Causas", Params) Then
                ' The new row is added to Principal.SelCausas with the trimmed code as Text and
                ' the trimmed Descricao as its single sub-item. The result of Add is reassigned
                ' and checked for Nothing before the item is selected, focused and scrolled into
                ' view.
                Dim Item As New ListViewItem With {.Text = Codigo.Text.Trim}
                Item.SubItems.Add(Descricao.Text.Trim)
                Item = Principal.SelCausas.LVParam.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a class into ARQ01 and attaches it to the tree under the node held in Node. It
    ''' returns True only after both validation and the insert succeed. The PT description goes to
    ''' DscClasse, the column without a suffix.
    ''' </summary>
    Public Function IncluirClasse() As Boolean
        If ValidarDadosClasse() Then
            Dim Params(21) As Param

            Params(00).Campo = "CodClasse"
            Params(00).Tipo = DbType.String
            Params(00).Valor = Codigo.Text
            Params(01).Campo = "DscClasseBA"
            Params(01).Tipo = DbType.String
            Params(01).Valor = DscParam.DescricaoBA
            Params(02).Campo = "DscClasseBR"
            Params(02).Tipo = DbType.String
            Params(02).Valor = DscParam.DescricaoBR
            Params(03).Campo = "DscClasseCN"
            Params(03).Tipo = DbType.String
            Params(03).Valor = DscParam.DescricaoCN
            Params(04).Campo = "DscClasseCZ"
            Params(04).Tipo = DbType.String
            Params(04).Valor = DscParam.DescricaoCZ
            Params(05).Campo = "DscClasseDE"
            Params(05).Tipo = DbType.String
            Params(05).Valor = DscParam.DescricaoDE
            Params(06).Campo = "DscClasseEN"
            Params(06).Tipo = DbType.String
            Params(06).Valor = DscParam.DescricaoEN
            Params(07).Campo = "DscClasseES"
            Params(07).Tipo = DbType.String
            Params(07).Valor = DscParam.DescricaoES
            Params(08).Campo = "DscClasseFR"
            Params(08).Tipo = DbType.String
            Params(08).Valor = DscParam.DescricaoFR
            Params(09).Campo = "DscClasseHR"
            Params(09).Tipo = DbType.String
            Params(09).Valor = DscParam.DescricaoHR
            Params(10).Campo = "DscClasseHU"
            Params(10).Tipo = DbType.String
            Params(10).Valor = DscParam.DescricaoHU
            Params(11).Campo = "DscClasseIT"
            Params(11).Tipo = DbType.String
            Params(11).Valor = DscParam.DescricaoIT
            Params(12).Campo = "DscClasseNL"
            Params(12).Tipo = DbType.String
            Params(12).Valor = DscParam.DescricaoNL
            Params(13).Campo = "DscClasseNO"
            Params(13).Tipo = DbType.String
            Params(13).Valor = DscParam.DescricaoNO
            Params(14).Campo = "DscClassePL"
            Params(14).Tipo = DbType.String
            Params(14).Valor = DscParam.DescricaoPL
            Params(15).Campo = "DscClasse"
            Params(15).Tipo = DbType.String
            Params(15).Valor = DscParam.DescricaoPT
            Params(16).Campo = "DscClasseRO"
            Params(16).Tipo = DbType.String
            Params(16).Valor = DscParam.DescricaoRO
            Params(17).Campo = "DscClasseRU"
            Params(17).Tipo = DbType.String
            Params(17).Valor = DscParam.DescricaoRU
            Params(18).Campo = "DscClasseSA"
            Params(18).Tipo = DbType.String
            Params(18).Valor = DscParam.DescricaoSA
            Params(19).Campo = "DscClasseSR"
            Params(19).Tipo = DbType.String
            Params(19).Valor = DscParam.DescricaoSR
            Params(20).Campo = "DscClasseTH"
            Params(20).Tipo = DbType.String
            Params(20).Valor = DscParam.DescricaoTH
            Params(21).Campo = "DscClasseVN"
            Params(21).Tipo = DbType.String
            Params(21).Valor = DscParam.DescricaoVN

            If Funções.BDInserir("ARQ01", Params) Then
                ' The child node's Tag is the trimmed code and its Text is "code - description",
                ' so code "A1" with description "Bolts" gives "A1 - Bolts". Image index 5 is used
                ' for both the normal and the selected state.
                Node.Nodes.Add(New TreeNode With {.Tag = Codigo.Text.Trim, .Text = Codigo.Text.Trim & " - " & Descricao.Text.Trim, .ImageIndex = 5, .SelectedImageIndex = 5})
                Node.Expand()
                ' The trimmed code is also stored in Param1.N1 before the tree is re-sorted.
                Param1.N1 = Codigo.Text.Trim
                With Principal.SelNormaMateriais.TVParam
                    ' Sort runs before SelectedNode is set, so the parent Node, not the new child,
                    ' ends up selected in the re-sorted tree. RegAlterado then marks Principal as
                    ' changed.
                    .Sort()
                    .SelectedNode = Node
                End With
                Principal.RegAlterado = True
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a CondPag row that holds only a code and a description. Both are sent untrimmed,
    ''' while the list item on Principal.SelCondPagamento shows them trimmed.
    ''' </summary>
    Public Function IncluirCondPagamento() As Boolean
        If ValidarDadosCondPagamento() Then
            Dim Params(1) As Param

            Params(0).Campo = "CodCndPag"
            Params(0).Tipo = DbType.String
            Params(0).Valor = Codigo.Text
            Params(1).Campo = "DscCndPag"
            Params(1).Tipo = DbType.String
            Params(1).Valor = Descricao.Text

            If Funções.BDInserir("CondPag", Params) Then
                Dim Item As New ListViewItem With {.Text = Codigo.Text.Trim}
                Item.SubItems.Add(Descricao.Text.Trim)
                Item = Principal.SelCondPagamento.LVParam.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a family into ARQ02 under the class code held in CodClasse. Upper bound 22 gives 23
    ''' parameters: the parent class code, the family's own code from Codigo, then the 21
    ''' descriptions, with PT going to DscFamLia.
    ''' </summary>
    Public Function IncluirFamilia() As Boolean
        If ValidarDadosFamilia() Then
            Dim Params(22) As Param

            Params(00).Campo = "CodClasse"
            Params(00).Tipo = DbType.String
            Params(00).Valor = CodClasse
            Params(01).Campo = "CodFamLia"
            Params(01).Tipo = DbType.String
            Params(01).Valor = Codigo.Text
            Params(02).Campo = "DscFamLiaBA"
            Params(02).Tipo = DbType.String
            Params(02).Valor = DscParam.DescricaoBA
            Params(03).Campo = "DscFamLiaBR"
            Params(03).Tipo = DbType.String
            Params(03).Valor = DscParam.DescricaoBR
            Params(04).Campo = "DscFamLiaCN"
            Params(04).Tipo = DbType.String
            Params(04).Valor = DscParam.DescricaoCN
            Params(05).Campo = "DscFamLiaCZ"
            Params(05).Tipo = DbType.String
            Params(05).Valor = DscParam.DescricaoCZ
            Params(06).Campo = "DscFamLiaDE"
            Params(06).Tipo = DbType.String
            Params(06).Valor = DscParam.DescricaoDE
            Params(07).Campo = "DscFamLiaEN"
            Params(07).Tipo = DbType.String
            Params(07).Valor = DscParam.DescricaoEN
            Params(08).Campo = "DscFamLiaES"
            Params(08).Tipo = DbType.String
            Params(08).Valor = DscParam.DescricaoES
            Params(09).Campo = "DscFamLiaFR"
            Params(09).Tipo = DbType.String
            Params(09).Valor = DscParam.DescricaoFR
            Params(10).Campo = "DscFamLiaHR"
            Params(10).Tipo = DbType.String
            Params(10).Valor = DscParam.DescricaoHR
            Params(11).Campo = "DscFamLiaHU"
            Params(11).Tipo = DbType.String
            Params(11).Valor = DscParam.DescricaoHU
            Params(12).Campo = "DscFamLiaIT"
            Params(12).Tipo = DbType.String
            Params(12).Valor = DscParam.DescricaoIT
            Params(13).Campo = "DscFamLiaNL"
            Params(13).Tipo = DbType.String
            Params(13).Valor = DscParam.DescricaoNL
            Params(14).Campo = "DscFamLiaNO"
            Params(14).Tipo = DbType.String
            Params(14).Valor = DscParam.DescricaoNO
            Params(15).Campo = "DscFamLiaPL"
            Params(15).Tipo = DbType.String
            Params(15).Valor = DscParam.DescricaoPL
            Params(16).Campo = "DscFamLia"
            Params(16).Tipo = DbType.String
            Params(16).Valor = DscParam.DescricaoPT
            Params(17).Campo = "DscFamLiaRO"
            Params(17).Tipo = DbType.String
            Params(17).Valor = DscParam.DescricaoRO
            Params(18).Campo = "DscFamLiaRU"
            Params(18).Tipo = DbType.String
            Params(18).Valor = DscParam.DescricaoRU
            Params(19).Campo = "DscFamLiaSA"
            Params(19).Tipo = DbType.String
            Params(19).Valor = DscParam.DescricaoSA
            Params(20).Campo = "DscFamLiaSR"
            Params(20).Tipo = DbType.String
            Params(20).Valor = DscParam.DescricaoSR
            Params(21).Campo = "DscFamLiaTH"
            Params(21).Tipo = DbType.String
            Params(21).Valor = DscParam.DescricaoTH
            Params(22).Campo = "DscFamLiaVN"
            Params(22).Tipo = DbType.String
            Params(22).Valor = DscParam.DescricaoVN

            If Funções.BDInserir("ARQ02", Params) Then
                ' ActualizarFamiliasUtilizador runs right after the insert and before any tree
                ' change. The tree steps then match IncluirClasse: add a child under Node, expand
                ' it, store the code in Param1.N1, sort, reselect Node and set RegAlterado.
                ActualizarFamiliasUtilizador()
                Node.Nodes.Add(New TreeNode With {.Tag = Codigo.Text.Trim, .Text = Codigo.Text.Trim & " - " & Descricao.Text.Trim, .ImageIndex = 5, .SelectedImageIndex = 5})
                Node.Expand()
                Param1.N1 = Codigo.Text.Trim
                With Principal.SelNormaMateriais.TVParam
                    .Sort()
                    .SelectedNode = Node
                End With
                Principal.RegAlterado = True

                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts into the Familia table, keyed by CodFmlObj, and shows the result in
    ''' Principal.SelFamílias. Unlike IncluirFamilia it has no parent class column and updates a
    ''' ListView rather than the tree. The PT description goes to DscFmlObj.
    ''' </summary>
    Public Function IncluirFamilias() As Boolean
        If ValidarDadosFamilias() Then
            Dim Params(21) As Param

            Params(00).Campo = "CodFmlObj"
            Params(00).Tipo = DbType.String
            Params(00).Valor = Codigo.Text
            Params(01).Campo = "DscFmlObjBA"
            Params(01).Tipo = DbType.String
            Params(01).Valor = DscParam.DescricaoBA
            Params(02).Campo = "DscFmlObjBR"
            Params(02).Tipo = DbType.String
            Params(02).Valor = DscParam.DescricaoBR
            Params(03).Campo = "DscFmlObjCN"
            Params(03).Tipo = DbType.String
            Params(03).Valor = DscParam.DescricaoCN
            Params(04).Campo = "DscFmlObjCZ"
            Params(04).Tipo = DbType.String
            Params(04).Valor = DscParam.DescricaoCZ
            Params(05).Campo = "DscFmlObjDE"
            Params(05).Tipo = DbType.String
            Params(05).Valor = DscParam.DescricaoDE
            Params(06).Campo = "DscFmlObjEN"
            Params(06).Tipo = DbType.String
            Params(06).Valor = DscParam.DescricaoEN
            Params(07).Campo = "DscFmlObjES"
            Params(07).Tipo = DbType.String
            Params(07).Valor = DscParam.DescricaoES
            Params(08).Campo = "DscFmlObjFR"
            Params(08).Tipo = DbType.String
            Params(08).Valor = DscParam.DescricaoFR
            Params(09).Campo = "DscFmlObjHR"
            Params(09).Tipo = DbType.String
            Params(09).Valor = DscParam.DescricaoHR
            Params(10).Campo = "DscFmlObjHU"
            Params(10).Tipo = DbType.String
            Params(10).Valor = DscParam.DescricaoHU
            Params(11).Campo = "DscFmlObjIT"
            Params(11).Tipo = DbType.String
            Params(11).Valor = DscParam.DescricaoIT
            Params(12).Campo = "DscFmlObjNL"
            Params(12).Tipo = DbType.String
            Params(12).Valor = DscParam.DescricaoNL
            Params(13).Campo = "DscFmlObjNO"
            Params(13).Tipo = DbType.String
            Params(13).Valor = DscParam.DescricaoNO
            Params(14).Campo = "DscFmlObjPL"
            Params(14).Tipo = DbType.String
            Params(14).Valor = DscParam.DescricaoPL
            Params(15).Campo = "DscFmlObj"
            Params(15).Tipo = DbType.String
            Params(15).Valor = DscParam.DescricaoPT
            Params(16).Campo = "DscFmlObjRO"
            Params(16).Tipo = DbType.String
            Params(16).Valor = DscParam.DescricaoRO
            Params(17).Campo = "DscFmlObjRU"
            Params(17).Tipo = DbType.String
            Params(17).Valor = DscParam.DescricaoRU
            Params(18).Campo = "DscFmlObjSA"
            Params(18).Tipo = DbType.String
            Params(18).Valor = DscParam.DescricaoSA
            Params(19).Campo = "DscFmlObjSR"
            Params(19).Tipo = DbType.String
            Params(19).Valor = DscParam.DescricaoSR
            Params(20).Campo = "DscFmlObjTH"
            Params(20).Tipo = DbType.String
            Params(20).Valor = DscParam.DescricaoTH
            Params(21).Campo = "DscFmlObjVN"
            Params(21).Tipo = DbType.String
            Params(21).Valor = DscParam.DescricaoVN

            ' As in the other list-based inserts, the ListView changes only after BDInserir
            ' returns True.
            If Funções.BDInserir("Familia", Params) Then
                Dim Item As New ListViewItem With {.Text = Codigo.Text.Trim}
                Item.SubItems.Add(Descricao.Text.Trim)
                Item = Principal.SelFamílias.LVParam.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a Repro row with only a code and a description, both sent untrimmed. It then runs
    ''' the same add, select, focus and scroll steps on Principal.SelMotivosRepro as the other
    ''' list-based inserts.
    ''' </summary>
    Public Function IncluirMotivoRepro() As Boolean
        If ValidarDadosMotivosRepro() Then
            Dim Params(1) As Param

            Params(0).Campo = "CodRepro_"
            Params(0).Tipo = DbType.String
            Params(0).Valor = Codigo.Text
            Params(1).Campo = "DscRepro_"
            Params(1).Tipo = DbType.String
            Params(1).Valor = Descricao.Text

            If Funções.BDInserir("Repro", Params) Then
                Dim Item As New ListViewItem With {.Text = Codigo.Text.Trim}
                Item.SubItems.Add(Descricao.Text.Trim)
                Item = Principal.SelMotivosRepro.LVParam.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Adds an entry in memory only; nothing is written to the database here. NroOrgao is
    ''' decremented before use, so each call takes the next lower number: starting from 0, the first
    ''' entry gets -1 and the next gets -2. That number links the DscOrgao entry, through CodCaract,
    ''' to the ListView item, through Tag.
    ''' </summary>
    Public Function IncluirOrgao() As Boolean
        If ValidarDadosOrgao() Then
            NroOrgao -= 1
            ' All 21 descriptions are copied from DscParam into a new DscTipoObjecto, so later
            ' edits to DscParam properties are not seen by this entry.
            DscOrgao.Add(New DscTipoObjecto With {.CodCaract = NroOrgao, .DescricaoBA = DscParam.DescricaoBA, .DescricaoBR = DscParam.DescricaoBR, .DescricaoCN = DscParam.DescricaoCN, .DescricaoCZ = DscParam.DescricaoCZ, .DescricaoDE = DscParam.DescricaoDE, .DescricaoEN = DscParam.DescricaoEN, .DescricaoES = DscParam.DescricaoES, .DescricaoFR = DscParam.DescricaoFR, .DescricaoHR = DscParam.DescricaoHR, .DescricaoHU = DscParam.DescricaoHU, .DescricaoIT = DscParam.DescricaoIT, .DescricaoNL = DscParam.DescricaoNL, .DescricaoNO = DscParam.DescricaoNO, .DescricaoPL = DscParam.DescricaoPL, .DescricaoPT = DscParam.DescricaoPT, .DescricaoRO = DscParam.DescricaoRO, .DescricaoRU = DscParam.DescricaoRU, .DescricaoSA = DscParam.DescricaoSA, .DescricaoSR = DscParam.DescricaoSR, .DescricaoTH = DscParam.DescricaoTH, .DescricaoVN = DscParam.DescricaoVN})

            ' The list item carries the code as Text but no description sub-item; the description
            ' exists only in the DscOrgao entry with the same number.
            Dim Item As New ListViewItem With {.Tag = NroOrgao, .Text = Codigo.Text.Trim}
            Item = RegTipoObjecto.LV1.Items.Add(Item)
            If Item IsNot Nothing Then
                Item.Selected = True
                Item.Focused = True
                Item.EnsureVisible()
            End If
            ' Marks RegTipoObjecto as changed; at this point the new entry exists only in DscOrgao
            ' and LV1.
            RegTipoObjecto.RegAlterado = True

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a Sectores row holding only the code, so the list item added afterwards has no
    ''' sub-item.
    ''' </summary>
    Public Function IncluirSector() As Boolean
        If ValidarDadosSector() Then
            Dim Params(0) As Param

            Params(0).Campo = "CodSector"
            Params(0).Tipo = DbType.String
            Params(0).Valor = Codigo.Text

            If Funções.BDInserir("Sectores", Params) Then
                Dim Item As New ListViewItem With {.Text = Codigo.Text.Trim}
                Item = Principal.SelSectores.LVParam.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Inserts a Sintomas row with the code plus 21 descriptions, 22 parameters in all, with PT
    ''' going to DscSintom, the column without a suffix. After a successful insert it adds and
    ''' selects the new row in Principal.SelSintomas.
    ''' </summary>
    Public Function IncluirSintoma() As Boolean
        If ValidarDadosSintoma() Then
            Dim Params(21) As Param

            Params(00).Campo = "CodSintom"
            Params(00).Tipo = DbType.String
            ' The code is sent untrimmed, and the list item shows it trimmed, as in the other
            ' inserts.
            Params(00).Valor = Codigo.Text
            Params(01).Campo = "DscSintomBA"
            Params(01).Tipo = DbType.String
            Params(01).Valor = DscParam.DescricaoBA
            Params(02).Campo = "DscSintomBR"
            Params(02).Tipo = DbType.String
            Params(02).Valor = DscParam.DescricaoBR
            Params(03).Campo = "DscSintomCN"
            Params(03).Tipo = DbType.String
            Params(03).Valor = DscParam.DescricaoCN
            Params(04).Campo = "DscSintomCZ"
            Params(04).Tipo = DbType.String
            Params(04).Valor = DscParam.DescricaoCZ
            Params(05).Campo = "DscSintomDE"
            Params(05).Tipo = DbType.String
            Params(05).Valor = DscParam.DescricaoDE
            Params(06).Campo = "DscSintomEN"
            Params(06).Tipo = DbType.String
            Params(06).Valor = DscParam.DescricaoEN
            Params(07).Campo = "DscSintomES"
            Params(07).Tipo = DbType.String
            Params(07).Valor = DscParam.DescricaoES
            Params(08).Campo = "DscSintomFR"
            Params(08).Tipo = DbType.String
            Params(08).Valor = DscParam.DescricaoFR
            Params(09).Campo = "DscSintomHR"
            Params(09).Tipo = DbType.String
            Params(09).Valor = DscParam.DescricaoHR
            Params(10).Campo = "DscSintomHU"
            Params(10).Tipo = DbType.String
            Params(10).Valor = DscParam.DescricaoHU
            Params(11).Campo = "DscSintomIT"
            Params(11).Tipo = DbType.String
            Params(11).Valor = DscParam.DescricaoIT
            Params(12).Campo = "DscSintomNL"
            Params(12).Tipo = DbType.String
            Params(12).Valor = DscParam.DescricaoNL
            Params(13).Campo = "DscSintomNO"
            Params(13).Tipo = DbType.String
            Params(13).Valor = DscParam.DescricaoNO
            Params(14).Campo = "DscSintomPL"
            Params(14).Tipo = DbType.String
            Params(14).Valor = DscParam.DescricaoPL
            Params(15).Campo = "DscSintom"
            Params(15).Tipo = DbType.String
            Params(15).Valor = DscParam.DescricaoPT
            Params(16).Campo = "DscSintomRO"
            Params(16).Tipo = DbType.String
            Params(16).Valor = DscParam.DescricaoRO
            Params(17).Campo = "DscSintomRU"
            Params(17).Tipo = DbType.String
            Params(17).Valor = DscParam.DescricaoRU
            Params(18).Campo = "DscSintomSA"
            Params(18).Tipo = DbType.String
            Params(18).Valor = DscParam.DescricaoSA
            Params(19).Campo = "DscSintomSR"
            Params(19).Tipo = DbType.String
            Params(19).Valor = DscParam.DescricaoSR
            Params(20).Campo = "DscSintomTH"
            Params(20).Tipo = DbType.String
            Params(20).Valor = DscParam.DescricaoTH
            Params(21).Campo = "DscSintomVN"
            Params(21).Tipo = DbType.String
            Params(21).Valor = DscParam.DescricaoVN

            If Funções.BDInserir("Sintomas", Params) Then
                Dim Item As New ListViewItem With {.Text = Codigo.Text.Trim}
                Item.SubItems.Add(Descricao.Text.Trim)
                Item = Principal.SelSintomas.LVParam.Items.Add(Item)
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If
                Return True
            End If
        End If
        Return False
    End Function
End Class
