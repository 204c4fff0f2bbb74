' Loads, shows and saves multilingual descriptions for the form's Codigo and Descricao fields. The
' loaders read one row through Funções.BDSelect and copy each language column into DscParam,
' storing "" for NULL. They then call ActualizarDescricao or ActualizarCodigo, which pick the text
' for the current Idioma and fall back to DscParam.DescricaoPT. AlterarCaracteristica writes
' DscParam back to FTCencusto and mirrors the result in a list view on Principal, choosing what to
' do from Me.Tag. ActualizarFamiliasUtilizador copies the active function codes of CodClasse into
' ARQ02Func, linked to the code in Codigo. Errors raised while a row is read are shown in the Erro
' dialog, not rethrown.
Imports ObsaRen
Imports GalteTra

Partial Public Class Reg1
    Inherits System.Windows.Forms.Form

#Region "Métodos gerais da form"
    '-------------------------------------------------------------------------------------------------
    ' SUB ABRIR TIPOS DE INTERVENÇÕES
    '-------------------------------------------------------------------------------------------------
    Sub AbrirTipoOT()
        ' Looks up the TiposOT row whose CodTipClb equals the text in Codigo and puts its
        ' DscTipClb into Descricao, with no language handling. Codigo must already hold the code
        ' when this is called.
        Dim Cmd As String = ""

        '
        ' Preparar sql
        '
        Cmd = "SELECT " & _
                     "DscTipClb " & _
              "FROM TiposOT " & _
              "WHERE CodTipClb = '" & Funções.FixString(Codigo.Text) & "'"

        '
        ' Efectuar pesquisa
        '
        Using dstTipoOT As DataSet = Funções.BDSelect(Cmd)
            ' Both counts are tested before Tables(0) and Rows(0) are touched. When no row
            ' matches, Descricao keeps whatever text it had before.
            If (dstTipoOT.Tables.Count <> 0 AndAlso dstTipoOT.Tables(0).Rows.Count <> 0) Then

                ' Only the reading of the row is inside the Try; an exception from BDSelect itself
                ' leaves this method.
                Try
                    ' A NULL description becomes "", so Descricao never receives DBNull. If
                    ' several rows match, only the first is used.
                    Descricao.Text = If(Not dstTipoOT.Tables(0).Rows(0).IsNull("DscTipClb"), dstTipoOT.Tables(0).Rows(0)!DscTipClb, "")
                Catch ex As Exception

                    ' The message is shown in a modal dialog and execution then continues to the
                    ' Clear below, so the caller still gets control back normally.
                    Dim Erro As New Erro()
                    Erro.Produto = Principal.Produto
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()

                End Try

            End If

            ' Empties the DataSet's tables just before Using disposes it at End Using.
            dstTipoOT.Clear()
        End Using

    End Sub

    '-------------------------------------------------------------------------------------------------
    ' SUB ABRIR TIPO PREPARACAO
    '-------------------------------------------------------------------------------------------------
    Sub AbrirTipoPreparacao()
        ' Loads every language variant of the TiposTrbPdr description for the code in Codigo into
        ' DscParam, then shows the one for the current language in Descricao.
        Dim Cmd As String = String.Empty
        Dim NewRow As DataRow

        '
        ' Seleccionar Infomação
        '
        Cmd = "SELECT CodTipPrd, DscTipPrd, DscTipPrdBA, DscTipPrdBR, DscTipPrdCN, DscTipPrdCZ, DscTipPrdDE, DscTipPrdEN, DscTipPrdES, DscTipPrdFR, DscTipPrdHR, DscTipPrdHU, DscTipPrdIT, DscTipPrdNL, DscTipPrdNO, DscTipPrdPL, DscTipPrdRO, DscTipPrdRU, DscTipPrdSA, DscTipPrdSR, DscTipPrdTH, DscTipPrdVN FROM TiposTrbPdr WHERE CodTipPrd = '" & Funções.FixString(Codigo.Text) & "'"
        ' The DataSet is disposed at End Using, including when the Try below catches an error.
        Using dstTipo As DataSet = Funções.BDSelect(Cmd)

            If (dstTipo.Tables.Count <> 0) Then
                ' No row means DscParam and Descricao are left as they were; nothing is cleared.
                If (dstTipo.Tables(0).Rows.Count <> 0) Then

                    Try

                        '
                        ' Obter dados da tabela 
                        '
                        NewRow = dstTipo.Tables(0).Rows(0)
                        ' Each language field is filled from its suffixed column, and a NULL
                        ' column is stored as "". ActualizarDescricao relies on "" to mean that a
                        ' translation is missing.
                        DscParam.DescricaoBA = If(Not NewRow.IsNull("DscTipPrdBA"), NewRow!DscTipPrdBA, "")
                        DscParam.DescricaoBR = If(Not NewRow.IsNull("DscTipPrdBR"), NewRow!DscTipPrdBR, "")
                        DscParam.DescricaoCN = If(Not NewRow.IsNull("DscTipPrdCN"), NewRow!DscTipPrdCN, "")
                        DscParam.DescricaoCZ = If(Not NewRow.IsNull("DscTipPrdCZ"), NewRow!DscTipPrdCZ, "")
                        DscParam.DescricaoDE = If(Not NewRow.IsNull("DscTipPrdDE"), NewRow!DscTipPrdDE, "")
                        DscParam.DescricaoEN = If(Not NewRow.IsNull("DscTipPrdEN"), NewRow!DscTipPrdEN, "")
                        DscParam.DescricaoES = If(Not NewRow.IsNull("DscTipPrdES"), NewRow!DscTipPrdES, "")
                        DscParam.DescricaoFR = If(Not NewRow.IsNull("DscTipPrdFR"), NewRow!DscTipPrdFR, "")
                        DscParam.DescricaoHR = If(Not NewRow.IsNull("DscTipPrdHR"), NewRow!DscTipPrdHR, "")
                        DscParam.DescricaoHU = If(Not NewRow.IsNull("DscTipPrdHU"), NewRow!DscTipPrdHU, "")
                        DscParam.DescricaoIT = If(Not NewRow.IsNull("DscTipPrdIT"), NewRow!DscTipPrdIT, "")
                        DscParam.DescricaoNL = If(Not NewRow.IsNull("DscTipPrdNL"), NewRow!DscTipPrdNL, "")
                        DscParam.DescricaoNO = If(Not NewRow.IsNull("DscTipPrdNO"), NewRow!DscTipPrdNO, "")
                        DscParam.DescricaoPL = If(Not NewRow.IsNull("DscTipPrdPL"), NewRow!DscTipPrdPL, "")
                        ' The Portuguese text comes from the column without a suffix. It is also
                        ' the fallback for every other language, so an empty value here can leave
                        ' Descricao blank.
                        DscParam.DescricaoPT = If(Not NewRow.IsNull("DscTipPrd"), NewRow!DscTipPrd, "")
                        DscParam.DescricaoRO = If(Not NewRow.IsNull("DscTipPrdRO"), NewRow!DscTipPrdRO, "")
                        DscParam.DescricaoRU = If(Not NewRow.IsNull("DscTipPrdRU"), NewRow!DscTipPrdRU, "")
                        DscParam.DescricaoSA = If(Not NewRow.IsNull("DscTipPrdSA"), NewRow!DscTipPrdSA, "")
                        DscParam.DescricaoSR = If(Not NewRow.IsNull("DscTipPrdSR"), NewRow!DscTipPrdSR, "")
                        DscParam.DescricaoTH = If(Not NewRow.IsNull("DscTipPrdTH"), NewRow!DscTipPrdTH, "")
                        DscParam.DescricaoVN = If(Not NewRow.IsNull("DscTipPrdVN"), NewRow!DscTipPrdVN, "")
                        ' ActualizarDescricao reads only DscParam, so it has to run after all 21
                        ' fields above are set, as it does here.
                        NewRow = Nothing

                        '
                        ' Actualizar Descrição
                        '
                        ActualizarDescricao()

                    Catch ex As Exception

                        ' Shown for a failure while reading columns or updating the description.
                        ' DscParam may then hold a mix of new and old values.
                        Dim Erro As New Erro()
                        Erro.Produto = Principal.Produto
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()

                    End Try
                End If
            End If

            ' Empties the tables before the Using block disposes the DataSet.
            dstTipo.Clear()
        End Using

    End Sub

    '-------------------------------------------------------------------------------------------------
    ' SUB ABRIR TRABALHO PENDENTE
    '-------------------------------------------------------------------------------------------------
    Sub AbrirTrabPendente()
        ' Loads the language variants of a pending-work reason into DscParam and shows the chosen
        ' one in Codigo, not in Descricao. The key comes from the item selected in the list view
        ' on Principal.SelMotivosTrabPendente.
        Dim Cmd As String = String.Empty
        Dim NewRow As DataRow

        '
        ' Seleccionar Infomação
        '
        Cmd = "SELECT MotTrbPnd, MotTrbPndBA, MotTrbPndBR, MotTrbPndCN, MotTrbPndCZ, MotTrbPndDE, MotTrbPndEN, MotTrbPndES, MotTrbPndFR, MotTrbPndHR, MotTrbPndHU, MotTrbPndIT, MotTrbPndNL, MotTrbPndNO, MotTrbPndPL, MotTrbPndRO, MotTrbPndRU, MotTrbPndSA, MotTrbPndSR, MotTrbPndTH, MotTrbPndVN FROM TrabPendente WHERE UltTrbPnd = " & Principal.SelMotivosTrabPendente.LVParam.SelectedItems.Item(0).Tag
        ' The query key is the Tag of the first selected list item, joined into the SQL without
        ' quotes, so the Tag must hold a numeric value. Reading SelectedItems.Item(0) needs at
        ' least one selected item, and that read happens before any Try.
        Using dstTipo As DataSet = Funções.BDSelect(Cmd)

            If (dstTipo.Tables.Count <> 0) Then
                ' With no matching row, DscParam and Codigo stay unchanged.
                If (dstTipo.Tables(0).Rows.Count <> 0) Then

                    Try

                        '
                        ' Obter dados da tabela 
                        '
                        NewRow = dstTipo.Tables(0).Rows(0)
                        ' Same pattern as the preparation loader: a NULL column becomes "", so
                        ' later tests can treat "" as a missing translation.
                        DscParam.DescricaoBA = If(Not NewRow.IsNull("MotTrbPndBA"), NewRow!MotTrbPndBA, "")
                        DscParam.DescricaoBR = If(Not NewRow.IsNull("MotTrbPndBR"), NewRow!MotTrbPndBR, "")
                        DscParam.DescricaoCN = If(Not NewRow.IsNull("MotTrbPndCN"), NewRow!MotTrbPndCN, "")
                        DscParam.DescricaoCZ = If(Not NewRow.IsNull("MotTrbPndCZ"), NewRow!MotTrbPndCZ, "")
                        DscParam.DescricaoDE = If(Not NewRow.IsNull("MotTrbPndDE"), NewRow!MotTrbPndDE, "")
                        DscParam.DescricaoEN = If(Not NewRow.IsNull("MotTrbPndEN"), NewRow!MotTrbPndEN, "")
                        DscParam.DescricaoES = If(Not NewRow.IsNull("MotTrbPndES"), NewRow!MotTrbPndES, "")
                        DscParam.DescricaoFR = If(Not NewRow.IsNull("MotTrbPndFR"), NewRow!MotTrbPndFR, "")
                        DscParam.DescricaoHR = If(Not NewRow.IsNull("MotTrbPndHR"), NewRow!MotTrbPndHR, "")
                        DscParam.DescricaoHU = If(Not NewRow.IsNull("MotTrbPndHU"), NewRow!MotTrbPndHU, "")
                        DscParam.DescricaoIT = If(Not NewRow.IsNull("MotTrbPndIT"), NewRow!MotTrbPndIT, "")
                        DscParam.DescricaoNL = If(Not NewRow.IsNull("MotTrbPndNL"), NewRow!MotTrbPndNL, "")
                        DscParam.DescricaoNO = If(Not NewRow.IsNull("MotTrbPndNO"), NewRow!MotTrbPndNO, "")
                        DscParam.DescricaoPL = If(Not NewRow.IsNull("MotTrbPndPL"), NewRow!MotTrbPndPL, "")
                        ' The Portuguese reason comes from the unsuffixed MotTrbPnd column and is
                        ' the fallback for all other languages.
                        DscParam.DescricaoPT = If(Not NewRow.IsNull("MotTrbPnd"), NewRow!MotTrbPnd, "")
                        DscParam.DescricaoRO = If(Not NewRow.IsNull("MotTrbPndRO"), NewRow!MotTrbPndRO, "")
                        DscParam.DescricaoRU = If(Not NewRow.IsNull("MotTrbPndRU"), NewRow!MotTrbPndRU, "")
                        DscParam.DescricaoSA = If(Not NewRow.IsNull("MotTrbPndSA"), NewRow!MotTrbPndSA, "")
                        DscParam.DescricaoSR = If(Not NewRow.IsNull("MotTrbPndSR"), NewRow!MotTrbPndSR, "")
                        DscParam.DescricaoTH = If(Not NewRow.IsNull("MotTrbPndTH"), NewRow!MotTrbPndTH, "")
                        DscParam.DescricaoVN = If(Not NewRow.IsNull("MotTrbPndVN"), NewRow!MotTrbPndVN, "")
                        ' ActualizarCodigo runs after this, so Codigo shows the reason text chosen
                        ' for the current Idioma.
                        NewRow = Nothing

                        '
                        ' Actualizar Código
                        '
                        ActualizarCodigo()

                    Catch ex As Exception

                        ' A read error is shown in a modal dialog; Codigo then keeps its earlier
                        ' text.
                        Dim Erro As New Erro()
                        Erro.Produto = Principal.Produto
                        Erro.CodErro.Text = ex.Message
                        Erro.ShowDialog()

                    End Try
                End If
            End If

            ' Clears the tables before the DataSet is disposed at End Using.
            dstTipo.Clear()
        End Using

    End Sub

    '---------------------------------------------------------------------------------------------------------
    ' SUB ACTUALIZAR CODIGO DO JEITO QUE ESTA FORMATADO
    '---------------------------------------------------------------------------------------------------------
    Sub ActualizarCodigo()

        ' This language mapping must stay identical to ActualizarDescricao. Example: Idioma TXTFR with
        ' DescricaoFR empty shows DescricaoPT, and with DescricaoFR filled shows the French text.
        If Idioma = IdiomasExtraPT.TXTEN Then Codigo.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT) : Return
        ' Each test ends with Return, so the first Idioma that matches sets Codigo and the tests
        ' after it are skipped.
        If Idioma = IdiomasExtraPT.TXTES Then Codigo.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT) : Return
        ' TXTPT is Portuguese itself, so there is no translation to test.
        If Idioma = IdiomasExtraPT.TXTPT Then Codigo.Text = DscParam.DescricaoPT : Return
        If Idioma = IdiomasExtraPT.TXTRO Then Codigo.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTFR Then Codigo.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTBR Then Codigo.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTRU Then Codigo.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTVN Then Codigo.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTIT Then Codigo.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTCZ Then Codigo.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTPL Then Codigo.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTNO Then Codigo.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTTH Then Codigo.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTDE Then Codigo.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTCN Then Codigo.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTSA Then Codigo.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTNL Then Codigo.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTHU Then Codigo.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTHR Then Codigo.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTBA Then Codigo.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTSR Then Codigo.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT) : Return

        ' Reached only when Idioma equals none of the 21 values tested above; the Portuguese text
        ' is then used as is, even when it is "".
        Codigo.Text = DscParam.DescricaoPT

    End Sub
    '---------------------------------------------------------------------------------------------------------
    ' SUB ACTUALIZAR DESCRICAO DO JEITO QUE ESTA FORMATADO
    '---------------------------------------------------------------------------------------------------------
    Sub ActualizarDescricao()

        ' Sets Descricao from DscParam by the same rules ActualizarCodigo uses for Codigo. For
        ' example, with Idioma TXTDE and DescricaoDE "", Descricao shows DescricaoPT; with
        ' DescricaoDE filled, it shows the German text.
        If Idioma = IdiomasExtraPT.TXTEN Then Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTES Then Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT) : Return
        ' Portuguese is taken as is, with no fallback, so an empty DescricaoPT gives an empty
        ' Descricao.
        If Idioma = IdiomasExtraPT.TXTPT Then Descricao.Text = DscParam.DescricaoPT : Return
        If Idioma = IdiomasExtraPT.TXTRO Then Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTFR Then Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTBR Then Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTRU Then Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTVN Then Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTIT Then Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTCZ Then Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTPL Then Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTNO Then Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTTH Then Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTDE Then Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTCN Then Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTSA Then Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTNL Then Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTHU Then Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTHR Then Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTBA Then Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT) : Return
        If Idioma = IdiomasExtraPT.TXTSR Then Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT) : Return

        ' Default for any Idioma not matched above. This keeps Descricao from holding the previous
        ' record's text.
        Descricao.Text = DscParam.DescricaoPT

    End Sub

    ''' <summary>
    ''' For every active function of class CodClasse found in ARQ01Func, inserts one ARQ02Func row
    ''' that links that function to the family code in Codigo, marked inactive. Codigo.Text and
    ''' CodClasse must be set before the call.
    ''' </summary>
    Sub ActualizarFamiliasUtilizador()

        ' Stays empty when MotorBD is neither "JET" nor "SQL". The query then has no active filter
        ' and reads inactive functions too.
        Dim FlgActivoBD As String = String.Empty
        Dim Cmd As String

        '
        ' Filtro de registos activos conforme o motor de base de dados
        '
        If Propriedades.MotorBD = "JET" Then
            ' Boolean literal in the form the JET engine's SQL accepts.
            FlgActivoBD = "AND FlgActivo = True"
        ElseIf Propriedades.MotorBD = "SQL" Then
            ' The flag is compared as 1 for the SQL engine, so active rows still match there.
            FlgActivoBD = "AND FlgActivo = 1"
        End If

        '
        ' Preparar Sql: Carregar Funções da classe
        '
        Cmd = "SELECT CodFunCnr FROM ARQ01Func WHERE CodClasse = '" & Funções.FixString(CodClasse) & "' " & FlgActivoBD
        ' The DataSet is disposed at End Using; rows read from it are used only inside the block.
        Using dst As DataSet = Funções.BDSelect(Cmd)

            If (dst.Tables.Count <> 0) Then

                ' An exception on any row ends the loop at that row. This method does nothing to
                ' undo inserts already passed to BDInserir for earlier rows.
                Try

                    For Each NewRow As DataRow In dst.Tables(0).Rows
                        ' NULL and empty function codes are both skipped, so no link row is
                        ' written for them.
                        If Not NewRow.IsNull("CodFunCnr") Then
                            If NewRow.Item("CodFunCnr") <> "" Then

                                ' In VB, Param(3) declares indices 0 to 3, which gives the four
                                ' columns set below.
                                Dim Param(3) As Functions.Param

                                Param(0).Campo = "CodFunCnr"
                                Param(0).Tipo = DbType.String
                                Param(0).Valor = NewRow.Item("CodFunCnr")

                                Param(1).Campo = "CodClasse"
                                Param(1).Tipo = DbType.String
                                Param(1).Valor = CodClasse

                                Param(2).Campo = "CodFamLia"
                                Param(2).Tipo = DbType.String
                                ' The family code is read from Codigo on every pass, so Codigo
                                ' must not change while the loop runs.
                                Param(2).Valor = Codigo.Text

                                Param(3).Campo = "FlgActivo"
                                Param(3).Tipo = DbType.Boolean
                                ' Every new link is written with FlgActivo False, whatever state
                                ' the source function had.
                                Param(3).Valor = False

                                ' Called once per valid function code. Running this method twice
                                ' for the same class and family asks for the same rows again.
                                Funções.BDInserir("ARQ02Func", Param)

                            End If
                        End If
                    Next

                Catch ex As Exception

                    Dim Erro As New Erro()
                    Erro.Produto = Principal.Produto
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()

                End Try

            End If

            dst.Clear()

        End Using

    End Sub

#End Region

#Region "Métodos Características de Centros de Custo"

    ''' <summary>
    ''' Validates the form, writes all 21 language texts from DscParam to the FTCencusto row keyed
    ''' by the number in Codigo, then updates the list view on Principal.SelCentrosCustoCaract.
    ''' Returns True only when validation passes and BDActualizar reports success.
    ''' </summary>
    Function AlterarCaracteristica() As Boolean

        ' When validation fails, nothing is written and the function returns False.
        If ValidarDadosCaracteristica() Then

            ' Param(20) gives 21 elements, indices 0 to 20: one for each language column.
            Dim Param(20) As Functions.Param

            '
            ' Valores a alterar
            '
            Param(0).Campo = "CodCarCenBA"
            Param(0).Tipo = DbType.String
            Param(0).Valor = DscParam.DescricaoBA

            Param(1).Campo = "CodCarCenBR"
            Param(1).Tipo = DbType.String
            Param(1).Valor = DscParam.DescricaoBR

            Param(2).Campo = "CodCarCenCN"
            Param(2).Tipo = DbType.String
            Param(2).Valor = DscParam.DescricaoCN

            Param(3).Campo = "CodCarCenCZ"
            Param(3).Tipo = DbType.String
            Param(3).Valor = DscParam.DescricaoCZ

            Param(4).Campo = "CodCarCenDE"
            Param(4).Tipo = DbType.String
            Param(4).Valor = DscParam.DescricaoDE

            Param(5).Campo = "CodCarCenEN"
            Param(5).Tipo = DbType.String
            Param(5).Valor = DscParam.DescricaoEN

            Param(6).Campo = "CodCarCenES"
            Param(6).Tipo = DbType.String
            Param(6).Valor = DscParam.DescricaoES

            Param(7).Campo = "CodCarCenFR"
            Param(7).Tipo = DbType.String
            Param(7).Valor = DscParam.DescricaoFR

            Param(8).Campo = "CodCarCenHR"
            Param(8).Tipo = DbType.String
            Param(8).Valor = DscParam.DescricaoHR

            Param(9).Campo = "CodCarCenHU"
            Param(9).Tipo = DbType.String
            Param(9).Valor = DscParam.DescricaoHU

            Param(10).Campo = "CodCarCenIT"
            Param(10).Tipo = DbType.String
            Param(10).Valor = DscParam.DescricaoIT

            Param(11).Campo = "CodCarCenNL"
            Param(11).Tipo = DbType.String
            Param(11).Valor = DscParam.DescricaoNL

            Param(12).Campo = "CodCarCenNO"
            Param(12).Tipo = DbType.String
            Param(12).Valor = DscParam.DescricaoNO

            Param(13).Campo = "CodCarCenPL"
            Param(13).Tipo = DbType.String
            Param(13).Valor = DscParam.DescricaoPL

            ' Portuguese goes to the unsuffixed CodCarCen column, matching the pattern the loaders
            ' use for their Portuguese columns.
            Param(14).Campo = "CodCarCen"
            Param(14).Tipo = DbType.String
            Param(14).Valor = DscParam.DescricaoPT

            Param(15).Campo = "CodCarCenRO"
            Param(15).Tipo = DbType.String
            Param(15).Valor = DscParam.DescricaoRO

            Param(16).Campo = "CodCarCenRU"
            Param(16).Tipo = DbType.String
            Param(16).Valor = DscParam.DescricaoRU

            Param(17).Campo = "CodCarCenSA"
            Param(17).Tipo = DbType.String
            Param(17).Valor = DscParam.DescricaoSA

            Param(18).Campo = "CodCarCenSR"
            Param(18).Tipo = DbType.String
            Param(18).Valor = DscParam.DescricaoSR

            Param(19).Campo = "CodCarCenTH"
            Param(19).Tipo = DbType.String
            Param(19).Valor = DscParam.DescricaoTH

            Param(20).Campo = "CodCarCenVN"
            Param(20).Tipo = DbType.String
            Param(20).Valor = DscParam.DescricaoVN

            ' Codigo.Text is the numeric key of the row, not a description, and CInt throws if it
            ' cannot be converted. BDActualizar's Boolean result decides what this function
            ' returns.
            If Funções.BDActualizar("FTCencusto", Param, "UltCarCen = " & CInt(Codigo.Text)) Then

                ' Me.Tag picks how the list is refreshed. For any other Tag value, the list is
                ' left as it is and True is still returned.
                If Me.Tag = "AlterarCaracteristica" Then

                    ' Editing needs a selected item. SubItems(1) is the description column, and it
                    ' gets the Descricao text with spaces trimmed.
                    Dim Item As ListViewItem = Principal.SelCentrosCustoCaract.LVParam.SelectedItems.Item(0)

                    Item.SubItems.Item(1).Text = Me.Descricao.Text.Trim
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()

                ElseIf Me.Tag = "IncluirCaracteristica" Then

                    ' Including adds a new row: the trimmed code as the item text and the trimmed
                    ' description as its first subitem.
                    Dim Item As New ListViewItem

                    Item.Text = Me.Codigo.Text.Trim
                    Item.SubItems.Add(Me.Descricao.Text.Trim)
                    ' Items.Add returns the item that was added, so it can be selected and
                    ' scrolled into view.
                    Item = Principal.SelCentrosCustoCaract.LVParam.Items.Add(Item)

                    If Not Item Is Nothing Then
                        Item.Selected = True
                        Item.Focused = True
                        Item.EnsureVisible()
                    End If

                End If

                ' In VB, assigning to the function name sets the value returned when the function
                ' ends.
                AlterarCaracteristica = True

            Else
                AlterarCaracteristica = False
            End If

        Else
            ' Reached when ValidarDadosCaracteristica fails, so no update was attempted.
            AlterarCaracteristica = False
        End If

    End Function

#End Region

End Class
