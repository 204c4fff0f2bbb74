' Runs the edit form for a worker's time-and-cost entry, which has a date, start and end times,
' hours, factor, cost per hour and total, and is charged to a cost centre or client. The Load
' handler sets captions and the document list, then reads the mode string in the form's Tag to
' open a record or prefill a new one. Aplicar_Click saves through the same modes and, after an
' insert, resets the fields for the next entry. In each code text box, Tag holds the code from the
' last lookup: TextChanged clears it once the text no longer starts with it, and LostFocus
' rebuilds it before calling the matching Carregar routine.
Imports System.ComponentModel

Imports WindowsControl
Imports MwwFramework
Imports MwwSerializations

Imports Mww5G.Framework

Partial Public Class RegMO
  Inherits System.Windows.Forms.Form

  Private Sub RegMO_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
    'Atribuição das variáveis

    Ficheiros = Propriedades.Ficheiros
    ' A non-empty global currency overrides the configured monetary unit, and the chosen value is
    ' shown beside both cost fields.
    Moeda = If(MoedaGlobal <> "", MoedaGlobal, Propriedades.UnidadeMonetária)
    'Atribuir a textos
    With Funções
      TBRegisto.Text = .LoadString("F0112")
      GBDocCusto.Text = .LoadString("F0041")
      DocCusto.Text = .LoadString("F0069")
      LBRefDocumento.Text = .LoadString("F0767") & ":"
      LBDscDocCusto.Text = .LoadString("F0012") & ":"
      Fornecedor.Text = .LoadString("F0013")
      LBRef01.Text = .LoadString("F0087") & ":"
      LBRef02.Text = .LoadString("F0088") & ":"
      GBHH.Text = .LoadString("F0044")
      Funcionario.Text = .LoadString("F0122")
      LBData.Text = .LoadString("F0104") & ":"
      LBHoraInicio.Text = .LoadString("F0123") & ":"
      LBHoraFim.Text = .LoadString("F0124") & ":"
      LBMobHH.Text = .LoadString("F0125") & ":"
      LBFactor.Text = .LoadString("F0126") & ":"
      LBCustoHH.Text = .LoadString("F0127") & ":"
      LBMoedaHH.Text = Moeda
      LBCustoTotal.Text = .LoadString("F0128") & ":"
      LBMoedaTotal.Text = Moeda
      GBImputação.Text = .LoadString("F0049")
      OT.Text = .LoadString("F0050")
      LBEstadoOT.Text = .LoadString("F0095") & ":"
      ' Two specific product values select a different caption key for the object button; any
      ' other product gets the default key.
      Objecto.Text = .LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F0617", "F0051"))
      ' The charge target, cost centre or client, is set only outside the two work-order modes,
      ' which turn charging off later through DesactivarImputação. An empty or "CenCusto" login
      ' entity tag means cost centre.
      If Me.Tag <> "AbrirRegistoOT" And Me.Tag <> "IncluirRegistoOT" Then
        If String.IsNullOrEmpty(LoginEntidade.Tag) Or LoginEntidade.Tag = "CenCusto" Then
          CenCusto.Tag = "CenCusto"
          CenCusto.Text = .LoadString("F0052")
          ' When the login entity already carries a code, the split part of the button is turned
          ' off and that code is preset in the Tag, so the entry starts bound to that entity.
          If LoginEntidade.CodeText <> "" Then
            CenCusto.ShowSplit = False
            CodCenCusto.Tag = LoginEntidade.CodeText
          End If
        ElseIf LoginEntidade.Tag = "Cliente" Then
          CenCusto.Tag = "Cliente"
          CenCusto.Text = .LoadString("F0053")
          If LoginEntidade.CodeText <> "" Then
            CenCusto.ShowSplit = False
            CodCenCusto.Tag = LoginEntidade.CodeText
          End If
        End If
      End If
      Rubrica.Text = .LoadString("F0054")
      TBObservações.Text = .LoadString("F0134")
      OK.Text = .LoadString("F0075")
      Cancelar.Text = .LoadString("F0076")
      Aplicar.Text = .LoadString("F0011")
      TBDocumentos.Text = .LoadString("F0224")
      CenCustoMenuItem.Text = .LoadString("F0141")
      ClienteMenuItem.Text = .LoadString("F0053")
      IncluirDocumentoMenuItem.Text = .LoadString("F0047")
      AbrirDocumentoMenuItem.Text = .LoadString("F0086")
      ExcluirDocumentoMenuItem.Text = .LoadString("F0089")

    End With

    With ToolTip
      .SetToolTip(IncluirDocumento, Funções.LoadString("F0047"))
      .SetToolTip(AbrirDocumento, Funções.LoadString("F0086"))
      .SetToolTip(ExcluirDocumento, Funções.LoadString("F0089"))
    End With

    ' The list has one wide column sorted as plain text, not as numbers or dates, ascending on
    ' column 0.
    With LVDocumentos
      .Clear()
      .Columns.Add(Funções.LoadString("F0659"), 675, HorizontalAlignment.Left)

      CSDocumentos.Data = False
      CSDocumentos.Numeric = False
      CSDocumentos.SortColumn = 0
      CSDocumentos.Order = SortOrder.Ascending

      .ListViewItemSorter = CSDocumentos
      .Sort()
    End With

    Funções.RedimListView(LVDocumentos)

    ' The add-document button and menu item follow the folder's existence only when document
    ' copying is on; otherwise their enabled state is left as it is.
    If Ficheiros.CopiarDocumentos Then
      If IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
        IncluirDocumento.Enabled = True
        IncluirDocumentoMenuItem.Enabled = True
      Else
        IncluirDocumento.Enabled = False
        IncluirDocumentoMenuItem.Enabled = False
      End If
    End If

    Funções.CarregarFactoresCadap(Factor)

    ' Each mode below is a separate If on the Tag string, so exactly one block runs for a known
    ' mode and none for an unknown one.
    If Me.Tag = "AbrirDocItemCusto" Then
      Me.Text = Funções.LoadString("F0110")

      MoveFirst.Visible = False
      MoveLast.Visible = False
      MoveNext.Visible = False
      MovePrevious.Visible = False
      Registo.Visible = False

      GBDocCusto.Enabled = False
      AbrirDocItemCusto()

      ' A locked record or an archived cost document leaves the entry read-only by disabling OK;
      ' Aplicar starts disabled in every mode until a field changes.
      If RegBloqueado Or DocCustoArquivado Then
        OK.Enabled = False
      End If

      Aplicar.Enabled = False
    End If

    If Me.Tag = "AbrirItemCusto" Then
      Me.Text = Funções.LoadString("F0110")

      MoveFirst.Visible = False
      MoveLast.Visible = False
      MoveNext.Visible = False
      MovePrevious.Visible = False
      Registo.Visible = False

      AbrirItemCusto()

      If RegBloqueado Or DocCustoArquivado Then
        OK.Enabled = False
      End If

      Aplicar.Enabled = False
    End If

    If Me.Tag = "AbrirRegisto" Then
      Me.Text = Funções.LoadString("F0110")

      ' The cost-document group can be edited only when the cost-type setting is on and the CORC
      ' licence check passes for the current user.
      If Propriedades.TipoCusto = False Or Not Licenciamento.VerificarCORC(Utilizador, False) Then
        GBDocCusto.Enabled = False
      End If
      AbrirRegisto()

      If RegBloqueado Or DocCustoArquivado Then
        OK.Enabled = False
      End If

      Aplicar.Enabled = False
    End If

    If Me.Tag = "AbrirRegistoOT" Then
      Me.Text = Funções.LoadString("F0110")

      If Propriedades.TipoCusto = False Or Not Licenciamento.VerificarCORC(Utilizador, False) Then
        GBDocCusto.Enabled = False
      End If
      ' DesactivarImputação runs before AbrirRegistoOT, so the work-order record loads into a form
      ' whose charging controls are already turned off.
      DesactivarImputação()
      AbrirRegistoOT()

      If RegBloqueado Or DocCustoArquivado Then
        OK.Enabled = False
      End If

      Aplicar.Enabled = False
    End If

    If Me.Tag = "IncluirDocItemCusto" Then
      Me.Text = Funções.LoadString("F0850")

      MoveFirst.Visible = False
      MoveLast.Visible = False
      MoveNext.Visible = False
      MovePrevious.Visible = False
      Registo.Visible = False

      ' A new entry starts with no internal cost-document code and as not archived.
      CodIntDocCustoBD = ""

      GBDocCusto.Enabled = False

      DocCustoArquivado = False
      ' The CYBEREN user has no worker defaults. Times come from the general work schedule, and
      ' hours and cost start at zero.
      If Utilizador.CodFuncionario <> "CYBEREN" Then
        CodFuncionario.Tag = Utilizador.CodFuncionario
        CarregarFuncionario()

        ' The worker's own start and end times fill the time fields before CalcularMobilidade
        ' derives the hours from them.
        HoraInicio.Text = RegFuncionario.HIT.ToString("HH:mm")
        HoraFim.Text = RegFuncionario.HFT.ToString("HH:mm")
        CalcularMobilidade()

        ' The default hours rubric is loaded only when the worker record has no rubric of its own.
        If RegFuncionario.CodRubrica = "" Then
          CodRubrica.Tag = Propriedades.RubHH
          CarregarRubrica()
        End If
      Else
        Horário = Propriedades.HorárioTrabalho
        HoraInicio.Text = Horário.InicioTrabalho.ToString("HH:mm")
        HoraFim.Text = Horário.FimTrabalho.ToString("HH:mm")
        MobHH.Tag = 0
        MobHH.Text = 0.0.ToDecimal
        CustoTotal.Tag = 0
        CustoTotal.Text = 0.0.ToDecimal
        CodRubrica.Tag = Propriedades.RubHH
        CarregarRubrica()
      End If
      ' New entries use the form currency at a rate of 1.
      RegMoeda.CodMoeda = Moeda
      RegMoeda.Valor = 1

      If CenCusto.Tag = "CenCusto" Then
        CarregarCentroCusto()
      ElseIf CenCusto.Tag = "Cliente" Then
        CarregarCliente()
      End If

      If RegBloqueado Or DocCustoArquivado Then
        OK.Enabled = False
      End If

      Aplicar.Enabled = False
    End If

    If Me.Tag = "IncluirItemCusto" Then
      Me.Text = Funções.LoadString("F0850")

      MoveFirst.Visible = False
      MoveLast.Visible = False
      MoveNext.Visible = False
      MovePrevious.Visible = False
      Registo.Visible = False

      CodIntDocCustoBD = ""

      DocCustoArquivado = False

      Data.DateValue = Now.Date

      If Utilizador.CodFuncionario <> "CYBEREN" Then
        CodFuncionario.Tag = Utilizador.CodFuncionario
        CarregarFuncionario()

        HoraInicio.Text = RegFuncionario.HIT.ToString("HH:mm")
        HoraFim.Text = RegFuncionario.HFT.ToString("HH:mm")
        CalcularMobilidade()

        If RegFuncionario.CodRubrica = "" Then
          CodRubrica.Tag = Propriedades.RubHH
          CarregarRubrica()
        End If
      Else
        Horário = Propriedades.HorárioTrabalho
        HoraInicio.Text = Horário.InicioTrabalho.ToString("HH:mm")
        HoraFim.Text = Horário.FimTrabalho.ToString("HH:mm")
        MobHH.Tag = 0
        MobHH.Text = 0.0.ToDecimal
        CustoTotal.Tag = 0
        CustoTotal.Text = 0.0.ToDecimal
        CodRubrica.Tag = Propriedades.RubHH
        CarregarRubrica()
      End If
      RegMoeda.CodMoeda = Moeda
      RegMoeda.Valor = 1

      If CenCusto.Tag = "CenCusto" Then
        CarregarCentroCusto()
      ElseIf CenCusto.Tag = "Cliente" Then
        CarregarCliente()
      End If

      Aplicar.Enabled = False
    End If

    If Me.Tag = "IncluirRegisto" Then
      Me.Text = Funções.LoadString("F0850")

      MoveFirst.Visible = False
      MoveLast.Visible = False
      MoveNext.Visible = False
      MovePrevious.Visible = False
      Registo.Visible = False

      If Propriedades.TipoCusto = False Or Not Licenciamento.VerificarCORC(Utilizador, False) Then
        GBDocCusto.Enabled = False
      End If

      CodIntDocCustoBD = ""

      DocCustoArquivado = False

      CarregarFuncionario()

      Data.DateValue = Now.Date

      Horário = Propriedades.HorárioTrabalho

      ' A worker time equal to today at midnight counts as unset. For example, HIT = today 00:00
      ' makes the start come from the general schedule's InicioTrabalho, while HIT = today 08:30
      ' gives "08:30".
      HoraInicio.Text = If(RegFuncionario.HIT <> Now.Date, RegFuncionario.HIT.ToString("HH:mm"), Horário.InicioTrabalho.ToString("HH:mm"))
      HoraFim.Text = If(RegFuncionario.HFT <> Now.Date, RegFuncionario.HFT.ToString("HH:mm"), Horário.FimTrabalho.ToString("HH:mm"))
      CalcularMobilidade()

      RegMoeda.CodMoeda = Moeda
      RegMoeda.Valor = 1

      If CenCusto.Tag = "CenCusto" Then
        CarregarCentroCusto()
      ElseIf CenCusto.Tag = "Cliente" Then
        CarregarCliente()
      End If

      ' Only the "Parque" module preloads an object. VerificarOrigem then runs before the rubric
      ' is chosen, and the worker's rubric takes precedence over the default RubHH.
      If Modulo = "Parque" Then
        CarregarObjecto()
      End If

      VerificarOrigem()

      CodRubrica.Tag = If(RegFuncionario.CodRubrica <> "", RegFuncionario.CodRubrica, Propriedades.RubHH)
      CarregarRubrica()

      Aplicar.Enabled = False
    End If

    If Me.Tag = "IncluirRegistoOT" Then
      Me.Text = Funções.LoadString("F0850")

      MoveFirst.Visible = False
      MoveLast.Visible = False
      MoveNext.Visible = False
      MovePrevious.Visible = False
      Registo.Visible = False

      If Propriedades.TipoCusto = False Or Not Licenciamento.VerificarCORC(Utilizador, False) Then
        GBDocCusto.Enabled = False
      End If

      CodIntDocCustoBD = ""

      DocCustoArquivado = False

      ' The date is filled only when it is still empty, so a date the caller has already set is
      ' kept.
      If String.IsNullOrEmpty(Data.DateValue) Then Data.DateValue = Now.ToString(Propriedades.DateFormat)

      If Utilizador.CodFuncionario <> "CYBEREN" Then
        CodFuncionario.Tag = Utilizador.CodFuncionario
        CarregarFuncionario()

        ' A start time already passed in by the caller is kept, but the end time is always reset
        ' to the worker's or the schedule's end.
        If String.IsNullOrEmpty(HoraInicio.Text) Then
          HoraInicio.Text = RegFuncionario.HIT.ToString("HH:mm")
        End If
        HoraFim.Text = RegFuncionario.HFT.ToString("HH:mm")
        CalcularMobilidade()

        If RegFuncionario.CodRubrica = "" Then
          CodRubrica.Tag = Propriedades.RubHH
          CarregarRubrica()
        End If
      Else
        Horário = Propriedades.HorárioTrabalho
        If String.IsNullOrEmpty(HoraInicio.Text) Then
          HoraInicio.Text = Horário.InicioTrabalho.ToString("HH:mm")
        End If
        HoraFim.Text = Horário.FimTrabalho.ToString("HH:mm")
        MobHH.Tag = 0
        MobHH.Text = 0.0.ToDecimal
        CustoTotal.Tag = 0
        CustoTotal.Text = 0.0.ToDecimal
        CodRubrica.Tag = Propriedades.RubHH
        CarregarRubrica()
      End If
      RegMoeda.CodMoeda = Moeda
      RegMoeda.Valor = 1

      DesactivarImputação()

      Aplicar.Enabled = False
    End If

  End Sub

  Private Sub AbrirDocumento_Click(sender As Object, e As EventArgs) Handles AbrirDocumentoMenuItem.Click, AbrirDocumento.Click
    AbrirRegistoDocumento()
  End Sub

  Private Sub Aplicar_Click(sender As Object, e As EventArgs) Handles Aplicar.Click
    Me.Cursor = Cursors.WaitCursor
    ' Open modes save the current record and disable Aplicar only when both the access check and
    ' the save succeed. VerificarAcesso runs first, and AndAlso skips the save if it fails.
    If Me.Tag = "AbrirDocItemCusto" Then
      If VerificarAcesso() AndAlso GravarDocItemCusto() Then Aplicar.Enabled = False
    End If

    If Me.Tag = "AbrirItemCusto" Then
      If VerificarAcesso() AndAlso GravarRegisto() Then Aplicar.Enabled = False
    End If

    If Me.Tag = "AbrirRegisto" Then
      If VerificarAcesso() AndAlso GravarRegisto() Then Aplicar.Enabled = False
    End If

    If Me.Tag = "AbrirRegistoOT" Then
      If VerificarAcesso() AndAlso GravarRegisto() Then Aplicar.Enabled = False
    End If

    If Me.Tag = "IncluirDocItemCusto" Then
      If VerificarAcesso() AndAlso IncluirDocItemCusto() Then
        ' Alterar is cleared while fields are reset, so change handlers such as
        ' CodCenCusto_TextChanged don't re-enable Aplicar from these programmatic edits.
        Alterar = False

        CodReg = -1
        ' The next entry starts where the saved one ended. With date 2/3 and end "12:30", the
        ' combined text parses to that moment and formats back as "12:30" for the new start.
        HoraInicio.Text = (Data.DateValue & " " & HoraFim.Text).ToDate.ToString("HH:mm")
        MobHH.Tag = 0
        MobHH.Text = 0.0.ToDecimal
        ' Hours, factor, total and notes go back to zero, first item or empty, while date, worker,
        ' rubric and charge target carry over to the next entry.
        Factor.SelectedIndex = 0
        CustoTotal.Tag = 0
        CustoTotal.Text = 0.0.ToDecimal
        Observações.Text = ""
        Aplicar.Enabled = False

        Alterar = True
      End If
    End If

    If Me.Tag = "IncluirItemCusto" Then
      If VerificarAcesso() AndAlso IncluirRegisto() Then
        Alterar = False

        CodReg = -1
        HoraInicio.Text = (Data.DateValue & " " & HoraFim.Text).ToDate.ToString("HH:mm")
        MobHH.Tag = 0
        MobHH.Text = 0.0.ToDecimal
        Factor.SelectedIndex = 0
        CustoTotal.Tag = 0
        CustoTotal.Text = 0.0.ToDecimal
        Observações.Text = ""
        Aplicar.Enabled = False

        Alterar = True
      End If
    End If

    If Me.Tag = "IncluirRegisto" Then
      If VerificarAcesso() AndAlso IncluirRegisto() Then
        Alterar = False

        CodReg = -1
        HoraInicio.Text = (Data.DateValue & " " & HoraFim.Text).ToDate.ToString("HH:mm")
        MobHH.Tag = 0
        MobHH.Text = 0.0.ToDecimal
        Factor.SelectedIndex = 0
        CustoTotal.Tag = 0
        CustoTotal.Text = 0.0.ToDecimal
        Observações.Text = ""
        Aplicar.Enabled = False

        Alterar = True
      End If
    End If

    If Me.Tag = "IncluirRegistoOT" Then
      If VerificarAcesso() AndAlso IncluirRegisto() Then
        Alterar = False

        CodReg = -1

        ' In the work-order mode the worker is cleared instead: an empty Tag is passed to
        ' CarregarFuncionario, and the cost per hour is zeroed along with the total.
        CodFuncionario.Tag = ""
        CarregarFuncionario()
        Factor.SelectedIndex = 0
        CustoHH.Tag = 0
        CustoHH.Text = 0.0.ToDecimal
        CustoTotal.Tag = 0
        CustoTotal.Text = 0.0.ToDecimal
        Observações.Text = ""
        Aplicar.Enabled = False

        Alterar = True
      End If
    End If
    Me.Cursor = Cursors.Default
  End Sub

  Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
    ' Only the add-cost-item mode asks before closing, and only when unsaved changes have enabled
    ' Aplicar. Yes closes with Cancel, and No sets None so the form stays open.
    If Me.Tag = "IncluirItemCusto" Then
      If Aplicar.Enabled Then
        If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
          Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
          Me.DialogResult = System.Windows.Forms.DialogResult.None
        End If
      End If
    Else
      Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End If
  End Sub

  Private Sub CenCusto_Click(sender As Object, e As EventArgs) Handles CenCusto.Click
    ' The button and F4 open the picker that matches the current charge target in CenCusto.Tag.
    ' Focus then returns to the code box so LostFocus can resolve whatever was picked or typed.
    If CenCusto.Tag = "CenCusto" Then
      SeleccionarCentroCusto()
    ElseIf CenCusto.Tag = "Cliente" Then
      SeleccionarCliente()
    End If
    CodCenCusto.Focus()
  End Sub

  Private Sub CenCustoMenuItem_Click(sender As Object, e As EventArgs) Handles CenCustoMenuItem.Click
    ' Switching the charge target only changes the Tag; VerificarOrigem then adjusts the form to
    ' the new target.
    CenCusto.Tag = "CenCusto"
    VerificarOrigem()
  End Sub

  Private Sub ClienteMenuItem_Click(sender As Object, e As EventArgs) Handles ClienteMenuItem.Click
    CenCusto.Tag = "Cliente"
    VerificarOrigem()
  End Sub

  Private Sub CMDocumentos_Opening(sender As Object, e As CancelEventArgs) Handles CMDocumentos.Opening
    ' Show raises Opening again; that inner call only lets the menu open.
    Static NoRato As Boolean
    If NoRato Then Exit Sub
    NoRato = True
    CMDocumentos.Show(MousePosition.X, MousePosition.Y)
    NoRato = False
  End Sub

  Private Sub CodCenCusto_GotFocus(sender As Object, e As EventArgs) Handles CodDocCusto.GotFocus, CodFornecedor.GotFocus, CodCenCusto.GotFocus, CodRubrica.GotFocus, CodOT.GotFocus, CodObjecto.GotFocus, CodFuncionario.GotFocus
    ' Focusing any code box selects its text, so typing replaces the whole code.
    CType(sender, TextBox).SelectAll()
  End Sub

  Private Sub CodCenCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodCenCusto.KeyDown
    If e.KeyCode = Keys.F4 Then
      If CenCusto.Tag = "CenCusto" Then
        SeleccionarCentroCusto()
      ElseIf CenCusto.Tag = "Cliente" Then
        SeleccionarCliente()
      End If
    End If
  End Sub

  Private Sub CodCenCusto_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CodCenCusto.KeyPress
    ' Typing a dot in cost-centre mode drops the resolved code, so LostFocus takes the full typed
    ' text as the new code.
    If CenCusto.Tag = "CenCusto" AndAlso CStr(e.KeyChar) = "." Then CodCenCusto.Tag = ""
  End Sub

  Private Sub CodCenCusto_LostFocus(sender As Object, e As EventArgs) Handles CodCenCusto.LostFocus
    ' The Tag is kept only while the text still starts with it; otherwise the text becomes the
    ' code. For example, Tag "101" with text "101 Sede" keeps "101", and text "102" sets the Tag
    ' to "102". The empty text clears the Tag, and the load routine then works from that cleared
    ' Tag.
    If CodCenCusto.Text = "" Then
      CodCenCusto.Tag = ""
    Else
      If CodCenCusto.Tag <> "" Then
        If Not CodCenCusto.Text.StartsWith(CodCenCusto.Tag) Then
          CodCenCusto.Tag = CodCenCusto.Text
        End If
      Else
        CodCenCusto.Tag = CodCenCusto.Text
      End If
    End If
    If CenCusto.Tag = "CenCusto" Then
      CarregarCentroCusto()
    ElseIf CenCusto.Tag = "Cliente" Then
      CarregarCliente()
    End If
  End Sub

  Private Sub CodCenCusto_TextChanged(sender As Object, e As EventArgs) Handles CodDocCusto.TextChanged, CodFornecedor.TextChanged, CodCenCusto.TextChanged, CodRubrica.TextChanged, CodOT.TextChanged, CodObjecto.TextChanged, CodFuncionario.TextChanged
    If Alterar Then
      ' Any edit while Alterar is set marks the entry dirty, unless it is locked or archived, and
      ' drops a Tag that no longer prefixes the text.
      If Not RegBloqueado And Not DocCustoArquivado Then Aplicar.Enabled = True
      With CType(sender, TextBox)
        If Not .Tag Is Nothing Then
          If Not .Text.StartsWith(.Tag) Then .Tag = ""
        End If
      End With
    End If
  End Sub

  Private Sub CodDocCusto_KeyDown(sender As Object, e As KeyEventArgs) Handles CodDocCusto.KeyDown
    If e.KeyCode = Keys.F4 Then
      SeleccionarDocumentoCusto()
    End If
  End Sub

  ''' <summary>
  ''' Same Tag rule as the cost-centre box, followed by loading the document type for the resolved
  ''' code.
  ''' </summary>
  Private Sub CodDocCusto_LostFocus(sender As Object, e As EventArgs) Handles CodDocCusto.LostFocus
    If CodDocCusto.Text = "" Then
      CodDocCusto.Tag = ""
    Else
      If CodDocCusto.Tag <> "" Then
        If Not CodDocCusto.Text.StartsWith(CodDocCusto.Tag) Then
          CodDocCusto.Tag = CodDocCusto.Text
        End If
      Else
        CodDocCusto.Tag = CodDocCusto.Text
      End If
    End If
    CarregarTipoDocumento()
  End Sub

  Private Sub CodFornecedor_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFornecedor.KeyDown
    If e.KeyCode = Keys.F4 Then
      SeleccionarFornecedor()
    End If
  End Sub

  ''' <summary>
  ''' Same Tag rule, followed by a supplier lookup for the resolved code.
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

  Private Sub CodFuncionario_KeyDown(sender As Object, e As KeyEventArgs) Handles CodFuncionario.KeyDown
    ' F4 opens the worker picker.
    If e.KeyCode = Keys.F4 Then
      SeleccionarFuncionario()
    End If
  End Sub

End Class
