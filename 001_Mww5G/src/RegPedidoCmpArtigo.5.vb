' Checks the fields of a purchase-request line form and returns False at the first problem, after
' showing a localized message and focusing the offending control; it returns True only when every
' check passes or the user accepts the final warning. The item is validated first, either as an
' existing article or as a new one depending on CBArtigo, followed by quantity and costs. Then one
' of two imputation branches runs (OPEntArmazem or OPAplDirecta), comparing the form against
' RegImputacao and querying ItReqCompra for a duplicate line in the same request (CodIntPedido).
' For new lines, it finally lists other open requests for the same article and asks for
' confirmation. Propriedades.MotorBD picks JET (True/False) or SQL (1/0) boolean literals for
' every query.
Imports WinCtrl
Imports ObsaRen
Imports System.Data.OleDb

Partial Public Class RegPedidoCmpArtigo
    Inherits System.Windows.Forms.Form

#Region " ValidarDados "
    ''' <summary>
    ''' No return type is declared, so the Boolean comes back boxed as Object. The checks run in a
    ''' fixed order, and the user only sees the message of the first failing one.
    ''' </summary>
    Public Function ValidarDados()

        ' intNroReqCmp ends as the number of rows found by the final query. blnHaOutroPed becomes
        ' True when the imputation on screen differs from the one stored in RegImputacao.
        Dim strSQL As String = String.Empty, intNroReqCmp As Integer = 0, blnHaOutroPed As Boolean = False,
            strMSGOutroPed As String = String.Empty

        ' Unchecked CBArtigo means an existing article chosen through CodArtigo. Checked means a
        ' new article described by Codigo, Descricao and UndArtigo.
        If Not CBArtigo.Checked Then
            ' "<-->" is the placeholder shown when nothing is selected, so it is rejected just
            ' like empty text.
            If CodArtigo.Text.Trim = String.Empty Or CodArtigo.Text.Trim = "<-->" Then
                MsgBox(LoadString("F0427"), MsgBoxStyle.Information, LoadString("F0020"))
                CodArtigo.Focus()
                Return False
            End If

            ' The inactive-article check only applies when adding a line (Me.Tag
            ' "IncluirArtigoPedNovo"). A line that already references an inactive article can
            ' still be edited.
            If Me.Tag = "IncluirArtigoPedNovo" Then
                If RegArtigo.Inactivo Then
                    MsgBox(LoadString("F3064"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CodArtigo.Focus()
                    Return False
                End If
            End If
        Else
            If String.IsNullOrEmpty(Codigo.Text.Trim) Then
                MsgBox(LoadString("F0208"), MsgBoxStyle.Information, LoadString("F0020"))
                Codigo.Focus()
                Return False
            End If

            If String.IsNullOrEmpty(Descricao.Text.Trim) Then
                MsgBox(LoadString("F0210"), MsgBoxStyle.Information, LoadString("F0020"))
                Descricao.Focus()
                Return False
            End If

            If String.IsNullOrEmpty(UndArtigo.Text.Trim) Then
                MsgBox(LoadString("F0211"), MsgBoxStyle.Information, LoadString("F0020"))
                UndArtigo.Focus()
                Return False
            End If
        End If

        ' IsNumeric guards the CDbl conversion below. A quantity that is not text-numeric and one
        ' that is zero or negative (e.g. "0" or "-2") both get message F0781.
        If Not IsNumeric(QtdArtigo.Text) Then
            MsgBox(LoadString("F0781"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            QtdArtigo.Focus()
            Return False
        Else
            If CDbl(QtdArtigo.Text) <= 0 Then
                MsgBox(LoadString("F0781"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                QtdArtigo.Focus()
                Return False
            End If
        End If

        ' Unit and total costs only have to be numeric here; zero or negative values pass.
        If Not IsNumeric(CustoArtigo.Text) Then
            MsgBox(LoadString("F0782"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoArtigo.Focus()
            Return False
        End If

        If Not IsNumeric(CustoTotal.Text) Then
            MsgBox(LoadString("F0784"), MsgBoxStyle.Exclamation, LoadString("F0020"))
            CustoTotal.Focus()
            Return False
        End If

        ' The two option branches are exclusive. If neither is checked, no imputation check or
        ' duplicate query runs.
        If OPEntArmazem.Checked Then
            If String.IsNullOrEmpty(CodArmazem.Text.Trim) Or CodArmazem.Text.Trim = "<-->" Then
                ' Selecting the first tab and pumping messages lets the tab repaint before the
                ' modal box appears and focus moves to a control on it.
                TBPedido.SelectedIndex = 0
                Application.DoEvents()

                MsgBox(LoadString("F1942"), MsgBoxStyle.Information, LoadString("F0020"))
                CodArmazem.Focus()
                Return False
            End If

            'Se algum dos dados de imputação mudou, fica flag a 'True'
            If Not RegImputacao.FlgArmazem Or RegImputacao.CodArmazem <> CodArmazem.Tag Then
                ' The flag is raised when the stored imputation was not an OPEntArmazem one, or
                ' when CodArmazem.Tag (the key, not the displayed text) differs.
                blnHaOutroPed = True
            End If

            'Verificar se já existe um artigo ou novo artigo igual nas mesmas condições de imput
            If Me.Tag = "IncluirArtigoPedNovo" Or blnHaOutroPed Then
                ' Without this guard, editing an unchanged line would find the line itself in
                ' ItReqCompra. The query looks for a type 'M' line in the same request and with
                ' the same CodArmaze. Existing articles match on CodArtigo with FlgNewArt null or
                ' false. New articles match on CodNewArt against Codigo.Text.
                If Not CBArtigo.Checked Then
                    If Propriedades.MotorBD = "JET" Then
                        strSQL = "SELECT CodArtigo FROM ItReqCompra " &
                                 "WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND (FlgNewArt IS NULL OR FlgNewArt = False) " &
                                 "AND CodArtigo = '" & FixString(CodArtigo.Tag) & "' AND FlgArmaze = True AND " _
                                    & "CodArmaze = '" & FixString(CodArmazem.Tag) & "'"
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        strSQL = "SELECT CodArtigo FROM ItReqCompra " &
                                 "WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND (FlgNewArt IS NULL OR FlgNewArt = 0) " &
                                 "AND CodArtigo = '" & FixString(CodArtigo.Tag) & "' AND FlgArmaze = 1 AND " _
                                    & "CodArmaze = '" & FixString(CodArmazem.Tag) & "'"
                    End If
                Else
                    If Propriedades.MotorBD = "JET" Then
                        strSQL = "SELECT CodArtigo FROM ItReqCompra " &
                                 "WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND FlgNewArt = True " &
                                 "AND CodNewArt = '" & FixString(Codigo.Text) & "' AND FlgArmaze = True AND CodArmaze = '" & FixString(CodArmazem.Tag) & "'"
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        strSQL = "SELECT CodArtigo FROM ItReqCompra " &
                                 "WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND FlgNewArt = 1 " &
                                 "AND CodNewArt = '" & FixString(Codigo.Text) & "' AND FlgArmaze = 1 AND CodArmaze = '" & FixString(CodArmazem.Tag) & "'"
                    End If
                End If

                ' Any returned row counts as a duplicate. The message appends CodArmazem.Text
                ' after a blank line, and focus goes to the article field.
                Using dsAux As DataSet = BDSelect(strSQL)
                    If dsAux.Tables.Count <> 0 Then
                        If dsAux.Tables(0).Rows.Count <> 0 Then
                            MsgBox(LoadString("F3294") & System.Environment.NewLine & System.Environment.NewLine & CodArmazem.Text, MsgBoxStyle.Exclamation, LoadString("F0020"))
                            CodArtigo.Focus()

                            dsAux.Clear()

                            Return False
                        End If
                    End If

                    dsAux.Clear()
                End Using
            End If
        ElseIf OPAplDirecta.Checked Then
            ' The OT is only checked while CodOT is enabled, and only the "<-->" placeholder is
            ' rejected here.
            If CodOT.Enabled Then
                If CodOT.Text.Trim = "<-->" Then
                    TBPedido.SelectedIndex = 0
                    Application.DoEvents()

                    MsgBox(LoadString("F0430"), MsgBoxStyle.Information, LoadString("F0020"))
                    CodOT.Focus()
                    Return False
                End If

                'Verificar se o utilizador pode mover qualquer valor para a ordem discriminada
                If Not String.IsNullOrEmpty(CodOT.Tag) Then
                    ' The OT key in CodOT.Tag is checked against Principal.Utilizador, and a False
                    ' result blocks validation.
                    If Not VerificarUtilizadorOT(Principal.Utilizador, CodOT.Tag, False) Then
                        TBPedido.SelectedIndex = 0
                        Application.DoEvents()

                        MsgBox(LoadString("F2988"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        CodOT.Focus()
                        Return False
                    End If
                End If
            End If

            ' "And" evaluates both operands. The product value AWW/AWWE only changes which message
            ' text is shown.
            If CodObjecto.Enabled And CodObjecto.Text.Trim = "<-->" Then
                TBPedido.SelectedIndex = 0
                Application.DoEvents()

                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    MsgBox(LoadString("F1524"), MsgBoxStyle.Information, LoadString("F0020"))
                Else
                    MsgBox(LoadString("F0193"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
                CodObjecto.Focus()
                Return False
            End If

            ' RegObjecto.Activo is consulted only when an object key is present in CodObjecto.Tag.
            If CodObjecto.Enabled And Not String.IsNullOrEmpty(CodObjecto.Tag) And
                    Not RegObjecto.Activo Then
                TBPedido.SelectedIndex = 0
                Application.DoEvents()

                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    MsgBox(LoadString("F3141"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                Else
                    MsgBox(LoadString("F3140"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                End If
                CodObjecto.Focus()
                Return False
            End If

            ' CodCenCusto holds either a cost-centre or a client code, depending on CenCusto.Tag.
            ' If the Tag is neither "CenCusto" nor "Cliente", no message appears but False is
            ' still returned.
            If CodCenCusto.Text.Trim = String.Empty Or CodCenCusto.Text.Trim = "<-->" Then
                TBPedido.SelectedIndex = 0
                Application.DoEvents()

                If CenCusto.Tag = "CenCusto" Then
                    MsgBox(LoadString("F0310"), MsgBoxStyle.Information, LoadString("F0020"))
                ElseIf CenCusto.Tag = "Cliente" Then
                    MsgBox(LoadString("F0397"), MsgBoxStyle.Information, LoadString("F0020"))
                End If
                CodCenCusto.Focus()
                Return False
            End If

            ' Only cost centres are checked for being inactive; client codes are not checked here.
            If CenCusto.Tag = "CenCusto" Then
                If Not String.IsNullOrEmpty(CodCenCusto.Tag) Then
                    If RegCentroCusto.Inactivo Then
                        TBPedido.SelectedIndex = 0
                        Application.DoEvents()

                        MsgBox(LoadString("F5066"), MsgBoxStyle.Exclamation, LoadString("F0020"))
                        CodCenCusto.Focus()
                        Return False
                    End If
                End If
            End If

            'Se algum dos dados de imputação mudou, fica flag a 'True'
            If RegImputacao.FlgArmazem Then
                ' A stored line that was an OPEntArmazem imputation now being switched to this
                ' branch always counts as a change.
                blnHaOutroPed = True
            End If
            ' An empty OT or object tag skips its comparison, whereas CodSistema is always
            ' compared.
            If CodOT.Tag <> String.Empty Then
                If Not RegImputacao.CodOT = CodOT.Tag Then blnHaOutroPed = True
            End If
            If Not CodObjecto.Tag = String.Empty Then
                If RegImputacao.CodObjeto <> CodObjecto.Tag Then
                    blnHaOutroPed = True
                End If
            End If
            If Not RegImputacao.CodSistema = CodSistema Then
                blnHaOutroPed = True
            End If
            ' A different entity type raises the flag straight away. Otherwise only the code
            ' matching the type is compared. Example: stored "Cliente"/CodCliente "C1" against
            ' form "Cliente" with tag "C2" sets the flag through the third branch.
            If RegImputacao.FlgTipEnt <> CenCusto.Tag Then
                blnHaOutroPed = True
            ElseIf RegImputacao.FlgTipEnt = CenCusto.Tag And
                    CenCusto.Tag = "CenCusto" And RegImputacao.CodCencusto <> CodCenCusto.Tag Then
                blnHaOutroPed = True
            ElseIf RegImputacao.FlgTipEnt = CenCusto.Tag And
                    CenCusto.Tag = "Cliente" And RegImputacao.CodCliente <> CodCenCusto.Tag Then
                blnHaOutroPed = True
            End If

            'Verificar se já existe um artigo ou novo artigo igual nas mesmas condições de imput
            If Me.Tag = "IncluirArtigoPedNovo" Or blnHaOutroPed Then
                ' The imputation filter is built first and appended after the article clause
                ' below. Each field adds either an equality or an "IS NULL OR = ''" clause, so
                ' blank fields only match blank rows. Example: OT "OT7", no object or system,
                ' client "C1" gives "AND CodOrdClb = 'OT7' AND (CodObjeto IS NULL OR CodObjeto =
                ' '') AND (CodSistem IS NULL OR CodSistem = '') AND FlgTipEnt = 'E' AND (CodCenCst
                ' IS NULL OR CodCenCst = '') AND CodCliNte = 'C1' ".
                strSQL = ""

                If Not String.IsNullOrEmpty(CodOT.Tag) Then strSQL = "AND CodOrdClb = '" & FixString(CodOT.Tag) & "' " Else strSQL = "AND (CodOrdClb IS NULL OR CodOrdClb = '') "
                If Not String.IsNullOrEmpty(CodObjecto.Tag) Then strSQL += "AND CodObjeto = '" & FixString(CodObjecto.Tag) & "' " Else strSQL += "AND (CodObjeto IS NULL OR CodObjeto = '') "

                If Not String.IsNullOrEmpty(CodSistema) Then strSQL += "AND CodSistem = '" & FixString(CodSistema) & "' " Else strSQL += "AND (CodSistem IS NULL OR CodSistem = '') "

                ' FlgTipEnt is stored as 'I' for the cost-centre mode and 'E' for any other
                ' CenCusto.Tag.
                If CenCusto.Tag = "CenCusto" Then strSQL += "AND FlgTipEnt = 'I' " Else strSQL += "AND FlgTipEnt = 'E' "
                If CenCusto.Tag = "CenCusto" And Not String.IsNullOrEmpty(CodCenCusto.Tag) Then strSQL += "AND CodCenCst = '" & FixString(CodCenCusto.Tag) & "' " Else strSQL += "AND (CodCenCst IS NULL OR CodCenCst = '') "
                If CenCusto.Tag = "Cliente" And Not String.IsNullOrEmpty(CodCenCusto.Tag) Then strSQL += "AND CodCliNte = '" & FixString(CodCenCusto.Tag) & "' " Else strSQL += "AND (CodCliNte IS NULL OR CodCliNte = '') "

                ' Requiring FlgArmaze null or false keeps OPEntArmazem lines of the same article
                ' out of this duplicate search.
                If Not CBArtigo.Checked Then
                    If Propriedades.MotorBD = "JET" Then
                        strSQL = "SELECT CodArtigo FROM ItReqCompra " &
                                 "WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND (FlgNewArt IS NULL OR FlgNewArt = False) " &
                                 "AND CodArtigo = '" & FixString(CodArtigo.Tag) & "' AND (FlgArmaze IS NULL OR FlgArmaze = False) " & strSQL
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        strSQL = "SELECT CodArtigo FROM ItReqCompra " &
                                 "WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND (FlgNewArt IS NULL OR FlgNewArt = 0) " &
                                 "AND CodArtigo = '" & FixString(CodArtigo.Tag) & "' AND (FlgArmaze IS NULL OR FlgArmaze = 0) " & strSQL
                    End If
                Else
                    If Propriedades.MotorBD = "JET" Then
                        strSQL = "SELECT CodArtigo FROM ItReqCompra " &
                                 "WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND FlgNewArt = True " &
                                 "AND CodNewArt = '" & FixString(Codigo.Text) & "' AND (FlgArmaze IS NULL OR FlgArmaze = False) " & strSQL
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        strSQL = "SELECT CodArtigo FROM ItReqCompra " &
                                 "WHERE UltReqCmp = " & CodIntPedido & " AND CodTipReg = 'M' AND FlgNewArt = 1 " &
                                 "AND CodNewArt = '" & FixString(Codigo.Text) & "' AND (FlgArmaze IS NULL OR FlgArmaze = 0) " & strSQL
                    End If
                End If

                ' When rows are found, the message names the first imputation field that differs
                ' from RegImputacao, checked in the order OT, object, system, cost centre, client.
                ' The value shown comes from that field's display text.
                Using dsAux As DataSet = BDSelect(strSQL)
                    If dsAux.Tables.Count <> 0 Then
                        If dsAux.Tables(0).Rows.Count <> 0 Then
                            ' AndAlso skips the comparison when CodOT is disabled, so a disabled
                            ' OT never triggers this message.
                            If CodOT.Enabled = True AndAlso Not RegImputacao.CodOT = CodOT.Tag Then
                                TBPedido.SelectedIndex = 0
                                Application.DoEvents()

                                MsgBox(LoadString("F3295") & System.Environment.NewLine & System.Environment.NewLine & CodOT.Text, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                CodOT.Focus()

                                dsAux.Clear()

                                Return False
                            End If

                            If CodObjecto.Enabled AndAlso RegImputacao.CodObjeto <> CodObjecto.Tag Then
                                TBPedido.SelectedIndex = 0
                                Application.DoEvents()

                                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                    MsgBox(LoadString("F3297") & System.Environment.NewLine & System.Environment.NewLine & CodObjecto.Text, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                Else
                                    MsgBox(LoadString("F3296") & System.Environment.NewLine & System.Environment.NewLine & CodObjecto.Text, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                End If
                                CodObjecto.Focus()

                                dsAux.Clear()

                                Return False
                            End If

                            If CodSistema <> RegImputacao.CodSistema Then
                                TBPedido.SelectedIndex = 0
                                Application.DoEvents()

                                ' This message appends CodSistema after a space rather than blank
                                ' lines. Focus goes to whichever of CodOT or CodObjecto is
                                ' enabled, checking CodOT first.
                                MsgBox(LoadString("F3298") & " " & CodSistema, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                If CodOT.Enabled Then
                                    CodOT.Focus()
                                ElseIf CodObjecto.Enabled Then
                                    CodObjecto.Focus()
                                End If

                                dsAux.Clear()

                                Return False
                            End If

                            If CenCusto.Tag = "CenCusto" And RegImputacao.CodCencusto <> CodCenCusto.Tag Then
                                TBPedido.SelectedIndex = 0
                                Application.DoEvents()

                                MsgBox(LoadString("F3299") & System.Environment.NewLine & System.Environment.NewLine & CodCenCusto.Text, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                CodCenCusto.Focus()

                                dsAux.Clear()

                                Return False
                            End If

                            If CenCusto.Tag = "Cliente" And RegImputacao.CodCliente <> CodCenCusto.Tag Then
                                TBPedido.SelectedIndex = 0
                                Application.DoEvents()

                                MsgBox(LoadString("F3300") & System.Environment.NewLine & System.Environment.NewLine & CodCenCusto.Text, MsgBoxStyle.Exclamation, LoadString("F0020"))
                                CodCenCusto.Focus()

                                dsAux.Clear()

                                Return False
                            End If
                        End If
                    End If

                    dsAux.Clear()
                End Using
            End If
        End If

        ' Runs only for new lines. It searches other requests (UltReqCmp <> CodIntPedido) for the
        ' same article on lines not flagged finished (FlgArtFim) that either have nothing received
        ' or have QtdArtEnc above QtdArtRec. Example: ordered 10, received 4 is listed; ordered
        ' 10, received 10 is excluded. Results come newest DatNcsPed first.
        If Me.Tag = "IncluirArtigoPedNovo" Then
            If Not CBArtigo.Checked Then
                If Propriedades.MotorBD = "JET" Then
                    ' The LEFT JOIN keeps item rows whose request header is missing. Their
                    ' NroReqCmp comes back null, and the loop below skips them in the message.
                    strSQL = "SELECT ReqCompra.NroReqCmp, ReqCompra.DscPedTrb, ReqCompra.DatNcsPed " &
                             "FROM (ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) " &
                             "WHERE ItReqCompra.UltReqCmp <> " & CodIntPedido &
                                " AND ItReqCompra.CodTipReg = 'M' AND (ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = False) " &
                                "AND ItReqCompra.CodArtigo = '" & FixString(CodArtigo.Tag) & "' " &
                                "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False) " &
                                "AND (ItReqCompra.QtdArtRec IS NULL OR " &
                                        "(NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec)) " &
                             "ORDER BY ReqCompra.DatNcsPed DESC"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    strSQL = "SELECT ReqCompra.NroReqCmp, ReqCompra.DscPedTrb, ReqCompra.DatNcsPed " &
                             "FROM (ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) " &
                             "WHERE ItReqCompra.UltReqCmp <> " & CodIntPedido &
                                " AND ItReqCompra.CodTipReg = 'M' AND (ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = 0) " &
                                "AND ItReqCompra.CodArtigo = '" & FixString(CodArtigo.Tag) & "' " &
                                "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0) " &
                                "AND (ItReqCompra.QtdArtRec IS NULL OR " &
                                        "(NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec)) " &
                             "ORDER BY ReqCompra.DatNcsPed DESC"
                End If
            Else
                If Propriedades.MotorBD = "JET" Then
                    strSQL = "SELECT ReqCompra.NroReqCmp, ReqCompra.DscPedTrb, ReqCompra.DatNcsPed " &
                             "FROM (ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) " &
                             "WHERE ItReqCompra.UltReqCmp <> " & CodIntPedido &
                                " AND ItReqCompra.CodTipReg = 'M' AND ItReqCompra.FlgNewArt = True " &
                                "AND ItReqCompra.CodNewArt = '" & FixString(Codigo.Text) & "' " &
                                "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False) " &
                                "AND (ItReqCompra.QtdArtRec IS NULL OR " &
                                        "(NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec)) " &
                             "ORDER BY ReqCompra.DatNcsPed DESC"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    strSQL = "SELECT ReqCompra.NroReqCmp, ReqCompra.DscPedTrb, ReqCompra.DatNcsPed " &
                             "FROM (ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) " &
                             "WHERE ItReqCompra.UltReqCmp <> " & CodIntPedido &
                                " AND ItReqCompra.CodTipReg = 'M' AND ItReqCompra.FlgNewArt = 1 " &
                                "AND ItReqCompra.CodNewArt = '" & FixString(Codigo.Text) & "' " &
                                "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0) " &
                                "AND (ItReqCompra.QtdArtRec IS NULL OR " &
                                        "(NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec)) " &
                             "ORDER BY ReqCompra.DatNcsPed DESC"
                End If
            End If

            ' Using disposes the DataSet on every exit, including the early Return inside.
            Using dsAux As DataSet = BDSelect(strSQL)
                If dsAux.Tables.Count <> 0 Then
                    If dsAux.Tables(0).Rows.Count <> 0 Then
                        ' Any exception while building the text is swallowed. The question is
                        ' still asked with whatever text was built, and the counter stops at the
                        ' failing row.
                        Try
                            strMSGOutroPed = LoadString("F4291") & System.Environment.NewLine

                            ' Only the first 10 rows (counter 0 to 9) are written, but the counter
                            ' grows for every row, so it ends as the total. The description is
                            ' added only after a request number, and the date only after a
                            ' description, formatted with Propriedades.DateFormat plus " HH:mm".
                            For Each myRow As DataRow In dsAux.Tables(0).Rows()
                                If intNroReqCmp < 10 Then
                                    If Not myRow.IsNull("NroReqCmp") Then
                                        If myRow("NroReqCmp") <> "" Then
                                            strMSGOutroPed = strMSGOutroPed & System.Environment.NewLine & " - " & myRow("NroReqCmp")

                                            If Not myRow.IsNull("DscPedTrb") Then
                                                If myRow("DscPedTrb") <> "" Then
                                                    strMSGOutroPed = strMSGOutroPed & " - " & myRow("DscPedTrb")

                                                    If Not myRow.IsNull("DatNcsPed") Then
                                                        strMSGOutroPed = strMSGOutroPed & " (" & CDate(myRow("DatNcsPed")).ToString(Propriedades.DateFormat & " HH:mm") & ")"
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                                intNroReqCmp += 1
                            Next
                        Catch ex As Exception
                        End Try

                        ' The total is appended only above 10. Example: 12 rows lists 10 entries,
                        ' then "12 " followed by text F3273. With exactly 10 rows, all of them are
                        ' listed and no count line is added.
                        If intNroReqCmp > 10 Then strMSGOutroPed = strMSGOutroPed & System.Environment.NewLine & System.Environment.NewLine & intNroReqCmp & " " & LoadString("F3273")
                        ' DefaultButton2 makes No the default answer. Any result other than Yes
                        ' rejects the line.
                        If MsgBox(strMSGOutroPed, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, LoadString("F0020")) <> MsgBoxResult.Yes Then
                            dsAux.Clear()
                            Return False
                        End If
                    End If
                End If

                dsAux.Clear()
            End Using
        End If

        ' Reached when every applicable check passed, or when the user answered Yes to the
        ' open-requests warning.
        Return True

    End Function
#End Region


End Class
