' Handles the Reg1 dialog for several kinds of lookup record, where the form's Tag string chooses
' both the kind of record and whether it is being included or altered. Descricao_KeyDown lets
' Ctrl+T open a ParamIdioma editor on the per-language descriptions kept in the shared DscParam
' field, then puts the text for the current Idioma back into the Descricao textbox. OK_Click
' checks the user's access code, plus a licence check for some kinds, then runs the matching
' Incluir or Alterar routine and sets DialogResult to OK only when that routine returns True.
' AbrirCaracteristica fills DscParam from the FTCencusto row whose UltCarCen equals the number in
' Codigo.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.ComponentModel

Partial Public Class Reg1
    Inherits System.Windows.Forms.Form

    'Objectos
    'Objectos
    'Parametros para a procura
    'Parametros para a procura

    Private Sub Descricao_KeyDown(sender As Object, e As KeyEventArgs) Handles Descricao.KeyDown
        ' Only assigned inside the Tag filter below, so other Tags never create the language
        ' editor.
        Dim formIdioma As ParamIdioma

        ' In Visual Basic, = binds tighter than And, so this reads as e.Control And (e.KeyCode =
        ' Keys.T): both must be true, which means only Ctrl+T opens the editor and a plain T is
        ' typed as usual.
        If e.Control And e.KeyCode = Keys.T Then
            ' Exactly fourteen Tags pass this filter, seven record kinds each in Alterar and
            ' Incluir form; kinds such as Sector, TipoOT or CondPagamento never get the
            ' multilingual editor from this key.
            If Tag = "AlterarCaracteristica" Or
                Tag = "AlterarCausa" Or
                Tag = "AlterarClasse" Or
                Tag = "AlterarFamilia" Or
                Tag = "AlterarFamilias" Or
                Tag = "AlterarSintoma" Or
                Tag = "AlterarTipoPreparacao" Or
                Tag = "IncluirCaracteristica" Or
                Tag = "IncluirCausa" Or
                Tag = "IncluirClasse" Or
                Tag = "IncluirFamilia" Or
                Tag = "IncluirFamilias" Or
                Tag = "IncluirSintoma" Or
                Tag = "IncluirTipoPreparacao" Then

                ' Only in Incluir modes is the typed text copied into DscParam before the editor
                ' opens; in Alterar modes the editor receives DscParam as it already stands, so
                ' text typed in the box since then is not passed in.
                If Tag = "IncluirCaracteristica" Or
                Tag = "IncluirCausa" Or
                Tag = "IncluirClasse" Or
                Tag = "IncluirFamilia" Or
                Tag = "IncluirFamilias" Or
                Tag = "IncluirSintoma" Or
                Tag = "IncluirTipoPreparacao" Then

                    ' Idioma maps to a language. The read-back block below must use the same order.
                    If Idioma = IdiomasExtraPT.TXTEN Then
                        ' Trim drops surrounding spaces, so typing "  Motor " stores "Motor" in
                        ' the English slot.
                        DscParam.DescricaoEN = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTES Then
                        DscParam.DescricaoES = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                        DscParam.DescricaoPT = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                        DscParam.DescricaoRO = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                        DscParam.DescricaoFR = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                        DscParam.DescricaoBR = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                        DscParam.DescricaoRU = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                        DscParam.DescricaoVN = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                        DscParam.DescricaoIT = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                        DscParam.DescricaoCZ = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                        DscParam.DescricaoPL = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                        DscParam.DescricaoNO = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                        DscParam.DescricaoTH = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                        DscParam.DescricaoDE = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                        DscParam.DescricaoCN = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                        DscParam.DescricaoSA = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                        DscParam.DescricaoNL = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                        DscParam.DescricaoHU = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                        DscParam.DescricaoHR = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                        DscParam.DescricaoBA = Descricao.Text.Trim
                    ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                        DscParam.DescricaoSR = Descricao.Text.Trim
                    Else
                        DscParam.DescricaoPT = Descricao.Text.Trim
                    End If
                End If

                ' The editor starts from the current DscParam, including the slot just filled when
                ' including.
                formIdioma = New ParamIdioma With {
                    .DscParam = DscParam
                }

                ' Alterar and Incluir of the same kind give the editor the same Tag; Familia and
                ' Familias stay distinct as "Familia" and "Familias". Every Tag that reaches here
                ' passed the filter above, so one branch always matches and the editor's Tag is
                ' always set.
                If Tag = "AlterarCaracteristica" Or Tag = "IncluirCaracteristica" Then
                    formIdioma.Tag = "CentrosCustoCaract"
                ElseIf Tag = "AlterarClasse" Or Tag = "IncluirClasse" Then
                    formIdioma.Tag = "Classes"
                ElseIf Tag = "AlterarFamilia" Or Tag = "IncluirFamilia" Then
                    formIdioma.Tag = "Familia"
                ElseIf Tag = "AlterarFamilias" Or Tag = "IncluirFamilias" Then
                    formIdioma.Tag = "Familias"
                ElseIf Tag = "AlterarCausa" Or Tag = "IncluirCausa" Then
                    formIdioma.Tag = "Causas"
                ElseIf Tag = "AlterarSintoma" Or Tag = "IncluirSintoma" Then
                    formIdioma.Tag = "Sintomas"
                ElseIf Tag = "AlterarTipoPreparacao" Or Tag = "IncluirTipoPreparacao" Then
                    formIdioma.Tag = "TiposPreparacao"
                End If

                ' On Cancel nothing below runs: the textbox and Aplicar keep their state, although
                ' in Incluir mode DscParam already holds the typed text.
                If formIdioma.ShowDialog = DialogResult.OK Then
                    ' Takes whatever DscParam the editor holds when it closes, replacing the
                    ' form's value.
                    DscParam = formIdioma.DscParam

                    ' Show the text for the current language, falling back to PT when that
                    ' language is empty. For example, with Idioma TXTFR and DescricaoFR = "", the
                    ' textbox shows DescricaoPT.
                    If Idioma = IdiomasExtraPT.TXTEN Then
                        Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTES Then
                        Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTPT Then
                        ' PT is the base language, so it has no fallback and may show an empty
                        ' string.
                        Descricao.Text = DscParam.DescricaoPT
                    ElseIf Idioma = IdiomasExtraPT.TXTRO Then
                        Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTFR Then
                        Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTBR Then
                        Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTRU Then
                        Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTVN Then
                        Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTIT Then
                        Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTCZ Then
                        Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTPL Then
                        Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTNO Then
                        Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTTH Then
                        Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTDE Then
                        Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTCN Then
                        Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTSA Then
                        Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTNL Then
                        Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTHU Then
                        Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTHR Then
                        Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTBA Then
                        Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                    ElseIf Idioma = IdiomasExtraPT.TXTSR Then
                        Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                    Else
                        ' Unlisted Idioma values show the PT text, matching the PT default used
                        ' when storing above.
                        Descricao.Text = DscParam.DescricaoPT
                    End If
                    ' Enabled after any accepted edit, even when the editor returned the same
                    ' texts.
                    Aplicar.Enabled = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each If below tests a different literal, so for any one Tag at most one branch runs. A Tag
    ''' that matches none leaves the dialog open with no action. When a branch's routine returns
    ''' True, setting DialogResult closes a dialog opened with ShowDialog and reports OK to the
    ''' caller; on False the dialog stays open so the user can correct the data.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' The access check runs before the routine, so a user without code WIZ102 never reaches
        ' AlterarCaracteristica.
        If Tag = "AlterarCaracteristica" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ102", True) Then
                If AlterarCaracteristica() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "AlterarCausa" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ302", True) Then
                If AlterarCausa() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        ' Classes share access code WIZ401 with Familia, so one right covers both kinds.
        If Tag = "AlterarClasse" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ401", True) Then
                If AlterarClasse() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        ' The licence check comes first; if VerificarENCS returns False, neither the access check
        ' nor AlterarCondPagamento runs. The same two-step gate guards TipoEncomenda and the
        ' Incluir form of CondPagamento.
        If Tag = "AlterarCondPagamento" Then
            If Licenciamento.VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ703", True) Then
                    If AlterarCondPagamento() Then
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
        End If
        ' Uses WIZ401, the same code as Classe, not WIZ202 used by Familias.
        If Tag = "AlterarFamilia" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ401", True) Then
                If AlterarFamilia() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "AlterarFamilias" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ202", True) Then
                If AlterarFamilias() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "AlterarMotivoRepro" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ305", True) Then
                If AlterarMotivoRepro() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "AlterarTrabPendente" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ306", True) Then
                If AlterarTrabalhoPendente() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        ' The Tag literal contains "ã", so a caller must set exactly "AlterarOrgão";
        ' "AlterarOrgao" matches nothing here.
        If Tag = "AlterarOrgão" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ201", True) Then
                If AlterarOrgao() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "AlterarSector" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ105", True) Then
                If AlterarSector() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "AlterarSintoma" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ303", True) Then
                If AlterarSintoma() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        ' Same licence-then-access order as CondPagamento, here with access code WIZ701.
        If Tag = "AlterarTipoEncomenda" Then
            If Licenciamento.VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ701", True) Then
                    If AlterarTipoEncomenda() Then
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
        End If
        If Tag = "AlterarTipoOT" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ308", True) Then
                If AlterarTipoOT() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "AlterarTipoPreparacao" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ307", True) Then
                If AlterarTipoPreparacao() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        ' Each Incluir branch uses the same access code as its Alterar counterpart, e.g. WIZ102
        ' here and for AlterarCaracteristica.
        If Tag = "IncluirCaracteristica" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ102", True) Then
                If AlterarCaracteristica() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirCausa" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ302", True) Then
                If IncluirCausa() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirClasse" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ401", True) Then
                If IncluirClasse() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirCondPagamento" Then
            If Licenciamento.VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ703", True) Then
                    If IncluirCondPagamento() Then
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
        End If
        If Tag = "IncluirFamilia" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ401", True) Then
                If IncluirFamilia() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirFamilias" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ202", True) Then
                If IncluirFamilias() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirMotivoRepro" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ305", True) Then
                If IncluirMotivoRepro() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirTrabPendente" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ306", True) Then
                If IncluirTrabalhoPendente() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        ' As with the Alterar form, the Tag must contain "ã" to match.
        If Tag = "IncluirOrgão" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ201", True) Then
                If IncluirOrgao() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirSector" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ105", True) Then
                If IncluirSector() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirSintoma" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ303", True) Then
                If IncluirSintoma() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        ' Licence check first, then WIZ701, the same gate as AlterarTipoEncomenda.
        If Tag = "IncluirTipoEncomenda" Then
            If Licenciamento.VerificarENCS(Utilizador, True) Then
                If Funções.VerificarAcesso(Utilizador, "WIZ701", True) Then
                    If IncluirTipoEncomenda() Then
                        DialogResult = DialogResult.OK
                    End If
                End If
            End If
        End If
        If Tag = "IncluirTipoOT" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ308", True) Then
                If IncluirTipoOT() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        If Tag = "IncluirTipoPreparacao" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ307", True) Then
                If IncluirTipoPreparacao() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
        ' RepetirFamilias goes through the same access code WIZ202 and the same IncluirFamilias
        ' routine as IncluirFamilias, so the two Tags behave the same on OK.
        If Tag = "RepetirFamilias" Then
            If Funções.VerificarAcesso(Utilizador, "WIZ202", True) Then
                If IncluirFamilias() Then
                    DialogResult = DialogResult.OK
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the stored descriptions of one characteristic into DscParam so the language editor and
    ''' textbox can show them; when no row matches, DscParam is left as it was.
    ''' </summary>
    Sub AbrirCaracteristica()
        Dim SelectFTCencusto As String = String.Empty

        ' Selects the base column CodCarCen plus one column per language suffix, twenty-one in
        ' all. Codigo.Text is converted with CInt before being joined into the SQL, so only an
        ' integer reaches the query text: "7" gives "... WHERE UltCarCen = 7". Non-numeric text
        ' makes CInt throw here, before the Try below, so that error is not caught in this method.
        SelectFTCencusto = "SELECT CodCarCen, " &
                           "CodCarCenBA, " &
                           "CodCarCenBR, " &
                           "CodCarCenCN, " &
                           "CodCarCenCZ, " &
                           "CodCarCenDE, " &
                           "CodCarCenEN, " &
                           "CodCarCenES, " &
                           "CodCarCenFR, " &
                           "CodCarCenHR, " &
                           "CodCarCenHU, " &
                           "CodCarCenIT, " &
                           "CodCarCenNL, " &
                           "CodCarCenNO, " &
                           "CodCarCenPL, " &
                           "CodCarCenRO, " &
                           "CodCarCenRU, " &
                           "CodCarCenSA, " &
                           "CodCarCenSR, " &
                           "CodCarCenTH, " &
                           "CodCarCenVN " &
                           "FROM " &
                           "FTCencusto " &
                           "WHERE " &
                           "UltCarCen = " & CInt(Codigo.Text)

        ' Using disposes the DataSet when the block ends, also if an exception escapes.
        Using DsFTCencusto As DataSet = Funções.BDSelect(SelectFTCencusto)

            ' Guards against a result with no table or no rows; in both cases no field of DscParam
            ' is touched.
            If DsFTCencusto.Tables.Count <> 0 AndAlso DsFTCencusto.Tables(0).Rows.Count <> 0 Then
                Try
                    ' Only the first returned row is read; any further rows with the same
                    ' UltCarCen are ignored.
                    With DsFTCencusto.Tables(0).Rows(0)
                        ' A database NULL becomes "", so the empty-string fallback checks in
                        ' Descricao_KeyDown treat a missing translation the same as an empty one.
                        DscParam.DescricaoBA = If(.IsNull("CodCarCenBA"), "", .Item("CodCarCenBA"))
                        DscParam.DescricaoBR = If(.IsNull("CodCarCenBR"), "", .Item("CodCarCenBR"))
                        DscParam.DescricaoCN = If(.IsNull("CodCarCenCN"), "", .Item("CodCarCenCN"))
                        DscParam.DescricaoCZ = If(.IsNull("CodCarCenCZ"), "", .Item("CodCarCenCZ"))
                        DscParam.DescricaoDE = If(.IsNull("CodCarCenDE"), "", .Item("CodCarCenDE"))
                        DscParam.DescricaoEN = If(.IsNull("CodCarCenEN"), "", .Item("CodCarCenEN"))
                        DscParam.DescricaoES = If(.IsNull("CodCarCenES"), "", .Item("CodCarCenES"))
                        DscParam.DescricaoFR = If(.IsNull("CodCarCenFR"), "", .Item("CodCarCenFR"))
                        DscParam.DescricaoHR = If(.IsNull("CodCarCenHR"), "", .Item("CodCarCenHR"))
                        DscParam.DescricaoHU = If(.IsNull("CodCarCenHU"), "", .Item("CodCarCenHU"))
                        DscParam.DescricaoIT = If(.IsNull("CodCarCenIT"), "", .Item("CodCarCenIT"))
                        DscParam.DescricaoNL = If(.IsNull("CodCarCenNL"), "", .Item("CodCarCenNL"))
                        DscParam.DescricaoNO = If(.IsNull("CodCarCenNO"), "", .Item("CodCarCenNO"))
                        DscParam.DescricaoPL = If(.IsNull("CodCarCenPL"), "", .Item("CodCarCenPL"))
                        ' The unsuffixed column feeds the PT slot, the base language the other
                        ' slots fall back to.
                        DscParam.DescricaoPT = If(.IsNull("CodCarCen"), "", .Item("CodCarCen"))
                        DscParam.DescricaoRO = If(.IsNull("CodCarCenRO"), "", .Item("CodCarCenRO"))
                        DscParam.DescricaoRU = If(.IsNull("CodCarCenRU"), "", .Item("CodCarCenRU"))
                        DscParam.DescricaoSA = If(.IsNull("CodCarCenSA"), "", .Item("CodCarCenSA"))
                        DscParam.DescricaoSR = If(.IsNull("CodCarCenSR"), "", .Item("CodCarCenSR"))
                        DscParam.DescricaoTH = If(.IsNull("CodCarCenTH"), "", .Item("CodCarCenTH"))
                        DscParam.DescricaoVN = If(.IsNull("CodCarCenVN"), "", .Item("CodCarCenVN"))
                    End With
                    ' Called only after every slot is filled, so it sees a complete set of
                    ' descriptions from this row.
                    ActualizarDescricao()
                Catch ex As Exception
                    ' Errors while copying the row or in ActualizarDescricao are shown in an
                    ' ObsaRen.Erro dialog with the exception message and the current Produto; the
                    ' method then continues normally.
                    With New ObsaRen.Erro
                        .Produto = Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            ' Empties the DataSet's tables before the Using block disposes it.
            DsFTCencusto.Clear()
        End Using
    End Sub

End Class
