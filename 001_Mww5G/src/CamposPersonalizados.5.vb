' Loads the customisable-field and option settings into this form's controls from two stores.
' First it reads one row of the Options table into text boxes, check boxes, combo indices and
' four-entry caption lists for objects, work orders, maintenance requests and purchase orders.
' Then, only when the database engine is "SQL", it reads name/value rows from WebOpcoes and sets
' the web check boxes by looking up each option name. Missing or null values fall back to fixed
' defaults. A failure while reading is shown in an error dialog rather than raised, and any
' controls not yet assigned keep their previous state.
Imports Mww5G.WinCtrl

Partial Public Class CamposPersonalizados
    Inherits System.Windows.Forms.Form

#Region "CarregarCamposPersonalizados"

    ''' <summary>
    ''' Needs the form's controls to exist before it runs. The four-entry lists are appended to and
    ''' never cleared here, so each call adds four more captions to each list.
    ''' </summary>
    Public Sub CarregarCamposPersonalizados()
        Dim Query As String = String.Empty
        'OBJECTOS
        Query = "SELECT CodUsr01_" &
                ", CodUsr02_" &
                ", CriObj01" &
                ", CriObj02" &
                ", CriObj03" &
                ", CriObj04" &
                ", QldObj01" &
                ", QldObj02" &
                ", QldObj03" &
                ", QldObj04" &
                ", OtsUsr01_" &
                ", FlgOts01_" &
                ", AgrOts01_" &
                ", OtsUsr02_" &
                ", FlgOts02_" &
                ", AgrOts02_" &
                ", ObgOrdClb" &
                ", ObgEspCld" &
                ", FlgOrdFun" &
                ", ObgOrgao" &
                ", ObgSintom" &
                ", ObgCausa_" &
                ", ObgObsClb" &
                ", ObgRegMao" &
                ", FlgRepro_" &
                ", CriClb01" &
                ", CriClb02" &
                ", CriClb03" &
                ", CriClb04" &
                ", PedManUsr01" &
                ", PedManUsr01Obg" &
                ", PedManUsr01Agr" &
                ", PedManUsr01Sel" &
                ", PedManUsr02" &
                ", PedManUsr02Obg" &
                ", PedManUsr02Agr" &
                ", PedManUsr02Sel" &
                ", ObgPedTrb" &
                ", SolPedMan" &
                ", CriPts01" &
                ", CriPts02" &
                ", CriPts03" &
                ", CriPts04" &
                ", EncUsr01_" &
                ", FlgEnc01_" &
                ", FlgVlr01_" &
                ", EncUsr02_" &
                ", FlgEnc02_" &
                ", FlgVlr02_" &
                ", ObsOutPedCmp" &
                " FROM Options"

        ' BDSelect returns the query result as a DataSet, and the Using block disposes it when the
        ' block ends. Only the first table and its first row are read.
        Using sourceTableCollection As DataSet = Funcoes.BDSelect(Query)
            ' If there is no table or no row, every Options-based control keeps its current state
            ' and the method goes straight on to the web options.
            If sourceTableCollection.Tables.Count <> 0 AndAlso sourceTableCollection.Tables(0).Rows.Count <> 0 Then
                ' One Try covers every assignment, so a bad value stops the remaining assignments
                ' at that point. Controls assigned before the failure keep their new values.
                Try
                    With sourceTableCollection.Tables(0).Rows(0)
                        '#############################################################1ª
                        'Objectos

                        CodObj1.Text = If(Not .IsNull("CodUsr01_"), CType(.Item("CodUsr01_"), String), "")

                        ' Code-label text fields map a null column to an empty string. A non-null
                        ' value is converted to String as it is.
                        CodObj2.Text = If(Not .IsNull("CodUsr02_"), CType(.Item("CodUsr02_"), String), "")

                        ' Each caption slot uses the stored text unless it is null or an empty
                        ' string, and then it uses a localized default from LoadString. For
                        ' example, if CriObj02 is "", the second entry becomes the F2523 text. The
                        ' four Add calls always run in this order, so entry positions 0 to 3 match
                        ' columns 01 to 04.
                        LBCriticidadeObj.Items.Add(If((Not .IsNull("CriObj01") AndAlso .Item("CriObj01") <> ""), .Item("CriObj01"), Funcoes.LoadString("F2522")))
                        LBCriticidadeObj.Items.Add(If((Not .IsNull("CriObj02") AndAlso .Item("CriObj02") <> ""), .Item("CriObj02"), Funcoes.LoadString("F2523")))
                        LBCriticidadeObj.Items.Add(If((Not .IsNull("CriObj03") AndAlso .Item("CriObj03") <> ""), .Item("CriObj03"), Funcoes.LoadString("F1653")))
                        LBCriticidadeObj.Items.Add(If((Not .IsNull("CriObj04") AndAlso .Item("CriObj04") <> ""), .Item("CriObj04"), Funcoes.LoadString("F2524")))
                        ' The list always holds at least these four entries at this point, so
                        ' index 0 is valid and selects the first level.
                        LBCriticidadeObj.SelectedIndex = 0

                        ' The calibration/quality list follows the same rule: the stored caption
                        ' is used if present, otherwise the matching localized default. Position 0
                        ' to 3 follows QldObj01 to QldObj04.
                        LBCalibracaoObj.Items.Add(If((Not .IsNull("QldObj01") AndAlso .Item("QldObj01") <> ""), .Item("QldObj01"), Funcoes.LoadString("F0612")))
                        LBCalibracaoObj.Items.Add(If((Not .IsNull("QldObj02") AndAlso .Item("QldObj02") <> ""), .Item("QldObj02"), Funcoes.LoadString("F0613")))
                        LBCalibracaoObj.Items.Add(If((Not .IsNull("QldObj03") AndAlso .Item("QldObj03") <> ""), .Item("QldObj03"), Funcoes.LoadString("F0614")))
                        LBCalibracaoObj.Items.Add(If((Not .IsNull("QldObj04") AndAlso .Item("QldObj04") <> ""), .Item("QldObj04"), Funcoes.LoadString("F0615")))
                        LBCalibracaoObj.SelectedIndex = 0
                        '#############################################################2ª
                        'Ordens de Trabalho
                        CodOT1.Text = If(Not .IsNull("OtsUsr01_"), CType(.Item("OtsUsr01_"), String), "")
                        ' Boolean columns map null to False. A non-null value that CType cannot
                        ' turn into Boolean throws, which jumps to the Catch and leaves later
                        ' controls unset.
                        CBCodOT1.Checked = If(Not .IsNull("FlgOts01_"), CType(.Item("FlgOts01_"), Boolean), False)
                        CBAgrOT1.Checked = If(Not .IsNull("AgrOts01_"), CType(.Item("AgrOts01_"), Boolean), False)


                        ' The second work-order code repeats the first one's pattern: label text,
                        ' a flag check box and a grouping check box, each null-safe.
                        CodOT2.Text = If(Not .IsNull("OtsUsr02_"), CType(.Item("OtsUsr02_"), String), "")
                        CBCodOT2.Checked = If(Not .IsNull("FlgOts02_"), CType(.Item("FlgOts02_"), Boolean), False)
                        CBAgrOT2.Checked = If(Not .IsNull("AgrOts02_"), CType(.Item("AgrOts02_"), Boolean), False)

                        ' Values 0, 1 and 2 are used as the combo index directly. A null or any
                        ' other number selects index 2. For example, 1 gives index 1, while 5 or
                        ' -1 gives index 2. CInt runs on the value up to three times, and a
                        ' non-numeric value throws into the Catch. The combo must already contain
                        ' at least three items.
                        CBOTCampoObg.SelectedIndex = If((Not .IsNull("ObgOrdClb") AndAlso ((CInt(.Item("ObgOrdClb")) >= 0) And (CInt(.Item("ObgOrdClb")) <= 2))), CInt(.Item("ObgOrdClb")), 2)
                        ' These obligation flags for work-order fields all use the same
                        ' null-to-False conversion. Each check box maps to exactly one Options
                        ' column.
                        CBOTEspecialidadeObg.Checked = If(Not .IsNull("ObgEspCld"), CType(.Item("ObgEspCld"), Boolean), False)
                        CBOTResponsavelObg.Checked = If(Not .IsNull("FlgOrdFun"), CType(.Item("FlgOrdFun"), Boolean), False)
                        CBOTOrgao.Checked = If(Not .IsNull("ObgOrgao"), CType(.Item("ObgOrgao"), Boolean), False)
                        CBOTSintoma.Checked = If(Not .IsNull("ObgSintom"), CType(.Item("ObgSintom"), Boolean), False)
                        CBOTCausa.Checked = If(Not .IsNull("ObgCausa_"), CType(.Item("ObgCausa_"), Boolean), False)
                        CBOTTarefas.Checked = If(Not .IsNull("ObgObsClb"), CType(.Item("ObgObsClb"), Boolean), False)
                        CBOTRegMaoObra.Checked = If(Not .IsNull("ObgRegMao"), CType(.Item("ObgRegMao"), Boolean), False)
                        CBOTRepro.Checked = If(Not .IsNull("FlgRepro_"), CType(.Item("FlgRepro_"), Boolean), False)

                        ' The urgency captions for work orders use their own column set, CriClb01
                        ' to CriClb04. Some default keys, F2523 and F1653, are the same ones used
                        ' by the object criticality list.
                        LBGrauUrgenciaOT.Items.Add(If((Not .IsNull("CriClb01") AndAlso .Item("CriClb01") <> ""), .Item("CriClb01"), Funcoes.LoadString("F2523")))
                        LBGrauUrgenciaOT.Items.Add(If((Not .IsNull("CriClb02") AndAlso .Item("CriClb02") <> ""), .Item("CriClb02"), Funcoes.LoadString("F3085")))
                        LBGrauUrgenciaOT.Items.Add(If((Not .IsNull("CriClb03") AndAlso .Item("CriClb03") <> ""), .Item("CriClb03"), Funcoes.LoadString("F3086")))
                        LBGrauUrgenciaOT.Items.Add(If((Not .IsNull("CriClb04") AndAlso .Item("CriClb04") <> ""), .Item("CriClb04"), Funcoes.LoadString("F1653")))
                        LBGrauUrgenciaOT.SelectedIndex = 0
                        '#############################################################3ª
                        'Pedidos de Manutenção

                        CodPedMan01.Text = If(Not .IsNull("PedManUsr01"), CType(.Item("PedManUsr01"), String), "")
                        ' Each maintenance-request code has three flags: obligatory, group values,
                        ' and select-from-grouped-values. All are null-safe with a False default.
                        CBCodPedMan01Obg.Checked = If(Not .IsNull("PedManUsr01Obg"), CType(.Item("PedManUsr01Obg"), Boolean), False)
                        CBCodPedMan01AgrVlr.Checked = If(Not .IsNull("PedManUsr01Agr"), CType(.Item("PedManUsr01Agr"), Boolean), False)
                        CBCodPedMan01AgrVlrSel.Checked = If(Not .IsNull("PedManUsr01Sel"), CType(.Item("PedManUsr01Sel"), Boolean), False)

                        ' The second request code mirrors the first one, column for column, with
                        ' the 02 suffix.
                        CodPedMan02.Text = If(Not .IsNull("PedManUsr02"), CType(.Item("PedManUsr02"), String), "")
                        CBCodPedMan02Obg.Checked = If(Not .IsNull("PedManUsr02Obg"), CType(.Item("PedManUsr02Obg"), Boolean), False)
                        CBCodPedMan02AgrVlr.Checked = If(Not .IsNull("PedManUsr02Agr"), CType(.Item("PedManUsr02Agr"), Boolean), False)
                        CBCodPedMan02AgrVlrSel.Checked = If(Not .IsNull("PedManUsr02Sel"), CType(.Item("PedManUsr02Sel"), Boolean), False)

                        ' This uses the same 0 to 2 clamp as the work-order combo. Null or an
                        ' out-of-range value selects index 2, and a non-numeric value throws into
                        ' the Catch.
                        CBPedManCampoObg.SelectedIndex = If((Not .IsNull("ObgPedTrb") AndAlso ((CInt(.Item("ObgPedTrb")) >= 0) And (CInt(.Item("ObgPedTrb")) <= 2))), CInt(.Item("ObgPedTrb")), 2)
                        CBPedManSolictObrigatorio.Checked = If(Not .IsNull("SolPedMan"), CType(.Item("SolPedMan"), Boolean), False)

                        ' The request urgency list follows the same caption fallback, here with
                        ' the CriPts columns and keys F1651, F1652, F1653 and F1667.
                        LBGrauUrgenciaPedMan.Items.Add(If((Not .IsNull("CriPts01") AndAlso .Item("CriPts01") <> ""), .Item("CriPts01"), Funcoes.LoadString("F1651")))
                        LBGrauUrgenciaPedMan.Items.Add(If((Not .IsNull("CriPts02") AndAlso .Item("CriPts02") <> ""), .Item("CriPts02"), Funcoes.LoadString("F1652")))
                        LBGrauUrgenciaPedMan.Items.Add(If((Not .IsNull("CriPts03") AndAlso .Item("CriPts03") <> ""), .Item("CriPts03"), Funcoes.LoadString("F1653")))
                        LBGrauUrgenciaPedMan.Items.Add(If((Not .IsNull("CriPts04") AndAlso .Item("CriPts04") <> ""), .Item("CriPts04"), Funcoes.LoadString("F1667")))
                        LBGrauUrgenciaPedMan.SelectedIndex = 0
                        '#############################################################4ª
                        'Pedidos de Compra

                        CodEnc1.Text = If(Not .IsNull("EncUsr01_"), CType(.Item("EncUsr01_"), String), "")
                        ' Purchase-order code 1 has two flags, FlgEnc01_ and FlgVlr01_, both
                        ' defaulting to False when null.
                        CBCodEnc1.Checked = If(Not .IsNull("FlgEnc01_"), CType(.Item("FlgEnc01_"), Boolean), False)
                        CBVlrEnc1.Checked = If(Not .IsNull("FlgVlr01_"), CType(.Item("FlgVlr01_"), Boolean), False)



                        ' Purchase-order code 2 repeats the code 1 pattern with the 02 columns.
                        CodEnc2.Text = If(Not .IsNull("EncUsr02_"), CType(.Item("EncUsr02_"), String), "")
                        CBCodEnc2.Checked = If(Not .IsNull("FlgEnc02_"), CType(.Item("FlgEnc02_"), Boolean), False)
                        CBVlrEnc2.Checked = If(Not .IsNull("FlgVlr02_"), CType(.Item("FlgVlr02_"), Boolean), False)


                        ' The observations flag for purchase orders is the last Options column
                        ' read. It also defaults to False.
                        CBPedidosCmpObservacoes.Checked = If(Not .IsNull("ObsOutPedCmp"), CType(.Item("ObsOutPedCmp"), Boolean), False)

                    End With
                Catch ex As Exception
                    ' The exception message is shown in a modal error dialog tagged with the
                    ' current product. Control returns here after the dialog closes, and loading
                    ' continues with the web options.
                    Dim f As New ObsaRen.Erro
                    f.Produto = Principal.Produto
                    f.CodErro.Text = ex.Message
                    f.ShowDialog()
                End Try
            End If
            ' The dataset is emptied before the Using block disposes it. This runs whether or not
            ' the row was read.
            sourceTableCollection.Clear()
        End Using

        'Definição do Motor da BD
        If Propriedades.MotorBD = "SQL" Then
            ' This second read is not in a Using block. Instead, the Finally below disposes it, so
            ' disposal happens even if the body throws.
            Dim sourceTableCollection As DataSet = Funcoes.BDSelect("SELECT NomeOpcao, ValorOpca FROM WebOpcoes")
            ' The outer Try exists only to guarantee disposal. Lookup errors are handled by the
            ' inner Catch, so they do not reach this level.
            Try
                ' Only the table count is checked. An empty table makes every Select return no
                ' rows, and each check box then takes its default.
                If sourceTableCollection.Tables.Count <> 0 Then
                    With sourceTableCollection.Tables(0)
                        Try
                            ' Dr is reused for every lookup. Select returns all rows whose
                            ' NomeOpcao matches, and only the first one, Dr(0), is used, so extra
                            ' rows with the same name are ignored.
                            Dim Dr() As DataRow

                            Dr = .Select("NomeOpcao = 'OT-EXECUTAR'")
                            ' Default-on pattern: the box is checked unless a matching row exists
                            ' whose value, upper-cased, is exactly "FALSE". For example, "false"
                            ' unchecks it, while a missing row, a null value, "0" or "no" all
                            ' leave it checked.
                            CBMWWWEBEstadoExecutar.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-ASSI-EXE-VIS'")
                            ' Default-off pattern: the box is checked only when a matching row
                            ' exists and its value, upper-cased, is exactly "TRUE". For example,
                            ' "true" checks it, while "1", "yes", a null value or a missing row
                            ' leave it unchecked.
                            CBMWWWEBEstadoExecutarVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-ASSI-EXE-OBG'")
                            ' The obligatory flag for the execute step is default-off, like its
                            ' visibility flag above.
                            CBMWWWEBEstadoExecutarObg.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-APROVAR'")
                            ' The approve step mirrors the execute step: the state itself is
                            ' default-on, and its visible and obligatory flags below are
                            ' default-off.
                            CBMWWWEBEstadoAprovar.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-ASSI-APR-VIS'")
                            CBMWWWEBEstadoAprovarVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-ASSI-APR-OBG'")
                            CBMWWWEBEstadoAprovarObg.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            '== Ordens de trabalho ==============================================
                            Dr = .Select("NomeOpcao = 'OT-MRKTRFALL-VI'")
                            ' In the work-order block, most visibility options use the default-on
                            ' pattern. Only an explicit "FALSE" hides a section.
                            CBMWWWEBOTVerTarefas.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-RESP-VIS'")
                            CBMWWWEBOTResponsavelVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-DOCUMENT-VIS'")
                            CBMWWWEBOTDocumentosVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-SISTEMA-VIS'")
                            CBMWWWEBOTSistemaVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-OBJETO-VIS'")
                            CBMWWWEBOTObjectoVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-PLANEADO-VIS'")
                            CBMWWWEBOTPlaneadoVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-WRKREQ-VIS'")
                            CBMWWWEBOTPedManVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-WRKREQ-OBG'")
                            ' The request-link obligation is default-off, even though its
                            ' visibility option just above it is default-on.
                            CBMWWWEBOTPedManObg.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-CMPNENT-VIS'")
                            CBMWWWEBOTOrgaoVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-SYMPTOM-VIS'")
                            CBMWWWEBOTSintomaVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-CAUSE-VIS'")
                            CBMWWWEBOTCausaVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-PRFRMED-VIS'")
                            CBMWWWEBOTRealizadoVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-MANHRS-VIS'")
                            CBMWWWEBOTMaoObraVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-STOCKIT-VIS'")
                            CBMWWWEBOTArtigosVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-OTHERS-VIS'")
                            CBMWWWEBOTOutrosVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-USER1-VIS'")
                            ' User code fields, urgency and real-time labour hours for work orders
                            ' are all default-off. They need an explicit "TRUE" to be checked.
                            CBMWWWEBOTCod01Vis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-USER2-VIS'")
                            CBMWWWEBOTCod02Vis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-URGENCIA-VIS'")
                            CBMWWWEBOTGrauUrgenciaVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'OT-MO-TempoReal'")
                            CBMWWWEBRegHH.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            '== Pedido de Manutenção ==============================================
                            Dr = .Select("NomeOpcao = 'PT-FILTER-FMEA'")
                            ' The maintenance-request block mixes both patterns. The FMEA filter,
                            ' urgency and budget options are default-off.
                            CBMWWWEBPedManFMEA.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-URGENCIA-VIS'")
                            CBMWWWEBPedManGrauUrgenciaVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-REQ-ORCA-VIS'")
                            CBMWWWEBPedManOrcamentoVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-DESCRICAO-VI'")
                            ' Description visibility is default-on.
                            CBMWWWEBPedManDescricaoVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-DESCRICAO-OB'")
                            ' Description obligation is also default-on, so when no row exists the
                            ' description is both visible and required.
                            CBMWWWEBPedManDescricaoObg.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-INT-EXT-VIS'")
                            ' The requester, system, interventor, registration, component, symptom
                            ' and cause options that follow are all default-off.
                            CBMWWWEBPedManSolicitanteVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-OBJETO-VIS'")
                            ' Object visibility for requests is default-on. This differs from the
                            ' system visibility just below it, which is default-off.
                            CBMWWWEBPedManObjectoVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-SISTEMA-VIS'")
                            CBMWWWEBPedManSistemaVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-PERF-USER-VI'")
                            CBMWWWEBPedManInterventorVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-PERF-USER-OB'")
                            CBMWWWEBPedManInterventorObg.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-REG-FUNC-VIS'")
                            CBMWWWEBPedManRegistoVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-ORG-VISIVEL'")
                            CBMWWWEBPedManOrgaoVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-ORG-OBRIG'")
                            CBMWWWEBPedManOrgaoObg.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-SIN-VISIVEL'")
                            CBMWWWEBPedManSintomaVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-SIN-OBRIG'")
                            CBMWWWEBPedManSintomaObg.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-CAU-VISIVEL'")
                            CBMWWWEBPedManCausaVis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-CAU-OBRIG'")
                            CBMWWWEBPedManCausaObg.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-DOCUMENT-VIS'")
                            ' Documents visibility for requests is default-on, matching the
                            ' work-order documents option.
                            CBMWWWEBPedManDocumentosVis.Checked = If(Dr.Length = 0 OrElse Dr(0).IsNull("ValorOpca") OrElse Not (Dr(0).Item("ValorOpca").ToString.ToUpper = "FALSE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-USER1-VIS'")
                            ' Request user codes 1 and 2 are default-off, like the work-order user
                            ' codes.
                            CBMWWWEBPedManCod01Vis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            Dr = .Select("NomeOpcao = 'PT-USER2-VIS'")
                            CBMWWWEBPedManCod02Vis.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)

                            '== Materiais ==============================================
                            Dr = .Select("NomeOpcao = 'MAT-NAOREQSAIDA'")
                            ' The only materials option is default-off. It is checked only when
                            ' the stored value is "TRUE".
                            CBMWWWEBMateriaisReqSaida.Checked = If(Dr.Length <> 0 AndAlso Not Dr(0).IsNull("ValorOpca") AndAlso (Dr(0).Item("ValorOpca").ToString.ToUpper = "TRUE"), True, False)


                        Catch ex As Exception
                            ' A lookup failure stops the remaining web options from being set and
                            ' shows the message in the same modal error dialog used above.
                            Dim f As New ObsaRen.Erro
                            f.Produto = Principal.Produto
                            f.CodErro.Text = ex.Message
                            f.ShowDialog()
                        End Try
                    End With
                End If
                ' The dataset is emptied before disposal. An exception here still reaches the
                ' Finally.
                sourceTableCollection.Clear()
            Finally
                ' The dataset is disposed through IDisposable. Because this sits in the Finally,
                ' it runs on both the normal path and the exception path.
                If sourceTableCollection IsNot Nothing Then DirectCast(sourceTableCollection, IDisposable).Dispose()
            End Try

        End If
    End Sub

#End Region
End Class
