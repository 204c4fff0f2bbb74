''' <summary>
''' Registo de Tipos de Documento
''' </summary>
Public Class RegTipoDocumento

    ''' <summary>
    ''' Objeto Funcoes.
    ''' </summary>
    Private ReadOnly Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Alterar.
    ''' </summary>
    Private Alterar As Boolean = True

    ''' <summary>
    ''' Parametros
    ''' </summary>
    Private DscParam As New ObsaRen.DscIdioma

    ''' <summary>
    ''' Idioma
    ''' </summary>
    Private Idioma As Integer = 2

    ''' <summary>
    ''' RegTipoDocumento_Load
    ''' </summary>
    Private Sub RegTipoDocumento_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '
        Idioma = Propriedades.Idioma

        With Funcoes

            LBCodigo.Text = .LoadString("F0181") & ":"
            LBDescricao.Text = .LoadString("F0137") & ":"
            DocContabilistico.Text = .LoadString("F0542") 'Doc. Contabilístico
            DocInterno.Text = .LoadString("F0543") 'Doc. Interno
            LBRef01.Text = .LoadString("F0544") & ":" 'Ref. N.º 1
            LBRef02.Text = .LoadString("F0545") & ":" 'Ref. N.º 2
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")

        End With

        '
        If Tag = "AlterarTipoDocumento" Then
            ' Edit mode. The form's Tag, set by the caller, picks the mode. LerTipoDocumentos
            ' queries by Codigo.Text, so the caller must put the existing code in Codigo before
            ' the form loads; otherwise no row is found and the fields stay empty.
            Text = Funcoes.LoadString("F0546") 'Alterar Tipo de Documento
            ' LerTipoDocumentos lowers Alterar while it fills the fields, so the values it loads
            ' do not enable Aplicar on their own.
            LerTipoDocumentos()
            ' The code is the key in the WHERE clause of the update in GravarTipoDocumento.
            ' Locking it in edit mode keeps the save aimed at the row that was read.
            Codigo.Enabled = False
        End If

        '
        If Tag = "IncluirTipoDocumento" Then
            ' Insert mode starts with empty fields and the empty DscParam created with the field.
            Text = Funcoes.LoadString("F0547") 'Incluir Tipo de Documento
            ' Setting Checked fires DocContabilistico_CheckedChanged, which enables Aplicar
            ' because Alterar is True here. The Aplicar.Enabled = False at the end of Load undoes
            ' this and any enabling done while loading, so the form always opens with Aplicar
            ' disabled.
            DocContabilistico.Checked = True
        End If

        '
        Aplicar.Enabled = False

    End Sub

    ''' <summary>
    ''' Aplicar
    ''' </summary>
    Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click

        'Verificar Opção para Alterar Tipo de Documento
        If Tag = "AlterarTipoDocumento" AndAlso
           Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ502", True) Then
            ' Aplicar saves without closing the form. The button is disabled again only when the
            ' save succeeds, so after a failed validation or update it stays enabled for another
            ' try.
            If GravarTipoDocumento() Then
                Aplicar.Enabled = False
            End If
        End If

        'Verificar Opção de Incluir Tipo de Documento
        If Tag = "IncluirTipoDocumento" AndAlso
           Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ502", True) Then
            ' After a successful insert the form is cleared for the next entry instead of closing.
            If IncluirTipoDocumento() Then
                ' Alterar is lowered while the fields are cleared so their TextChanged events do
                ' not re-enable Aplicar. It is raised again at the end so later typing does.
                Alterar = False
                Codigo.Text = ""
                Descricao.Text = ""
                Ref01.Text = ""
                Ref02.Text = ""
                ' A fresh DscParam drops the translations of the record just inserted, which would
                ' otherwise carry over into the next one.
                DscParam = New ObsaRen.DscIdioma
                Aplicar.Enabled = False
                Alterar = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Cancelar
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        ' Setting DialogResult on a modal form closes it; nothing is written to the database.
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Codigo_GotFocus
    ''' </summary>
    Private Sub Codigo_GotFocus(sender As Object, e As EventArgs) Handles Descricao.GotFocus, Codigo.GotFocus, Ref02.GotFocus, Ref01.GotFocus
        ' This handler is shared only by the four text boxes, so the cast to TextBox holds for
        ' every sender. Selecting all lets typing replace the whole value.
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Codigo_TextChanged
    ''' </summary>
    Private Sub Codigo_TextChanged(sender As Object, e As EventArgs) Handles Ref01.TextChanged, Ref02.TextChanged, Descricao.TextChanged, Codigo.TextChanged
        ' Alterar is False while fields are filled by code (loading or resetting), so only changes
        ' made by the user enable Aplicar.
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Descricao_KeyDown
    ''' </summary>
    Private Sub Descricao_KeyDown(sender As Object, e As KeyEventArgs) Handles Descricao.KeyDown
        ' Ctrl+T in the description box opens the ParamIdioma dialog for the per-language texts.
        If e.Control = True And e.KeyCode = Keys.T Then
            'Tradução
            If Tag = "IncluirTipoDocumento" Then
                ' Only in insert mode is the typed text copied into DscParam first, in the slot
                ' for the interface language, so the dialog receives it. Idioma 0 maps to EN, 1 to
                ' ES, 2 to PT and so on up to 20 to SR. For example, with Idioma 4 the text goes
                ' to DescricaoFR.
                If Idioma = 0 Then
                    DscParam.DescricaoEN = Descricao.Text.Trim
                ElseIf Idioma = 1 Then
                    DscParam.DescricaoES = Descricao.Text.Trim
                ElseIf Idioma = 2 Then
                    DscParam.DescricaoPT = Descricao.Text.Trim
                ElseIf Idioma = 3 Then
                    DscParam.DescricaoRO = Descricao.Text.Trim
                ElseIf Idioma = 4 Then
                    DscParam.DescricaoFR = Descricao.Text.Trim
                ElseIf Idioma = 5 Then
                    DscParam.DescricaoBR = Descricao.Text.Trim
                ElseIf Idioma = 6 Then
                    DscParam.DescricaoRU = Descricao.Text.Trim
                ElseIf Idioma = 7 Then
                    DscParam.DescricaoVN = Descricao.Text.Trim
                ElseIf Idioma = 8 Then
                    DscParam.DescricaoIT = Descricao.Text.Trim
                ElseIf Idioma = 9 Then
                    DscParam.DescricaoCZ = Descricao.Text.Trim
                ElseIf Idioma = 10 Then
                    DscParam.DescricaoPL = Descricao.Text.Trim
                ElseIf Idioma = 11 Then
                    DscParam.DescricaoNO = Descricao.Text.Trim
                ElseIf Idioma = 12 Then
                    DscParam.DescricaoTH = Descricao.Text.Trim
                ElseIf Idioma = 13 Then
                    DscParam.DescricaoDE = Descricao.Text.Trim
                ElseIf Idioma = 14 Then
                    DscParam.DescricaoCN = Descricao.Text.Trim
                ElseIf Idioma = 15 Then
                    DscParam.DescricaoSA = Descricao.Text.Trim
                ElseIf Idioma = 16 Then
                    DscParam.DescricaoNL = Descricao.Text.Trim
                ElseIf Idioma = 17 Then
                    DscParam.DescricaoHU = Descricao.Text.Trim
                ElseIf Idioma = 18 Then
                    DscParam.DescricaoHR = Descricao.Text.Trim
                ElseIf Idioma = 19 Then
                    DscParam.DescricaoBA = Descricao.Text.Trim
                ElseIf Idioma = 20 Then
                    DscParam.DescricaoSR = Descricao.Text.Trim
                Else
                    ' Any Idioma outside 0 to 20 is treated as PT, as in every other language
                    ' switch in this class.
                    DscParam.DescricaoPT = Descricao.Text.Trim
                End If
            End If
            '
            Dim f As New ParamIdioma With {.Tag = "TipoDocumento", .DscParam = DscParam}
            ' On cancel, DscParam and the description box are left as they were.
            If f.ShowDialog() = DialogResult.OK Then
                ' DscParam takes what the dialog returns, so both save methods write the
                ' per-language texts edited there.
                DscParam = f.DscParam
                ' The box is refreshed in the interface language and falls back to the PT text
                ' when that language's entry is empty. For example, with Idioma 1 and DescricaoES
                ' = "", the box shows DescricaoPT. Idioma 2 and unknown values show PT directly.
                If Idioma = 0 Then
                    Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                ElseIf Idioma = 1 Then
                    Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                ElseIf Idioma = 2 Then
                    Descricao.Text = DscParam.DescricaoPT
                ElseIf Idioma = 3 Then
                    Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                ElseIf Idioma = 4 Then
                    Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                ElseIf Idioma = 5 Then
                    Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                ElseIf Idioma = 6 Then
                    Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                ElseIf Idioma = 7 Then
                    Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                ElseIf Idioma = 8 Then
                    Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                ElseIf Idioma = 9 Then
                    Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                ElseIf Idioma = 10 Then
                    Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                ElseIf Idioma = 11 Then
                    Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                ElseIf Idioma = 12 Then
                    Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                ElseIf Idioma = 13 Then
                    Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                ElseIf Idioma = 14 Then
                    Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                ElseIf Idioma = 15 Then
                    Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                ElseIf Idioma = 16 Then
                    Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                ElseIf Idioma = 17 Then
                    Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                ElseIf Idioma = 18 Then
                    Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                ElseIf Idioma = 19 Then
                    Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                ElseIf Idioma = 20 Then
                    Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                Else
                    Descricao.Text = DscParam.DescricaoPT
                End If
                ' Aplicar is enabled directly because assigning the same text to Descricao raises
                ' no TextChanged, yet entries in other languages may have changed in the dialog.
                Aplicar.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' DocContabilistico_CheckedChanged
    ''' </summary>
    Private Sub DocContabilistico_CheckedChanged(sender As Object, e As EventArgs) Handles DocInterno.CheckedChanged, DocContabilistico.CheckedChanged
        ' This follows the same rule as the text handler: only a switch made by the user between
        ' the two options enables Aplicar.
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' OK
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        'Verificar Opção para Alterar Tipo de Documento
        If Tag = "AlterarTipoDocumento" AndAlso
           Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ502", True) Then
            ' The form closes with OK only when the save succeeds, so a failed validation or
            ' update keeps it open with the user's data. AndAlso skips the access check when the
            ' Tag does not match, and the Tag matches at most one of the two blocks.
            If GravarTipoDocumento() Then
                DialogResult = DialogResult.OK
            End If
        End If

        'Verificar Opção de Incluir Tipo de Documento
        If Tag = "IncluirTipoDocumento" AndAlso
           Funcoes.VerificarAcesso(Principal.Utilizador, "WIZ502", True) Then
            ' The same access code used for editing is checked before inserting, and the dialog
            ' closes only after the row is inserted.
            If IncluirTipoDocumento() Then
                DialogResult = DialogResult.OK
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gravar Tipo de Documento.
    ''' </summary>
    Public Function GravarTipoDocumento() As Boolean

        'Validar Dados
        If ValidarDadosTipoDocumento() Then

            ' This builds 24 parameters, indices 0 to 23, since a VB array bound is the upper
            ' index. They hold one entry per language description, then the document kind and the
            ' two reference texts. The code is not among them; it appears only in the WHERE
            ' clause.
            Dim P(23) As ObsaRen.Functions.Param
            P(0).Campo = "DscTipMovBA" : P(0).Tipo = DbType.String : P(0).Valor = DscParam.DescricaoBA
            P(1).Campo = "DscTipMovBR" : P(1).Tipo = DbType.String : P(1).Valor = DscParam.DescricaoBR
            P(2).Campo = "DscTipMovCN" : P(2).Tipo = DbType.String : P(2).Valor = DscParam.DescricaoCN
            P(3).Campo = "DscTipMovCZ" : P(3).Tipo = DbType.String : P(3).Valor = DscParam.DescricaoCZ
            P(4).Campo = "DscTipMovDE" : P(4).Tipo = DbType.String : P(4).Valor = DscParam.DescricaoDE
            P(5).Campo = "DscTipMovEN" : P(5).Tipo = DbType.String : P(5).Valor = DscParam.DescricaoEN
            P(6).Campo = "DscTipMovES" : P(6).Tipo = DbType.String : P(6).Valor = DscParam.DescricaoES
            P(7).Campo = "DscTipMovFR" : P(7).Tipo = DbType.String : P(7).Valor = DscParam.DescricaoFR
            P(8).Campo = "DscTipMovHR" : P(8).Tipo = DbType.String : P(8).Valor = DscParam.DescricaoHR
            P(9).Campo = "DscTipMovHU" : P(9).Tipo = DbType.String : P(9).Valor = DscParam.DescricaoHU
            P(10).Campo = "DscTipMovIT" : P(10).Tipo = DbType.String : P(10).Valor = DscParam.DescricaoIT
            P(11).Campo = "DscTipMovNL" : P(11).Tipo = DbType.String : P(11).Valor = DscParam.DescricaoNL
            P(12).Campo = "DscTipMovNO" : P(12).Tipo = DbType.String : P(12).Valor = DscParam.DescricaoNO
            P(13).Campo = "DscTipMovPL" : P(13).Tipo = DbType.String : P(13).Valor = DscParam.DescricaoPL
            ' The PT description goes to the base column DscTipMov, which has no language suffix,
            ' unlike the other descriptions.
            P(14).Campo = "DscTipMov" : P(14).Tipo = DbType.String : P(14).Valor = DscParam.DescricaoPT
            P(15).Campo = "DscTipMovRO" : P(15).Tipo = DbType.String : P(15).Valor = DscParam.DescricaoRO
            P(16).Campo = "DscTipMovRU" : P(16).Tipo = DbType.String : P(16).Valor = DscParam.DescricaoRU
            P(17).Campo = "DscTipMovSA" : P(17).Tipo = DbType.String : P(17).Valor = DscParam.DescricaoSA
            P(18).Campo = "DscTipMovSR" : P(18).Tipo = DbType.String : P(18).Valor = DscParam.DescricaoSR
            P(19).Campo = "DscTipMovTH" : P(19).Tipo = DbType.String : P(19).Valor = DscParam.DescricaoTH
            P(20).Campo = "DscTipMovVN" : P(20).Tipo = DbType.String : P(20).Valor = DscParam.DescricaoVN
            ' The document kind is stored as 0 when DocContabilistico is checked and 1 otherwise.
            ' LerTipoDocumentos maps the same two values back to the option buttons.
            P(21).Campo = "CodTipDoc" : P(21).Tipo = DbType.Double : P(21).Valor = If(DocContabilistico.Checked, 0, 1)
            ' Both reference texts are stored exactly as typed, without Trim.
            P(22).Campo = "TxtRef01_" : P(22).Tipo = DbType.String : P(22).Valor = Ref01.Text
            P(23).Campo = "TxtRef02_" : P(23).Tipo = DbType.String : P(23).Valor = Ref02.Text

            '
            If Funcoes.BDActualizar("TipMovimento", P, "CodTipMov = '" & Funcoes.FixString(Codigo.Text) & "'") Then
                '
                With DirectCast(Principal.SelTiposDocumentos.LVParam, ListView).SelectedItems(0)
                    ' After a successful update, the item currently selected in the list of
                    ' Principal.SelTiposDocumentos is taken as the edited record. Its second
                    ' column receives the new trimmed description, so an item must be selected
                    ' there when this runs.
                    .SubItems(1).Text = Descricao.Text.Trim
                    ' Reselecting, focusing and scrolling keep the edited row highlighted and
                    ' visible once the form closes.
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
                '
                Principal.RegAlterado = True
                '
                Return True

            End If

        End If

        '
        Return False

    End Function

    ''' <summary>
    ''' Incluir Tipo de Documento.
    ''' </summary>
    Public Function IncluirTipoDocumento() As Boolean

        'Validar Dados
        If ValidarDadosTipoDocumento() Then

            ' This builds 25 parameters, indices 0 to 24. They are the same set as in
            ' GravarTipoDocumento with the key CodTipMov added first, because an insert must
            ' supply the code.
            Dim P(24) As ObsaRen.Functions.Param
            P(0).Campo = "CodTipMov" : P(0).Tipo = DbType.String : P(0).Valor = Codigo.Text
            P(1).Campo = "DscTipMovBA" : P(1).Tipo = DbType.String : P(1).Valor = DscParam.DescricaoBA
            P(2).Campo = "DscTipMovBR" : P(2).Tipo = DbType.String : P(2).Valor = DscParam.DescricaoBR
            P(3).Campo = "DscTipMovCN" : P(3).Tipo = DbType.String : P(3).Valor = DscParam.DescricaoCN
            P(4).Campo = "DscTipMovCZ" : P(4).Tipo = DbType.String : P(4).Valor = DscParam.DescricaoCZ
            P(5).Campo = "DscTipMovDE" : P(5).Tipo = DbType.String : P(5).Valor = DscParam.DescricaoDE
            P(6).Campo = "DscTipMovEN" : P(6).Tipo = DbType.String : P(6).Valor = DscParam.DescricaoEN
            P(7).Campo = "DscTipMovES" : P(7).Tipo = DbType.String : P(7).Valor = DscParam.DescricaoES
            P(8).Campo = "DscTipMovFR" : P(8).Tipo = DbType.String : P(8).Valor = DscParam.DescricaoFR
            P(9).Campo = "DscTipMovHR" : P(9).Tipo = DbType.String : P(9).Valor = DscParam.DescricaoHR
            P(10).Campo = "DscTipMovHU" : P(10).Tipo = DbType.String : P(10).Valor = DscParam.DescricaoHU
            P(11).Campo = "DscTipMovIT" : P(11).Tipo = DbType.String : P(11).Valor = DscParam.DescricaoIT
            P(12).Campo = "DscTipMovNL" : P(12).Tipo = DbType.String : P(12).Valor = DscParam.DescricaoNL
            P(13).Campo = "DscTipMovNO" : P(13).Tipo = DbType.String : P(13).Valor = DscParam.DescricaoNO
            P(14).Campo = "DscTipMovPL" : P(14).Tipo = DbType.String : P(14).Valor = DscParam.DescricaoPL
            ' As in the update, the PT text is written to the base DscTipMov column.
            P(15).Campo = "DscTipMov" : P(15).Tipo = DbType.String : P(15).Valor = DscParam.DescricaoPT
            P(16).Campo = "DscTipMovRO" : P(16).Tipo = DbType.String : P(16).Valor = DscParam.DescricaoRO
            P(17).Campo = "DscTipMovRU" : P(17).Tipo = DbType.String : P(17).Valor = DscParam.DescricaoRU
            P(18).Campo = "DscTipMovSA" : P(18).Tipo = DbType.String : P(18).Valor = DscParam.DescricaoSA
            P(19).Campo = "DscTipMovSR" : P(19).Tipo = DbType.String : P(19).Valor = DscParam.DescricaoSR
            P(20).Campo = "DscTipMovTH" : P(20).Tipo = DbType.String : P(20).Valor = DscParam.DescricaoTH
            P(21).Campo = "DscTipMovVN" : P(21).Tipo = DbType.String : P(21).Valor = DscParam.DescricaoVN
            ' 0 means DocContabilistico is checked and 1 means DocInterno, the mapping read back
            ' in LerTipoDocumentos.
            P(22).Campo = "CodTipDoc" : P(22).Tipo = DbType.Double : P(22).Valor = If(DocContabilistico.Checked, 0, 1)
            P(23).Campo = "TxtRef01_" : P(23).Tipo = DbType.String : P(23).Valor = Ref01.Text
            P(24).Campo = "TxtRef02_" : P(24).Tipo = DbType.String : P(24).Valor = Ref02.Text
            '
            If Funcoes.BDInserir("TipMovimento", P) Then
                '
                Dim l As ListViewItem = New ListViewItem With {.Text = Codigo.Text.Trim}
                ' The new entry follows the list's columns: the trimmed code as item text and the
                ' trimmed description as the first subitem.
                l.SubItems.Add(Descricao.Text.Trim)
                ' Items.Add returns the item it added. That item is then selected, focused and
                ' scrolled into view so the new record stands out in the list.
                l = DirectCast(Principal.SelTiposDocumentos.LVParam, ListView).Items.Add(l)
                If l IsNot Nothing Then
                    l.Selected = True
                    l.Focused = True
                    l.EnsureVisible()
                End If
                '
                Principal.RegAlterado = True
                '
                Return True

            End If

        End If

        '
        Return False

    End Function

    ''' <summary>
    ''' Ler Tipos Documentos
    ''' </summary>
    Public Sub LerTipoDocumentos()

        'DECLARAÇÕES
        Dim Sql As String = String.Empty

        '
        Alterar = False

        '
        Sql = "SELECT DscTipMov, DscTipMovBA, DscTipMovBR, DscTipMovCN, DscTipMovCZ, DscTipMovDE, DscTipMovEN, " &
              "DscTipMovES, DscTipMovFR, DscTipMovHR, DscTipMovHU, DscTipMovIT, DscTipMovNL, DscTipMovNO, " &
              "DscTipMovPL, DscTipMovRO, DscTipMovRU, DscTipMovSA, DscTipMovSR, DscTipMovTH, DscTipMovVN, " &
              "CodTipDoc, TxtRef01_, TxtRef02_ " &
              "FROM TipMovimento " &
              "WHERE CodTipMov = '" & Funcoes.FixString(Codigo.Text) & "'"

        '
        Using DtSet As DataSet = Funcoes.BDSelect(Sql)
            ' When the query returns no table or no row, the fields stay as they are and DscParam
            ' keeps its earlier values.
            If DtSet.Tables.Count <> 0 AndAlso
               DtSet.Tables(0).Rows.Count <> 0 Then
                ' Any exception while reading the row, such as a missing column or a value that
                ' cannot be converted, is shown in the error form. Fields set before the failure
                ' keep their new values.
                Try
                    '
                    With DtSet.Tables(0).Rows(0)
                        '
                        DscParam.DescricaoBA = If(Not .IsNull("DscTipMovBA"), CType(.Item("DscTipMovBA"), String), "")
                        ' Each NULL column becomes an empty string, so the language fallback below
                        ' can test against "" without checking for NULL.
                        DscParam.DescricaoBR = If(Not .IsNull("DscTipMovBR"), CType(.Item("DscTipMovBR"), String), "")
                        DscParam.DescricaoCN = If(Not .IsNull("DscTipMovCN"), CType(.Item("DscTipMovCN"), String), "")
                        DscParam.DescricaoCZ = If(Not .IsNull("DscTipMovCZ"), CType(.Item("DscTipMovCZ"), String), "")
                        DscParam.DescricaoDE = If(Not .IsNull("DscTipMovDE"), CType(.Item("DscTipMovDE"), String), "")
                        DscParam.DescricaoEN = If(Not .IsNull("DscTipMovEN"), CType(.Item("DscTipMovEN"), String), "")
                        DscParam.DescricaoES = If(Not .IsNull("DscTipMovES"), CType(.Item("DscTipMovES"), String), "")
                        DscParam.DescricaoFR = If(Not .IsNull("DscTipMovFR"), CType(.Item("DscTipMovFR"), String), "")
                        DscParam.DescricaoHR = If(Not .IsNull("DscTipMovHR"), CType(.Item("DscTipMovHR"), String), "")
                        DscParam.DescricaoHU = If(Not .IsNull("DscTipMovHU"), CType(.Item("DscTipMovHU"), String), "")
                        DscParam.DescricaoIT = If(Not .IsNull("DscTipMovIT"), CType(.Item("DscTipMovIT"), String), "")
                        DscParam.DescricaoNL = If(Not .IsNull("DscTipMovNL"), CType(.Item("DscTipMovNL"), String), "")
                        DscParam.DescricaoNO = If(Not .IsNull("DscTipMovNO"), CType(.Item("DscTipMovNO"), String), "")
                        DscParam.DescricaoPL = If(Not .IsNull("DscTipMovPL"), CType(.Item("DscTipMovPL"), String), "")
                        ' The base column DscTipMov feeds the PT slot, mirroring both save
                        ' methods.
                        DscParam.DescricaoPT = If(Not .IsNull("DscTipMov"), CType(.Item("DscTipMov"), String), "")
                        DscParam.DescricaoRO = If(Not .IsNull("DscTipMovRO"), CType(.Item("DscTipMovRO"), String), "")
                        DscParam.DescricaoRU = If(Not .IsNull("DscTipMovRU"), CType(.Item("DscTipMovRU"), String), "")
                        DscParam.DescricaoSA = If(Not .IsNull("DscTipMovSA"), CType(.Item("DscTipMovSA"), String), "")
                        DscParam.DescricaoSR = If(Not .IsNull("DscTipMovSR"), CType(.Item("DscTipMovSR"), String), "")
                        DscParam.DescricaoTH = If(Not .IsNull("DscTipMovTH"), CType(.Item("DscTipMovTH"), String), "")
                        DscParam.DescricaoVN = If(Not .IsNull("DscTipMovVN"), CType(.Item("DscTipMovVN"), String), "")

                        '
                        If Idioma = 0 Then
                            ' The box shows the description for the interface language, or PT when
                            ' that entry is empty. For example, with Idioma 13 and DescricaoDE =
                            ' "", it shows DescricaoPT. Because Alterar is False here, these
                            ' assignments do not enable Aplicar.
                            Descricao.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                        ElseIf Idioma = 1 Then
                            Descricao.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                        ElseIf Idioma = 2 Then
                            Descricao.Text = DscParam.DescricaoPT
                        ElseIf Idioma = 3 Then
                            Descricao.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                        ElseIf Idioma = 4 Then
                            Descricao.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                        ElseIf Idioma = 5 Then
                            Descricao.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                        ElseIf Idioma = 6 Then
                            Descricao.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                        ElseIf Idioma = 7 Then
                            Descricao.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                        ElseIf Idioma = 8 Then
                            Descricao.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                        ElseIf Idioma = 9 Then
                            Descricao.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                        ElseIf Idioma = 10 Then
                            Descricao.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                        ElseIf Idioma = 11 Then
                            Descricao.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                        ElseIf Idioma = 12 Then
                            Descricao.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                        ElseIf Idioma = 13 Then
                            Descricao.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                        ElseIf Idioma = 14 Then
                            Descricao.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                        ElseIf Idioma = 15 Then
                            Descricao.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                        ElseIf Idioma = 16 Then
                            Descricao.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                        ElseIf Idioma = 17 Then
                            Descricao.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                        ElseIf Idioma = 18 Then
                            Descricao.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                        ElseIf Idioma = 19 Then
                            Descricao.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                        ElseIf Idioma = 20 Then
                            Descricao.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                        Else
                            Descricao.Text = DscParam.DescricaoPT
                        End If

                        '
                        If Not .IsNull("CodTipDoc") AndAlso .Item("CodTipDoc") = 0 Then
                            ' CodTipDoc 0 checks DocContabilistico and 1 checks DocInterno. NULL
                            ' or any other value falls back to DocContabilistico, the same default
                            ' insert mode uses.
                            DocContabilistico.Checked = True
                        ElseIf Not .IsNull("CodTipDoc") AndAlso .Item("CodTipDoc") = 1 Then
                            DocInterno.Checked = True
                        Else
                            DocContabilistico.Checked = True
                        End If
                        ' The references use CStr where the descriptions use CType. Both produce a
                        ' String, with NULL mapped to "".
                        Ref01.Text = If(Not .IsNull("TxtRef01_"), CStr(.Item("TxtRef01_")), "")
                        Ref02.Text = If(Not .IsNull("TxtRef02_"), CStr(.Item("TxtRef02_")), "")

                    End With

                Catch ex As Exception

                    ' The ObsaRen error form gets the product and the exception message and is
                    ' shown modally before the method continues.
                    Dim f As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    f.CodErro.Text = ex.Message
                    f.ShowDialog()

                End Try
            End If
            '
            DtSet.Clear()
        End Using

        '
        Alterar = True

    End Sub

    ''' <summary>
    ''' Validar Dados Tipo de Documento
    ''' </summary>
    Public Function ValidarDadosTipoDocumento() As Boolean

        'Codigo
        If Codigo.Text.Trim = String.Empty Then
            ' Checks run in this order: code, description, then duplicate code. The first failure
            ' shows its message, moves focus to that field and returns False, so neither save
            ' method builds its parameters. A code made only of spaces counts as empty.
            MsgBox(Funcoes.LoadString("F0548"), MsgBoxStyle.Information, Funcoes.LoadString("F0020")) 'Tem de indicar um Código válido.
            Codigo.Focus()
            Return False
        End If

        'Descricao
        If Descricao.Text.Trim = String.Empty Then
            ' The description must contain non-blank text in the box, which shows the interface
            ' language.
            MsgBox(Funcoes.LoadString("F0549"), MsgBoxStyle.Information, Funcoes.LoadString("F0020")) 'Tem de indicar uma Descrição.
            Descricao.Focus()
            Return False
        End If

        'Verificar se o Codigo já Existe. Se for inserir regista
        If Tag = "IncluirTipoDocumento" Then

            ' The duplicate check runs only when inserting, because in edit mode the code is
            ' locked to a row that already exists. The code goes through FixString before being
            ' placed inside the quoted literal, as in LerTipoDocumentos.
            Dim Sql As String = "SELECT CodTipMov " &
                              "FROM TipMovimento " &
                              "WHERE CodTipMov = '" & Funcoes.FixString(Codigo.Text) & "'"

            '
            Using DtSet As DataSet = Funcoes.BDSelect(Sql)
                ' Any returned row means the code is already in use, so the user is told, focus
                ' goes back to Codigo and validation fails.
                If DtSet.Tables.Count <> 0 AndAlso
                   DtSet.Tables(0).Rows.Count <> 0 Then
                    MsgBox(Funcoes.LoadString("F0550"), MsgBoxStyle.Information, Funcoes.LoadString("F0020")) 'Este Código já existe.
                    Codigo.Focus()
                    ' The DataSet is cleared on both the duplicate path and the normal path before
                    ' the Using block disposes it.
                    DtSet.Clear()
                    Return False
                End If
                '
                DtSet.Clear()
            End Using

        End If

        '
        If Idioma = 0 Then
            ' Only after every check passes is the typed description written into DscParam, in the
            ' slot for the interface language (0 EN up to 20 SR, anything else PT). This is how
            ' the text on screen reaches its column on save. Validation therefore changes DscParam
            ' and must run before the parameter arrays are built, which both save methods ensure.
            DscParam.DescricaoEN = Descricao.Text.Trim
        ElseIf Idioma = 1 Then
            DscParam.DescricaoES = Descricao.Text.Trim
        ElseIf Idioma = 2 Then
            DscParam.DescricaoPT = Descricao.Text.Trim
        ElseIf Idioma = 3 Then
            DscParam.DescricaoRO = Descricao.Text.Trim
        ElseIf Idioma = 4 Then
            DscParam.DescricaoFR = Descricao.Text.Trim
        ElseIf Idioma = 5 Then
            DscParam.DescricaoBR = Descricao.Text.Trim
        ElseIf Idioma = 6 Then
            DscParam.DescricaoRU = Descricao.Text.Trim
        ElseIf Idioma = 7 Then
            DscParam.DescricaoVN = Descricao.Text.Trim
        ElseIf Idioma = 8 Then
            DscParam.DescricaoIT = Descricao.Text.Trim
        ElseIf Idioma = 9 Then
            DscParam.DescricaoCZ = Descricao.Text.Trim
        ElseIf Idioma = 10 Then
            DscParam.DescricaoPL = Descricao.Text.Trim
        ElseIf Idioma = 11 Then
            DscParam.DescricaoNO = Descricao.Text.Trim
        ElseIf Idioma = 12 Then
            DscParam.DescricaoTH = Descricao.Text.Trim
        ElseIf Idioma = 13 Then
            DscParam.DescricaoDE = Descricao.Text.Trim
        ElseIf Idioma = 14 Then
            DscParam.DescricaoCN = Descricao.Text.Trim
        ElseIf Idioma = 15 Then
            DscParam.DescricaoSA = Descricao.Text.Trim
        ElseIf Idioma = 16 Then
            DscParam.DescricaoNL = Descricao.Text.Trim
        ElseIf Idioma = 17 Then
            DscParam.DescricaoHU = Descricao.Text.Trim
        ElseIf Idioma = 18 Then
            DscParam.DescricaoHR = Descricao.Text.Trim
        ElseIf Idioma = 19 Then
            DscParam.DescricaoBA = Descricao.Text.Trim
        ElseIf Idioma = 20 Then
            DscParam.DescricaoSR = Descricao.Text.Trim
        Else
            DscParam.DescricaoPT = Descricao.Text.Trim
        End If

        '
        If Tag = "IncluirTipoDocumento" Then
            ' When inserting, the PT slot is filled with the typed description if it is still
            ' empty, so the new row always gets a DscTipMov value. For example, with Idioma 0 and
            ' "Invoice" typed, both DescricaoEN and DescricaoPT become "Invoice". In edit mode an
            ' empty PT is left unchanged.
            If String.IsNullOrEmpty(DscParam.DescricaoPT) Then
                DscParam.DescricaoPT = Descricao.Text.Trim
            End If
        End If

        '
        Return True

    End Function

End Class
