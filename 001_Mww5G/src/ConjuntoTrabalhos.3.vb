' Filter panel of a form that searches a set of work orders. Each code box keeps the typed text in
' Text and the resolved code in Tag. When a box loses focus, its LostFocus handler reconciles Tag
' with Text and calls the matching Carregar method, which reloads the cached Reg record only when
' its code differs from Tag, then writes the record's code and uppercased description back into
' the box. Enter in most filter controls runs ProcurarRegistos, while F4 or clicking a field's
' label opens the matching Seleccionar picker. Empty time boxes next to date bounds get a default
' time, and choosing the second tab runs VerificarEstadosOT.
Imports GalteTra
Imports ObsaRen.Constantes
Imports ObsaRen.Funcoes
Imports ObsaRen.Parametros
Imports Mww5G.Principal
Imports WinCtrl
Imports WinCtrl.TimeControl


Partial Public Class ConjuntoTrabalhos
#Region "Funções"
    ''' <summary>
    ''' Reloads RegCausa through Parametros.CarregarCausa only when the cached code is empty or
    ''' differs from CodCausa.Tag, so repeated calls with the same code make no new lookup. Tag and
    ''' Text are then always rewritten from the record, so the box shows the record's code and
    ''' uppercased description whether or not a lookup ran.
    ''' </summary>
    Public Sub CarregarCausa()
        With RegCausa
            If String.IsNullOrEmpty(.CodCausa) OrElse .CodCausa <> CodCausa.Tag Then
                .CodCausa = CodCausa.Tag
                Parametros.CarregarCausa(RegCausa)
            End If
            CodCausa.Tag = .CodCausa
            CodCausa.Text = .Texto.ToUpper()
        End With
    End Sub

    ''' <summary>
    ''' Same cache-then-display pattern as CarregarCausa, but the lookup is scoped. It passes
    ''' LoginEntidade.CodeText when that is non-empty, and Utilizador otherwise. A record that
    ''' reports itself inactive is also shown in grey, and any other record in the normal window
    ''' text colour.
    ''' </summary>
    Public Sub CarregarCentroCusto()
        With RegCentroCusto
            If String.IsNullOrEmpty(.CodCenCusto) OrElse .CodCenCusto <> CodCenCusto.Tag Then
                .CodCenCusto = CodCenCusto.Tag
                If LoginEntidade.CodeText <> vbNullString Then Parametros.CarregarCentroCusto(RegCentroCusto, LoginEntidade.CodeText) Else Parametros.CarregarCentroCusto(RegCentroCusto, Utilizador)
            End If
            'Marcar a centro de custo a cinzento se esta estiver inativo
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper()
        End With
    End Sub

    ''' <summary>
    ''' Loads RegCliente with the same scoping rule as CarregarCentroCusto: the login entity's code
    ''' when one is set, otherwise Utilizador. A lookup runs only when the cached client code is
    ''' empty or differs from CodCliente.Tag.
    ''' </summary>
    Public Sub CarregarCliente()
        With RegCliente
            If String.IsNullOrEmpty(.CodCliente) OrElse .CodCliente <> CodCliente.Tag Then
                .CodCliente = CodCliente.Tag
                If LoginEntidade.CodeText <> vbNullString Then Funções.CarregarCliente(RegCliente, LoginEntidade.CodeText) Else Funções.CarregarCliente(RegCliente, Utilizador)
            End If
            CodCliente.Tag = .CodCliente
            CodCliente.Text = .Texto.ToUpper()
        End With
    End Sub

    ''' <summary>
    ''' Reloads RegEspecialidade only on an empty or changed code, then shows the record's code and
    ''' uppercased description in CodEspecialidade.
    ''' </summary>
    Public Sub CarregarEspecialidade()
        With RegEspecialidade
            If String.IsNullOrEmpty(.CodEspecialidade) OrElse .CodEspecialidade <> CodEspecialidade.Tag Then
                .CodEspecialidade = CodEspecialidade.Tag
                Funções.CarregarEspecialidade(RegEspecialidade)
            End If
            CodEspecialidade.Tag = .CodEspecialidade
            CodEspecialidade.Text = .Texto.ToUpper()
        End With
    End Sub

    ''' <summary>
    ''' The FMP record depends on two boxes, so the cache is checked against both CodFMP.Tag and
    ''' CodObjecto.Tag. For example, with CodFMP.Tag unchanged at "F1" and CodObjecto.Tag going from
    ''' "O1" to "O2", the second comparison fails, both codes are copied in and Funções.CarregarFMP
    ''' runs again for the new object.
    ''' </summary>
    Public Sub CarregarFMP()
        With RegFMP
            If String.IsNullOrEmpty(.CodFMP) OrElse String.IsNullOrEmpty(.CodObjecto) OrElse .CodFMP <> CodFMP.Tag OrElse .CodObjecto <> CodObjecto.Tag Then
                .CodFMP = CodFMP.Tag
                .CodObjecto = CodObjecto.Tag
                Funções.CarregarFMP(RegFMP)
            End If
            CodFMP.Tag = .CodFMP
            CodFMP.Text = .Texto.ToUpper()
            'Marcar a FMP a cinzento se esta estiver inactiva
            CodFMP.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
        End With
    End Sub

    ''' <summary>
    ''' Reloads RegFornecedor only when its code is empty or differs from CodFornecedor.Tag, then
    ''' shows the record's code and uppercased description.
    ''' </summary>
    Public Sub CarregarFornecedor()
        With RegFornecedor
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CodFornecedor.Tag
                Funções.CarregarFornecedor(RegFornecedor)
            End If
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper()
        End With
    End Sub

    ''' <summary>
    ''' The record field is named CodLocalizacao but the box is CodLocal, and the loader is
    ''' Parametros.CarregarLocalObjecto. The cache check and the write-back follow the same pattern
    ''' as the other Carregar methods.
    ''' </summary>
    Public Sub CarregarLocalizacao()
        With RegLocalizacao
            If String.IsNullOrEmpty(.CodLocalizacao) OrElse .CodLocalizacao <> CodLocal.Tag Then
                .CodLocalizacao = CodLocal.Tag
                Parametros.CarregarLocalObjecto(RegLocalizacao)
            End If
            CodLocal.Tag = .CodLocalizacao
            CodLocal.Text = .Texto.ToUpper()
        End With
    End Sub
#End Region

#Region "Eventos"
#Region "CodFMP"
    ''' <summary>
    ''' Decides which code to keep in Tag before reloading. Empty text clears Tag. If Text still
    ''' starts with the current Tag, as with Tag "A12" and Text "A12 - BOMBA" after a load, Tag is
    ''' kept, so the displayed description does not replace the code. Otherwise the whole Text
    ''' becomes the new code, as when the user types "B7" over it. CarregarFMP then refreshes the
    ''' box from the record.
    ''' </summary>
    Private Sub CodFMP_LostFocus(sender As Object, e As EventArgs) Handles CodFMP.LostFocus
        If CodFMP.Text = "" Then
            CodFMP.Tag = ""
        Else
            If CodFMP.Tag <> "" Then
                If Not CodFMP.Text.StartsWith(CodFMP.Tag) Then
                    CodFMP.Tag = CodFMP.Text
                End If
            Else
                CodFMP.Tag = CodFMP.Text
            End If
        End If
        CarregarFMP()
    End Sub
#End Region

#Region "CodFornecedor"
    ''' <summary>
    ''' Enter runs the search directly and F4 opens the supplier picker. No other keys are handled
    ''' here.
    ''' </summary>
    Private Sub CodFornecedor_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarFornecedor()
        End If
    End Sub

    ''' <summary>
    ''' Same Tag reconciliation as CodFMP_LostFocus, followed by CarregarFornecedor.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(sender As Object, e As EventArgs) Handles CodFornecedor.LostFocus
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        Else
            If CodFornecedor.Tag <> "" Then
                If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then
                    CodFornecedor.Tag = CodFornecedor.Text
                End If
            Else
                CodFornecedor.Tag = CodFornecedor.Text
            End If
        End If
        CarregarFornecedor()
    End Sub
#End Region

#Region "CodLocal"
    Private Sub CodLocal_KeyDown(sender As Object, e As KeyEventArgs) Handles CodLocal.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarLocalizacao()
        End If
    End Sub

    ''' <summary>
    ''' Typing a dot clears Tag so that the next LostFocus takes the whole Text as the code. Without
    ''' this, extending "L1" to "L1.2" would keep Tag "L1", because "L1.2" still starts with "L1".
    ''' </summary>
    Private Sub CodLocal_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodLocal.KeyPress
        If CStr(e.KeyChar) = "." Then CodLocal.Tag = ""
    End Sub

    ''' <summary>
    ''' Tag reconciliation as in CodFMP_LostFocus. Together with the dot rule in CodLocal_KeyPress,
    ''' a longer code typed after a dot replaces the old one.
    ''' </summary>
    Private Sub CodLocal_LostFocus(sender As Object, e As EventArgs) Handles CodLocal.LostFocus
        If CodLocal.Text = "" Then
            CodLocal.Tag = ""
        Else
            If CodLocal.Tag <> "" Then
                If Not CodLocal.Text.StartsWith(CodLocal.Tag) Then
                    CodLocal.Tag = CodLocal.Text
                End If
            Else
                CodLocal.Tag = CodLocal.Text
            End If
        End If
        CarregarLocalizacao()
    End Sub
#End Region

#Region "CodObjecto"
    ''' <summary>
    ''' Selects the whole object code on entry so that typing replaces it instead of appending to
    ''' the shown description.
    ''' </summary>
    Private Sub CodObjecto_GotFocus(sender As Object, e As EventArgs) Handles CodObjecto.GotFocus
        CodObjecto.SelectAll()
    End Sub

    Private Sub CodObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarObjecto()
        End If
    End Sub

    ''' <summary>
    ''' Reconciles Tag with Text and then calls CarregarObjecto. Because CarregarFMP also compares
    ''' CodObjecto.Tag, a change here makes the next CarregarFMP reload the FMP record.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodObjecto.LostFocus
        If CodObjecto.Text = "" Then
            CodObjecto.Tag = ""
        Else
            If CodObjecto.Tag <> "" Then
                If Not CodObjecto.Text.StartsWith(CodObjecto.Tag) Then
                    CodObjecto.Tag = CodObjecto.Text
                End If
            Else
                CodObjecto.Tag = CodObjecto.Text
            End If
        End If
        CarregarObjecto()
    End Sub
#End Region

#Region "CodOrgao"
    ''' <summary>
    ''' Enter searches and F4 opens the picker for CodOrgao.
    ''' </summary>
    Private Sub CodOrgao_KeyDown(sender As Object, e As KeyEventArgs) Handles CodOrgao.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarOrgao()
        End If
    End Sub

    ''' <summary>
    ''' Tag reconciliation as in CodFMP_LostFocus, then CarregarOrgao.
    ''' </summary>
    Private Sub CodOrgao_LostFocus(sender As Object, e As EventArgs) Handles CodOrgao.LostFocus
        If CodOrgao.Text = "" Then
            CodOrgao.Tag = ""
        Else
            If CodOrgao.Tag <> "" Then
                If Not CodOrgao.Text.StartsWith(CodOrgao.Tag) Then
                    CodOrgao.Tag = CodOrgao.Text
                End If
            Else
                CodOrgao.Tag = CodOrgao.Text
            End If
        End If
        CarregarOrgao()
    End Sub
#End Region

#Region "CodPedido"
    ''' <summary>
    ''' This box has no F4 picker, so only Enter is handled.
    ''' </summary>
    Private Sub CodPedido_KeyDown(sender As Object, e As KeyEventArgs) Handles CodPedido.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' Tag reconciliation as in CodFMP_LostFocus, then CarregarPedido.
    ''' </summary>
    Private Sub CodPedido_LostFocus(sender As Object, e As EventArgs) Handles CodPedido.LostFocus
        If CodPedido.Text = "" Then
            CodPedido.Tag = ""
        Else
            If CodPedido.Tag <> "" Then
                If Not CodPedido.Text.StartsWith(CodPedido.Tag) Then
                    CodPedido.Tag = CodPedido.Text
                End If
            Else
                CodPedido.Tag = CodPedido.Text
            End If
        End If
        CarregarPedido()
    End Sub
#End Region

#Region "CodProjecto"

    ''' <summary>
    ''' Enter searches and F4 opens the project picker.
    ''' </summary>
    Private Sub CodProjecto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodProjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarProjecto()
        End If
    End Sub

    ''' <summary>
    ''' Tag reconciliation as in CodFMP_LostFocus, then CarregarProjecto.
    ''' </summary>
    Private Sub CodProjecto_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodProjecto.LostFocus
        If CodProjecto.Text = "" Then
            CodProjecto.Tag = ""
        Else
            If CodProjecto.Tag <> "" Then
                If Not CodProjecto.Text.StartsWith(CodProjecto.Tag) Then
                    CodProjecto.Tag = CodProjecto.Text
                End If
            Else
                CodProjecto.Tag = CodProjecto.Text
            End If
        End If
        CarregarProjecto()
    End Sub

#End Region

#Region "CodResponsavel"
    ''' <summary>
    ''' Enter searches and F4 opens the picker for CodResponsavel.
    ''' </summary>
    Private Sub CodResponsavel_KeyDown(sender As Object, e As KeyEventArgs) Handles CodResponsavel.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarResponsavel()
        End If
    End Sub

    ''' <summary>
    ''' Tag reconciliation as in CodFMP_LostFocus, then CarregarResponsavel.
    ''' </summary>
    Private Sub CodResponsavel_LostFocus(sender As Object, e As EventArgs) Handles CodResponsavel.LostFocus
        If CodResponsavel.Text = "" Then
            CodResponsavel.Tag = ""
        Else
            If CodResponsavel.Tag <> "" Then
                If Not CodResponsavel.Text.StartsWith(CodResponsavel.Tag) Then
                    CodResponsavel.Tag = CodResponsavel.Text
                End If
            Else
                CodResponsavel.Tag = CodResponsavel.Text
            End If
        End If
        CarregarResponsavel()
    End Sub
#End Region

#Region "CodSintoma"
    ''' <summary>
    ''' Enter searches and F4 opens the picker for CodSintoma.
    ''' </summary>
    Private Sub CodSintoma_KeyDown(sender As Object, e As KeyEventArgs) Handles CodSintoma.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarSintoma()
        End If
    End Sub

    ''' <summary>
    ''' Tag reconciliation as in CodFMP_LostFocus, then CarregarSintoma.
    ''' </summary>
    Private Sub CodSintoma_LostFocus(sender As Object, e As EventArgs) Handles CodSintoma.LostFocus
        If CodSintoma.Text = "" Then
            CodSintoma.Tag = ""
        Else
            If CodSintoma.Tag <> "" Then
                If Not CodSintoma.Text.StartsWith(CodSintoma.Tag) Then
                    CodSintoma.Tag = CodSintoma.Text
                End If
            Else
                CodSintoma.Tag = CodSintoma.Text
            End If
        End If
        CarregarSintoma()
    End Sub
#End Region

#Region "CodSistema"
    ''' <summary>
    ''' Enter searches and F4 opens the picker for CodSistema.
    ''' </summary>
    Private Sub CodSistema_KeyDown(sender As Object, e As KeyEventArgs) Handles CodSistema.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarSistema()
        End If
    End Sub

    ''' <summary>
    ''' Same dot rule as CodLocal_KeyPress: a dot makes the next LostFocus treat the full text as a
    ''' new code, even when that text starts with the old one.
    ''' </summary>
    Private Sub CodSistema_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodSistema.KeyPress
        If CStr(e.KeyChar) = "." Then CodSistema.Tag = ""
    End Sub

    ''' <summary>
    ''' Tag reconciliation as in CodFMP_LostFocus, then CarregarSistema.
    ''' </summary>
    Private Sub CodSistema_LostFocus(sender As Object, e As EventArgs) Handles CodSistema.LostFocus
        If CodSistema.Text = "" Then
            CodSistema.Tag = ""
        Else
            If CodSistema.Tag <> "" Then
                If Not CodSistema.Text.StartsWith(CodSistema.Tag) Then
                    CodSistema.Tag = CodSistema.Text
                End If
            Else
                CodSistema.Tag = CodSistema.Text
            End If
        End If
        CarregarSistema()
    End Sub
#End Region

#Region "CodTipoObjecto"
    ''' <summary>
    ''' Enter searches and F4 opens the picker for CodTipoObjecto.
    ''' </summary>
    Private Sub CodTipoObjecto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodTipoObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarTipoObjecto()
        End If
    End Sub

    ''' <summary>
    ''' Tag reconciliation as in CodFMP_LostFocus, then CarregarTipoObjecto.
    ''' </summary>
    Private Sub CodTipoObjecto_LostFocus(sender As Object, e As EventArgs) Handles CodTipoObjecto.LostFocus
        If CodTipoObjecto.Text = "" Then
            CodTipoObjecto.Tag = ""
        Else
            If CodTipoObjecto.Tag <> "" Then
                If Not CodTipoObjecto.Text.StartsWith(CodTipoObjecto.Tag) Then
                    CodTipoObjecto.Tag = CodTipoObjecto.Text
                End If
            Else
                CodTipoObjecto.Tag = CodTipoObjecto.Text
            End If
        End If
        CarregarTipoObjecto()
    End Sub
#End Region

#Region "CodTrabPendente"
    ''' <summary>
    ''' Enter searches and F4 opens the picker for CodTrabPendente.
    ''' </summary>
    Private Sub CodTrabPendente_KeyDown(sender As Object, e As KeyEventArgs) Handles CodTrabPendente.KeyDown
        If e.KeyCode = Keys.Enter Then
            ProcurarRegistos()
        ElseIf e.KeyCode = Keys.F4 Then
            SeleccionarTrabPendente()
        End If
    End Sub

    ''' <summary>
    ''' Tag reconciliation as in CodFMP_LostFocus, then CarregarTrabPendente.
    ''' </summary>
    Private Sub CodTrabPendente_LostFocus(sender As Object, e As EventArgs) Handles CodTrabPendente.LostFocus
        If CodTrabPendente.Text = "" Then
            CodTrabPendente.Tag = ""
        Else
            If CodTrabPendente.Tag <> "" Then
                If Not CodTrabPendente.Text.StartsWith(CodTrabPendente.Tag) Then
                    CodTrabPendente.Tag = CodTrabPendente.Text
                End If
            Else
                CodTrabPendente.Tag = CodTrabPendente.Text
            End If
        End If
        CarregarTrabPendente()
    End Sub
#End Region

#Region "CodigoOT"
    ''' <summary>
    ''' One handler serves six controls and casts sender to TextBox. Every control added to this
    ''' Handles list must therefore be a TextBox or derive from it, or the cast throws
    ''' InvalidCastException.
    ''' </summary>
    Private Sub CodigoOT_GotFocus(sender As Object, e As EventArgs) Handles TarefasP.GotFocus, TarefasR.GotFocus, CodOT2.GotFocus, CodOT1.GotFocus, CodigoOT.GotFocus, DescricaoOT.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Enter in any of the same six boxes runs the search.
    ''' </summary>
    Private Sub CodigoOT_KeyDown(sender As Object, e As KeyEventArgs) Handles TarefasP.KeyDown, TarefasR.KeyDown, CodOT2.KeyDown, CodOT1.KeyDown, CodigoOT.KeyDown, DescricaoOT.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub
#End Region

#Region "Cursos"
    ''' <summary>
    ''' When an upper date bound is set and its time box is empty, the time defaults to "23:59"
    ''' (today's midnight plus 23h59m), so the range reaches the end of that day. A time already
    ''' typed is left alone.
    ''' </summary>
    Private Sub CursoA_LostFocus(sender As Object, e As EventArgs) Handles CursoA.LostFocus
        If IsDate(CursoA.DateValue) And String.IsNullOrEmpty(HoraCursoA.Text) Then HoraCursoA.Text = CDate(Now.Date).AddHours(23).AddMinutes(59).ToString("HH:mm")
    End Sub

    ''' <summary>
    ''' The lower bound gets "00:00", today's date at midnight formatted as HH:mm, so the range
    ''' starts at the beginning of that day. Only the time of day is used; the date part of Now is
    ''' discarded by the format.
    ''' </summary>
    Private Sub CursoDe_LostFocus(sender As Object, e As EventArgs) Handles CursoDe.LostFocus
        If IsDate(CursoDe.DateValue) And String.IsNullOrEmpty(HoraCursoDe.Text) Then HoraCursoDe.Text = CDate(Now.Date).ToString("HH:mm")
    End Sub
#End Region

#Region "Encerrada"
    ''' <summary>
    ''' Same end-of-day default as CursoA_LostFocus, for the closed-date upper bound.
    ''' </summary>
    Private Sub EncerradaA_LostFocus(sender As Object, e As EventArgs) Handles EncerradaA.LostFocus
        If IsDate(EncerradaA.DateValue) And String.IsNullOrEmpty(HoraEncerradaA.Text) Then HoraEncerradaA.Text = CDate(Now.Date).AddHours(23).AddMinutes(59).ToString("HH:mm")
    End Sub

    ''' <summary>
    ''' Same start-of-day default as CursoDe_LostFocus, for the closed-date lower bound.
    ''' </summary>
    Private Sub EncerradaDe_LostFocus(sender As Object, e As EventArgs) Handles EncerradaDe.LostFocus
        If IsDate(EncerradaDe.DateValue) And String.IsNullOrEmpty(HoraEncerradaDe.Text) Then HoraEncerradaDe.Text = CDate(Now.Date).ToString("HH:mm")
    End Sub
#End Region

#Region "Especialidade"
    ''' <summary>
    ''' After the picker, focus returns to the code box, so its LostFocus reconciliation runs when
    ''' the user moves on.
    ''' </summary>
    Private Sub Especialidade_Click(sender As Object, e As EventArgs) Handles Especialidade.Click
        SeleccionarEspecialidade()
        CodEspecialidade.Focus()
    End Sub
#End Region

#Region "Executada"
    ''' <summary>
    ''' End-of-day "23:59" default for the executed-date upper bound when its time is empty.
    ''' </summary>
    Private Sub ExecutadaA_LostFocus(sender As Object, e As EventArgs) Handles ExecutadaA.LostFocus
        If IsDate(ExecutadaA.DateValue) And String.IsNullOrEmpty(HoraExecutadaA.Text) Then HoraExecutadaA.Text = CDate(Now.Date).AddHours(23).AddMinutes(59).ToString("HH:mm")
    End Sub

    ''' <summary>
    ''' Start-of-day "00:00" default for the executed-date lower bound when its time is empty.
    ''' </summary>
    Private Sub ExecutadaDe_LostFocus(sender As Object, e As EventArgs) Handles ExecutadaDe.LostFocus
        If IsDate(ExecutadaDe.DateValue) And String.IsNullOrEmpty(HoraExecutadaDe.Text) Then HoraExecutadaDe.Text = CDate(Now.Date).ToString("HH:mm")
    End Sub
#End Region

#Region "FMP"
    ''' <summary>
    ''' Opens the FMP picker and then puts focus back on CodFMP.
    ''' </summary>
    Private Sub FMP_Click(sender As Object, e As EventArgs) Handles FMP.Click
        SeleccionarFMP()
        CodFMP.Focus()
    End Sub
#End Region

#Region "Fornecedor"
    ''' <summary>
    ''' Opens the supplier picker and then puts focus back on CodFornecedor.
    ''' </summary>
    Private Sub Fornecedor_Click(sender As Object, e As EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub
#End Region

#Region "HoraProgramada"
    ''' <summary>
    ''' One Enter-to-search handler is shared by all fourteen time boxes listed.
    ''' </summary>
    Private Sub HoraProgramadaDe_KeyDown(sender As Object, e As KeyEventArgs) Handles HoraProgramadaDe.KeyDown, HoraExecutadaDe.KeyDown, HoraExecutadaA.KeyDown, HoraAprovadaDe.KeyDown, HoraAprovadaA.KeyDown, HoraCursoDe.KeyDown, HoraCursoA.KeyDown, HoraTerminadaDe.KeyDown, HoraTerminadaA.KeyDown, HoraNaoRealizadaDe.KeyDown, HoraNaoRealizadaA.KeyDown, HoraEncerradaDe.KeyDown, HoraEncerradaA.KeyDown, HoraProgramadaA.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub
#End Region

#Region "Limpar"
    ''' <summary>
    ''' Clearing is delegated to LimparFiltro.
    ''' </summary>
    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click
        LimparFiltro()
    End Sub
#End Region

#Region "Local"
    ''' <summary>
    ''' Opens the location picker and then puts focus back on CodLocal.
    ''' </summary>
    Private Sub Local_Click(sender As Object, e As EventArgs) Handles Local.Click
        SeleccionarLocalizacao()
        CodLocal.Focus()
    End Sub
#End Region

#Region "NaoRealizada"
    ''' <summary>
    ''' End-of-day "23:59" default for the not-performed upper bound.
    ''' </summary>
    Private Sub NaoRealizadaA_LostFocus(sender As Object, e As EventArgs) Handles NaoRealizadaA.LostFocus
        If IsDate(NaoRealizadaA.DateValue) And String.IsNullOrEmpty(HoraNaoRealizadaA.Text) Then HoraNaoRealizadaA.Text = CDate(Now.Date).AddHours(23).AddMinutes(59).ToString("HH:mm")
    End Sub

    ''' <summary>
    ''' Start-of-day "00:00" default for the not-performed lower bound.
    ''' </summary>
    Private Sub NaoRealizadaDe_LostFocus(sender As Object, e As EventArgs) Handles NaoRealizadaDe.LostFocus
        If IsDate(NaoRealizadaDe.DateValue) And String.IsNullOrEmpty(HoraNaoRealizadaDe.Text) Then HoraNaoRealizadaDe.Text = CDate(Now.Date).ToString("HH:mm")
    End Sub
#End Region

#Region "Objecto"
    ''' <summary>
    ''' Opens the object picker and then puts focus back on CodObjecto.
    ''' </summary>
    Private Sub Objecto_Click(sender As Object, e As EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        CodObjecto.Focus()
    End Sub
#End Region

#Region "Orgao"
    ''' <summary>
    ''' Opens the picker and then puts focus back on CodOrgao.
    ''' </summary>
    Private Sub Orgao_Click(sender As Object, e As EventArgs) Handles Orgao.Click
        SeleccionarOrgao()
        CodOrgao.Focus()
    End Sub
#End Region

#Region "OT"
    ''' <summary>
    ''' The deadline option for in-progress orders is only enabled while OTCurso is checked.
    ''' </summary>
    Private Sub OTCurso_CheckedChanged(sender As Object, e As EventArgs) Handles OTCurso.CheckedChanged
        CBDataLimiteCurso.Enabled = OTCurso.Checked
    End Sub

    ''' <summary>
    ''' The four colour options for scheduled orders are enabled and disabled together with
    ''' OTProgramada.
    ''' </summary>
    Private Sub OTProgramada_CheckedChanged(sender As Object, e As EventArgs) Handles OTProgramada.CheckedChanged
        CBOTProgVerde.Enabled = OTProgramada.Checked
        CBOTProgAmarela.Enabled = OTProgramada.Checked
        CBOTProgLaranja.Enabled = OTProgramada.Checked
        CBOTProgVermelha.Enabled = OTProgramada.Checked
    End Sub

    ''' <summary>
    ''' Enter on any state or colour checkbox listed here runs the search.
    ''' </summary>
    Private Sub OTProgramada_KeyDown(sender As Object, e As KeyEventArgs) Handles OTProgramada.KeyDown, OTTerminada.KeyDown, OTCurso.KeyDown, OTNaoRealizada.KeyDown, OTEncerrada.KeyDown, CBOTProgVermelha.KeyDown, CBOTProgLaranja.KeyDown, CBOTProgAmarela.KeyDown, CBOTProgVerde.KeyDown, CBDataLimiteTerminada.KeyDown, CBDataLimiteCurso.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' The deadline option for finished orders follows OTTerminada in the same way.
    ''' </summary>
    Private Sub OTTerminada_CheckedChanged(sender As Object, e As EventArgs) Handles OTTerminada.CheckedChanged
        CBDataLimiteTerminada.Enabled = OTTerminada.Checked
    End Sub
#End Region

#Region "Procurar"
    ''' <summary>
    ''' The button runs the same search as Enter in the filter boxes.
    ''' </summary>
    Private Sub Procurar_Click(sender As Object, e As EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub
#End Region

#Region "ProgramadaA"
    ''' <summary>
    ''' End-of-day "23:59" default for the scheduled-date upper bound.
    ''' </summary>
    Private Sub ProgramadaA_LostFocus(sender As Object, e As EventArgs) Handles ProgramadaA.LostFocus
        If IsDate(ProgramadaA.DateValue) And String.IsNullOrEmpty(HoraProgramadaA.Text) Then HoraProgramadaA.Text = CDate(Now.Date).AddHours(23).AddMinutes(59).ToString("HH:mm")
    End Sub

    ''' <summary>
    ''' Start-of-day "00:00" default for the scheduled-date lower bound.
    ''' </summary>
    Private Sub ProgramadaDe_LostFocus(sender As Object, e As EventArgs) Handles ProgramadaDe.LostFocus
        If IsDate(ProgramadaDe.DateValue) And String.IsNullOrEmpty(HoraProgramadaDe.Text) Then HoraProgramadaDe.Text = CDate(Now.Date).ToString("HH:mm")
    End Sub

    ''' <summary>
    ''' Enter in any of the fourteen date bounds listed runs the search.
    ''' </summary>
    Private Sub ProgramadaDe_KeyDown(sender As Object, e As KeyEventArgs) Handles ProgramadaDe.KeyDown, ProgramadaA.KeyDown, TerminadaDe.KeyDown, TerminadaA.KeyDown, NaoRealizadaDe.KeyDown, NaoRealizadaA.KeyDown, EncerradaDe.KeyDown, EncerradaA.KeyDown, ExecutadaDe.KeyDown, ExecutadaA.KeyDown, CursoDe.KeyDown, CursoA.KeyDown, AprovadaDe.KeyDown, AprovadaA.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub
#End Region

#Region "Projecto"

    ''' <summary>
    ''' Opens the project picker and then puts focus back on CodProjecto.
    ''' </summary>
    Private Sub Projecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Projecto.Click
        SeleccionarProjecto()
        CodProjecto.Focus()
    End Sub

#End Region

#Region "Responsavel"
    ''' <summary>
    ''' Opens the picker and then puts focus back on CodResponsavel.
    ''' </summary>
    Private Sub Responsavel_Click(sender As Object, e As EventArgs) Handles Responsavel.Click
        SeleccionarResponsavel()
        CodResponsavel.Focus()
    End Sub
#End Region

#Region "Sintoma"
    ''' <summary>
    ''' Opens the picker and then puts focus back on CodSintoma.
    ''' </summary>
    Private Sub Sintoma_Click(sender As Object, e As EventArgs) Handles Sintoma.Click
        SeleccionarSintoma()
        CodSintoma.Focus()
    End Sub
#End Region

#Region "Sistema"
    ''' <summary>
    ''' Opens the picker and then puts focus back on CodSistema.
    ''' </summary>
    Private Sub Sistema_Click(sender As Object, e As EventArgs) Handles Sistema.Click
        SeleccionarSistema()
        CodSistema.Focus()
    End Sub
#End Region

#Region "TBConjuntoTrabalhos"
    ''' <summary>
    ''' VerificarEstadosOT runs each time the tab at index 1 becomes selected, not when the tab at
    ''' index 0 is chosen.
    ''' </summary>
    Private Sub TBConjuntoTrabalhos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TBConjuntoTrabalhos.SelectedIndexChanged
        If TBConjuntoTrabalhos.SelectedIndex = 1 Then
            VerificarEstadosOT()
        End If
    End Sub
#End Region

#Region "TerminadaA"
    ''' <summary>
    ''' End-of-day "23:59" default for the finished-date upper bound.
    ''' </summary>
    Private Sub TerminadaA_LostFocus(sender As Object, e As EventArgs) Handles TerminadaA.LostFocus
        If IsDate(TerminadaA.DateValue) And String.IsNullOrEmpty(HoraTerminadaA.Text) Then HoraTerminadaA.Text = CDate(Now.Date).AddHours(23).AddMinutes(59).ToString("HH:mm")
    End Sub

    ''' <summary>
    ''' Start-of-day "00:00" default for the finished-date lower bound.
    ''' </summary>
    Private Sub TerminadaDe_LostFocus(sender As Object, e As EventArgs) Handles TerminadaDe.LostFocus
        If IsDate(TerminadaDe.DateValue) And String.IsNullOrEmpty(HoraTerminadaDe.Text) Then HoraTerminadaDe.Text = CDate(Now.Date).ToString("HH:mm")
    End Sub
#End Region

#Region "TipoObjecto"
    ''' <summary>
    ''' Opens the picker and then puts focus back on CodTipoObjecto.
    ''' </summary>
    Private Sub TipoObjecto_Click(sender As Object, e As EventArgs) Handles TipoObjecto.Click
        SeleccionarTipoObjecto()
        CodTipoObjecto.Focus()
    End Sub
#End Region

#Region "TipoTrabalho"
    ''' <summary>
    ''' Only the left mouse button acts. CodTipoTrabalho runs parallel to CBTipoTrabalho's items,
    ''' shifted by one, because item 0 has no entry in the list and cannot be removed; selecting it
    ''' or nothing just clears the text.
    ''' </summary>
    Private Sub LimparTipoTrabalho_MouseDown(sender As Object, e As MouseEventArgs) Handles LimparTipoTrabalho.MouseDown
        If e.Button = MouseButtons.Left Then
            If CBTipoTrabalho.SelectedIndex <> -1 And CBTipoTrabalho.SelectedIndex <> 0 Then
                ' The index is saved before removal because removing the item changes
                ' SelectedIndex. For example, with 4 items and the last (index 3) selected, code 2
                ' and item 3 are removed, the count becomes 3, which equals I, so index 2 is
                ' selected. With index 1 selected, the count 3 is larger than 1, so index 1 stays
                ' selected and shows the next item.
                Dim I As Integer = CBTipoTrabalho.SelectedIndex
                CodTipoTrabalho.RemoveAt(CBTipoTrabalho.SelectedIndex - 1)
                CBTipoTrabalho.Items.RemoveAt(CBTipoTrabalho.SelectedIndex)
                If CBTipoTrabalho.Items.Count >= I Then CBTipoTrabalho.SelectedIndex = If(CBTipoTrabalho.Items.Count = I, I - 1, I) Else CBTipoTrabalho.SelectedIndex = -1
            Else
                CBTipoTrabalho.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hover feedback for the clear label; MouseLeave restores both the cursor and the colour.
    ''' </summary>
    Private Sub LimparTipoTrabalho_MouseEnter(sender As Object, e As EventArgs) Handles LimparTipoTrabalho.MouseEnter
        Cursor = Cursors.Hand                           'tipo de cursor
        LimparTipoTrabalho.ForeColor = Color.LightSteelBlue    'muda a cor do texto
    End Sub

    Private Sub LimparTipoTrabalho_MouseLeave(sender As Object, e As EventArgs) Handles LimparTipoTrabalho.MouseLeave
        Cursor = Cursors.Default                        'repõe o tipo de cursor
        LimparTipoTrabalho.ForeColor = Color.Black    'repõe a cor do texto
    End Sub

    ''' <summary>
    ''' Opens the work-type picker and then puts focus back on the combo box.
    ''' </summary>
    Private Sub TipoTrabalho_Click(sender As Object, e As EventArgs) Handles TipoTrabalho.Click
        SeleccionarTipoTrabalho()
        CBTipoTrabalho.Focus()
    End Sub
#End Region

#Region "TrabPendente"
    ''' <summary>
    ''' Opens the picker and then puts focus back on CodTrabPendente.
    ''' </summary>
    Private Sub TrabPendente_Click(sender As Object, e As EventArgs) Handles TrabPendente.Click
        SeleccionarTrabPendente()
        CodTrabPendente.Focus()
    End Sub
#End Region

#End Region

End Class
