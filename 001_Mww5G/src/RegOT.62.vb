' Sets which controls of the RegOT form are enabled, read-only or relabelled, according to the
' state code held in EstadoOT.Tag. It first asks Funções.VerificarAcessos about four access codes
' for Principal.Utilizador and keeps the results in a local list that the branches look up by
' code. It then runs one of five branches: "PR", "EM", "TM", "NR" or "HI". Within a branch, the
' result also depends on the linked project in RegProjecto1, the text of the form's own Tag, the
' selected object, FMP and work type, several OTParam and Ficheiros settings, and the Alterar and
' OTTerminada flags. Controls that a branch does not touch keep whatever state they had before the
' call.
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "Métodos"

    ''' <summary>
    ''' Every rule below reads its inputs at call time, so call this after EstadoOT.Tag,
    ''' RegProjecto1, CodObjecto.Tag, CodFMP.Tag and the form's Tag are set. Each access value is
    ''' fetched once per call and reused by all the branches. The method's own statements change
    ''' only the Enabled, ReadOnly, Tag and Text properties of controls, plus one tooltip.
    ''' </summary>
    Sub VerificarEstadoOT()

        ' Each of the four codes starts with ResAcesso False. The later FirstOrDefault lookups
        ' search this same list, so each of them finds its entry. Any code the check leaves False
        ' keeps its control locked. MAN014 gates object, FMP and periodicity edits on an opened
        ' record. MAN018 gates CBBloquear, MAN026 gates CBUrgencia, and MAN019 gates GBEntidade.
        Dim VAcessos As New List(Of Functions.Acesso) From {
            New Functions.Acesso With {.CodAcesso = "MAN014", .ResAcesso = False},
            New Functions.Acesso With {.CodAcesso = "MAN018", .ResAcesso = False},
            New Functions.Acesso With {.CodAcesso = "MAN019", .ResAcesso = False},
            New Functions.Acesso With {.CodAcesso = "MAN026", .ResAcesso = False}}
        ' This must run before any branch, because the branches read only the ResAcesso flags this
        ' list holds after the call.
        Funções.VerificarAcessos(Principal.Utilizador, VAcessos, False)

        ' These eight controls are disabled in every state before the branch is chosen. If
        ' EstadoOT.Tag holds none of the five handled codes, no branch runs and these eight are
        ' the only controls this method changes.
        DataUltima.Enabled = False
        HoraUltima.Enabled = False
        RegUltima.Enabled = False
        OTUltima.Enabled = False
        DataEmitida.Enabled = False
        HoraEmitida.Enabled = False
        DataTerminada.Enabled = False
        HoraTerminada.Enabled = False

        ' The "PR" branch leaves the most fields editable. The object, system, cost centre, FMP,
        ' work type, project, planned values and preparation can still change, but the real-work
        ' lists for labour and tools stay closed.
        If EstadoOT.Tag = "PR" Then

            ''Controlo de botões e separadores************

            If RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2) Then
                Me.Emitir.Enabled = True
                Me.RNC.Enabled = True
            Else
                Me.Emitir.Enabled = False
                Me.RNC.Enabled = False
            End If
            ' In every branch, Emitir's Tag, caption and tooltip come from one matched pair of
            ' string keys. In "PR" the pair is F0975/F1000 with Tag "PR". In "EM" and "TM" it is
            ' F0976/F1001 with Tag "EM".
            Me.Emitir.Tag = "PR"
            Me.Emitir.Text = Funções.LoadString("F0975")
            Me.ToolTip.SetToolTip(Me.Emitir, Funções.LoadString("F1000"))
            Me.Encerrar.Enabled = False

            ' The type code can be picked only while adding a record (the form's Tag starts with
            ' "Incluir") and only when OTParam.PrefixoOT is set. A Tag such as "AbrirOTProjecto"
            ' always disables it. This line calls ToString on the form's Tag, so that Tag must be
            ' set before the method runs.
            Me.CBCodTipoOT.Enabled = Me.Tag.ToString.StartsWith("Incluir") AndAlso OTParam.PrefixoOT
            Me.CalcularCodOT.Enabled = True

            ' In VB, Not binds tighter than And, so this test reads "opened, and MAN014 not
            ' granted". For example, Tag "Abrir…" with MAN014 False locks the object. Tag
            ' "Incluir…" leaves it editable whatever MAN014 is.
            If Me.Tag.ToString.StartsWith("Abrir") And Not VAcessos.FirstOrDefault(Function(X) X.CodAcesso = "MAN014").ResAcesso Then
                Me.Objecto.Enabled = False
                Me.CodObjecto.Enabled = False
            Else
                Me.Objecto.Enabled = True
                Me.CodObjecto.Enabled = True
            End If

            ' Rotaveis stays off in "PR". It is only offered in "EM" and "TM", where the object
            ' can no longer change.
            Me.Rotaveis.Enabled = False

            ' CodObjecto.Tag holds the selected object code. With no object, the system and cost
            ' centre are chosen by hand and FMP is locked. Once an object is chosen, system and
            ' cost centre are locked and FMP may open.
            If Me.CodObjecto.Tag = "" Then
                Me.Sistema.Enabled = True
                Me.CodSistema.Enabled = True
                Me.CenCusto.Enabled = True
                Me.CodCenCusto.Enabled = True
                Me.FMP.Enabled = False
                Me.CodFMP.Enabled = False
            Else
                Me.Sistema.Enabled = False
                Me.CodSistema.Enabled = False
                Me.CenCusto.Enabled = False
                Me.CodCenCusto.Enabled = False
                ' FMP opens only if both blocks fail. The first block is an opened record without
                ' MAN014. The second is a linked project of type 0 or 1. For example, a new record
                ' with a type 2 project enables FMP.
                If Me.Tag.ToString.StartsWith("Abrir") And Not VAcessos.FirstOrDefault(Function(X) X.CodAcesso = "MAN014").ResAcesso Then
                    Me.FMP.Enabled = False
                    Me.CodFMP.Enabled = False
                ElseIf RegProjecto1.CodProjecto <> "" And (RegProjecto1.TipoProjecto = 0 Or RegProjecto1.TipoProjecto = 1) Then
                    Me.FMP.Enabled = False
                    Me.CodFMP.Enabled = False
                Else
                    Me.FMP.Enabled = True
                    Me.CodFMP.Enabled = True
                End If
            End If

            ' An FMP already chosen, indicated by a non-empty CodFMP.Tag, fixes the work type.
            ' Without one, the work type follows the project test: free with no project or a type
            ' 2 project, locked for types 0 and 1.
            If Me.CodFMP.Tag = "" Then
                Me.TipoTrabalho.Enabled = RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)
                Me.CodTipoTrabalho.Enabled = RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)
            Else
                Me.TipoTrabalho.Enabled = False
                Me.CodTipoTrabalho.Enabled = False
            End If

            ' A form opened with Tag exactly "AbrirOTProjecto" keeps its project fixed. Any other
            ' Tag value leaves the project selectable.
            Me.Projecto.Enabled = IIf(Me.Tag = "AbrirOTProjecto", False, True)
            Me.CodProjecto.Enabled = IIf(Me.Tag = "AbrirOTProjecto", False, True)

            Me.LBTDMPrevisto.Enabled = True
            ' The planned value is editable only under the project test and while CBBloquear is
            ' unchecked. Ticking the box locks it, and only a user with MAN018 can change the box.
            ' Under a type 0 or 1 project, both stay locked.
            If RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2) Then
                Me.TDMPrevisto.Enabled = Not CBBloquear.Checked
                Me.CBBloquear.Enabled = VAcessos.FirstOrDefault(Function(X) X.CodAcesso = "MAN018").ResAcesso
            Else
                Me.TDMPrevisto.Enabled = False
                Me.CBBloquear.Enabled = False
            End If

            Me.TBCodOT1.Enabled = True
            Me.CBCodOT1.Enabled = True
            Me.TBCodOT2.Enabled = True
            Me.CBCodOT2.Enabled = True
            ' Urgency can be changed only in "PR", and only with MAN026. The "EM", "TM", "NR" and
            ' "HI" branches all disable it.
            Me.CBUrgencia.Enabled = VAcessos.FirstOrDefault(Function(X) X.CodAcesso = "MAN026").ResAcesso

            ' Periodicity applies only when FichaOT.Sistematica is set. It then uses the same
            ' three-way test as FMP: an opened record without MAN014 locks it, and so does a type
            ' 0 or 1 project.
            If FichaOT.Sistematica Then
                If Me.Tag.ToString.StartsWith("Abrir") And Not VAcessos.FirstOrDefault(Function(X) X.CodAcesso = "MAN014").ResAcesso Then
                    Me.GBPeriodicidade.Enabled = False
                ElseIf RegProjecto1.CodProjecto <> "" And (RegProjecto1.TipoProjecto = 0 Or RegProjecto1.TipoProjecto = 1) Then
                    Me.GBPeriodicidade.Enabled = False
                Else
                    Me.GBPeriodicidade.Enabled = True
                End If
            Else
                Me.GBPeriodicidade.Enabled = False
            End If

            ' A contract can be picked only after an object is chosen, and only when the form's
            ' Tag does not contain "Contrato". For example, with an object and Tag
            ' "AbrirOTContrato", the contract stays locked.
            If Me.CodObjecto.Tag <> "" Then
                Me.Contrato.Enabled = Not Me.Tag.ToString.Contains("Contrato")
                Me.CodContrato.Enabled = Not Me.Tag.ToString.Contains("Contrato")
            Else
                Me.Contrato.Enabled = False
                Me.CodContrato.Enabled = False
            End If

            Me.GBEntidade.Enabled = VAcessos.FirstOrDefault(Function(X) X.CodAcesso = "MAN019").ResAcesso
            Me.DataPedido.Enabled = False
            Me.HoraPedido.Enabled = False
            Me.RegPedido.Enabled = False
            ' The advanced options and the scheduled end date and time follow the project test,
            ' while DataLimite stays editable in "PR" whatever the project.
            Me.Avancado.Enabled = RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)
            Me.DataProgFim.Enabled = RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)
            Me.HoraProgFim.Enabled = RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)
            Me.DataLimite.Enabled = True
            Me.HoraLimite.Enabled = True
            Me.DataInicio.Enabled = False
            Me.HoraInicio.Enabled = False
            Me.DataFim.Enabled = False
            Me.HoraFim.Enabled = False
            Me.RegFimParcial.Enabled = False
            ' The closing-date label uses key F3172 in every branch except "NR", which switches it
            ' to F2349. That is why each branch sets the label again.
            Me.LBDataEncerramento.Text = Funções.LoadString("F3172") & ":"
            Me.DataEncerramento.Enabled = False
            Me.HoraEncerramento.Enabled = False
            Me.Indisponibilidade.Enabled = False

            ' This line only ever enables Pedido. When the form's Tag contains "Pedido", Pedido
            ' keeps whatever state it already had.
            If Not Me.Tag.ToString.Contains("Pedido") Then Me.Pedido.Enabled = True

            ' The organ list needs a non-empty RegObjecto.CodTipoObjecto, so with no object type
            ' it stays disabled.
            Me.Orgao.Enabled = (Me.RegObjecto.CodTipoObjecto <> "")
            Me.CodOrgao.Enabled = (Me.RegObjecto.CodTipoObjecto <> "")
            Me.Sintoma.Enabled = True
            Me.CodSintoma.Enabled = True
            Me.Causa.Enabled = True
            Me.CodCausa.Enabled = True
            Me.GBTrabPendente.Text = Funções.LoadString("F2339")
            Me.TrabPendente.Enabled = False
            Me.CodTrabPendente.Enabled = False
            Me.Certificado.Enabled = False
            Me.DataCertificado.Enabled = False
            Me.CBEstadoCalibr.Enabled = False
            ' The planned tasks are read-only only under a type 0 project. A type 1 or type 2
            ' project, or no project, leaves them editable.
            Me.TarefasP.ReadOnly = RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0
            Me.TarefasR.ReadOnly = False

            Me.Notas.Enabled = False
            Me.CBTarefas.Enabled = False

            ' If(cond, False, True) is the negation of "project of type 0". So a type 1 project
            ' keeps the preparation buttons and menu items usable, while a type 0 project locks
            ' all eight of them.
            Me.IncluirPreparacao.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.CMPreparacoesIncluir.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.ExcluirPreparacao.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.CMPreparacoesExcluir.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.PrepCima.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.CMPreparacoesCima.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.PrepBaixo.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.CMPreparacoesBaixo.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)

            ' In "PR", the P labour list is open while the R labour list, set next, is closed. The
            ' materials and other-cost lists are open on both sides.
            Me.IncluirPMaoObra.Enabled = True
            Me.ExcluirPMaoObra.Enabled = True

            Me.IncluirRMaoObra.Enabled = False
            Me.ExcluirRMaoObra.Enabled = False

            Me.IncluirPMateriais.Enabled = True
            Me.ExcluirPMateriais.Enabled = True
            Me.IncluirRMateriais.Enabled = True
            Me.ExcluirRMateriais.Enabled = True
            Me.IncluirPOutros.Enabled = True
            Me.ExcluirPOutros.Enabled = True
            Me.IncluirROutros.Enabled = True
            Me.ExcluirROutros.Enabled = True
            Me.CMPrevIncluir.Enabled = True
            Me.CMPrevExcluir.Enabled = True
            Me.Factura.Enabled = False

            ' Reading points require a selected object in RegObjecto.CodObjecto. Without one, both
            ' the add and remove entries stay disabled.
            Me.IncluirPontoLeitura.Enabled = (Me.RegObjecto.CodObjecto <> "")
            Me.CMLeiturasIncluir.Enabled = (Me.RegObjecto.CodObjecto <> "")
            Me.ExcluirPontoLeitura.Enabled = (Me.RegObjecto.CodObjecto <> "")
            Me.CMLeiturasExcluir.Enabled = (Me.RegObjecto.CodObjecto <> "")

            Me.IncluirPFerramentas.Enabled = True
            Me.ExcluirPFerramentas.Enabled = True
            ' Like the R labour list, the R tools list opens only from "EM" onward.
            Me.IncluirRFerramentas.Enabled = False
            Me.ExcluirRFerramentas.Enabled = False

            ' When Ficheiros.CopiarDocumentos is set, documents can be added only if the
            ' Ficheiros.PastaDocumentos folder exists. For example, a missing folder disables all
            ' three add controls. When the setting is off, adding is allowed with no folder check.
            If Ficheiros.CopiarDocumentos Then
                If IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                    Me.IncluirPDocumento.Enabled = True
                    Me.IncluirRDocumento.Enabled = True
                    Me.IncluirDoc.Enabled = True
                Else
                    Me.IncluirPDocumento.Enabled = False
                    Me.IncluirRDocumento.Enabled = False
                    Me.IncluirDoc.Enabled = False
                End If
            Else
                Me.IncluirPDocumento.Enabled = True
                Me.IncluirRDocumento.Enabled = True
                Me.IncluirDoc.Enabled = True
            End If

            ' Removing documents is not tied to the folder check, so these stay enabled in "PR"
            ' even when adding is blocked.
            Me.ExcluirPDocumento.Enabled = True
            Me.ExcluirRDocumento.Enabled = True
            Me.ExcluirDoc.Enabled = True

        ElseIf EstadoOT.Tag = "EM" Then

            ' The "EM" branch locks the fields that identify the record (object, system, cost
            ' centre, work type, FMP, project, type code) but opens the R lists, requests and
            ' pending work. Emitir and RNC still follow the project test.
            If RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2) Then
                Me.Emitir.Enabled = True
                Me.RNC.Enabled = True
            Else
                Me.Emitir.Enabled = False
                Me.RNC.Enabled = False
            End If

            Me.Emitir.Tag = "EM"
            Me.Emitir.Text = Funções.LoadString("F0976")
            Me.ToolTip.SetToolTip(Me.Emitir, Funções.LoadString("F1001"))
            Me.Encerrar.Enabled = False

            ' Neither the type code nor the code calculation can change from "EM" onward.
            Me.CBCodTipoOT.Enabled = False

            Me.CalcularCodOT.Enabled = False

            Me.Objecto.Enabled = False
            Me.CodObjecto.Enabled = False

            ' CStr and IsNullOrEmpty make a Nothing Tag count as "no object". Rotaveis needs an
            ' object, and a work type that is neither Planeado nor Sistematico. For example, a
            ' Planeado work type keeps it off even with an object selected.
            Me.Rotaveis.Enabled = Not String.IsNullOrEmpty(CStr(Me.CodObjecto.Tag)) AndAlso Not RegTipoTrabalho.Planeado AndAlso Not RegTipoTrabalho.Sistematico

            Me.Sistema.Enabled = False
            Me.CodSistema.Enabled = False
            Me.CenCusto.Enabled = False
            Me.CodCenCusto.Enabled = False

            Me.TipoTrabalho.Enabled = False
            Me.CodTipoTrabalho.Enabled = False
            Me.FMP.Enabled = False
            Me.CodFMP.Enabled = False

            Me.Projecto.Enabled = False
            Me.CodProjecto.Enabled = False

            ' The planned value keeps the same project and CBBloquear/MAN018 rule as in "PR". It
            ' locks only in "TM", "NR" and "HI".
            Me.LBTDMPrevisto.Enabled = True
            If RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2) Then
                Me.TDMPrevisto.Enabled = Not CBBloquear.Checked
                Me.CBBloquear.Enabled = VAcessos.FirstOrDefault(Function(X) X.CodAcesso = "MAN018").ResAcesso
            Else
                Me.TDMPrevisto.Enabled = False
                Me.CBBloquear.Enabled = False
            End If

            Me.TBCodOT1.Enabled = True
            Me.CBCodOT1.Enabled = True
            Me.TBCodOT2.Enabled = True
            Me.CBCodOT2.Enabled = True

            Me.CBUrgencia.Enabled = False

            Me.Contrato.Enabled = False
            Me.CodContrato.Enabled = False

            ' The entity group still follows MAN019 here. It is disabled from "TM" onward.
            Me.GBEntidade.Enabled = VAcessos.FirstOrDefault(Function(X) X.CodAcesso = "MAN019").ResAcesso

            Me.GBPeriodicidade.Enabled = False

            Me.DataPedido.Enabled = False
            Me.HoraPedido.Enabled = False
            Me.RegPedido.Enabled = False

            ' DataProgramado, HoraProgramado and RegProgramado are set only in this branch. The
            ' other branches leave them unchanged.
            Me.DataProgramado.Enabled = False
            Me.HoraProgramado.Enabled = False
            Me.RegProgramado.Enabled = False

            Me.Avancado.Enabled = False

            Me.DataProgFim.Enabled = False
            Me.HoraProgFim.Enabled = False
            Me.DataLimite.Enabled = True
            Me.HoraLimite.Enabled = True
            ' The start date and time open only under the project test and when
            ' OTParam.DataEmissaoAlterada is set. If either is False, they stay locked.
            Me.DataInicio.Enabled = (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)) And OTParam.DataEmissaoAlterada
            Me.HoraInicio.Enabled = (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)) And OTParam.DataEmissaoAlterada
            Me.DataFim.Enabled = False
            Me.HoraFim.Enabled = False
            Me.RegFimParcial.Enabled = False
            Me.LBDataEncerramento.Text = Funções.LoadString("F3172") & ":"
            Me.DataEncerramento.Enabled = False
            Me.HoraEncerramento.Enabled = False

            ' Unavailability and the request add/remove buttons and menu items open here. Pedido
            ' itself depends on NroPedido having text: an empty request number keeps it disabled.
            Me.Indisponibilidade.Enabled = True
            Me.Pedido.Enabled = (NroPedido.Text <> "")
            Me.IncluirPedido.Enabled = True
            Me.IncluirPedidoMenuItem.Enabled = True
            Me.ExcluirPedido.Enabled = True
            Me.ExcluirPedidoMenuItem.Enabled = True

            Me.Orgao.Enabled = (Me.RegObjecto.CodTipoObjecto <> "")
            Me.CodOrgao.Enabled = (Me.RegObjecto.CodTipoObjecto <> "")
            Me.Sintoma.Enabled = True
            Me.CodSintoma.Enabled = True
            Me.Causa.Enabled = True
            Me.CodCausa.Enabled = True
            Me.GBTrabPendente.Text = Funções.LoadString("F2339")
            ' Pending work becomes editable in "EM", under the same F2339 group caption as in
            ' "PR".
            Me.TrabPendente.Enabled = True
            Me.CodTrabPendente.Enabled = True
            Me.Certificado.Enabled = False
            Me.DataCertificado.Enabled = False
            Me.CBEstadoCalibr.Enabled = False
            Me.TarefasP.ReadOnly = RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0
            Me.TarefasR.ReadOnly = False

            Me.Notas.Enabled = False
            ' CBTarefas is disabled in "PR" but opens here unless the project is of type 0.
            Me.CBTarefas.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)

            Me.IncluirPreparacao.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.CMPreparacoesIncluir.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.ExcluirPreparacao.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.CMPreparacoesExcluir.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.PrepCima.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.CMPreparacoesCima.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.PrepBaixo.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            Me.CMPreparacoesBaixo.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)

            Me.IncluirPMaoObra.Enabled = True
            Me.ExcluirPMaoObra.Enabled = True

            ' From "EM" on, the R labour list is open.
            Me.IncluirRMaoObra.Enabled = True
            Me.ExcluirRMaoObra.Enabled = True

            Me.IncluirPMateriais.Enabled = True
            Me.ExcluirPMateriais.Enabled = True
            Me.IncluirRMateriais.Enabled = True
            Me.ExcluirRMateriais.Enabled = True
            Me.IncluirPOutros.Enabled = True
            Me.ExcluirPOutros.Enabled = True
            Me.IncluirROutros.Enabled = True
            Me.ExcluirROutros.Enabled = True
            Me.CMPrevIncluir.Enabled = True
            Me.CMPrevExcluir.Enabled = True
            Me.Factura.Enabled = False

            Me.IncluirPontoLeitura.Enabled = (Me.RegObjecto.CodObjecto <> "")
            Me.CMLeiturasIncluir.Enabled = (Me.RegObjecto.CodObjecto <> "")
            Me.ExcluirPontoLeitura.Enabled = (Me.RegObjecto.CodObjecto <> "")
            Me.CMLeiturasExcluir.Enabled = (Me.RegObjecto.CodObjecto <> "")

            Me.IncluirPFerramentas.Enabled = True
            Me.ExcluirPFerramentas.Enabled = True
            ' The R tools list is also open from "EM" on.
            Me.IncluirRFerramentas.Enabled = True
            Me.ExcluirRFerramentas.Enabled = True

            ' Document adding uses the same CopiarDocumentos and folder check as "PR", and removal
            ' is again always enabled.
            If Ficheiros.CopiarDocumentos Then
                If IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                    Me.IncluirPDocumento.Enabled = True
                    Me.IncluirRDocumento.Enabled = True
                    Me.IncluirDoc.Enabled = True
                Else
                    Me.IncluirPDocumento.Enabled = False
                    Me.IncluirRDocumento.Enabled = False
                    Me.IncluirDoc.Enabled = False
                End If
            Else
                Me.IncluirPDocumento.Enabled = True
                Me.IncluirRDocumento.Enabled = True
                Me.IncluirDoc.Enabled = True
            End If

            Me.ExcluirPDocumento.Enabled = True
            Me.ExcluirRDocumento.Enabled = True
            Me.ExcluirDoc.Enabled = True

        ElseIf EstadoOT.Tag = "TM" Then

            ' In "TM", Emitir is disabled but still tagged "EM" with the F0976/F1001 texts. Only
            ' Encerrar can move the record on, and only under the project test.
            Me.Emitir.Enabled = False
            Me.Emitir.Tag = "EM"
            Me.ToolTip.SetToolTip(Me.Emitir, Funções.LoadString("F1001"))
            Me.Emitir.Text = Funções.LoadString("F0976")
            Me.RNC.Enabled = False
            Me.Encerrar.Enabled = (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2))

            Me.CBCodTipoOT.Enabled = False

            Me.CalcularCodOT.Enabled = False

            Me.Objecto.Enabled = False
            Me.CodObjecto.Enabled = False

            ' Rotaveis uses the same object and work-type rule as in "EM".
            Me.Rotaveis.Enabled = Not String.IsNullOrEmpty(CStr(Me.CodObjecto.Tag)) AndAlso Not RegTipoTrabalho.Planeado AndAlso Not RegTipoTrabalho.Sistematico

            Me.Sistema.Enabled = False
            Me.CodSistema.Enabled = False
            Me.CenCusto.Enabled = False
            Me.CodCenCusto.Enabled = False

            Me.TipoTrabalho.Enabled = False
            Me.CodTipoTrabalho.Enabled = False
            Me.FMP.Enabled = False
            Me.CodFMP.Enabled = False

            Me.Projecto.Enabled = False
            Me.CodProjecto.Enabled = False

            ' The planned value, its label and CBBloquear are all locked from "TM" onward,
            ' whatever the access codes.
            Me.LBTDMPrevisto.Enabled = False
            Me.TDMPrevisto.Enabled = False
            Me.CBBloquear.Enabled = False
            Me.TBCodOT1.Enabled = True
            Me.CBCodOT1.Enabled = True
            Me.TBCodOT2.Enabled = True
            Me.CBCodOT2.Enabled = True

            Me.CBUrgencia.Enabled = False

            Me.Contrato.Enabled = False
            Me.CodContrato.Enabled = False

            Me.GBEntidade.Enabled = False

            Me.GBPeriodicidade.Enabled = False

            Me.DataPedido.Enabled = False
            Me.HoraPedido.Enabled = False
            Me.RegPedido.Enabled = False

            Me.Avancado.Enabled = False

            Me.DataProgFim.Enabled = False
            Me.HoraProgFim.Enabled = False
            ' DataLimite here depends only on the form's Alterar flag, not on the project. In "PR"
            ' and "EM" it is always enabled, and in "HI" it is disabled.
            Me.DataLimite.Enabled = Alterar
            Me.HoraLimite.Enabled = Alterar
            ' The end date and time join the start date here, under the same project test and
            ' OTParam.DataEmissaoAlterada condition. For example, a type 0 project locks all four
            ' controls.
            Me.DataInicio.Enabled = (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)) And OTParam.DataEmissaoAlterada
            Me.HoraInicio.Enabled = (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)) And OTParam.DataEmissaoAlterada
            Me.DataFim.Enabled = (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)) And OTParam.DataEmissaoAlterada
            Me.HoraFim.Enabled = (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)) And OTParam.DataEmissaoAlterada
            ' AndAlso skips the rest when Alterar is False. Otherwise, RegFimParcial also needs a
            ' non-empty FichaOT.CodObjecto and the project test. Note that this reads FichaOT, not
            ' CodObjecto.Tag.
            Me.RegFimParcial.Enabled = Alterar AndAlso (FichaOT.CodObjecto <> "" _
            And (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)))

            Me.LBDataEncerramento.Text = Funções.LoadString("F3172") & ":"
            Me.DataEncerramento.Enabled = False
            Me.HoraEncerramento.Enabled = False

            ' Requests can still be opened through Pedido when NroPedido has text, but adding and
            ' removing requests is closed from "TM" on.
            Me.Indisponibilidade.Enabled = True
            Me.Pedido.Enabled = (NroPedido.Text <> "")
            Me.IncluirPedido.Enabled = False
            Me.IncluirPedidoMenuItem.Enabled = False
            Me.ExcluirPedido.Enabled = False
            Me.ExcluirPedidoMenuItem.Enabled = False

            Me.Orgao.Enabled = (Me.RegObjecto.CodTipoObjecto <> "")
            Me.CodOrgao.Enabled = (Me.RegObjecto.CodTipoObjecto <> "")
            Me.Sintoma.Enabled = True
            Me.CodSintoma.Enabled = True
            Me.Causa.Enabled = True
            Me.CodCausa.Enabled = True

            Me.GBTrabPendente.Text = Funções.LoadString("F2339")
            Me.TrabPendente.Enabled = False
            Me.CodTrabPendente.Enabled = False
            ' The certificate, its date and the calibration state are editable only in "TM". Every
            ' other branch disables them.
            Me.Certificado.Enabled = True
            Me.DataCertificado.Enabled = True
            Me.CBEstadoCalibr.Enabled = True
            ' The planned tasks become read-only in "TM" whatever the project, while the real
            ' tasks stay editable.
            Me.TarefasP.ReadOnly = True
            Me.TarefasR.ReadOnly = False

            ' Notas follows OTTerminada. This is the only branch where it can be enabled.
            Me.Notas.Enabled = OTTerminada
            Me.CBTarefas.Enabled = If(RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 0, False, True)
            ' All preparation editing closes in "TM", including under projects of type 1 or 2.
            Me.IncluirPreparacao.Enabled = False
            Me.CMPreparacoesIncluir.Enabled = False
            Me.ExcluirPreparacao.Enabled = False
            Me.CMPreparacoesExcluir.Enabled = False
            Me.PrepCima.Enabled = False
            Me.CMPreparacoesCima.Enabled = False
            Me.PrepBaixo.Enabled = False
            Me.CMPreparacoesBaixo.Enabled = False

            ' "TM" inverts the planning side: every P list, including CMPrev, is closed, while the
            ' R labour, materials, other-cost and tools lists stay open.
            Me.IncluirPMaoObra.Enabled = False
            Me.ExcluirPMaoObra.Enabled = False

            Me.IncluirRMaoObra.Enabled = True
            Me.ExcluirRMaoObra.Enabled = True

            Me.IncluirPMateriais.Enabled = False
            Me.ExcluirPMateriais.Enabled = False
            Me.IncluirRMateriais.Enabled = True
            Me.ExcluirRMateriais.Enabled = True
            Me.IncluirPOutros.Enabled = False
            Me.ExcluirPOutros.Enabled = False
            Me.IncluirROutros.Enabled = True
            Me.ExcluirROutros.Enabled = True
            Me.CMPrevIncluir.Enabled = False
            Me.CMPrevExcluir.Enabled = False
            ' Factura is enabled in "TM" and "HI" and disabled in "PR", "EM" and "NR".
            Me.Factura.Enabled = True

            Me.IncluirPontoLeitura.Enabled = False
            Me.CMLeiturasIncluir.Enabled = False
            Me.ExcluirPontoLeitura.Enabled = False
            Me.CMLeiturasExcluir.Enabled = False

            Me.IncluirPFerramentas.Enabled = False
            Me.ExcluirPFerramentas.Enabled = False
            Me.IncluirRFerramentas.Enabled = True
            Me.ExcluirRFerramentas.Enabled = True

            ' Only R documents can be added in "TM". The P document controls and the general
            ' IncluirDoc/ExcluirDoc pair are disabled.
            Me.IncluirPDocumento.Enabled = False
            Me.ExcluirPDocumento.Enabled = False

            Me.IncluirDoc.Enabled = False
            Me.ExcluirDoc.Enabled = False

            ' With copying on, adding an R document depends only on the folder existing. With
            ' copying off, it is always allowed. Removing R documents stays enabled either way.
            If Ficheiros.CopiarDocumentos Then
                Me.IncluirRDocumento.Enabled = IO.Directory.Exists(Ficheiros.PastaDocumentos)
            Else
                Me.IncluirRDocumento.Enabled = True
            End If

            Me.ExcluirRDocumento.Enabled = True

        ElseIf EstadoOT.Tag = "NR" Then

            ' In "NR", Emitir reverts to the "PR" tag and texts but is disabled. Nearly everything
            ' is locked except the dates governed by Alterar, unavailability, Pedido and pending
            ' work.
            Me.Emitir.Enabled = False
            Me.Emitir.Tag = "PR"
            Me.Emitir.Text = Funções.LoadString("F0975")
            Me.ToolTip.SetToolTip(Me.Emitir, Funções.LoadString("F1000"))

            Me.RNC.Enabled = False

            Me.Encerrar.Enabled = False

            Me.CBCodTipoOT.Enabled = False

            Me.CalcularCodOT.Enabled = False

            Me.Objecto.Enabled = False
            Me.CodObjecto.Enabled = False

            Me.Rotaveis.Enabled = False

            Me.Sistema.Enabled = False
            Me.CodSistema.Enabled = False
            Me.CenCusto.Enabled = False
            Me.CodCenCusto.Enabled = False

            Me.TipoTrabalho.Enabled = False
            Me.CodTipoTrabalho.Enabled = False
            Me.FMP.Enabled = False
            Me.CodFMP.Enabled = False

            Me.Projecto.Enabled = False
            Me.CodProjecto.Enabled = False

            Me.LBTDMPrevisto.Enabled = False
            Me.TDMPrevisto.Enabled = False
            Me.CBBloquear.Enabled = False

            Me.TBCodOT1.Enabled = False
            Me.CBCodOT1.Enabled = False
            Me.TBCodOT2.Enabled = False
            Me.CBCodOT2.Enabled = False

            Me.CBUrgencia.Enabled = False

            Me.Contrato.Enabled = False
            Me.CodContrato.Enabled = False

            Me.GBEntidade.Enabled = False

            Me.GBPeriodicidade.Enabled = False

            Me.DataPedido.Enabled = False
            Me.HoraPedido.Enabled = False
            Me.RegPedido.Enabled = False

            Me.Avancado.Enabled = False

            Me.DataProgFim.Enabled = False
            Me.HoraProgFim.Enabled = False
            ' The limit date, the start and end dates and RegFimParcial use exactly the same rules
            ' as in "TM".
            Me.DataLimite.Enabled = Alterar
            Me.HoraLimite.Enabled = Alterar
            Me.DataInicio.Enabled = (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)) And OTParam.DataEmissaoAlterada
            Me.HoraInicio.Enabled = (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)) And OTParam.DataEmissaoAlterada
            Me.DataFim.Enabled = (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)) And OTParam.DataEmissaoAlterada
            Me.HoraFim.Enabled = (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)) And OTParam.DataEmissaoAlterada
            Me.RegFimParcial.Enabled = Alterar AndAlso (FichaOT.CodObjecto <> "" _
            And (RegProjecto1.CodProjecto = "" Or (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = 2)))

            ' Only this branch uses key F2349 for the closing-date label. The closing date itself
            ' stays locked here.
            Me.LBDataEncerramento.Text = Funções.LoadString("F2349") & ":"
            Me.DataEncerramento.Enabled = False
            Me.HoraEncerramento.Enabled = False

            Me.Indisponibilidade.Enabled = True

            Me.Pedido.Enabled = (NroPedido.Text <> "")
            Me.IncluirPedido.Enabled = False
            Me.IncluirPedidoMenuItem.Enabled = False
            Me.ExcluirPedido.Enabled = False
            Me.ExcluirPedidoMenuItem.Enabled = False

            ' The organ, symptom and cause fields are locked in "NR" even when an object type is
            ' set, unlike in "PR", "EM" and "TM".
            Me.Orgao.Enabled = False
            Me.CodOrgao.Enabled = False
            Me.Sintoma.Enabled = False
            Me.CodSintoma.Enabled = False
            Me.Causa.Enabled = False
            Me.CodCausa.Enabled = False
            ' The pending-work group gets caption key F2332 and stays editable. Every other branch
            ' uses F2339 for this caption.
            Me.GBTrabPendente.Text = Funções.LoadString("F2332")
            Me.TrabPendente.Enabled = True
            Me.CodTrabPendente.Enabled = True
            Me.Certificado.Enabled = False
            Me.DataCertificado.Enabled = False
            Me.CBEstadoCalibr.Enabled = False
            ' Both task lists are read-only from "NR" onward.
            Me.TarefasP.ReadOnly = True
            Me.TarefasR.ReadOnly = True

            Me.Notas.Enabled = False
            Me.CBTarefas.Enabled = False
            Me.IncluirPreparacao.Enabled = False
            Me.CMPreparacoesIncluir.Enabled = False
            Me.ExcluirPreparacao.Enabled = False
            Me.CMPreparacoesExcluir.Enabled = False
            Me.PrepCima.Enabled = False
            Me.CMPreparacoesCima.Enabled = False
            Me.PrepBaixo.Enabled = False
            Me.CMPreparacoesBaixo.Enabled = False
            ' Every labour, materials, other-cost, tools, reading-point and document list is
            ' closed in "NR", on both the P and R sides.
            Me.IncluirPMaoObra.Enabled = False
            Me.ExcluirPMaoObra.Enabled = False
            Me.IncluirRMaoObra.Enabled = False
            Me.ExcluirRMaoObra.Enabled = False

            Me.IncluirPMateriais.Enabled = False
            Me.ExcluirPMateriais.Enabled = False
            Me.IncluirRMateriais.Enabled = False
            Me.ExcluirRMateriais.Enabled = False
            Me.IncluirPOutros.Enabled = False
            Me.ExcluirPOutros.Enabled = False
            Me.IncluirROutros.Enabled = False
            Me.ExcluirROutros.Enabled = False
            Me.CMPrevIncluir.Enabled = False
            Me.CMPrevExcluir.Enabled = False
            Me.Factura.Enabled = False

            Me.IncluirPontoLeitura.Enabled = False
            Me.CMLeiturasIncluir.Enabled = False
            Me.ExcluirPontoLeitura.Enabled = False
            Me.CMLeiturasExcluir.Enabled = False

            Me.IncluirPFerramentas.Enabled = False
            Me.ExcluirPFerramentas.Enabled = False
            Me.IncluirRFerramentas.Enabled = False
            Me.ExcluirRFerramentas.Enabled = False

            Me.IncluirPDocumento.Enabled = False
            Me.IncluirRDocumento.Enabled = False
            Me.ExcluirPDocumento.Enabled = False
            Me.ExcluirRDocumento.Enabled = False
            Me.IncluirDoc.Enabled = False
            Me.ExcluirDoc.Enabled = False

        ElseIf EstadoOT.Tag = "HI" Then

            ' "HI" locks the whole form except the closing date and Factura. Emitir keeps the "PR"
            ' tag and texts but is disabled.
            Me.Emitir.Enabled = False
            Me.Emitir.Tag = "PR"
            Me.Emitir.Text = Funções.LoadString("F0975")
            Me.ToolTip.SetToolTip(Me.Emitir, Funções.LoadString("F1000"))

            Me.RNC.Enabled = False

            Me.Encerrar.Enabled = False

            Me.CBCodTipoOT.Enabled = False

            Me.CalcularCodOT.Enabled = False

            Me.Objecto.Enabled = False
            Me.CodObjecto.Enabled = False

            Me.Rotaveis.Enabled = False

            Me.Sistema.Enabled = False
            Me.CodSistema.Enabled = False
            Me.CenCusto.Enabled = False
            Me.CodCenCusto.Enabled = False

            Me.TipoTrabalho.Enabled = False
            Me.CodTipoTrabalho.Enabled = False
            Me.FMP.Enabled = False
            Me.CodFMP.Enabled = False

            Me.Projecto.Enabled = False
            Me.CodProjecto.Enabled = False

            Me.LBTDMPrevisto.Enabled = False
            Me.TDMPrevisto.Enabled = False
            Me.CBBloquear.Enabled = False

            Me.TBCodOT1.Enabled = False
            Me.CBCodOT1.Enabled = False
            Me.TBCodOT2.Enabled = False
            Me.CBCodOT2.Enabled = False

            Me.CBUrgencia.Enabled = False

            Me.Contrato.Enabled = False
            Me.CodContrato.Enabled = False

            Me.GBEntidade.Enabled = False

            Me.GBPeriodicidade.Enabled = False

            Me.DataPedido.Enabled = False
            Me.HoraPedido.Enabled = False
            Me.RegPedido.Enabled = False

            Me.Avancado.Enabled = False

            Me.DataProgFim.Enabled = False
            Me.HoraProgFim.Enabled = False
            ' Unlike in "TM" and "NR", the limit, start and end dates are locked here even when
            ' Alterar is set.
            Me.DataLimite.Enabled = False
            Me.HoraLimite.Enabled = False
            Me.DataInicio.Enabled = False
            Me.HoraInicio.Enabled = False
            Me.DataFim.Enabled = False
            Me.HoraFim.Enabled = False
            Me.RegFimParcial.Enabled = False

            Me.LBDataEncerramento.Text = Funções.LoadString("F3172") & ":"
            ' The closing date and time are editable only in this branch, and only when both
            ' Alterar and OTParam.DataEncerramento are True. AndAlso skips the parameter whenever
            ' Alterar is False.
            Me.DataEncerramento.Enabled = Alterar AndAlso OTParam.DataEncerramento
            Me.HoraEncerramento.Enabled = Alterar AndAlso OTParam.DataEncerramento

            Me.Indisponibilidade.Enabled = False

            ' Pedido is disabled here even when NroPedido has text. "HI" is the only branch that
            ' does this.
            Me.Pedido.Enabled = False
            Me.IncluirPedido.Enabled = False
            Me.IncluirPedidoMenuItem.Enabled = False
            Me.ExcluirPedido.Enabled = False
            Me.ExcluirPedidoMenuItem.Enabled = False

            Me.Orgao.Enabled = False
            Me.CodOrgao.Enabled = False
            Me.Sintoma.Enabled = False
            Me.CodSintoma.Enabled = False
            Me.Causa.Enabled = False
            Me.CodCausa.Enabled = False

            Me.GBTrabPendente.Text = Funções.LoadString("F2339")
            Me.TrabPendente.Enabled = False
            Me.CodTrabPendente.Enabled = False

            Me.Certificado.Enabled = False
            Me.DataCertificado.Enabled = False
            Me.CBEstadoCalibr.Enabled = False
            Me.TarefasP.ReadOnly = True
            Me.TarefasR.ReadOnly = True

            Me.Notas.Enabled = False
            Me.CBTarefas.Enabled = False

            Me.IncluirPreparacao.Enabled = False
            Me.CMPreparacoesIncluir.Enabled = False
            Me.ExcluirPreparacao.Enabled = False
            Me.CMPreparacoesExcluir.Enabled = False
            Me.PrepCima.Enabled = False
            Me.CMPreparacoesCima.Enabled = False
            Me.PrepBaixo.Enabled = False
            Me.CMPreparacoesBaixo.Enabled = False

            Me.IncluirPMaoObra.Enabled = False
            Me.ExcluirPMaoObra.Enabled = False
            Me.IncluirRMaoObra.Enabled = False
            Me.ExcluirRMaoObra.Enabled = False

            Me.IncluirPMateriais.Enabled = False
            Me.ExcluirPMateriais.Enabled = False
            Me.IncluirRMateriais.Enabled = False
            Me.ExcluirRMateriais.Enabled = False
            Me.IncluirPOutros.Enabled = False
            Me.ExcluirPOutros.Enabled = False
            Me.IncluirROutros.Enabled = False
            Me.ExcluirROutros.Enabled = False
            Me.CMPrevIncluir.Enabled = False
            Me.CMPrevExcluir.Enabled = False
            ' Factura stays usable in "HI" while every other list and document control is disabled
            ' below.
            Me.Factura.Enabled = True

            Me.IncluirPontoLeitura.Enabled = False
            Me.CMLeiturasIncluir.Enabled = False
            Me.ExcluirPontoLeitura.Enabled = False
            Me.CMLeiturasExcluir.Enabled = False

            Me.IncluirPFerramentas.Enabled = False
            Me.ExcluirPFerramentas.Enabled = False
            Me.IncluirRFerramentas.Enabled = False
            Me.ExcluirRFerramentas.Enabled = False

            Me.IncluirPDocumento.Enabled = False
            Me.ExcluirPDocumento.Enabled = False
            Me.IncluirRDocumento.Enabled = False
            Me.ExcluirRDocumento.Enabled = False
            Me.IncluirDoc.Enabled = False
            Me.ExcluirDoc.Enabled = False

        End If

    End Sub

#End Region

End Class
