' Partial form code that fills the work-order header fields (cause, cost centre, client, contract,
' specialty, user order-code lists) from parameter records, and attaches a maintenance sheet (FMP)
' to the order. Most loaders follow one pattern: they compare the code held in a control's Tag
' with the cached record, reload the record only when needed, and write the code back to Tag and
' the uppercase text to Text. CarregarFMP is the main path. It loads the selected sheet, checks it
' against the linked project, asks for confirmation, deletes the previous sheet's data and copies
' the new sheet's preparation, prevention, reading, tool and document rows into the order. It ends
' by recalculating the predicted costs. CarregarFMPDocs is one of those copy steps; it inserts
' LinksOts rows and mirrors each one in LVPDocumentos and the Documentos collection.
Imports ObsaRen
Imports ObsaRen.Functions

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region " Rotinas e Funções Cabeçalho "

    ''' <summary>
    ''' The cause is reloaded only when the cached code is empty or differs from CodCausa.Tag, so
    ''' repeated calls with the same selection skip the database. The FMP preparation check and the
    ''' title refresh always run afterwards.
    ''' </summary>
    Public Sub CarregarCausa()
        Dim RgCausa As Parametros.Causa = RegCausa

        If String.IsNullOrEmpty(RgCausa.CodCausa) OrElse RgCausa.CodCausa <> CodCausa.Tag Then
            RgCausa.CodCausa = CodCausa.Tag
            Parametros.CarregarCausa(RegCausa)
        End If

        CodCausa.Tag = RgCausa.CodCausa
        CodCausa.Text = RgCausa.Texto.ToUpper
        RgCausa = Nothing

        ' ### FMP ###

        VerificarModoFalhaPrep()

        ' ### Título ###

        If OTParam.TituloOT Then ActualizarTitulo()
    End Sub

    ''' <summary>
    ''' Unlike the cause and contract loaders, this one reloads every time and has no code
    ''' comparison.
    ''' </summary>
    Public Sub CarregarCentroCusto()
        Dim RgCenCusto As Parametros.CentroCusto = RegCentroCusto

        ' A non-empty login entity code takes precedence; otherwise the lookup is keyed by the
        ' current user.
        If LoginEntidade.CodeText <> "" Then
            Parametros.CarregarCentroCusto(RegCentroCusto, LoginEntidade.CodeText)
        Else
            Parametros.CarregarCentroCusto(RegCentroCusto, Utilizador)
        End If

        ' Inactive cost centres stay visible but are drawn in gray.
        CodCenCusto.ForeColor = If(RgCenCusto.Inactivo, Color.Gray, SystemColors.WindowText)
        CodCenCusto.Tag = RgCenCusto.CodCenCusto
        CodCenCusto.Text = RgCenCusto.Texto.ToUpper
        RgCenCusto = Nothing
    End Sub

    ''' <summary>
    ''' The client is written into the CodCenCusto control, the same control the cost-centre loader
    ''' fills, with the normal text colour because no inactive state is applied.
    ''' </summary>
    Public Sub CarregarCliente()
        With RegCliente
            If LoginEntidade.CodeText <> "" Then
                Funções.CarregarCliente(RegCliente, LoginEntidade.CodeText)
            Else
                Funções.CarregarCliente(RegCliente, Utilizador)
            End If

            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Carrega a caixa combinada com a Ordem de Trabalhos dos Utilizador Activo 
    ''' </summary>
    Public Sub CarregarCodOTUtilizador()
        Dim SQLStr As String = String.Empty
        Dim Lst01 As New List(Of String)
        Dim Lst02 As New List(Of String)

        ' Tag keeps the text typed or selected before the lists are rebuilt so that the selection
        ' can be restored at the end.
        With CBCodOT1
            .Tag = If(Not String.IsNullOrEmpty(.Text), .Text, "")
            .Items.Clear()
            ' A blank first item lets the user choose "no value"; an earlier empty text maps back
            ' to it because IndexOf("") returns 0.
            .Items.Add("")
        End With
        With CBCodOT2
            .Tag = If(Not String.IsNullOrEmpty(.Text), .Text, "")
            .Items.Clear()
            .Items.Add("")
        End With
        ' GROUP BY returns distinct pairs, so one column's value can still repeat across rows (for
        ' example (A,B) and (A,C)). The Contains checks below remove those repeats, giving Lst01 =
        ' [A] and Lst02 = [B,C].
        SQLStr = "SELECT OtsUsr01_, OtsUsr02_ FROM Calibra WHERE (OtsUsr01_ IS NOT NULL AND OtsUsr01_ <> '') OR (OtsUsr02_ IS NOT NULL AND OtsUsr02_ <> '') GROUP BY OtsUsr01_, OtsUsr02_ ORDER BY OtsUsr01_, OtsUsr02_"
        Using ds As DataSet = BDSelect(SQLStr)
            If ds.Tables.Count <> 0 Then

                Try
                    For Each row As DataRow In ds.Tables(0).Rows
                        ' Each list is filled only when its OTParam aggregation flag is on; when a
                        ' flag is off, that combo keeps just the blank item.
                        If OTParam.CodOT01AgregarValores Then
                            If Not row.IsNull("OtsUsr01_") AndAlso row("OtsUsr01_") <> "" AndAlso Not Lst01.Contains(CStr(row("OtsUsr01_"))) Then
                                Lst01.Add(CStr(row("OtsUsr01_")))
                            End If
                        End If
                        If OTParam.CodOT02AgregarValores Then
                            If Not row.IsNull("OtsUsr02_") AndAlso row("OtsUsr02_") <> "" AndAlso Not Lst02.Contains(CStr(row("OtsUsr02_"))) Then
                                Lst02.Add(CStr(row("OtsUsr02_")))
                            End If
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If

            ds.Clear()
        End Using

        ' Sorting happens here rather than in SQL, because the ORDER BY sorts pairs and not each
        ' column on its own.
        Lst01.Sort()
        CBCodOT1.Items.AddRange(Lst01.ToArray)
        Lst01.Clear()

        Lst02.Sort()
        CBCodOT2.Items.AddRange(Lst02.ToArray)
        Lst02.Clear()

        ' If the previous text is no longer in the list, IndexOf returns -1 and the selection is
        ' cleared.
        CBCodOT1.SelectedIndex = CBCodOT1.Items.IndexOf(CBCodOT1.Tag)
        CBCodOT2.SelectedIndex = CBCodOT2.Items.IndexOf(CBCodOT2.Tag)
    End Sub

    Public Sub CarregarContrato()
        Dim RgContrato As Parametros.Contrato = RegContrato

        ' The contract is reloaded only when the cached code is empty or no longer matches
        ' CodContrato.Tag.
        If String.IsNullOrEmpty(RgContrato.CodContrato) OrElse RgContrato.CodContrato <> CodContrato.Tag Then
            RgContrato.CodContrato = CodContrato.Tag

            ' The lookup is filtered by cost centre or by client, depending on the login entity's
            ' Tag, and only when its code is non-empty; otherwise the current user is used.
            If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                Parametros.CarregarContrato(RegContrato, "CenCusto", LoginEntidade.CodeText)
            ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                Parametros.CarregarContrato(RegContrato, "Cliente", LoginEntidade.CodeText)
            Else
                Parametros.CarregarContrato(RegContrato, Utilizador)
            End If


        End If

        CodContrato.Tag = RgContrato.CodContrato
        CodContrato.Text = RgContrato.Texto.ToUpper
        RgContrato = Nothing
    End Sub

    Public Sub CarregarEspecialidade()
        With RegEspecialidade
            Funções.CarregarEspecialidade(RegEspecialidade)

            ' The record is always loaded, but the specialty fields are filled only for internal
            ' orders.
            If Interno.Checked Then
                CodEspecialidade.Tag = .CodEspecialidade
                CodEspecialidade.Text = .Texto.ToUpper
            End If
        End With
    End Sub

    Public Sub CarregarFMP()

        ' The previous internal code and sheet code are kept so the old sheet's data can be
        ' deleted, or the old sheet restored if the change is refused.
        Dim codIntFMPAnt As Integer = -1
        Dim codFMPAnt As String = String.Empty
        Dim Params(0) As Param
        Dim FMPDiferente As Boolean = False
        Dim FMPActualizar As Boolean = True

        With RegFMP
            codIntFMPAnt = .CodIntFMP
            codFMPAnt = .CodFMP

            ' A new sheet is loaded for the order's object only when the cached code is empty or
            ' differs from the selected Tag. FMPDiferente records that a change really happened.
            If String.IsNullOrEmpty(.CodFMP) OrElse .CodFMP <> CodFMP.Tag Then
                .CodFMP = CodFMP.Tag
                .CodObjecto = FichaOT.CodObjecto

                Funções.CarregarFMP(RegFMP)
                FMPDiferente = True
            End If
            ' An empty code after loading means no sheet is selected; that case is handled in the
            ' final Else branch.
            If .CodFMP <> "" Then

                ' The validations and the copy of sheet data run only in edit mode and when the
                ' sheet actually changed. Otherwise the Else at the end just shows the current
                ' record.
                If Alterar And FMPDiferente Then
                    ' The consistency checks apply only when the order belongs to a project that
                    ' creates or manages orders.
                    If RegProjecto1.CodProjecto <> "" And (RegProjecto1.TipoProjecto = Parametros.TipoProj.CriarOT Or RegProjecto1.TipoProjecto = Parametros.TipoProj.GerirOT) Then
                        ' The sheet's work type must equal the project's work type; a mismatch
                        ' blocks the change.
                        If .CodTipoTrabalho <> RegProjecto1.CodTipoTrabalho Then
                            MsgBox(LoadString("F3766"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                            FMPActualizar = False
                        End If
                        If FMPActualizar Then
                            ' UndCalendário 6 and 3–5 are rejected outright; for 3–5 the message
                            ' shows UndCalendario item (unit − 3), so 4 shows item 1. Lower units
                            ' are rejected when the calendar text is not numeric, differs from the
                            ' sheet's Calendário, or when Registos is filled.
                            If .UndCalendário = 6 Then
                                MsgBox(LoadString("F3767") & Environment.NewLine & Environment.NewLine & " - " & .Registos & " (" & RegObjecto.UndFuncionamento & ")", MsgBoxStyle.Exclamation, LoadString("F0020"))
                                FMPActualizar = False
                            ElseIf .UndCalendário >= 3 Then
                                MsgBox(LoadString("F3767") & Environment.NewLine & Environment.NewLine & " - " & .Calendário & " " & UndCalendario.Items(.UndCalendário - 3).ToString & " / " & .Registos & " (" & RegObjecto.UndFuncionamento & ")", MsgBoxStyle.Exclamation, LoadString("F0020"))
                                FMPActualizar = False
                            ElseIf Not IsNumeric(Calendario.Text) Then
                                MsgBox(LoadString("F3767") & Environment.NewLine & Environment.NewLine & " - " & .Calendário & " " & If(.UndCalendário >= 0, UndCalendario.Items(.UndCalendário).ToString, ""), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                FMPActualizar = False
                            ElseIf Calendario.Text <> .Calendário Then
                                MsgBox(LoadString("F3767") & Environment.NewLine & Environment.NewLine & " - " & .Calendário & " " & If(.UndCalendário >= 0, UndCalendario.Items(.UndCalendário).ToString, ""), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                FMPActualizar = False
                            ElseIf Registos.Text <> "" Then
                                MsgBox(LoadString("F3767") & Environment.NewLine & Environment.NewLine & " - " & .Calendário & " " & If(.UndCalendário >= 0, UndCalendario.Items(.UndCalendário).ToString, ""), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                FMPActualizar = False
                            End If
                        End If
                        ' The selected unit on the form must also be set and equal to the sheet's
                        ' unit index.
                        If FMPActualizar Then
                            If UndCalendario.SelectedIndex = -1 Then
                                MsgBox(LoadString("F3767") & Environment.NewLine & Environment.NewLine & " - " & .Calendário & " " & If(.UndCalendário >= 0, UndCalendario.Items(.UndCalendário).ToString, ""), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                FMPActualizar = False
                            ElseIf UndCalendario.SelectedIndex <> .UndCalendário Then
                                MsgBox(LoadString("F3767") & Environment.NewLine & Environment.NewLine & " - " & .Calendário & " " & If(.UndCalendário >= 0, UndCalendario.Items(.UndCalendário).ToString, ""), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                FMPActualizar = False
                            End If
                        End If
                        If FMPActualizar Then
                            ' The change is accepted only when the sheet names itself as its next
                            ' sheet; any other PróximaFMP, or none, is rejected.
                            If .CodFMP <> .PróximaFMP Then
                                If .PróximaFMP <> "" Then
                                    MsgBox(LoadString("F3768") & Environment.NewLine & Environment.NewLine & " - " & .CodFMP & " - " & .PróximaFMP, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                Else
                                    MsgBox(LoadString("F3768"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                                End If

                                FMPActualizar = False
                            End If
                        End If
                    End If

                    If FMPActualizar Then
                        ' The confirmation quotes CodFMP.Tag, which still holds the newly chosen
                        ' code at this point.
                        If MsgBox(LoadString("F1013") & " '" & CodigoOT() & "' " & LoadString("F1014") & " '" & CodFMP.Tag & "' ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, LoadString("F0020")) = MsgBoxResult.Yes Then
                            Cursor = Cursors.WaitCursor

                            CodFMP.Tag = .CodFMP
                            CodFMP.Text = .Texto.ToUpper
                            CodFMP.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
                            DescricaoOT.Text = .DscFMP
                            CodTipoTrabalho.Tag = .CodTipoTrabalho
                            CarregarTipoTrabalho()
                            ' After a sheet is attached, the work type comes from the sheet and
                            ' can no longer be edited.
                            TipoTrabalho.Enabled = False
                            CodTipoTrabalho.Enabled = False


                            If FichaOT.Sistematica Then
                                ' The sheet units 0–2 map directly to combo indexes, and 3–5 fold
                                ' onto the same indexes 0–2. Units -1 and 6 leave no unit
                                ' selected. For example, unit 4 selects index 1.
                                Select Case RegFMP.UndCalendário
                                    Case -1
                                        UndCalendario.SelectedIndex = -1
                                    Case 0
                                        UndCalendario.SelectedIndex = 0
                                    Case 1
                                        UndCalendario.SelectedIndex = 1
                                    Case 2
                                        UndCalendario.SelectedIndex = 2
                                    Case 3
                                        UndCalendario.SelectedIndex = 0
                                    Case 4
                                        UndCalendario.SelectedIndex = 1
                                    Case 5
                                        UndCalendario.SelectedIndex = 2
                                    Case 6
                                        UndCalendario.SelectedIndex = -1
                                End Select
                                UndCalendario.Tag = UndCalendario.SelectedIndex

                                ' A calendar value of -1 means "not set" and is shown as empty;
                                ' with no unit selected the field is always empty.
                                If UndCalendario.SelectedIndex <> -1 Then
                                    Calendario.Text = If(RegFMP.Calendário <> -1, RegFMP.Calendário, "")
                                Else
                                    Calendario.Text = ""
                                End If
                                Calendario.Tag = Calendario.Text

                                ' Registos is shown only for units 3 and above, and -1 is again
                                ' shown as empty.
                                If RegFMP.UndCalendário >= 3 Then
                                    Registos.Text = If(RegFMP.Registos <> -1, RegFMP.Registos, "")
                                Else
                                    Registos.Text = ""
                                End If
                                Registos.Tag = Registos.Text
                                ProximaFMP.Text = RegFMP.PróximaFMP
                            End If

                            ' A TDM of -1 is shown as zero.
                            TDMPrevisto.Text = If(RegFMP.TDM <> -1, MyExtensions.ToDecimal(RegFMP.TDM), MyExtensions.ToDecimal(0))

                            ' With no preparations (NroPrep 0 or -1) the preparation tasks are
                            ' used if present, else the sheet tasks; otherwise only the
                            ' preparation tasks are used.
                            If RegFMP.NroPrep = 0 Or RegFMP.NroPrep = -1 Then
                                TarefasP.Text = If(Not String.IsNullOrEmpty(RegFMP.TarefasPrep), RegFMP.TarefasPrep, RegFMP.Tarefas)
                            Else
                                TarefasP.Text = RegFMP.TarefasPrep
                            End If

                            ' The previous sheet's data is removed before the new sheet's rows are
                            ' loaded, so rows from the two sheets are not mixed.
                            ApagarFMP(codIntFMPAnt)
                            ' The wait cursor is set again after ApagarFMP, so it stays on for the
                            ' loads that follow.
                            Cursor = Cursors.WaitCursor

                            ' In every load call below, -1 for the optional arguments means
                            ' sheet-level data with no specific preparation.
                            CarregarFMPPrep(.CodIntFMP)
                            CarregarFMPPrev(.CodIntFMP, -1, -1)
                            CarregarFMPLeituras(.CodIntFMP)
                            CarregarFMPFerramentas(.CodIntFMP, -1, -1)
                            CarregarFMPDocs(.CodIntFMP)

                            ' The order's Calibra row is updated so that CodFicha_ points to the
                            ' new sheet; without this, the stored order would keep referencing the
                            ' old one.
                            Params(0).Campo = "CodFicha_"
                            Params(0).Tipo = DbType.String
                            Params(0).Valor = RegFMP.CodFMP

                            BDActualizar("Calibra", Params,
                                         "CodOrdClb = '" & FixString(CodOT.Tag) & "'")

                            Cursor = Cursors.Default
                        Else
                            ' If the user declines, the previous sheet is reloaded and shown
                            ' again, and none of the order's data is touched.
                            RegFMP.CodFMP = codFMPAnt
                            RegFMP.CodObjecto = FichaOT.CodObjecto

                            Funções.CarregarFMP(RegFMP)

                            CodFMP.Tag = RegFMP.CodFMP
                            CodFMP.Text = RegFMP.Texto.ToUpper
                            CodFMP.ForeColor = If(RegFMP.Activo, SystemColors.WindowText, Color.Gray)
                        End If
                    Else
                        ' A failed validation restores the previous sheet the same way a declined
                        ' confirmation does.
                        RegFMP.CodFMP = codFMPAnt
                        RegFMP.CodObjecto = FichaOT.CodObjecto

                        Funções.CarregarFMP(RegFMP)

                        CodFMP.Tag = RegFMP.CodFMP
                        CodFMP.Text = RegFMP.Texto.ToUpper
                        CodFMP.ForeColor = If(RegFMP.Activo, SystemColors.WindowText, Color.Gray)
                    End If
                Else
                    ' This branch runs when the form is not in edit mode or the sheet did not
                    ' change; it only refreshes the display.
                    CodFMP.Tag = RegFMP.CodFMP
                    CodFMP.Text = RegFMP.Texto.ToUpper
                    CodFMP.ForeColor = If(RegFMP.Activo, SystemColors.WindowText, Color.Gray)
                End If
            Else
                ' And binds tighter than OrElse, so the fields are cleared unless the form was
                ' opened from a project whose type creates or manages orders.
                If Me.Tag <> "AbrirOTProjecto" OrElse Me.Tag = "AbrirOTProjecto" And TipoProjecto <> Parametros.TipoProj.CriarOT And TipoProjecto <> Parametros.TipoProj.GerirOT Then
                    CodFMP.Tag = ""
                    CodFMP.Text = ""
                    CodFMP.ForeColor = SystemColors.WindowText
                    Calendario.Tag = ""
                    Calendario.Text = ""
                    UndCalendario.SelectedIndex = -1
                    Registos.Tag = ""
                    Registos.Text = ""
                    ProximaFMP.Text = ""
                End If
                ' The work type becomes editable again only when there is no project or the
                ' project just groups orders.
                If RegProjecto1.CodProjecto = "" Or RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = Parametros.TipoProj.AgruparOT Then

                    TipoTrabalho.Enabled = True
                    CodTipoTrabalho.Enabled = True
                Else
                    TipoTrabalho.Enabled = False
                    CodTipoTrabalho.Enabled = False
                End If
                ' Clearing the sheet also deletes any data copied from the previous sheet.
                ApagarFMP(codIntFMPAnt)
            End If
        End With

        ' Costs are recalculated on every path, because the copied or deleted rows change the
        ' predicted labour, material and other costs.
        CalcularCustoPrvMaoObra()
        CalcularCustoPrvMateriais()
        CalcularCustoPrvOutros()

        ' ### Título ###

        If OTParam.TituloOT Then ActualizarTitulo()
    End Sub
#Region " Documentos "

    ''' <summary>
    ''' CodIntPrepFicha selects which sheet documents are read, and CodIntPrep is the preparation
    ''' stored on the order's copies. When both are left at -1, only documents not tied to any task
    ''' are copied.
    ''' </summary>
    Public Sub CarregarFMPDocs(CodIntFicha As Integer, Optional CodIntPrepFicha As Integer = -1, Optional CodIntPrep As Integer = -1)
        Dim SQLStr As String = String.Empty

        ' BeginUpdate pairs with EndUpdate after the loop; errors inside the loop are caught, so
        ' EndUpdate is still reached.
        LVPDocumentos.BeginUpdate()

        '## Carregar documentos ao Nível da Preparação ##
        '## Carregar documentos ao Nível do Plano de Manutenção ###
        '## Carregar documentos ao Nível da FMP ###

        SQLStr = "SELECT LinksFichas.CodDocMto, LinksFichas.URLDocMto, LinksFichas.NomDocMto, TarefasFicha.CodTipPrp, TarefasFicha.CodPlnMan, TarefasFicha.FlgPlnMan, TarefasFicha.CodPlnPrp " _
                & "FROM (LinksFichas LEFT JOIN TarefasFicha ON LinksFichas.UltAptTrf = TarefasFicha.UltAptTrf AND LinksFichas.UltAptFic = TarefasFicha.UltAptFic) " _
                & "WHERE LinksFichas.UltAptFic = " & CodIntFicha & " " & If(CodIntPrepFicha <> -1, "AND LinksFichas.UltAptTrf = " & CodIntPrepFicha, "AND LinksFichas.UltAptTrf IS NULL")

        ' The LEFT JOIN keeps documents that have no matching task row, so the CodTipPrp,
        ' CodPlnMan, FlgPlnMan and CodPlnPrp fields may be null.
        Using ds As DataSet = BDSelect(SQLStr)
            If ds.Tables.Count <> 0 Then

                Try
                    For Each row As DataRow In ds.Tables(0).Rows
                        ' Rows with a null or empty document name are skipped entirely.
                        If Not row.IsNull("NomDocMto") AndAlso row("NomDocMto") <> "" Then

                            Dim Params(7) As Param

                            Params(0).Campo = "CodOrdClb"
                            Params(0).Tipo = DbType.String
                            Params(0).Valor = CodOT.Tag

                            Params(1).Campo = "UltAptFic"
                            Params(1).Tipo = DbType.Double
                            Params(1).Valor = CodIntFicha

                            Params(2).Campo = "UltAptTrf"
                            Params(2).Tipo = DbType.Double
                            ' Without a preparation, an empty string is passed for UltAptTrf.
                            Params(2).Valor = If(CodIntPrep <> -1, CodIntPrep, "")

                            Params(3).Campo = "CodDocMto"
                            Params(3).Tipo = DbType.String
                            Params(3).Valor = If(Not row.IsNull("CodDocMto"), row("CodDocMto"), "")

                            Params(4).Campo = "URLDocMto"
                            Params(4).Tipo = DbType.Boolean
                            Params(4).Valor = If(Not row.IsNull("URLDocMto"), row("URLDocMto"), False)

                            Params(5).Campo = "NomDocMto"
                            Params(5).Tipo = DbType.String
                            Params(5).Valor = row("NomDocMto")

                            Params(6).Campo = "FlgImpDef"
                            Params(6).Tipo = DbType.String
                            ' Copied documents are stored with FlgImpDef "N" and type "P".
                            Params(6).Valor = "N"

                            Params(7).Campo = "CodTipDoc"
                            Params(7).Tipo = DbType.String
                            Params(7).Valor = "P"

                            ' The list item and the Documentos entry are created only after the
                            ' insert succeeds, so the view never shows a row that was not stored.
                            If BDInserir("LinksOts", Params) Then
                                ' The Tag comes from CalcularCódigoLinksDocumentos for LinksOts,
                                ' called right after the insert; Documentos uses the same value as
                                ' UltAptDoc.
                                Dim lv1 As New ListViewItem() With {.Tag = CalcularCódigoLinksDocumentos("LinksOts"), .ForeColor = SystemColors.WindowText}

                                ' For task type "B", the maintenance-plan code is appended to the
                                ' label and the item is grayed when FlgPlnMan is set. Type "P"
                                ' appends the preparation-plan code. Any other type shows only the
                                ' sheet code.
                                If Not row.IsNull("CodTipPrp") AndAlso row("CodTipPrp").ToString.ToUpper = "B" Then
                                    lv1.Text = RegFMP.CodFMP & If(Not row.IsNull("CodPlnMan") AndAlso row("CodPlnMan") <> "", " / " & row("CodPlnMan"), "")
                                    lv1.ForeColor = If(Not row.IsNull("FlgPlnMan") AndAlso row("FlgPlnMan"), Color.Gray, SystemColors.WindowText)
                                ElseIf Not row.IsNull("CodTipPrp") AndAlso row("CodTipPrp").ToString.ToUpper = "P" Then
                                    lv1.Text = RegFMP.CodFMP & If(Not row.IsNull("CodPlnPrp") AndAlso row("CodPlnPrp") <> "", " / " & row("CodPlnPrp"), "")
                                Else
                                    lv1.Text = RegFMP.CodFMP
                                End If
                                lv1.SubItems.Add(If(Not row.IsNull("CodDocMto"), row("CodDocMto"), ""))
                                lv1.SubItems.Add(row("NomDocMto"))
                                lv1.SubItems.Add(LoadString("F0068"))
                                lv1.Checked = False
                                LVPDocumentos.Items.Add(lv1)
                                ' Documentos mirrors each list item; here a missing preparation is
                                ' stored as 0 rather than -1.
                                Documentos.Add(New URLDoc() With {.UltAptDoc = lv1.Tag, .UltAptTrf = If(CodIntPrep <> -1, CodIntPrep, 0), .CodDocMto = If(Not row.IsNull("CodDocMto"), row("CodDocMto"), ""), .URLDocMto = If(Not row.IsNull("URLDocMto"), row("URLDocMto"), False), .NomDocMto = row("NomDocMto")})
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' The first error shows the error dialog and ends the loop; rows inserted
                    ' before it remain in LinksOts and in the list.
                    With New Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If

            ds.Clear()
        End Using

        With LVPDocumentos
            .Sort()
            .EndUpdate()

            ' The first item is selected only when the list has items and nothing is selected yet,
            ' so an existing selection is kept.
            If .SelectedItems.Count = 0 And .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With

        ' The columns are resized after the new rows are added, so the widths fit the new content.
        RedimListView(LVPDocumentos)
    End Sub

#End Region

#End Region


End Class
