' Detects which tracked attributes of an equipment record changed during an edit. It can record a
' usage-history entry for those changes, then pushes the resulting system, cost-centre or
' customer, and location data to pending orders and child objects. VerificarHistoricoUtilizacao
' drives the flow. It compares the controls' Tag codes with the LogObjOrigem snapshot, and the
' form's Tag, which starts with "Abrir" for an opened record, decides whether a comparison is
' possible at all. VerificarOrigem rebuilds the cost-centre/customer field from the shared
' RegCentroCusto or RegCliente values and is called again when the history dialog returns a
' different kind. The remaining routines adjust controls: contract fields park their values in Tag
' while disabled, access right PAR023 locks the code fields, and the object-type checkboxes show
' panels and force usage history for tools.
Imports System.Security.Cryptography
Imports Plugin
Imports ObsaRen
Imports GalteTra
Imports WinCtrl
Imports Mww5G.RecodificarOTS
Imports System.Windows.Forms.DataVisualization.Charting
Imports Microsoft.Office.Interop
Imports Vintasoft.Exchange
Imports Vintasoft
Imports System.Drawing.Printing

Partial Public Class RegEquipamento
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in four stages. First it builds a change list by comparing against the snapshot. Next
    ''' it shows the usage-history dialog if that is requested and copies back its choices. It then
    ''' updates this object's pending Calibra rows and the descendants found through the long code.
    ''' Finally it offers re-coding of open work orders when the system or cost centre moved. The
    ''' stages share the Alterou flags, so their order matters.
    ''' </summary>
    Public Sub VerificarHistoricoUtilizacao()
        Dim SQLHistorico As String = String.Empty
        Dim CodAnterior As String = String.Empty
        Dim AlteraçõesLOG As String = String.Empty
        Dim AlterouDadosHistorico As Boolean = False
        Dim AlterouPai As Boolean = False
        Dim AlterouSistema As Boolean = False
        Dim AlterouCenCusto As Boolean = False
        Dim AlterouLocalizacao As Boolean = False
        Dim AlterouResponsavel As Boolean = False
        Dim AlterouFamilia As Boolean = False
        Dim AlterouActivo As Boolean = False
        Dim AlterouDataActivo As Boolean = False


        ' Only an opened record has a LogObjOrigem snapshot to compare against. Any other form Tag
        ' treats the whole record as new history, using the F2283 text and no per-field flags. As
        ' a result, AlterouActivo, AlterouDataActivo, AlterouSistema and AlterouCenCusto stay
        ' False on that path.
        If Me.Tag.ToString.StartsWith("Abrir") Then
            If LogObjOrigem.CodPaiObj <> CodPai.Tag Then
                AlterouPai = True
            End If
            If LogObjOrigem.CodSistem <> CodSistema.Tag Then
                AlterouSistema = True
            End If
            ' CenCusto.Tag tells what CodCenCusto holds: "CenCusto" is an internal cost centre,
            ' stored with FlgTipEnt "I" in CodCenCst, and "Cliente" is a customer, stored with
            ' FlgTipEnt "E" in CodCliNte. Switching kind counts as a change without comparing
            ' codes. For example, a snapshot with FlgTipEnt "E" and a form showing "CenCusto" sets
            ' AlterouCenCusto directly.
            If CenCusto.Tag = "CenCusto" And LogObjOrigem.FlgTipEnt = "I" Then
                If LogObjOrigem.CodCenCst <> CodCenCusto.Tag Then
                    AlterouCenCusto = True
                End If
            ElseIf CenCusto.Tag = "CenCusto" And LogObjOrigem.FlgTipEnt <> "I" Then
                AlterouCenCusto = True
            ElseIf CenCusto.Tag = "Cliente" And LogObjOrigem.FlgTipEnt = "E" Then
                If LogObjOrigem.CodCliNte <> CodCenCusto.Tag Then
                    AlterouCenCusto = True
                End If
            ElseIf CenCusto.Tag = "Cliente" And LogObjOrigem.FlgTipEnt <> "E" Then
                AlterouCenCusto = True
            End If
            If LogObjOrigem.CodLocObj <> CodLocal.Tag Then
                AlterouLocalizacao = True
            End If
            If LogObjOrigem.CodFunCnr <> CodResponsavel.Tag Then
                AlterouResponsavel = True
            End If
            If LogObjOrigem.CodFmlObj <> CodFamilia.Tag Then
                AlterouFamilia = True
            End If
            If LogObjOrigem.FlgActivo <> Not CBEstadoObjecto.Checked Then
                AlterouActivo = True
            End If
            ' The date counts only when the control holds a valid date, so clearing the date field
            ' alone never marks a change.
            If IsDate(DataEstadoObjecto.DateValue) Then
                If LogObjOrigem.DatActivo <> CDate(DataEstadoObjecto.DateValue) Then
                    AlterouDataActivo = True
                End If
            End If
            ' Builds "label: item, item, item." with a comma before an item only if some earlier
            ' flag was set. For example, if only Sistema and Familia changed, the text becomes
            ' F2282 + ": " + F0528 + ", " + F0162 + ".".
            If AlterouPai Or AlterouSistema Or AlterouCenCusto Or AlterouLocalizacao Or AlterouResponsavel Or AlterouFamilia Or AlterouActivo Or AlterouDataActivo Then
                AlteraçõesLOG = LoadString("F2282") + ": "
                If AlterouPai Then
                    AlteraçõesLOG += LoadString("F2853")
                End If
                If AlterouSistema Then
                    AlteraçõesLOG += If(AlterouPai, ", ", "") + LoadString("F0528")
                End If
                If AlterouCenCusto Then
                    AlteraçõesLOG += If(AlterouPai Or AlterouSistema, ", ", "") + LoadString("F0105")
                End If
                If AlterouLocalizacao Then
                    AlteraçõesLOG += If(AlterouPai Or AlterouSistema Or AlterouCenCusto, ", ", "") + LoadString("F4092")
                End If
                If AlterouResponsavel Then
                    AlteraçõesLOG += If(AlterouPai Or AlterouSistema Or AlterouCenCusto Or AlterouLocalizacao, ", ", "") + LoadString("F0300")
                End If
                If AlterouFamilia Then
                    AlteraçõesLOG += If(AlterouPai Or AlterouSistema Or AlterouCenCusto Or AlterouLocalizacao Or AlterouResponsavel, ", ", "") + LoadString("F0162")
                End If
                If AlterouActivo Then
                    AlteraçõesLOG += If(AlterouPai Or AlterouSistema Or AlterouCenCusto Or AlterouLocalizacao Or AlterouResponsavel Or AlterouFamilia, ", ", "") + LoadString("F4048")
                End If
                If AlterouDataActivo Then
                    AlteraçõesLOG += If(AlterouPai Or AlterouSistema Or AlterouCenCusto Or AlterouLocalizacao Or AlterouResponsavel Or AlterouFamilia Or AlterouActivo, ", ", "") + LoadString("F4050")
                End If
                AlteraçõesLOG += "."
                AlterouDadosHistorico = True
            End If
        Else
            AlteraçõesLOG = LoadString("F2283")
            AlterouDadosHistorico = True
        End If

        ' The dialog is only offered when usage history is ticked and something counts as changed.
        ' It is pre-filled with the form's current codes, state, date, tool flag and the original
        ' snapshot, so the user can adjust what gets recorded.
        If Me.CBHistUtilizacao.Checked And AlterouDadosHistorico Then
            Dim RegHist As New RegHistUtilizacao

            ' The Tag tells the history dialog whether it was opened from an existing record or
            ' from a new insertion.
            RegHist.Tag = If(Me.Tag.ToString.StartsWith("Abrir"), "IncluirHistUtilizacaoObjAbrir", "IncluirHistUtilizacaoObjIncluir")
            RegHist.CodObjecto.Tag = Me.CodObjecto.Text
            RegHist.CBEstadoObjecto.Checked = Me.CBEstadoObjecto.Checked
            RegHist.DataEstadoObjecto.Tag = Me.DataEstadoObjecto.DateValue
            RegHist.Alteracoes.Text = AlteraçõesLOG
            RegHist.CodPai.Tag = Me.CodPai.Tag
            RegHist.CodSistema.Tag = Me.CodSistema.Tag
            RegHist.CodCenCusto.Tag = Me.CodCenCusto.Tag
            RegHist.CodLocal.Tag = Me.CodLocal.Tag
            RegHist.CodOperador.Tag = Me.CodResponsavel.Tag
            RegHist.CodFamilia.Tag = Me.CodFamilia.Tag
            RegHist.Ferramenta = Me.CBFerramenta.Checked
            RegHist.ObjOrigem = LogObjOrigem

            ' On Cancel the form keeps its own values. On OK every code chosen in the dialog
            ' replaces the form's code and the matching loader refreshes the displayed text.
            If RegHist.ShowDialog = Windows.Forms.DialogResult.OK Then
                'Pai
                Me.CodPai.Tag = RegHist.CodPai.Tag
                CarregarObjectoPai()
                'Sistema
                Me.CodSistema.Tag = RegHist.CodSistema.Tag
                CarregarSistema()
                'CentroCusto
                Me.CenCusto.Tag = RegHist.CenCusto.Tag
                VerificarOrigem()
                If Me.CenCusto.Tag = "CenCusto" Then
                    RegCentroCusto.CodCenCusto = CStr(RegHist.CodCenCusto.Tag)
                    CarregarCentroCusto()
                ElseIf Me.CenCusto.Tag = "Cliente" Then
                    RegCliente.CodCliente = CStr(RegHist.CodCenCusto.Tag)
                    CarregarCliente()
                End If
                'Localizacao
                Me.CodLocal.Tag = RegHist.CodLocal.Tag
                CarregarLocalizacao()
                'Operador
                Me.CodResponsavel.Tag = RegHist.CodOperador.Tag
                CarregarResponsavel()
                'Familia
                Me.CodFamilia.Tag = RegHist.CodFamilia.Tag
                CarregarFamilia()
            End If

            ' Disposed explicitly because the dialog was shown modally, which does not dispose the
            ' form on close.
            RegHist.Dispose()
            RegHist = Nothing
        End If

        ' Pending orders ('PR') of this object receive the current system, entity type, location
        ' and the one active code. The unused column of CodCenCst/CodCliNte is written as an empty
        ' string, so only one of the two stays filled.
        If AlterouDadosHistorico Then
            'Actualizar DMM que existem no mesmo local e com toda a informação desse DMM 
            Dim ParamDMMMesmoLocal(4) As Functions.Param

            ParamDMMMesmoLocal(0).Campo = "CodSistem"
            ParamDMMMesmoLocal(0).Tipo = DbType.String
            ParamDMMMesmoLocal(0).Valor = CodSistema.Tag
            ParamDMMMesmoLocal(1).Campo = "FlgTipEnt"
            ParamDMMMesmoLocal(1).Tipo = DbType.String
            If Me.CenCusto.Tag = "CenCusto" Then
                ParamDMMMesmoLocal(1).Valor = "I"
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                ParamDMMMesmoLocal(1).Valor = "E"
            End If
            ParamDMMMesmoLocal(2).Campo = "CodCenCst"
            ParamDMMMesmoLocal(2).Tipo = DbType.String
            If Me.CenCusto.Tag = "CenCusto" Then
                ParamDMMMesmoLocal(2).Valor = CodCenCusto.Tag
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                ParamDMMMesmoLocal(2).Valor = ""
            End If
            ParamDMMMesmoLocal(3).Campo = "CodCliNte"
            ParamDMMMesmoLocal(3).Tipo = DbType.String
            If Me.CenCusto.Tag = "CenCusto" Then
                ParamDMMMesmoLocal(3).Valor = ""
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                ParamDMMMesmoLocal(3).Valor = CodCenCusto.Tag
            End If
            ParamDMMMesmoLocal(4).Campo = "CodLocObj"
            ParamDMMMesmoLocal(4).Tipo = DbType.String
            ParamDMMMesmoLocal(4).Valor = CodLocal.Tag

            BDActualizar("Calibra", ParamDMMMesmoLocal, "CodObjeto = '" & FixString(Me.CodObjecto.Text) & "' AND StaOrdClb = 'PR'")
        End If

        ' Descendants are found through the long code: CodObjLng of the object whose CodEstObj
        ' equals CodObjecto01 is read, then every object whose CodObjLng matches that code plus a
        ' dot is selected. For example, long code "A.B" yields a search built from "A.B.".
        If AlterouDadosHistorico Or AlterouActivo Then
            SQLHistorico = "SELECT CodObjLng FROM Objectos WHERE CodEstObj = '" & FixString(CodObjecto01.Text) & "'"
            Using dsHist As DataSet = BDSelect(SQLHistorico)
                If Not (dsHist.Tables.Count = 0) Then
                    If dsHist.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' A null CodObjLng leaves CodAnterior empty, which skips the
                            ' descendant stage entirely.
                            CodAnterior = If(Not dsHist.Tables(0).Rows(0).IsNull("CodObjLng"), dsHist.Tables(0).Rows(0)("CodobjLng"), "")
                        Catch ex As Exception
                        End Try
                    End If
                End If
                dsHist.Clear()
            End Using

            ' With no long code there is nothing to match, so no child updates are made and no
            ' list view items are repainted.
            If Not String.IsNullOrEmpty(CodAnterior) Then
                SQLHistorico = "SELECT CodObjeto, IndObjeto, FlgManute FROM Objectos WHERE CodObjLng LIKE '" & FixString(ValidarTextoPesquisa(CodAnterior & ".")) & "'"

                Using dsObjectos As DataSet = BDSelect(SQLHistorico)
                    If Not (dsObjectos.Tables.Count = 0) Then
                        ' An exception skips only the failing child; the last error is shown once
                        ' the loop ends.
                        Dim ErroFilho As String = String.Empty
                        '------------------------------------------
                        For Each DrObjectos As DataRow In dsObjectos.Tables(0).Rows
                            ' Each child is handled inside its own Try, so one failing update or
                            ' list lookup does not stop the rest of the children.
                            Try
                                If Not (DrObjectos.IsNull("CodObjeto")) Then
                                    If DrObjectos("CodObjeto") <> "" Then
                                        ' Children receive the same system and entity in Objectos,
                                        ' in their pending Calibra rows and in Cadap rows with
                                        ' CodTipReg 'F'. Unlike this object's own orders above, no
                                        ' location is written to them.
                                        If AlterouDadosHistorico Then
                                            Dim Param(3) As Functions.Param

                                            Param(0).Campo = "CodSistem"
                                            Param(0).Tipo = DbType.String
                                            Param(0).Valor = CodSistema.Tag
                                            Param(1).Campo = "FlgTipEnt"
                                            Param(1).Tipo = DbType.String
                                            If Me.CenCusto.Tag = "CenCusto" Then
                                                Param(1).Valor = "I"
                                            ElseIf Me.CenCusto.Tag = "Cliente" Then
                                                Param(1).Valor = "E"
                                            End If
                                            Param(2).Campo = "CodCenCst"
                                            Param(2).Tipo = DbType.String
                                            If Me.CenCusto.Tag = "CenCusto" Then
                                                Param(2).Valor = CodCenCusto.Tag
                                            ElseIf Me.CenCusto.Tag = "Cliente" Then
                                                Param(2).Valor = ""
                                            End If
                                            Param(3).Campo = "CodCliNte"
                                            Param(3).Tipo = DbType.String
                                            If Me.CenCusto.Tag = "CenCusto" Then
                                                Param(3).Valor = ""
                                            ElseIf Me.CenCusto.Tag = "Cliente" Then
                                                Param(3).Valor = CodCenCusto.Tag
                                            End If

                                            BDActualizar("Objectos", Param, "CodObjeto = '" & FixString(DrObjectos("CodObjeto")) & "'", Utilizador)
                                            BDActualizar("Calibra", Param, "CodObjeto = '" & FixString(DrObjectos("CodObjeto")) & "' AND StaOrdClb = 'PR'")
                                            BDActualizar("Cadap", Param, "CodTipReg = 'F' AND CodObjeto = '" & FixString(DrObjectos("CodObjeto")) & "'")
                                        End If

                                        ' The active state goes to each child as the inverted
                                        ' checkbox value. DatActivo gets the form's date only when
                                        ' the box is checked (inactive), and an empty value
                                        ' otherwise.
                                        If AlterouActivo Or AlterouDataActivo Then
                                            Dim Param(1) As Functions.Param

                                            Param(0).Campo = "FlgActivo"
                                            Param(0).Tipo = DbType.Boolean
                                            Param(0).Valor = CBool(If(CBEstadoObjecto.Checked, 0, 1))
                                            Param(1).Campo = "DatActivo"
                                            Param(1).Tipo = DbType.DateTime
                                            Param(1).Valor = If(CBEstadoObjecto.Checked, DataEstadoObjecto.DateValue, "")

                                            ' Screen items are repainted only when the database
                                            ' update reports success, so the lists do not show a
                                            ' state that was not saved.
                                            If BDActualizar("Objectos", Param, "CodObjeto = '" & FixString(DrObjectos("CodObjeto")) & "'", Utilizador) Then

                                                Dim item As ListViewItem

                                                'Main.SelObjectos
                                                item = Principal.SelObjectos.LVParam.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) CStr(i.Tag) = DrObjectos("CodObjeto"))
                                                ' The selector list item is found by its Tag equal
                                                ' to the child code, and nothing happens if the
                                                ' child is not listed. Inactive children turn gray
                                                ' with image 11. Active ones get an image chosen by
                                                ' IndObjeto (object versus system) and FlgManute,
                                                ' with nulls treated as False.
                                                If item IsNot Nothing Then
                                                    If Not CBEstadoObjecto.Checked Then
                                                        If CBool((Not DrObjectos.IsNull("IndObjeto")) AndAlso CBool(DrObjectos("IndObjeto"))) Then
                                                            'È objecto
                                                            If CBool((Not DrObjectos.IsNull("FlgManute")) AndAlso CBool(DrObjectos("FlgManute"))) Then
                                                                item.ForeColor = SystemColors.WindowText
                                                                item.ImageIndex = 46
                                                            Else
                                                                item.ForeColor = SystemColors.WindowText
                                                                item.ImageIndex = 10
                                                            End If
                                                        Else
                                                            'Não é Objecto (Sistema)
                                                            If CBool((Not DrObjectos.IsNull("FlgManute")) AndAlso CBool(DrObjectos("FlgManute"))) Then
                                                                item.ForeColor = SystemColors.WindowText
                                                                item.ImageIndex = 45
                                                            Else
                                                                item.ForeColor = SystemColors.WindowText
                                                                item.ImageIndex = 9
                                                            End If
                                                        End If
                                                    Else
                                                        item.ForeColor = Color.Gray
                                                        item.ImageIndex = 11
                                                    End If
                                                End If

                                                'Main.ListView
                                                item = Principal.ListView.Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) CStr(i.Tag) = DrObjectos("CodObjeto"))
                                                ' The main list view follows the same rule with its
                                                ' own set of image indices for the object/system and
                                                ' maintenance combinations.
                                                If item IsNot Nothing Then
                                                    If Not CBEstadoObjecto.Checked Then
                                                        If CBool((Not DrObjectos.IsNull("IndObjeto")) AndAlso CBool(DrObjectos("IndObjeto"))) Then
                                                            'È objecto
                                                            If CBool((Not DrObjectos.IsNull("FlgManute")) AndAlso CBool(DrObjectos("FlgManute"))) Then
                                                                item.ForeColor = SystemColors.WindowText
                                                                item.ImageIndex = 45
                                                            Else
                                                                item.ForeColor = SystemColors.WindowText
                                                                item.ImageIndex = 10
                                                            End If
                                                        Else
                                                            'Não é Objecto (Sistema)
                                                            If CBool((Not DrObjectos.IsNull("FlgManute")) AndAlso CBool(DrObjectos("FlgManute"))) Then
                                                                item.ForeColor = SystemColors.WindowText
                                                                item.ImageIndex = 44
                                                            Else
                                                                item.ForeColor = SystemColors.WindowText
                                                                item.ImageIndex = 9
                                                            End If
                                                        End If
                                                    Else
                                                        item.ForeColor = Color.Gray
                                                        item.ImageIndex = 11
                                                    End If
                                                End If

                                                'Actualizar vista da arvore
                                                If ModoVisualizacaoObjectos = "Arvore" Then
                                                    ' The tree is refreshed only in tree mode and only
                                                    ' when a node is selected. SeleccionarNode receives
                                                    ' the child code, the inactive state, and IndObjeto
                                                    ' and FlgManute with False for nulls.
                                                    If TVObj.SelectedNode IsNot Nothing Then
                                                        SeleccionarNode(TVObj.SelectedNode, DrObjectos("CodObjeto"), CBEstadoObjecto.Checked, If(Not DrObjectos.IsNull("IndObjeto"), DrObjectos("IndObjeto"), False), If(Not DrObjectos.IsNull("FlgManute"), DrObjectos("FlgManute"), False))
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                                ' Only the message of the last failing child is kept, and it is
                                ' shown once after the loop finishes.
                                ErroFilho = ex.Message
                            End Try
                        Next
                        '------------------------------------------
                        If ErroFilho <> "" Then MsgBox(ErroFilho, MsgBoxStyle.Exclamation)
                    End If
                    dsObjectos.Clear()
                End Using
            End If
        End If

        ' Re-coding of work orders is offered only when the system or cost centre changed and the
        ' OTPrefixo property is set. The query loads the object's orders in 'PR' or 'EM' state,
        ' ordered by DatProClb. It keeps only rows whose customer is empty or a 'C' entity and
        ' whose supplier is empty or an 'F' entity.
        If (AlterouSistema Or AlterouCenCusto) And Propriedades.OTPrefixo Then
            '--------------------------------------------------------------------------  
            'Rectificar DMM das ordens de Trabalho do objecto Start
            SQLHistorico = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.FlgTipEnt, Calibra.CodObjeto," & _
                           " Objectos.DscObjeto, Calibra.CodCenCst, " & DscParan.DscCentroCusto(Idioma) & ", Calibra.CodCliNte," & _
                           " Forneced.NomFtsFcd As NomeCliente, Calibra.FlgIntExt, Calibra.CodEspCld, Especialidade.DscEspCld, Calibra.CodForNcd," & _
                           " Forneced_1.NomFtsFcd As NomeFornecedor, Calibra.CodFunCnr, Funcionario.NomFunCnr, Calibra.StaOrdClb," & _
                           " TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg," & _
                           " Objectos.ObjFunDia, Calibra.DatProClb, Calibra.RegProClb, Calibra.DatIniClb, Calibra.DatFimClb, Calibra.DatLimExe, Calibra.CodTipTrb" & _
                           " FROM (((((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst)" & _
                           " LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld)" & _
                           " LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr)" & _
                           " LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb)" & _
                           " WHERE Calibra.CodObjeto = '" & FixString(CodObjecto.Text) & "' AND (Calibra.StaOrdClb = 'PR' OR Calibra.StaOrdClb = 'EM') AND (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))" & _
                           " AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F'))" & _
                           " ORDER BY Calibra.DatProClb"

            Using dsOTs As DataSet = BDSelect(SQLHistorico)
                If Not (dsOTs.Tables.Count = 0) Then
                    If dsOTs.Tables(0).Rows.Count <> 0 Then
                        ' RecodificarOTS works on the loaded DataSet directly. LBObjecto carries
                        ' the trimmed code in Tag and "code - description" as its text. The dialog
                        ' is disposed after it closes, whatever the result.
                        Dim L As New RecodificarOTS With {
                            .DS = dsOTs
                        }
                        L.LBObjecto.Tag = CodObjecto.Text.Trim
                        L.LBObjecto.Text = CodObjecto.Text.Trim & " - " & DscObjecto.Text.Trim

                        L.ShowDialog()
                        L.Dispose()
                    End If
                End If
                dsOTs.Clear()
            End Using
            'Rectificar DMM das ordens de Trabalho do objecto End
            '-------------------------------------------------------------------------- 
        End If
    End Sub

    ''' <summary>
    ''' Each contract field is cleared into its own Tag when the contract box is unchecked and
    ''' restored from that Tag when checked, so unchecking and rechecking brings the values back.
    ''' The Tag holds a value across one disable/enable pair only: another call while unchecked
    ''' stores the already-cleared empty value.
    ''' </summary>
    Sub VerificarManutencao()
        If CBContrato.Checked Then
            DataContrato.Enabled = True
            DataContrato.DateValue = CStr(DataContrato.Tag)
        Else
            DataContrato.Enabled = False
            DataContrato.Tag = DataContrato.DateValue
            DataContrato.DateValue = ""
        End If
        If CBContrato.Checked Then
            DataValidadeContrato.Enabled = True
            DataValidadeContrato.DateValue = CStr(DataValidadeContrato.Tag)
        Else
            DataValidadeContrato.Enabled = False
            DataValidadeContrato.Tag = DataValidadeContrato.DateValue
            DataValidadeContrato.DateValue = ""
        End If
        FornecedorManutencao.Enabled = CBContrato.Checked
        If CBContrato.Checked Then
            CodFornecedorManutencao.Enabled = True
            ' When the contract is enabled and no maintenance supplier is stored, the equipment's
            ' own supplier (CodFornecedor.Tag) becomes the default before the loader runs.
            If String.IsNullOrEmpty(CStr(CodFornecedorManutencao.Tag)) Then
                CodFornecedorManutencao.Tag = CodFornecedor.Tag
            End If
            CarregarFornecedorManutencao()
        Else
            ' The supplier is not parked like the other fields. Its Tag is reset to the code held
            ' in RegFornecedorManutencao while its text is cleared.
            CodFornecedorManutencao.Enabled = False
            CodFornecedorManutencao.Text = ""
            CodFornecedorManutencao.Tag = RegFornecedorManutencao.CodFornecedor
        End If
        If CBContrato.Checked Then
            ObsManutencao.Enabled = True
            ObsManutencao.Text = CStr(ObsManutencao.Tag)
        Else
            ObsManutencao.Enabled = False
            ObsManutencao.Tag = ObsManutencao.Text
            ObsManutencao.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Fills the shared cost-centre/customer field from the holder that matches CenCusto.Tag,
    ''' applying label text, colour, code, upper-cased text and MaxLength (20 for a cost centre, 10
    ''' for a customer). Only an inactive cost centre is shown in gray. A Tag with neither value
    ''' leaves the field as it is.
    ''' </summary>
    Sub VerificarOrigem()
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = LoadString("F0052")
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = LoadString("F0053")
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10
        End If
    End Sub

    ''' <summary>
    ''' CarregarAcessos runs first so the check uses the current rights. When PAR023 is denied, the
    ''' type, structure, main code and all five alternative code options and boxes are disabled, so
    ''' the object cannot be re-coded from this form.
    ''' </summary>
    Sub VerificarRecodificarObjecto()
        CarregarAcessos()
        If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR023").ResAcesso = False Then
            CodTipoObjecto.Enabled = False
            CodEstrutura.Enabled = False
            TipoObjecto.Enabled = False
            CodObjecto.Enabled = False
            RBCod01.Enabled = False
            CodObjecto01.Enabled = False
            RBCod02.Enabled = False
            CodObjecto02.Enabled = False
            RBCod03.Enabled = False
            CodObjecto03.Enabled = False
            RBCod04.Enabled = False
            CodObjecto04.Enabled = False
            RBCod05.Enabled = False
            CodObjecto05.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the vehicle panel for vehicles and the calibration panel for DMM or tools. A tool
    ''' forces usage history on and locks it, so VerificarHistoricoUtilizacao always offers the
    ''' history dialog for tools. Unticking the tool only re-enables the box and leaves it checked.
    ''' </summary>
    Sub VerificarTipoObjecto()
        TBLInfoComplementaresViatura.Visible = CBViatura.Checked
        TBLInfoComplementaresCalibra.Visible = CBDMM.Checked Or CBFerramenta.Checked
        If CBFerramenta.Checked Then
            CBHistUtilizacao.Checked = True
            CBHistUtilizacao.Enabled = False
        Else
            CBHistUtilizacao.Enabled = True
        End If
    End Sub

End Class
