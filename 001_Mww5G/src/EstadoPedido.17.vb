' Sets the state caption, the approval captions and the Enabled or ReadOnly flags of nearly every
' control on the form, from a one-letter state code kept in the Tag of the Estado control. A
' single Select Case picks one branch per code, and each branch writes the same groups in the same
' order: decision buttons, header lookups, request documents, budget tabs and their menu items, OT
' buttons and message buttons. Besides the code, the branches read CBOrcamento.Checked,
' CodObjecto.Tag, the form's own Tag, PedConcluido, TBOrc.SelectedIndex, ParamPedido settings, the
' Ficheiros folder settings and a VerificarAcesso permission check. Nothing is re-read later, so
' the method has to run again after any of these inputs changes for the screen to match them.
Imports System.Data.SqlClient

Imports GalteTra.BaseDados

Imports ObsaRen
Imports WindowsControl

Imports Forms = System.Windows.Forms
Imports Drawing = System.Drawing
Imports Printing = System.Drawing.Printing

Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the current inputs to control flags. It reads Estado.Tag but never writes it, so a
    ''' state change means setting the tag first and then calling this method. Every branch writes
    ''' almost the same list of controls, so the outcome does not depend on which state was shown
    ''' before. There are two exceptions: the user-code input that is not selected by the
    ''' parameters, and the CBObjectoIndisponivel tick, which only "P" and "O" clear.
    ''' </summary>
    Public Sub VerificarEstadoPedido()
        ' Holds the permission result. It is assigned only in "P" when the budget box is ticked
        ' and in "O", and it is read only inside those same blocks.
        Dim Acesso As Boolean

        ' Estado.Tag is an Object compared late-bound with one-letter string literals. A Tag of
        ' Nothing, an empty string or any unlisted letter matches no Case and falls to Case Else,
        ' which locks the form.
        Select Case Estado.Tag

            Case "P" ' ------------------------------------------------------ NOVO --------------------------------------------------------------
                ' Captions are looked up by resource key through LoadString, so the words shown
                ' come from the resources and not from this method. Each branch uses its own key
                ' for the state caption.
                Estado.Text = LoadString("F1668")

                ' Only this branch and Case Else leave the approval label empty; every other known
                ' state sets it to a resource string followed by a colon.
                LBAprovadoPor.Text = ""

                ' CBOrcamento is editable in this branch alone, so whether a request carries a
                ' budget can only be changed while it is in "P". Its current value decides both
                ' the Aprovar caption and whether the budget tabs further down can be edited.
                CBOrcamento.Enabled = True
                If CBOrcamento.Checked Then
                    ' With a budget ticked, Aprovar and Rejeitar are both enabled whatever the
                    ' approval parameter says, and Aprovar shows the F2224 key. Every later state
                    ' reuses that key for a ticked budget.
                    Aprovar.Text = LoadString("F2224")

                    Aprovar.Enabled = True
                    Rejeitar.Enabled = True
                Else
                    Aprovar.Text = LoadString("F1697")

                    ' Without a budget, the approval buttons follow ParamPedido.AprovacaoPedidos:
                    ' either of the two listed modes enables both buttons, and any other value
                    ' disables both. For example, with the mode QuemAtende and the box unticked,
                    ' Aprovar and Rejeitar are enabled and Aprovar shows the F1697 key.
                    If ParamPedido.AprovacaoPedidos = PedidosManParam.PedidosManAprovar.QuemPede Or
                       ParamPedido.AprovacaoPedidos = PedidosManParam.PedidosManAprovar.QuemAtende Then
                        Aprovar.Enabled = True
                        Rejeitar.Enabled = True
                    Else
                        Aprovar.Enabled = False
                        Rejeitar.Enabled = False
                    End If
                End If

                ' Atender stays off here. The "A" branch is the only one that enables it.
                Atender.Enabled = False

                ' OPInterno, OPExterno, Especialidade and Objecto are editable only in "P" and
                ' "O". From "A" onwards they are locked.
                OPInterno.Enabled = True
                OPExterno.Enabled = True
                Especialidade.Enabled = True
                CodEspecialidade.Enabled = True
                Objecto.Enabled = True
                CodObjecto.Enabled = True
                ' A non-empty object code enables RegParcial and the unavailable tick. Without one
                ' the tick is also cleared, so an earlier tick does not survive once the object is
                ' removed. The <> "" test here and the String.IsNullOrEmpty calls below agree on
                ' an unset Tag, because VB compares Nothing as equal to an empty string.
                If CodObjecto.Tag <> "" Then
                    RegParcial.Enabled = True
                    CBObjectoIndisponivel.Enabled = True
                Else
                    RegParcial.Enabled = False
                    CBObjectoIndisponivel.Enabled = False
                    CBObjectoIndisponivel.Checked = False
                End If

                ' Sistema and CenCusto are editable only while no object code is set, and Orgao
                ' below only while one is, so the two groups never both accept input. With
                ' CodObjecto.Tag = "", Sistema and CenCusto are on and Orgao is off; with a code
                ' set it is the reverse.
                Sistema.Enabled = String.IsNullOrEmpty(CodObjecto.Tag)
                CodSistema.Enabled = String.IsNullOrEmpty(CodObjecto.Tag)
                CenCusto.Enabled = String.IsNullOrEmpty(CodObjecto.Tag)
                CodCenCusto.Enabled = String.IsNullOrEmpty(CodObjecto.Tag)
                ' Each user-defined code has a combo box and a text box. Either AgregarValores
                ' parameter being True selects the combo box, otherwise the text box is used, and
                ' only the selected one is enabled. The unselected control's Enabled flag is not
                ' written in any branch, so it keeps whatever value it already had.
                If ParamPedido.CodUtilizador01AgregarValores Or ParamPedido.CodUtilizador01AgregarValoresSel Then
                    CBCodUtilizador01.Enabled = True
                Else
                    TBCodUtilizador01.Enabled = True
                End If
                If ParamPedido.CodUtilizador02AgregarValores Or ParamPedido.CodUtilizador02AgregarValoresSel Then
                    CBCodUtilizador02.Enabled = True
                Else
                    TBCodUtilizador02.Enabled = True
                End If
                Orgao.Enabled = Not String.IsNullOrEmpty(CodObjecto.Tag)
                CodOrgao.Enabled = Not String.IsNullOrEmpty(CodObjecto.Tag)
                ' Sintoma and Causa stay editable in "P", "O", "A" and "E" and are locked in "N",
                ' "T", "H" and Case Else.
                Sintoma.Enabled = True
                CodSintoma.Enabled = True
                Causa.Enabled = True
                CodCausa.Enabled = True

                ' When documents are copied into Ficheiros.PastaDocumentos, adding one is allowed
                ' only if that folder exists at this moment; Directory.Exists returns False rather
                ' than throwing for a missing or unreachable path. Without copying, adding is
                ' always allowed. For example, CopiarDocumentos True with the folder absent gives
                ' IncluirPedDocumento False while ExcluirPedDocumento stays True. A folder created
                ' after this call is not noticed until the method runs again.
                If Ficheiros.CopiarDocumentos Then
                    If System.IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        IncluirPedDocumento.Enabled = True
                        CMDocumentosIncluir.Enabled = True
                    Else
                        IncluirPedDocumento.Enabled = False
                        CMDocumentosIncluir.Enabled = False
                    End If
                Else
                    IncluirPedDocumento.Enabled = True
                    CMDocumentosIncluir.Enabled = True
                End If
                ' Removing request documents needs no folder check. It is on in every state that
                ' can add documents ("P", "O", "A", "E", "T") and off in "N", "H" and Case Else.
                ExcluirPedDocumento.Enabled = True
                CMDocumentosExcluir.Enabled = True

                ' In "P" the budget can be edited only if the request has one. VerificarAcesso is
                ' called once per run, and its result gates the FMP selector, TDM, Tarefas and
                ' every margin and price field.
                If CBOrcamento.Checked Then
                    Acesso = VerificarAcesso(Principal.Utilizador, "MAN005", False)
                    ' FMP needs both an object code and the permission; And evaluates both sides.
                    ' With CodObjecto.Tag "X" and Acesso False, True And False gives False. With
                    ' no object it is False whatever the permission.
                    FMP.Enabled = (Not String.IsNullOrEmpty(CodObjecto.Tag)) And Acesso
                    CodFMP.Enabled = (Not String.IsNullOrEmpty(CodObjecto.Tag)) And Acesso

                    TDM.Enabled = Acesso

                    ' Tarefas is made ReadOnly rather than disabled, which keeps its text
                    ' selectable and scrollable. The white background marks it as locked, and with
                    ' permission it returns to the normal window colour.
                    If Acesso Then
                        Tarefas.BackColor = Drawing.SystemColors.Window
                        Tarefas.ReadOnly = False
                    Else
                        Tarefas.BackColor = Drawing.Color.White
                        Tarefas.ReadOnly = True
                    End If

                    ' Adding, opening and removing MaoObra lines do not depend on the permission.
                    ' Only the per-line and total Margem and Preco fields do. For example, a user
                    ' without permission can add a line but cannot set its price.
                    IncluirOrcMaoObra.Enabled = True
                    AbrirOrcMaoObra.Enabled = True
                    ExcluirOrcMaoObra.Enabled = True
                    MargemMaoObra.Enabled = Acesso
                    PrecoMaoObra.Enabled = Acesso
                    MargemTotalMaoObra.Enabled = Acesso
                    PrecoTotalMaoObra.Enabled = Acesso

                    ' Artigos and Outros follow the same pattern as MaoObra: the list actions are
                    ' on, and their Margem and Preco fields, per line and total, are tied to
                    ' Acesso.
                    IncluirOrcArtigo.Enabled = True
                    AbrirOrcArtigo.Enabled = True
                    ExcluirOrcArtigo.Enabled = True
                    MargemArtigos.Enabled = Acesso
                    PrecoArtigos.Enabled = Acesso
                    MargemTotalArtigos.Enabled = Acesso
                    PrecoTotalArtigos.Enabled = Acesso

                    IncluirOrcOutros.Enabled = True
                    AbrirOrcOutros.Enabled = True
                    ExcluirOrcOutros.Enabled = True
                    MargemOutros.Enabled = Acesso
                    PrecoOutros.Enabled = Acesso
                    MargemTotalOutros.Enabled = Acesso
                    PrecoTotalOutros.Enabled = Acesso

                    ' The budget document include button uses the same folder rule as the request
                    ' documents, while opening and removing budget documents are not tied to the
                    ' folder.
                    If Ficheiros.CopiarDocumentos Then
                        IncluirOrcDoc.Enabled = System.IO.Directory.Exists(Ficheiros.PastaDocumentos)
                    Else
                        IncluirOrcDoc.Enabled = True
                    End If
                    AbrirOrcDoc.Enabled = True
                    ExcluirOrcDoc.Enabled = True

                    ' The Incluir menu item depends on TBOrc's selected index. At index 4 it takes
                    ' the folder rule; at any other index it is simply enabled. The index is read
                    ' only when this method runs, so switching tabs does not update the item
                    ' unless the method is called again.
                    If TBOrc.SelectedIndex = 4 Then
                        If Ficheiros.CopiarDocumentos Then
                            IncluirOrcMenuItem.Enabled = System.IO.Directory.Exists(Ficheiros.PastaDocumentos)
                        Else
                            IncluirOrcMenuItem.Enabled = True
                        End If
                    Else
                        IncluirOrcMenuItem.Enabled = True
                    End If
                    AbrirOrcMenuItem.Enabled = True
                    ExcluirOrcMenuItem.Enabled = True
                Else
                    ' Without a budget, every budget control is off, including the Abrir ones, and
                    ' Tarefas gets the same white read-only look as when the permission is
                    ' missing.
                    FMP.Enabled = False
                    CodFMP.Enabled = False

                    TDM.Enabled = False
                    Tarefas.BackColor = Drawing.Color.White
                    Tarefas.ReadOnly = True

                    IncluirOrcMaoObra.Enabled = False
                    AbrirOrcMaoObra.Enabled = False
                    ExcluirOrcMaoObra.Enabled = False
                    MargemMaoObra.Enabled = False
                    PrecoMaoObra.Enabled = False
                    MargemTotalMaoObra.Enabled = False
                    PrecoTotalMaoObra.Enabled = False

                    IncluirOrcArtigo.Enabled = False
                    AbrirOrcArtigo.Enabled = False
                    ExcluirOrcArtigo.Enabled = False
                    MargemArtigos.Enabled = False
                    PrecoArtigos.Enabled = False
                    MargemTotalArtigos.Enabled = False
                    PrecoTotalArtigos.Enabled = False

                    IncluirOrcOutros.Enabled = False
                    AbrirOrcOutros.Enabled = False
                    ExcluirOrcOutros.Enabled = False
                    MargemOutros.Enabled = False
                    PrecoOutros.Enabled = False
                    MargemTotalOutros.Enabled = False
                    PrecoTotalOutros.Enabled = False

                    IncluirOrcDoc.Enabled = False
                    AbrirOrcDoc.Enabled = False
                    ExcluirOrcDoc.Enabled = False

                    IncluirOrcMenuItem.Enabled = False
                    AbrirOrcMenuItem.Enabled = False
                    ExcluirOrcMenuItem.Enabled = False
                End If

                ' The OT buttons and menu items are off here. Only "A", "E" and "T" can turn them
                ' on.
                IncluirOT.Enabled = False
                IncluirOTMenuItem.Enabled = False
                AbrirOT.Enabled = False
                AbrirOTMenuItem.Enabled = False
                ExcluirOT.Enabled = False
                ExcluirOTMenuItem.Enabled = False
                ImprimirOT.Enabled = False
                ImprimirOTMenuItem.Enabled = False

                ' Messages are fully available in "P", "O", "A", "E" and "T". "N" ties them to
                ' PedConcluido, and "H" and Case Else turn them off.
                IncluirMensagem.Enabled = True
                IncluirMensagemMenuItem.Enabled = True
                ResponderMensagem.Enabled = True
                ResponderMensagemMenuItem.Enabled = True
                ExcluirMensagem.Enabled = True
                ExcluirMensagemMenuItem.Enabled = True

            ' Differs from "P" in three ways: CBOrcamento and both approval buttons are locked,
            ' Aprovar always shows the key "P" uses for a ticked budget, and budget editing no
            ' longer looks at the checkbox.
            Case "O" ' ----------------------------------------------------- ORÇAMENTADO --------------------------------------------------------------
                Estado.Text = LoadString("F2215")

                ' This is the only state that uses F3604 for the approval label; "N" uses F2468
                ' and the remaining known states use F2467.
                LBAprovadoPor.Text = LoadString("F3604") & ":"

                Aprovar.Text = LoadString("F2224")

                ' With CBOrcamento disabled from this state on, the user can no longer change
                ' whether the request has a budget, so every later branch can rely on its value
                ' when deciding the Abrir buttons.
                CBOrcamento.Enabled = False
                Aprovar.Enabled = False
                Rejeitar.Enabled = False
                Atender.Enabled = False

                OPInterno.Enabled = True
                OPExterno.Enabled = True
                Especialidade.Enabled = True
                CodEspecialidade.Enabled = True
                Objecto.Enabled = True
                CodObjecto.Enabled = True
                ' Header editing matches "P", including clearing the unavailable tick when no
                ' object code is set.
                If CodObjecto.Tag <> "" Then
                    RegParcial.Enabled = True
                    CBObjectoIndisponivel.Enabled = True
                Else
                    RegParcial.Enabled = False
                    CBObjectoIndisponivel.Enabled = False
                    CBObjectoIndisponivel.Checked = False
                End If
                Sistema.Enabled = String.IsNullOrEmpty(CodObjecto.Tag)
                CodSistema.Enabled = String.IsNullOrEmpty(CodObjecto.Tag)
                CenCusto.Enabled = String.IsNullOrEmpty(CodObjecto.Tag)
                CodCenCusto.Enabled = String.IsNullOrEmpty(CodObjecto.Tag)
                If ParamPedido.CodUtilizador01AgregarValores Or ParamPedido.CodUtilizador01AgregarValoresSel Then
                    CBCodUtilizador01.Enabled = True
                Else
                    TBCodUtilizador01.Enabled = True
                End If
                If ParamPedido.CodUtilizador02AgregarValores Or ParamPedido.CodUtilizador02AgregarValoresSel Then
                    CBCodUtilizador02.Enabled = True
                Else
                    TBCodUtilizador02.Enabled = True
                End If
                Orgao.Enabled = Not String.IsNullOrEmpty(CodObjecto.Tag)
                CodOrgao.Enabled = Not String.IsNullOrEmpty(CodObjecto.Tag)
                Sintoma.Enabled = True
                CodSintoma.Enabled = True
                Causa.Enabled = True
                CodCausa.Enabled = True
                If Ficheiros.CopiarDocumentos Then
                    If System.IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        IncluirPedDocumento.Enabled = True
                        CMDocumentosIncluir.Enabled = True
                    Else
                        IncluirPedDocumento.Enabled = False
                        CMDocumentosIncluir.Enabled = False
                    End If
                Else
                    IncluirPedDocumento.Enabled = True
                    CMDocumentosIncluir.Enabled = True
                End If
                ExcluirPedDocumento.Enabled = True
                CMDocumentosExcluir.Enabled = True

                ' The permission check runs here without looking at CBOrcamento. An "O" request
                ' with the box unticked therefore still gets editable budget lists, and editable
                ' prices if the user has the permission.
                Acesso = VerificarAcesso(Principal.Utilizador, "MAN005", False)
                FMP.Enabled = (Not String.IsNullOrEmpty(CodObjecto.Tag)) And Acesso
                CodFMP.Enabled = (Not String.IsNullOrEmpty(CodObjecto.Tag)) And Acesso

                TDM.Enabled = Acesso

                If Acesso Then
                    Tarefas.BackColor = Drawing.SystemColors.Window
                    Tarefas.ReadOnly = False
                Else
                    Tarefas.BackColor = Drawing.Color.White
                    Tarefas.ReadOnly = True
                End If

                IncluirOrcMaoObra.Enabled = True
                AbrirOrcMaoObra.Enabled = True
                ExcluirOrcMaoObra.Enabled = True
                MargemMaoObra.Enabled = Acesso
                PrecoMaoObra.Enabled = Acesso
                MargemTotalMaoObra.Enabled = Acesso
                PrecoTotalMaoObra.Enabled = Acesso

                IncluirOrcArtigo.Enabled = True
                AbrirOrcArtigo.Enabled = True
                ExcluirOrcArtigo.Enabled = True
                MargemArtigos.Enabled = Acesso
                PrecoArtigos.Enabled = Acesso
                MargemTotalArtigos.Enabled = Acesso
                PrecoTotalArtigos.Enabled = Acesso

                IncluirOrcOutros.Enabled = True
                AbrirOrcOutros.Enabled = True
                ExcluirOrcOutros.Enabled = True
                MargemOutros.Enabled = Acesso
                PrecoOutros.Enabled = Acesso
                MargemTotalOutros.Enabled = Acesso
                PrecoTotalOutros.Enabled = Acesso

                If Ficheiros.CopiarDocumentos Then
                    IncluirOrcDoc.Enabled = System.IO.Directory.Exists(Ficheiros.PastaDocumentos)
                Else
                    IncluirOrcDoc.Enabled = True
                End If
                AbrirOrcDoc.Enabled = True
                ExcluirOrcDoc.Enabled = True

                ' The Incluir menu item follows the same index-4 folder rule as in "P".
                If TBOrc.SelectedIndex = 4 Then
                    If Ficheiros.CopiarDocumentos Then
                        IncluirOrcMenuItem.Enabled = System.IO.Directory.Exists(Ficheiros.PastaDocumentos)
                    Else
                        IncluirOrcMenuItem.Enabled = True
                    End If
                Else
                    IncluirOrcMenuItem.Enabled = True
                End If
                AbrirOrcMenuItem.Enabled = True
                ExcluirOrcMenuItem.Enabled = True

                ' The OT controls stay off while a request is in this state, as in "P".
                IncluirOT.Enabled = False
                IncluirOTMenuItem.Enabled = False
                AbrirOT.Enabled = False
                AbrirOTMenuItem.Enabled = False
                ExcluirOT.Enabled = False
                ExcluirOTMenuItem.Enabled = False
                ImprimirOT.Enabled = False
                ImprimirOTMenuItem.Enabled = False

                IncluirMensagem.Enabled = True
                IncluirMensagemMenuItem.Enabled = True
                ResponderMensagem.Enabled = True
                ResponderMensagemMenuItem.Enabled = True
                ExcluirMensagem.Enabled = True
                ExcluirMensagemMenuItem.Enabled = True

            ' The header is frozen except for Orgao, Sintoma and Causa, and the budget becomes
            ' view-only. Rejeitar stays usable, Atender is enabled in this branch alone, and the
            ' OT controls depend on the form's Tag.
            Case "A" ' ------------------------------------------------------ APROVADO --------------------------------------------------------------
                Estado.Text = LoadString("F1669")

                LBAprovadoPor.Text = LoadString("F2467") & ":"

                ' From this branch on, the Aprovar caption repeats the choice "P" makes: F2224
                ' with the budget box ticked, F1697 otherwise. The caption stays meaningful even
                ' though the button is disabled.
                Aprovar.Text = LoadString(If(CBOrcamento.Checked, "F2224", "F1697"))

                CBOrcamento.Enabled = False
                Aprovar.Enabled = False
                ' "A" is the only state after "P" that keeps Rejeitar enabled, and the only state
                ' of all that enables Atender.
                Rejeitar.Enabled = True
                Atender.Enabled = True

                OPInterno.Enabled = False
                OPExterno.Enabled = False
                Especialidade.Enabled = False
                CodEspecialidade.Enabled = False
                Objecto.Enabled = False
                CodObjecto.Enabled = False
                RegParcial.Enabled = False
                CBObjectoIndisponivel.Enabled = False
                Sistema.Enabled = False
                CodSistema.Enabled = False
                CenCusto.Enabled = False
                CodCenCusto.Enabled = False
                ' Disabling here writes only the user-code control selected by the parameters,
                ' just as the enabling branches do.
                If ParamPedido.CodUtilizador01AgregarValores Or ParamPedido.CodUtilizador01AgregarValoresSel Then
                    CBCodUtilizador01.Enabled = False
                Else
                    TBCodUtilizador01.Enabled = False
                End If
                If ParamPedido.CodUtilizador02AgregarValores Or ParamPedido.CodUtilizador02AgregarValoresSel Then
                    CBCodUtilizador02.Enabled = False
                Else
                    TBCodUtilizador02.Enabled = False
                End If
                ' Orgao is the only lookup that still depends on the object code once the object
                ' fields are locked: it stays editable exactly when CodObjecto.Tag is non-empty.
                Orgao.Enabled = Not String.IsNullOrEmpty(CodObjecto.Tag)
                CodOrgao.Enabled = Not String.IsNullOrEmpty(CodObjecto.Tag)
                Sintoma.Enabled = True
                CodSintoma.Enabled = True
                Causa.Enabled = True
                CodCausa.Enabled = True
                If Ficheiros.CopiarDocumentos Then
                    If System.IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        IncluirPedDocumento.Enabled = True
                        CMDocumentosIncluir.Enabled = True
                    Else
                        IncluirPedDocumento.Enabled = False
                        CMDocumentosIncluir.Enabled = False
                    End If
                Else
                    IncluirPedDocumento.Enabled = True
                    CMDocumentosIncluir.Enabled = True
                End If
                ExcluirPedDocumento.Enabled = True
                CMDocumentosExcluir.Enabled = True

                ' FMP, TDM and Tarefas are locked regardless of permission, so VerificarAcesso is
                ' not called in this branch.
                FMP.Enabled = False
                CodFMP.Enabled = False

                TDM.Enabled = False
                Tarefas.BackColor = Drawing.Color.White
                Tarefas.ReadOnly = True

                ' The budget is view-only from here on. Only the Abrir buttons and menu item
                ' follow CBOrcamento.Checked, and every add, remove, margin and price control is
                ' off. For example, a request with a budget shows AbrirOrcArtigo enabled and
                ' IncluirOrcArtigo disabled, and one without a budget has both off.
                IncluirOrcMaoObra.Enabled = False
                AbrirOrcMaoObra.Enabled = CBOrcamento.Checked
                ExcluirOrcMaoObra.Enabled = False
                MargemMaoObra.Enabled = False
                PrecoMaoObra.Enabled = False
                MargemTotalMaoObra.Enabled = False
                PrecoTotalMaoObra.Enabled = False

                IncluirOrcArtigo.Enabled = False
                AbrirOrcArtigo.Enabled = CBOrcamento.Checked
                ExcluirOrcArtigo.Enabled = False
                MargemArtigos.Enabled = False
                PrecoArtigos.Enabled = False
                MargemTotalArtigos.Enabled = False
                PrecoTotalArtigos.Enabled = False

                IncluirOrcOutros.Enabled = False
                AbrirOrcOutros.Enabled = CBOrcamento.Checked
                ExcluirOrcOutros.Enabled = False
                MargemOutros.Enabled = False
                PrecoOutros.Enabled = False
                MargemTotalOutros.Enabled = False
                PrecoTotalOutros.Enabled = False

                IncluirOrcDoc.Enabled = False
                AbrirOrcDoc.Enabled = CBOrcamento.Checked
                ExcluirOrcDoc.Enabled = False

                IncluirOrcMenuItem.Enabled = False
                AbrirOrcMenuItem.Enabled = CBOrcamento.Checked
                ExcluirOrcMenuItem.Enabled = False

                ' The OT controls are usable only when the form's own Tag is the string
                ' "AbrirPedido"; any other Tag, including an unset one, leaves all eight of them
                ' off. The same expression is used for each control, so the eight always agree.
                IncluirOT.Enabled = (Me.Tag = "AbrirPedido")
                IncluirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                AbrirOT.Enabled = (Me.Tag = "AbrirPedido")
                AbrirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                ExcluirOT.Enabled = (Me.Tag = "AbrirPedido")
                ExcluirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                ImprimirOT.Enabled = (Me.Tag = "AbrirPedido")
                ImprimirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                IncluirMensagem.Enabled = True
                IncluirMensagemMenuItem.Enabled = True
                ResponderMensagem.Enabled = True
                ResponderMensagemMenuItem.Enabled = True
                ExcluirMensagem.Enabled = True
                ExcluirMensagemMenuItem.Enabled = True

            ' Every editable field is locked. The only controls that can still be on are the
            ' budget Abrir ones, when the request has a budget, and the message buttons, while
            ' PedConcluido is False.
            Case "N" ' ------------------------------------------------------ REJEITADO --------------------------------------------------------------
                Estado.Text = LoadString("F1670")

                LBAprovadoPor.Text = LoadString("F2468") & ":"

                Aprovar.Text = LoadString(If(CBOrcamento.Checked, "F2224", "F1697"))

                CBOrcamento.Enabled = False
                Aprovar.Enabled = False
                Rejeitar.Enabled = False
                Atender.Enabled = False

                OPInterno.Enabled = False
                OPExterno.Enabled = False
                Especialidade.Enabled = False
                CodEspecialidade.Enabled = False
                Objecto.Enabled = False
                CodObjecto.Enabled = False
                RegParcial.Enabled = False
                CBObjectoIndisponivel.Enabled = False
                Sistema.Enabled = False
                CodSistema.Enabled = False
                CenCusto.Enabled = False
                CodCenCusto.Enabled = False
                If ParamPedido.CodUtilizador01AgregarValores Or ParamPedido.CodUtilizador01AgregarValoresSel Then
                    CBCodUtilizador01.Enabled = False
                Else
                    TBCodUtilizador01.Enabled = False
                End If
                If ParamPedido.CodUtilizador02AgregarValores Or ParamPedido.CodUtilizador02AgregarValoresSel Then
                    CBCodUtilizador02.Enabled = False
                Else
                    TBCodUtilizador02.Enabled = False
                End If
                ' Unlike "A" and "E", Orgao, Sintoma and Causa are locked here as well, whether or
                ' not an object code is set.
                Orgao.Enabled = False
                CodOrgao.Enabled = False
                Sintoma.Enabled = False
                CodSintoma.Enabled = False
                Causa.Enabled = False
                CodCausa.Enabled = False
                ' Both request document actions are switched off without consulting
                ' CopiarDocumentos or the folder, so the folder rule never re-enables them in this
                ' state.
                IncluirPedDocumento.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!
                CMDocumentosIncluir.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!
                ExcluirPedDocumento.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!
                CMDocumentosExcluir.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!

                FMP.Enabled = False
                CodFMP.Enabled = False

                TDM.Enabled = False
                Tarefas.BackColor = Drawing.Color.White
                Tarefas.ReadOnly = True

                IncluirOrcMaoObra.Enabled = False
                AbrirOrcMaoObra.Enabled = CBOrcamento.Checked
                ExcluirOrcMaoObra.Enabled = False
                MargemMaoObra.Enabled = False
                PrecoMaoObra.Enabled = False
                MargemTotalMaoObra.Enabled = False
                PrecoTotalMaoObra.Enabled = False

                IncluirOrcArtigo.Enabled = False
                AbrirOrcArtigo.Enabled = CBOrcamento.Checked
                ExcluirOrcArtigo.Enabled = False
                MargemArtigos.Enabled = False
                PrecoArtigos.Enabled = False
                MargemTotalArtigos.Enabled = False
                PrecoTotalArtigos.Enabled = False

                IncluirOrcOutros.Enabled = False
                AbrirOrcOutros.Enabled = CBOrcamento.Checked
                ExcluirOrcOutros.Enabled = False
                MargemOutros.Enabled = False
                PrecoOutros.Enabled = False
                MargemTotalOutros.Enabled = False
                PrecoTotalOutros.Enabled = False

                IncluirOrcDoc.Enabled = False
                AbrirOrcDoc.Enabled = CBOrcamento.Checked
                ExcluirOrcDoc.Enabled = False

                IncluirOrcMenuItem.Enabled = False
                AbrirOrcMenuItem.Enabled = CBOrcamento.Checked
                ExcluirOrcMenuItem.Enabled = False

                IncluirOT.Enabled = False
                IncluirOTMenuItem.Enabled = False
                AbrirOT.Enabled = False
                AbrirOTMenuItem.Enabled = False
                ExcluirOT.Enabled = False
                ExcluirOTMenuItem.Enabled = False
                ImprimirOT.Enabled = False
                ImprimirOTMenuItem.Enabled = False

                ' This is the only branch where messages depend on PedConcluido: with it True all
                ' six message controls are off, with it False all six are on.
                IncluirMensagem.Enabled = Not PedConcluido
                IncluirMensagemMenuItem.Enabled = Not PedConcluido
                ResponderMensagem.Enabled = Not PedConcluido
                ResponderMensagemMenuItem.Enabled = Not PedConcluido
                ExcluirMensagem.Enabled = Not PedConcluido
                ExcluirMensagemMenuItem.Enabled = Not PedConcluido

            ' Matches "A" except that Rejeitar and Atender are also off. Orgao, Sintoma and Causa
            ' stay editable, request documents follow the folder rule, the budget is view-only and
            ' the OT controls follow the form's Tag.
            Case "E" ' ------------------------------------------------------ EXECUTADO --------------------------------------------------------------
                Estado.Text = LoadString("F1671")

                LBAprovadoPor.Text = LoadString("F2467") & ":"

                Aprovar.Text = LoadString(If(CBOrcamento.Checked, "F2224", "F1697"))

                CBOrcamento.Enabled = False
                Aprovar.Enabled = False
                Rejeitar.Enabled = False
                Atender.Enabled = False

                OPInterno.Enabled = False
                OPExterno.Enabled = False
                Especialidade.Enabled = False
                CodEspecialidade.Enabled = False
                Objecto.Enabled = False
                CodObjecto.Enabled = False
                RegParcial.Enabled = False
                CBObjectoIndisponivel.Enabled = False
                Sistema.Enabled = False
                CodSistema.Enabled = False
                CenCusto.Enabled = False
                CodCenCusto.Enabled = False
                If ParamPedido.CodUtilizador01AgregarValores Or ParamPedido.CodUtilizador01AgregarValoresSel Then
                    CBCodUtilizador01.Enabled = False
                Else
                    TBCodUtilizador01.Enabled = False
                End If
                If ParamPedido.CodUtilizador02AgregarValores Or ParamPedido.CodUtilizador02AgregarValoresSel Then
                    CBCodUtilizador02.Enabled = False
                Else
                    TBCodUtilizador02.Enabled = False
                End If
                ' Orgao again follows the object code, as in "A".
                Orgao.Enabled = Not String.IsNullOrEmpty(CodObjecto.Tag)
                CodOrgao.Enabled = Not String.IsNullOrEmpty(CodObjecto.Tag)
                Sintoma.Enabled = True
                CodSintoma.Enabled = True
                Causa.Enabled = True
                CodCausa.Enabled = True
                If Ficheiros.CopiarDocumentos Then
                    If System.IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        IncluirPedDocumento.Enabled = True
                        CMDocumentosIncluir.Enabled = True
                    Else
                        IncluirPedDocumento.Enabled = False
                        CMDocumentosIncluir.Enabled = False
                    End If
                Else
                    IncluirPedDocumento.Enabled = True
                    CMDocumentosIncluir.Enabled = True
                End If
                ExcluirPedDocumento.Enabled = True
                CMDocumentosExcluir.Enabled = True

                FMP.Enabled = False
                CodFMP.Enabled = False

                TDM.Enabled = False
                Tarefas.BackColor = Drawing.Color.White
                Tarefas.ReadOnly = True

                IncluirOrcMaoObra.Enabled = False
                AbrirOrcMaoObra.Enabled = CBOrcamento.Checked
                ExcluirOrcMaoObra.Enabled = False
                MargemMaoObra.Enabled = False
                PrecoMaoObra.Enabled = False
                MargemTotalMaoObra.Enabled = False
                PrecoTotalMaoObra.Enabled = False

                IncluirOrcArtigo.Enabled = False
                AbrirOrcArtigo.Enabled = CBOrcamento.Checked
                ExcluirOrcArtigo.Enabled = False
                MargemArtigos.Enabled = False
                PrecoArtigos.Enabled = False
                MargemTotalArtigos.Enabled = False
                PrecoTotalArtigos.Enabled = False

                IncluirOrcOutros.Enabled = False
                AbrirOrcOutros.Enabled = CBOrcamento.Checked
                ExcluirOrcOutros.Enabled = False
                MargemOutros.Enabled = False
                PrecoOutros.Enabled = False
                MargemTotalOutros.Enabled = False
                PrecoTotalOutros.Enabled = False

                IncluirOrcDoc.Enabled = False
                AbrirOrcDoc.Enabled = CBOrcamento.Checked
                ExcluirOrcDoc.Enabled = False

                IncluirOrcMenuItem.Enabled = False
                AbrirOrcMenuItem.Enabled = CBOrcamento.Checked
                ExcluirOrcMenuItem.Enabled = False

                ' As in "A", the eight OT controls are enabled only when the form's Tag equals
                ' "AbrirPedido".
                IncluirOT.Enabled = (Me.Tag = "AbrirPedido")
                IncluirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                AbrirOT.Enabled = (Me.Tag = "AbrirPedido")
                AbrirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                ExcluirOT.Enabled = (Me.Tag = "AbrirPedido")
                ExcluirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                ImprimirOT.Enabled = (Me.Tag = "AbrirPedido")
                ImprimirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                IncluirMensagem.Enabled = True
                IncluirMensagemMenuItem.Enabled = True
                ResponderMensagem.Enabled = True
                ResponderMensagemMenuItem.Enabled = True
                ExcluirMensagem.Enabled = True
                ExcluirMensagemMenuItem.Enabled = True


            ' Like "E", but Orgao, Sintoma and Causa are locked too. Request documents and the OT
            ' controls remain available on the same conditions as in "E".
            Case "T" ' ------------------------------------------------------ TERMINADO --------------------------------------------------------------
                Estado.Text = LoadString("F1672")

                LBAprovadoPor.Text = LoadString("F2467") & ":"

                Aprovar.Text = LoadString(If(CBOrcamento.Checked, "F2224", "F1697"))

                CBOrcamento.Enabled = False
                Aprovar.Enabled = False
                Rejeitar.Enabled = False
                Atender.Enabled = False

                OPInterno.Enabled = False
                OPExterno.Enabled = False
                Especialidade.Enabled = False
                CodEspecialidade.Enabled = False
                Objecto.Enabled = False
                CodObjecto.Enabled = False
                RegParcial.Enabled = False
                CBObjectoIndisponivel.Enabled = False
                Sistema.Enabled = False
                CodSistema.Enabled = False
                CenCusto.Enabled = False
                CodCenCusto.Enabled = False
                If ParamPedido.CodUtilizador01AgregarValores Or ParamPedido.CodUtilizador01AgregarValoresSel Then
                    CBCodUtilizador01.Enabled = False
                Else
                    TBCodUtilizador01.Enabled = False
                End If
                If ParamPedido.CodUtilizador02AgregarValores Or ParamPedido.CodUtilizador02AgregarValoresSel Then
                    CBCodUtilizador02.Enabled = False
                Else
                    TBCodUtilizador02.Enabled = False
                End If
                Orgao.Enabled = False
                CodOrgao.Enabled = False
                Sintoma.Enabled = False
                CodSintoma.Enabled = False
                Causa.Enabled = False
                CodCausa.Enabled = False
                ' Request documents can still be added under the folder rule and removed freely,
                ' even though every header field is locked.
                If Ficheiros.CopiarDocumentos Then
                    If System.IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        IncluirPedDocumento.Enabled = True
                        CMDocumentosIncluir.Enabled = True
                    Else
                        IncluirPedDocumento.Enabled = False
                        CMDocumentosIncluir.Enabled = False
                    End If
                Else
                    IncluirPedDocumento.Enabled = True
                    CMDocumentosIncluir.Enabled = True
                End If
                ExcluirPedDocumento.Enabled = True
                CMDocumentosExcluir.Enabled = True

                FMP.Enabled = False
                CodFMP.Enabled = False

                TDM.Enabled = False
                Tarefas.BackColor = Drawing.Color.White
                Tarefas.ReadOnly = True

                IncluirOrcMaoObra.Enabled = False
                AbrirOrcMaoObra.Enabled = CBOrcamento.Checked
                ExcluirOrcMaoObra.Enabled = False
                MargemMaoObra.Enabled = False
                PrecoMaoObra.Enabled = False
                MargemTotalMaoObra.Enabled = False
                PrecoTotalMaoObra.Enabled = False

                IncluirOrcArtigo.Enabled = False
                AbrirOrcArtigo.Enabled = CBOrcamento.Checked
                ExcluirOrcArtigo.Enabled = False
                MargemArtigos.Enabled = False
                PrecoArtigos.Enabled = False
                MargemTotalArtigos.Enabled = False
                PrecoTotalArtigos.Enabled = False

                IncluirOrcOutros.Enabled = False
                AbrirOrcOutros.Enabled = CBOrcamento.Checked
                ExcluirOrcOutros.Enabled = False
                MargemOutros.Enabled = False
                PrecoOutros.Enabled = False
                MargemTotalOutros.Enabled = False
                PrecoTotalOutros.Enabled = False

                IncluirOrcDoc.Enabled = False
                AbrirOrcDoc.Enabled = CBOrcamento.Checked
                ExcluirOrcDoc.Enabled = False

                IncluirOrcMenuItem.Enabled = False
                AbrirOrcMenuItem.Enabled = CBOrcamento.Checked
                ExcluirOrcMenuItem.Enabled = False

                ' This is the last state in which the OT controls can be enabled; "H" and Case
                ' Else always turn them off.
                IncluirOT.Enabled = (Me.Tag = "AbrirPedido")
                IncluirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                AbrirOT.Enabled = (Me.Tag = "AbrirPedido")
                AbrirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                ExcluirOT.Enabled = (Me.Tag = "AbrirPedido")
                ExcluirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                ImprimirOT.Enabled = (Me.Tag = "AbrirPedido")
                ImprimirOTMenuItem.Enabled = (Me.Tag = "AbrirPedido")
                IncluirMensagem.Enabled = True
                IncluirMensagemMenuItem.Enabled = True
                ResponderMensagem.Enabled = True
                ResponderMensagemMenuItem.Enabled = True
                ExcluirMensagem.Enabled = True
                ExcluirMensagemMenuItem.Enabled = True

            ' Every action is locked, including request documents, OT and messages. Only the
            ' budget Abrir controls can still be on, when CBOrcamento is ticked.
            Case "H" ' ------------------------------------------------------ FECHADO --------------------------------------------------------------
                Estado.Text = LoadString("F1673")

                LBAprovadoPor.Text = LoadString("F2467") & ":"

                Aprovar.Text = LoadString(If(CBOrcamento.Checked, "F2224", "F1697"))

                CBOrcamento.Enabled = False
                Aprovar.Enabled = False
                Rejeitar.Enabled = False
                Atender.Enabled = False

                OPInterno.Enabled = False
                OPExterno.Enabled = False
                Especialidade.Enabled = False
                CodEspecialidade.Enabled = False
                Objecto.Enabled = False
                CodObjecto.Enabled = False
                RegParcial.Enabled = False
                CBObjectoIndisponivel.Enabled = False
                Sistema.Enabled = False
                CodSistema.Enabled = False
                CenCusto.Enabled = False
                CodCenCusto.Enabled = False
                If ParamPedido.CodUtilizador01AgregarValores Or ParamPedido.CodUtilizador01AgregarValoresSel Then
                    CBCodUtilizador01.Enabled = False
                Else
                    TBCodUtilizador01.Enabled = False
                End If
                If ParamPedido.CodUtilizador02AgregarValores Or ParamPedido.CodUtilizador02AgregarValoresSel Then
                    CBCodUtilizador02.Enabled = False
                Else
                    TBCodUtilizador02.Enabled = False
                End If
                Orgao.Enabled = False
                CodOrgao.Enabled = False
                Sintoma.Enabled = False
                CodSintoma.Enabled = False
                Causa.Enabled = False
                CodCausa.Enabled = False
                IncluirPedDocumento.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!
                CMDocumentosIncluir.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!
                ExcluirPedDocumento.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!
                CMDocumentosExcluir.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!

                FMP.Enabled = False
                CodFMP.Enabled = False

                TDM.Enabled = False
                Tarefas.BackColor = Drawing.Color.White
                Tarefas.ReadOnly = True

                IncluirOrcMaoObra.Enabled = False
                AbrirOrcMaoObra.Enabled = CBOrcamento.Checked
                ExcluirOrcMaoObra.Enabled = False
                MargemMaoObra.Enabled = False
                PrecoMaoObra.Enabled = False
                MargemTotalMaoObra.Enabled = False
                PrecoTotalMaoObra.Enabled = False

                IncluirOrcArtigo.Enabled = False
                AbrirOrcArtigo.Enabled = CBOrcamento.Checked
                ExcluirOrcArtigo.Enabled = False
                MargemArtigos.Enabled = False
                PrecoArtigos.Enabled = False
                MargemTotalArtigos.Enabled = False
                PrecoTotalArtigos.Enabled = False

                IncluirOrcOutros.Enabled = False
                AbrirOrcOutros.Enabled = CBOrcamento.Checked
                ExcluirOrcOutros.Enabled = False
                MargemOutros.Enabled = False
                PrecoOutros.Enabled = False
                MargemTotalOutros.Enabled = False
                PrecoTotalOutros.Enabled = False

                IncluirOrcDoc.Enabled = False
                AbrirOrcDoc.Enabled = CBOrcamento.Checked
                ExcluirOrcDoc.Enabled = False

                IncluirOrcMenuItem.Enabled = False
                AbrirOrcMenuItem.Enabled = CBOrcamento.Checked
                ExcluirOrcMenuItem.Enabled = False

                IncluirOT.Enabled = False
                IncluirOTMenuItem.Enabled = False
                AbrirOT.Enabled = False
                AbrirOTMenuItem.Enabled = False
                ExcluirOT.Enabled = False
                ExcluirOTMenuItem.Enabled = False
                ImprimirOT.Enabled = False
                ImprimirOTMenuItem.Enabled = False

                ' Messages are off unconditionally here, unlike "N", which still lets PedConcluido
                ' decide.
                IncluirMensagem.Enabled = False
                IncluirMensagemMenuItem.Enabled = False
                ResponderMensagem.Enabled = False
                ResponderMensagemMenuItem.Enabled = False
                ExcluirMensagem.Enabled = False
                ExcluirMensagemMenuItem.Enabled = False

            ' Reached for an unset or unlisted state code. It locks the form in the same way as
            ' "H" and also blanks the state caption and the approval label, so an unknown code
            ' leaves no caption from a previous state on screen.
            Case Else
                Estado.Text = ""

                LBAprovadoPor.Text = ""
                ' The Aprovar caption is still chosen from the checkbox, so the button does not
                ' keep the text of an earlier state.
                Aprovar.Text = LoadString(If(CBOrcamento.Checked, "F2224", "F1697"))

                CBOrcamento.Enabled = False
                Aprovar.Enabled = False
                Rejeitar.Enabled = False
                Atender.Enabled = False

                OPInterno.Enabled = False
                OPExterno.Enabled = False
                Especialidade.Enabled = False
                CodEspecialidade.Enabled = False
                Objecto.Enabled = False
                CodObjecto.Enabled = False
                RegParcial.Enabled = False
                CBObjectoIndisponivel.Enabled = False
                Sistema.Enabled = False
                CodSistema.Enabled = False
                CenCusto.Enabled = False
                CodCenCusto.Enabled = False
                If ParamPedido.CodUtilizador01AgregarValores Or ParamPedido.CodUtilizador01AgregarValoresSel Then
                    CBCodUtilizador01.Enabled = False
                Else
                    TBCodUtilizador01.Enabled = False
                End If
                If ParamPedido.CodUtilizador02AgregarValores Or ParamPedido.CodUtilizador02AgregarValoresSel Then
                    CBCodUtilizador02.Enabled = False
                Else
                    TBCodUtilizador02.Enabled = False
                End If
                Orgao.Enabled = False
                CodOrgao.Enabled = False
                Sintoma.Enabled = False
                CodSintoma.Enabled = False
                Causa.Enabled = False
                CodCausa.Enabled = False
                ' The request document actions are off without any folder check, as in "H".
                IncluirPedDocumento.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!
                CMDocumentosIncluir.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!
                ExcluirPedDocumento.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!
                CMDocumentosExcluir.Enabled = False ' ---> Para permitir PEDDOCUMENTOS nos pedidos fechados está deve estar sempre a NÃO!!!

                FMP.Enabled = False
                CodFMP.Enabled = False

                TDM.Enabled = False
                Tarefas.BackColor = Drawing.Color.White
                Tarefas.ReadOnly = True

                IncluirOrcMaoObra.Enabled = False
                ' Even with an unknown state, opening budget lines follows CBOrcamento.Checked, so
                ' a request with a budget can still be viewed.
                AbrirOrcMaoObra.Enabled = CBOrcamento.Checked
                ExcluirOrcMaoObra.Enabled = False
                MargemMaoObra.Enabled = False
                PrecoMaoObra.Enabled = False
                MargemTotalMaoObra.Enabled = False
                PrecoTotalMaoObra.Enabled = False

                IncluirOrcArtigo.Enabled = False
                AbrirOrcArtigo.Enabled = CBOrcamento.Checked
                ExcluirOrcArtigo.Enabled = False
                MargemArtigos.Enabled = False
                PrecoArtigos.Enabled = False
                MargemTotalArtigos.Enabled = False
                PrecoTotalArtigos.Enabled = False

                IncluirOrcOutros.Enabled = False
                AbrirOrcOutros.Enabled = CBOrcamento.Checked
                ExcluirOrcOutros.Enabled = False
                MargemOutros.Enabled = False
                PrecoOutros.Enabled = False
                MargemTotalOutros.Enabled = False
                PrecoTotalOutros.Enabled = False

                IncluirOrcDoc.Enabled = False
                AbrirOrcDoc.Enabled = CBOrcamento.Checked
                ExcluirOrcDoc.Enabled = False

                IncluirOrcMenuItem.Enabled = False
                AbrirOrcMenuItem.Enabled = CBOrcamento.Checked
                ExcluirOrcMenuItem.Enabled = False

                ' The OT and message controls are all off, leaving the budget Abrir controls as
                ' the only ones this branch can enable.
                IncluirOT.Enabled = False
                IncluirOTMenuItem.Enabled = False
                AbrirOT.Enabled = False
                AbrirOTMenuItem.Enabled = False
                ExcluirOT.Enabled = False
                ExcluirOTMenuItem.Enabled = False
                ImprimirOT.Enabled = False
                ImprimirOTMenuItem.Enabled = False

                IncluirMensagem.Enabled = False
                IncluirMensagemMenuItem.Enabled = False
                ResponderMensagem.Enabled = False
                ResponderMensagemMenuItem.Enabled = False
                ExcluirMensagem.Enabled = False
                ExcluirMensagemMenuItem.Enabled = False

        End Select

    End Sub

End Class
