' Loads one work request, identified by CodPedido, from the PTs table into this form's controls,
' and separately refreshes only its status code. LerPedido runs one joined query, copies each
' column into a control's Text or Tag, and calls the Carregar helpers that turn the codes left in
' Tag into display text. It then runs the readers for documents, budget, OT and messages, and
' finally VerificarEstadoPedido. Alterar is False for the whole load and is set back to True only
' after every step. LerPedidoEstado re-reads just StaPedTrb into Estado.Tag and leaves every other
' control as it is.
Imports ObsaRen
Imports GalteTra
Imports GalteTra.Funções

Partial Public Class EstadoPedido
  Inherits Form

#Region "LerPedido"

  ''' <summary>
  ''' If the query returns no row, only the values reset at the top change, but the follow-up
  ''' readers at the end still run.
  ''' </summary>
  Public Sub LerPedido()

    Dim sSql As String = String.Empty

    Alterar = False
    ' CDate(Nothing) gives the default Date value (Date.MinValue), which serves here as "no date"
    ' for the four date fields.
    DatAprPedido = CDate(Nothing)
    DatRejPedido = CDate(Nothing)
    DatOrcPedido = CDate(Nothing)
    DatAtnPedido = CDate(Nothing)
    ' Clearing the list here keeps the status-note row added further down from appearing twice
    ' when the request is read again.
    LVMensagens.Items.Clear()
    Mensagem.Text = ""

    ' Funcionario is joined three times under different aliases, for CodFunCnr, AprUser__ and
    ' OrcUser__, so each code gets its own name column. The LEFT JOINs keep the request row when a
    ' code has no match, and the nulls this gives are handled with IsNull below. The Orgaos
    ' description column comes from DscParam.DscOrgao(Idioma), so it depends on the current
    ' language.
    sSql = "SELECT PTs.DscPedTrb, PTs.NroPedTrb, PTs.DatNcsPed, PTs.PriPedTrb, PTs.StaPedTrb, PTs.DatConClu, PTs.CodFunCnr, Funcionario.NomFunCnr, PTs.GraSatPed, PTs.ObsPedTrb, PTs.FlgOrcMto, PTs.FlgTipSol, PTs.CodEspCld, PTs.CodForNcd, PTs.CodFunDes, PTs.CodObjeto, PTs.ObjRegAtu, PTs.ObjRegPar, Indisponibilidades.UltAptInd, PTs.CodSistem, PTs.FlgTipEnt, PTs.CodCenCst, PTs.CodCliNte, PTs.CodUsr01, PTs.CodUsr02, PTs.CodSintom, PTs.CodCausa_, PTs.UltAptOrg, " & DscParam.DscOrgao(Idioma) & ", PTs.FlgNovoPt, PTs.CodFicha_, PTs.Tempo_Fic, PTs.TxtFicha_, PTs.PctPrvMab, PTs.PrcPrvMab, PTs.PctPrvMat, PTs.PrcPrvMat, PTs.PctPrvSrv, PTs.PrcPrvSrv, PTs.PctPrvTot, PTs.PrcPrvTot, PTS.ObsStaPed, PTs.FlgStaPed, PTs.AprUser__, Funcionario_1.NomFunCnr AS NomUtilizador, PTs.OrcUser__, Funcionario_2.NomFunCnr AS NomUtilizadorOrc FROM (((((PTs LEFT JOIN Funcionario ON PTs.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Funcionario AS Funcionario_1 ON PTs.AprUser__ = Funcionario_1.CodFunCnr) LEFT JOIN Funcionario AS Funcionario_2 ON PTs.OrcUser__ = Funcionario_2.CodFunCnr) LEFT JOIN Indisponibilidades ON Pts.NroPedTrb = Indisponibilidades.NroPedTrb) LEFT JOIN Orgaos ON PTs.UltAptOrg = Orgaos.UltAptOrg) WHERE PTs.NroPedTrb = '" & FixString(CodPedido) & "'"
    Using oDataSet As DataSet = BDSelect(sSql)
      ' Tables.Count and Rows.Count act as Booleans: any non-zero count is True, and only the
      ' first row is read.
      If oDataSet.Tables.Count Then
        If oDataSet.Tables(0).Rows.Count Then
          With oDataSet.Tables(0).Rows(0)
            Try
              ' Each field follows the same pattern: a database null becomes "" (or False, -1 or 0
              ' for flags and numbers), so no control receives DBNull.
              TituloPedido.Text = If(Not .IsNull("DscPedTrb"), .Item("DscPedTrb"), "")
              NroPedido.Text = If(Not .IsNull("NroPedTrb"), .Item("NroPedTrb"), "")
              ' DatNcsPed is split into a date part in the configured format and a time part in
              ' HH:mm. The note row near the end joins these two texts back together.
              DataPedido.Text = If(Not .IsNull("DatNcsPed"), CDate(.Item("DatNcsPed")).ToString(Propriedades.DateFormat), "")
              HoraPedido.Text = If(Not .IsNull("DatNcsPed"), CDate(.Item("DatNcsPed")).ToString("HH:mm"), "")
              If Not .IsNull("PriPedTrb") Then
                ' Levels 0 to 2 show a label plus an hour figure from ParamPedido, and level 3
                ' shows only its label. Any other value is shown exactly like level 2, and Tag
                ' keeps the numeric level.
                Select Case .Item("PriPedTrb")
                  Case 0
                    GrauUrgencia.Tag = 0
                    GrauUrgencia.Text = ParamPedido.GrauUrgencia01 & " (" & ParamPedido.PedidosEmergentes & "H)"
                  Case 1
                    GrauUrgencia.Tag = 1
                    GrauUrgencia.Text = ParamPedido.GrauUrgencia02 & " (" & ParamPedido.PedidosUrgentes & "H)"
                  Case 2
                    GrauUrgencia.Tag = 2
                    GrauUrgencia.Text = ParamPedido.GrauUrgencia03 & " (" & ParamPedido.PedidosNormais & "H)"
                  Case 3
                    GrauUrgencia.Tag = 3
                    GrauUrgencia.Text = ParamPedido.GrauUrgencia04
                  Case Else
                    GrauUrgencia.Tag = 2
                    GrauUrgencia.Text = ParamPedido.GrauUrgencia03 & " (" & ParamPedido.PedidosNormais & "H)"
                End Select
              End If
              ' The upper-cased status is kept twice. Estado.Tag drives the checks below and can
              ' later be overwritten by LerPedidoEstado, while EstadoOrigem keeps the value as
              ' loaded. Text starts empty, so a status code not listed below leaves the status
              ' blank and LBAprovadoPor keeps its previous caption.
              Estado.Tag = If(Not .IsNull("StaPedTrb"), .Item("StaPedTrb").ToString.ToUpper, "")
              Estado.Text = ""
              EstadoOrigem = If(Not .IsNull("StaPedTrb"), .Item("StaPedTrb").ToString.ToUpper, "")
              ' P gets an empty approver caption and O gets its own caption. A, E, T and H share
              ' one caption, while N has a different one.
              If EstadoOrigem = "P" Then
                Estado.Text = LoadString("F1668")
                LBAprovadoPor.Text = ""
              ElseIf EstadoOrigem = "O" Then
                Estado.Text = LoadString("F2215")
                LBAprovadoPor.Text = LoadString("F3604") & ":"
              ElseIf EstadoOrigem = "A" Then
                Estado.Text = LoadString("F1669")
                LBAprovadoPor.Text = LoadString("F2467") & ":"
              ElseIf EstadoOrigem = "N" Then
                Estado.Text = LoadString("F1670")
                LBAprovadoPor.Text = LoadString("F2468") & ":"
              ElseIf EstadoOrigem = "E" Then
                Estado.Text = LoadString("F1671")
                LBAprovadoPor.Text = LoadString("F2467") & ":"
              ElseIf EstadoOrigem = "T" Then
                Estado.Text = LoadString("F1672")
                LBAprovadoPor.Text = LoadString("F2467") & ":"
              ElseIf EstadoOrigem = "H" Then
                Estado.Text = LoadString("F1673")
                LBAprovadoPor.Text = LoadString("F2467") & ":"
              End If
              PedConcluido = False
              ' FlgStaPed decides when it is present; status H implies completion only when the
              ' flag is null. For example, FlgStaPed False with status H gives PedConcluido False.
              If Not .IsNull("FlgStaPed") Then
                PedConcluido = .Item("FlgStaPed")
              ElseIf Estado.Tag = "H" Then
                PedConcluido = True
              End If
              DataConclusao.Text = ""
              HoraConclusao.Text = ""
              ' The completion date is shown only for statuses N, T and H or when the request is
              ' flagged complete. Otherwise it stays blank even if DatConClu is stored.
              If ((Estado.Tag = "N") Or (Estado.Tag = "T") Or (Estado.Tag = "H") Or PedConcluido) Then
                If Not .IsNull("DatConClu") Then
                  DataConclusao.Text = CDate(.Item("DatConClu")).ToString(Propriedades.DateFormat)
                  HoraConclusao.Text = CDate(.Item("DatConClu")).ToString("HH:mm")
                End If
              End If
              ' Code and name are shown as "code - name", and the name part is dropped when it is
              ' null or empty. For example, code 12 with name Name gives "12 - Name", and code 12
              ' with no name gives "12".
              If Not .IsNull("CodFunCnr") AndAlso .Item("CodFunCnr") <> "" Then
                Funcionario.Tag = .Item("CodFunCnr")
                Funcionario.Text = Funcionario.Tag & If(Not .IsNull("NomFunCnr") AndAlso .Item("NomFunCnr") <> "", (" - " & .Item("NomFunCnr")), "")
              Else
                Funcionario.Tag = ""
                Funcionario.Text = ""
              End If
              AprovadoPor.Tag = ""
              AprovadoPor.Text = ""
              ' No approver is shown for P. O shows the budget user from OrcUser__, and every
              ' other status uses AprUser__. When AprUser__ is empty, a fixed text with an empty
              ' Tag is shown, except for N, which stays blank.
              If Estado.Tag <> "P" Then
                If Estado.Tag = "O" Then
                  If Not .IsNull("OrcUser__") AndAlso .Item("OrcUser__") <> "" Then
                    AprovadoPor.Tag = .Item("OrcUser__")
                    AprovadoPor.Text = AprovadoPor.Tag & If(Not .IsNull("NomUtilizadorOrc") AndAlso .Item("NomUtilizadorOrc") <> "", (" - " & .Item("NomUtilizadorOrc")), "")
                  End If
                Else
                  If Not .IsNull("AprUser__") AndAlso .Item("AprUser__") <> "" Then
                    AprovadoPor.Tag = .Item("AprUser__")
                    AprovadoPor.Text = AprovadoPor.Tag & If(Not .IsNull("NomUtilizador") AndAlso .Item("NomUtilizador") <> "", (" - " & .Item("NomUtilizador")), "")
                  Else
                    If Estado.Tag <> "N" Then
                      AprovadoPor.Tag = ""
                      AprovadoPor.Text = LoadString("F3171")
                    End If
                  End If
                End If
              End If
              GrauSatisf.Text = ""
              ' Satisfaction is shown only for T and H. 0 gives blank, 1 to 4 each map to a text,
              ' and any other value leaves the field blank.
              If ((Estado.Tag = "T") Or (Estado.Tag = "H")) Then
                If Not .IsNull("GraSatPed") Then
                  Select Case .Item("GraSatPed")
                    Case 0
                      GrauSatisf.Text = ""
                    Case 1
                      GrauSatisf.Text = LoadString("F2902")
                    Case 2
                      GrauSatisf.Text = LoadString("F2903")
                    Case 3
                      GrauSatisf.Text = LoadString("F2904")
                    Case 4
                      GrauSatisf.Text = LoadString("F2905")
                  End Select
                End If
              End If
              DscPedido.Text = If(Not .IsNull("ObsPedTrb"), .Item("ObsPedTrb"), "")
              CBOrcamento.Checked = If(Not .IsNull("FlgOrcMto"), .Item("FlgOrcMto"), False)
              If Not .IsNull("FlgTipSol") AndAlso .Item("FlgTipSol").ToString.ToUpper = "I" Then
                OPInterno.Checked = True
              ElseIf Not .IsNull("FlgTipSol") AndAlso .Item("FlgTipSol").ToString.ToUpper = "E" Then
                OPExterno.Checked = True
              Else
                OPInterno.Checked = True
              End If
              VerificarTipoPedido()
              If OPInterno.Checked Then
                CodEspecialidade.Tag = If(Not .IsNull("CodEspCld"), .Item("CodEspCld"), "")
                CarregarEspecialidade()
              ElseIf OPExterno.Checked Then
                CodEspecialidade.Tag = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                CarregarFornecedor()
              End If
              Interventor = If(Not .IsNull("CodFunDes"), .Item("CodFunDes"), "")
              CodObjecto.Tag = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
              CarregarObjecto()
              RegTotal.Tag = If(Not .IsNull("ObjRegAtu"), .Item("ObjRegAtu"), "")
              ' The raw reading stays in Tag. Text is formatted only when Tag is numeric, so a
              ' non-numeric value leaves Text empty.
              RegTotal.Text = If(IsNumeric(RegTotal.Tag), FormatarNumero(CDbl(RegTotal.Tag)), "")
              RegParcial.Tag = If(Not .IsNull("ObjRegPar"), .Item("ObjRegPar"), "")
              RegParcial.Text = If(IsNumeric(RegParcial.Tag), FormatarNumero(CDbl(RegParcial.Tag)), "")
              ' -1 marks "no linked unavailability record", which is what the LEFT JOIN gives as
              ' null, and the checkbox is derived from it.
              CodIndisp = If(Not .IsNull("UltAptInd"), .Item("UltAptInd"), -1)
              CBObjectoIndisponivel.Checked = (CodIndisp <> -1)
              CodSistema.Tag = If(Not .IsNull("CodSistem"), .Item("CodSistem"), "")
              CarregarSistema()
              ' FlgTipEnt E selects client and anything else selects cost centre. The Tag string
              ' set here is then tested to choose both the source column and the loader.
              If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                CenCusto.Tag = "CenCusto"
              ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                CenCusto.Tag = "Cliente"
              Else
                CenCusto.Tag = "CenCusto"
              End If
              VerificarEntidade()
              If CenCusto.Tag = "CenCusto" Then
                CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                CarregarCentroCusto()
              ElseIf CenCusto.Tag = "Cliente" Then
                CodCenCusto.Tag = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                CarregarCliente()
              End If
              ' When either aggregate option is set, the value is picked from the combo list, with
              ' index 0 as the default. IndexOf returns -1 for a code not in the list, which
              ' clears the selection. Otherwise the raw code goes into the text box.
              If ParamPedido.CodUtilizador01AgregarValores Or ParamPedido.CodUtilizador01AgregarValoresSel Then
                CBCodUtilizador01.SelectedIndex = 0
                If Not .IsNull("CodUsr01") AndAlso .Item("CodUsr01") <> "" Then
                  CBCodUtilizador01.SelectedIndex = CBCodUtilizador01.Items.IndexOf(.Item("CodUsr01"))
                End If
              Else
                TBCodUtilizador01.Text = If(Not .IsNull("CodUsr01"), .Item("CodUsr01"), "")
              End If
              If ParamPedido.CodUtilizador02AgregarValores Or ParamPedido.CodUtilizador02AgregarValoresSel Then
                CBCodUtilizador02.SelectedIndex = 0
                If Not .IsNull("CodUsr02") AndAlso .Item("CodUsr02") <> "" Then
                  CBCodUtilizador02.SelectedIndex = CBCodUtilizador02.Items.IndexOf(.Item("CodUsr02"))
                End If
              Else
                TBCodUtilizador02.Text = If(Not .IsNull("CodUsr02"), .Item("CodUsr02"), "")
              End If
              CodSintoma.Tag = If(Not .IsNull("CodSintom"), .Item("CodSintom"), "")
              CarregarSintoma()
              CodCausa.Tag = If(Not .IsNull("CodCausa_"), .Item("CodCausa_"), "")
              CarregarCausa()
              ' The Orgaos data is read only when Orgao is enabled. CodIntOrgao falls back to -1,
              ' and the description comes from the DscOrgao overload that takes the whole row.
              ' Text is the upper-cased Tag.
              If Orgao.Enabled Then
                RegOrgao.CodIntOrgao = If(Not .IsNull("UltAptOrg"), .Item("UltAptOrg"), -1)
                CodOrgao.Tag = DscParam.DscOrgao(oDataSet.Tables(0).Rows(0), Idioma, False)
                CodOrgao.Text = CodOrgao.Tag.ToString.ToUpper
              Else
                CodOrgao.Tag = ""
                CodOrgao.Text = ""
              End If
              ' Budget fields are filled only when FlgOrcMto is set, with nulls read as 0. The
              ' three total-margin boxes all show PctPrvTot, and the three total-price boxes all
              ' show PrcPrvTot. When the flag is off, CarregarFMP still runs with an empty Tag,
              ' and every field is blanked.
              If CBOrcamento.Checked Then
                CodFMP.Tag = If(Not .IsNull("CodFicha_"), .Item("CodFicha_"), "")
                CarregarFMP()
                TDM.Text = CDbl(If(Not .IsNull("Tempo_Fic"), .Item("Tempo_Fic"), 0)).ToDecimal
                Tarefas.Text = If(Not .IsNull("TxtFicha_"), .Item("TxtFicha_"), "")
                MargemMaoObra.Text = CDbl(If(Not .IsNull("PctPrvMab"), .Item("PctPrvMab"), 0)).ToDecimal
                PrecoMaoObra.Text = CDbl(If(Not .IsNull("PrcPrvMab"), .Item("PrcPrvMab"), 0)).ToDecimal
                MargemArtigos.Text = CDbl(If(Not .IsNull("PctPrvMat"), .Item("PctPrvMat"), 0)).ToDecimal
                PrecoArtigos.Text = CDbl(If(Not .IsNull("PrcPrvMat"), .Item("PrcPrvMat"), 0)).ToDecimal
                MargemOutros.Text = CDbl(If(Not .IsNull("PctPrvSrv"), .Item("PctPrvSrv"), 0)).ToDecimal
                PrecoOutros.Text = CDbl(If(Not .IsNull("PrcPrvSrv"), .Item("PrcPrvSrv"), 0)).ToDecimal
                MargemTotalMaoObra.Text = CDbl(If(Not .IsNull("PctPrvTot"), .Item("PctPrvTot"), 0)).ToDecimal
                MargemTotalArtigos.Text = CDbl(If(Not .IsNull("PctPrvTot"), .Item("PctPrvTot"), 0)).ToDecimal
                MargemTotalOutros.Text = CDbl(If(Not .IsNull("PctPrvTot"), .Item("PctPrvTot"), 0)).ToDecimal
                PrecoTotalMaoObra.Text = CDbl(If(Not .IsNull("PrcPrvTot"), .Item("PrcPrvTot"), 0)).ToDecimal
                PrecoTotalArtigos.Text = CDbl(If(Not .IsNull("PrcPrvTot"), .Item("PrcPrvTot"), 0)).ToDecimal
                PrecoTotalOutros.Text = CDbl(If(Not .IsNull("PrcPrvTot"), .Item("PrcPrvTot"), 0)).ToDecimal
              Else
                CodFMP.Tag = ""
                CarregarFMP()
                TDM.Text = ""
                Tarefas.Text = ""
                MargemMaoObra.Text = ""
                PrecoMaoObra.Text = ""
                MargemArtigos.Text = ""
                PrecoArtigos.Text = ""
                MargemOutros.Text = ""
                PrecoOutros.Text = ""
                MargemTotalMaoObra.Text = ""
                PrecoTotalMaoObra.Text = ""
                MargemTotalArtigos.Text = ""
                PrecoTotalArtigos.Text = ""
                MargemTotalOutros.Text = ""
                PrecoTotalOutros.Text = ""
              End If
              ' A non-empty ObsStaPed adds one message row tagged "PT" with icon 6. The row shows
              ' the employee text, the request date and time when DataPedido plus HoraPedido parse
              ' as a date (otherwise empty), and the note itself.
              If Not .IsNull("ObsStaPed") AndAlso .Item("ObsStaPed") <> "" Then
                Dim Item As New ListViewItem
                With Item
                  .Tag = "PT"
                  .Text = Funcionario.Text
                  .SubItems.Add(If(IsDate(DataPedido.Text & " " & HoraPedido.Text), CDate(DataPedido.Text & " " & HoraPedido.Text).ToString(Propriedades.DateFormat & " HH:mm"), ""))
                  .SubItems.Add(oDataSet.Tables(0).Rows(0).Item("ObsStaPed"))
                  .ImageIndex = 6
                End With
                LVMensagens.Items.Add(Item)
              End If
              ' A null FlgNovoPt counts as False. AbrirNovoPedido runs inside the Try, so its
              ' exceptions also reach the Erro dialog.
              NovoPedido = If(Not .IsNull("FlgNovoPt"), .Item("FlgNovoPt"), False)
              If NovoPedido Then AbrirNovoPedido()

            Catch ex As Exception
              ' An exception stops the remaining assignments for this row and is shown in an Erro
              ' dialog. Execution then continues, so the follow-up readers below still run.
              With New Erro()
                .Produto = Principal.Produto
                .CodErro.Text = ex.Message
                .ShowDialog()
              End With
            End Try
          End With
        End If
        oDataSet.Clear()
      End If
    End Using

    ' These readers run even when no request row was found or filling the controls failed.
    LerDocumentosPedido()

    LerOrcamento()

    LerOT()

    LerMensagens()

    ' Runs last among the readers, after all request data and related lists are loaded.
    VerificarEstadoPedido()

    ' Set back only here, after every reader, so the whole load runs with Alterar False.
    Alterar = True

  End Sub

#End Region

#Region "LerPedidoEstado"

  ''' <summary>
  ''' Refreshes only Estado.Tag from StaPedTrb. A null keeps the current Tag, and no row leaves it
  ''' unchanged. Unlike LerPedido, the value is not upper-cased, and EstadoOrigem and the status
  ''' text are not touched. Any exception is caught and ignored.
  ''' </summary>
  Public Sub LerPedidoEstado()

    Dim sSql As String = ""

    sSql = "SELECT StaPedTrb FROM PTs WHERE NroPedTrb = '" & FixString(CodPedido) & "'"
    Using oDataSet As DataSet = BDSelect(sSql)
      If oDataSet.Tables.Count Then
        If oDataSet.Tables(0).Rows.Count Then
          With oDataSet.Tables(0).Rows(0)
            Try
              Estado.Tag = If(Not .IsNull("StaPedTrb"), .Item("StaPedTrb"), Estado.Tag)
            Catch ex As Exception
            End Try
          End With
        End If
        ' The DataSet is cleared before the Using block disposes it, as in LerPedido.
        oDataSet.Clear()
      End If
    End Using

  End Sub

#End Region

End Class
