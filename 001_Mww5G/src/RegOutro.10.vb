' Keeps this form's cost-document, supplier, OT, object and cost-centre fields consistent with one
' another and with the Gastos and GastosEnc tables. VerificarBotões decides which selector group
' stays editable from which code is already filled. VerificarDocumentoCusto looks up the cost
' document, fills its description and references, and resolves its linked order, directly or
' through GastosEnc. It then renumbers the record if the document changed, and locks or unlocks
' the supplier. VerificarDocumentoCustoEncomenda adds the document–order link only if it is
' absent, and VerificarOrigem fills the cost-centre field from either RegCentroCusto or
' RegCliente.
Imports ObsaRen.FuncoesComuns
Imports ObsaRen.Parametros
Imports System.Data.SqlClient
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegOutro
    Inherits System.Windows.Forms.Form

#Region "Variáveis"

#Region "Privadas"

#End Region

#Region "Públicas"
#End Region

#End Region

#Region "Controlos"

#End Region

#Region "Métodos"

#Region "Verificações"

#Region "Botões"

    Public Sub VerificarBotões()

        ' A filled CodOT, other than the "<-->" placeholder, keeps only the OT pair editable and
        ' locks the object and cost-centre pairs; Exit Sub skips the focus handling below.
        If CodOT.Text <> String.Empty And CodOT.Text <> "" And CodOT.Text <> "<-->" Then
            CodOT.Enabled = True
            OT.Enabled = True
            CodObjecto.Enabled = False
            Objecto.Enabled = False
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False
            Exit Sub
        End If

        ' Reached only when CodOT is empty or the placeholder, so an OT code takes precedence over
        ' an object code.
        If CodObjecto.Text <> String.Empty And CodObjecto.Text <> "" And CodObjecto.Text <> "<-->" Then
            CodOT.Enabled = False
            OT.Enabled = False
            CodObjecto.Enabled = True
            Objecto.Enabled = True
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False
            Exit Sub
        End If

        ' Neither code is filled, so all three selector pairs are editable again.
        CodOT.Enabled = True
        OT.Enabled = True
        CodObjecto.Enabled = True
        Objecto.Enabled = True
        CodCenCusto.Enabled = True
        CenCusto.Enabled = True

        ' Focus moves forward only when the last key was not Shift+Tab: from CodOT to Objecto,
        ' from CodObjecto to CenCusto; a backward tab leaves focus where it is.
        If Key <> (Keys.Tab Or Keys.Shift) Then
            If ControlFocus = "CodOT" Then
                CenCusto.State = VisualStyles.PushButtonState.Normal
                Objecto.Focus()
            ElseIf ControlFocus = "CodObjecto" Then
                CenCusto.Focus()
            End If
        End If

    End Sub

#End Region

#Region "Outros"

    Public Sub VerificarDocumentoCusto()

        Dim SqlQuery As String = String.Empty
        Dim EncontrouDocumento As Boolean = False
        Dim CodIntDocCustoOK As String = String.Empty

        ' Keeps the code held on entry so that the block further down can tell whether this lookup
        ' changed the document.
        CodIntDocCustoOK = CodIntDocCusto

        ' A null Tag becomes "" so the comparison below picks the no-supplier query instead of
        ' comparing against Nothing.
        If String.IsNullOrEmpty(CodFornecedor.Tag) Then CodFornecedor.Tag = ""

        ' With a supplier the row must belong to that exact supplier; without one only rows whose
        ' CodForNcd is NULL or empty match.
        If CodFornecedor.Tag <> "" Then
            SqlQuery = "SELECT CodGastos, DscGastos, CodDocCst, UltRqcEnc, CodRef01_, CodRef02_ FROM Gastos " &
                        "WHERE CodTipMov = '" & Funções.FixString(CodDocCusto.Tag) & "' AND CodRefere = '" & Funções.FixString(RefDocumento.Text) & "' AND CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "'"
        Else
            SqlQuery = "SELECT CodGastos, DscGastos, CodDocCst, UltRqcEnc, CodRef01_, CodRef02_ FROM Gastos " &
                        "WHERE CodTipMov = '" & Funções.FixString(CodDocCusto.Tag) & "' AND CodRefere = '" & Funções.FixString(RefDocumento.Text) & "' AND (CodForNcd IS NULL OR CodForNcd = '')"
        End If

        ' Only the first returned row is used, even if several documents share the same type and
        ' reference.
        Using BDDocCusto As DataSet = Funções.BDSelect(SqlQuery)

            If BDDocCusto.Tables.Count <> 0 Then
                If BDDocCusto.Tables(0).Rows.Count <> 0 Then
                    ' EncontrouDocumento is set only after every field is read, so an exception
                    ' here leaves it False and the not-found branch later clears the codes.
                    Try
                        With BDDocCusto.Tables(0).Rows(0)
                            CodIntDocCusto = If(Not (.IsNull("CodGastos")), .Item("CodGastos"), "")
                            CodDocumentoCusto = If(Not (.IsNull("CodDocCst")), .Item("CodDocCst"), "")
                            DscDocCusto.Text = If(Not (.IsNull("DscGastos")), .Item("DscGastos"), "")
                            DscDocCusto.Enabled = False
                            ' -1 is the marker for no linked order throughout this method.
                            CodDocCustoEncomenda = If(Not (.IsNull("UltRqcEnc")), .Item("UltRqcEnc"), -1)
                            Ref01.Text = If(Not (.IsNull("CodRef01_")), .Item("CodRef01_"), "")
                            Ref01.Enabled = False
                            Ref02.Text = If(Not (.IsNull("CodRef02_")), .Item("CodRef02_"), "")
                            Ref02.Enabled = False
                        End With
                        EncontrouDocumento = True
                    Catch ex As Exception

                    End Try
                End If
            End If

            BDDocCusto.Clear()

        End Using

        ' When the Gastos row carries no order, the first GastosEnc row for the same CodGastos
        ' supplies it; a missing or null value keeps -1.
        If EncontrouDocumento And CodDocCustoEncomenda = -1 Then
            SqlQuery = "SELECT UltRqcEnc FROM GastosEnc WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"

            Using BDDocCustoEnc As DataSet = Funções.BDSelect(SqlQuery)

                If BDDocCustoEnc.Tables.Count <> 0 Then
                    If BDDocCustoEnc.Tables(0).Rows.Count <> 0 Then
                        Try
                            With BDDocCustoEnc.Tables(0).Rows(0)
                                CodDocCustoEncomenda = If(Not (.IsNull("UltRqcEnc")), .Item("UltRqcEnc"), -1)
                            End With
                        Catch ex As Exception

                        End Try
                    End If
                End If

                BDDocCustoEnc.Clear()

            End Using

        End If

        If Not EncontrouDocumento Then

            CodIntDocCusto = ""
            CodDocumentoCusto = ""

            CodDocCustoEncomenda = -1

            ' Description and references become editable only when the form Tag is none of the
            ' three item modes, Propriedades.TipoCusto is on, and the licence check passes;
            ' otherwise they stay locked.
            If Me.Tag <> "AbrirDocItemCusto" And Me.Tag <> "IncluirDocItemCusto" And Me.Tag <> "RepetirDocItemCusto" And Propriedades.TipoCusto And Licenciamento.VerificarCORC(Principal.Utilizador, False) Then
                DscDocCusto.Enabled = True
                Ref01.Enabled = True
                Ref02.Enabled = True
            Else
                DscDocCusto.Enabled = False
                Ref01.Enabled = False
                Ref02.Enabled = False
            End If

        End If

        ' Renumbering happens only when the document code actually changed during this call.
        If CodIntDocCusto <> CodIntDocCustoOK Then

            If Propriedades.RegOutroItemAuto Then

                ' Returning to the document stored in the database restores its saved number,
                ' zero-padded to RegOutroItemNumSeq digits; for example, 3 with 7 gives "007". A
                ' width outside 1–7 updates Tag but leaves Text as it was.
                If CodIntDocCusto = CodIntDocCustoBD And CodRegistoBD <> -1 Then
                    CodRegisto.Tag = CodRegistoBD
                    Select Case Propriedades.RegOutroItemNumSeq
                        Case 1
                            CodRegisto.Text = CodRegistoBD.ToString("0")
                        Case 2
                            CodRegisto.Text = CodRegistoBD.ToString("00")
                        Case 3
                            CodRegisto.Text = CodRegistoBD.ToString("000")
                        Case 4
                            CodRegisto.Text = CodRegistoBD.ToString("0000")
                        Case 5
                            CodRegisto.Text = CodRegistoBD.ToString("00000")
                        Case 6
                            CodRegisto.Text = CodRegistoBD.ToString("000000")
                        Case 7
                            CodRegisto.Text = CodRegistoBD.ToString("0000000")
                    End Select
                Else
                    ' Any other document gets a freshly calculated code, unless RegOutroItemSeq is
                    ' set.
                    If Not Propriedades.RegOutroItemSeq Then CalcularCodRegisto()
                End If

            End If

        End If

        ' A linked order fixes the supplier, so both supplier controls are locked; without one the
        ' same mode, property and licence test used above decides.
        If CodDocCustoEncomenda <> -1 Then
            Fornecedor.Enabled = False
            CodFornecedor.Enabled = False
        Else
            If Me.Tag <> "AbrirDocItemCusto" And Me.Tag <> "IncluirDocItemCusto" And Me.Tag <> "RepetirDocItemCusto" And Propriedades.TipoCusto And Licenciamento.VerificarCORC(Principal.Utilizador, False) Then
                Fornecedor.Enabled = True
                CodFornecedor.Enabled = True
            Else
                Fornecedor.Enabled = False
                CodFornecedor.Enabled = False
            End If
        End If

    End Sub

    Public Sub VerificarDocumentoCustoEncomenda()

        Dim SqlQuery As String = String.Empty
        ' Parametros(1) declares two elements, one for each column inserted below.
        Dim Parametros(1) As ObsaRen.Functions.Param
        Dim EncontrouDocCst As Boolean = False

        ' CodIntEncomenda is concatenated unquoted, as a number, while CodGastos is quoted and
        ' escaped.
        SqlQuery = "SELECT CodGastos FROM GastosEnc WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"

        Using BDDocCusto As DataSet = Funções.BDSelect(SqlQuery)

            If BDDocCusto.Tables.Count <> 0 Then
                If BDDocCusto.Tables(0).Rows.Count <> 0 Then
                    EncontrouDocCst = True
                End If
            End If

            BDDocCusto.Clear()

        End Using

        ' Inserting only when no matching row exists keeps repeated calls from adding duplicate
        ' links for the same document and order.
        If Not EncontrouDocCst Then

            Parametros(0).Campo = "CodGastos"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = CodIntDocCusto

            Parametros(1).Campo = "UltRqcEnc"
            Parametros(1).Tipo = DbType.Double
            Parametros(1).Valor = CodIntEncomenda

            Funções.BDInserir("GastosEnc", Parametros)

        End If

    End Sub

    Public Sub VerificarOrigem()

        ' CenCusto.Tag chooses the source; any value other than "CenCusto" or "Cliente" leaves the
        ' field untouched.
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")
            ' An inactive cost centre is shown in grey; the client branch always uses the normal
            ' text colour.
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = If(String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), "", RegCentroCusto.CodCenCusto)
            ' The displayed text is upper-cased, and MaxLength is 20 for cost-centre codes but 10
            ' for client codes.
            CodCenCusto.Text = If(String.IsNullOrEmpty(RegCentroCusto.Texto), "", RegCentroCusto.Texto.ToUpper)
            CodCenCusto.MaxLength = 20
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(String.IsNullOrEmpty(RegCliente.CodCliente), "", RegCliente.CodCliente)
            CodCenCusto.Text = If(String.IsNullOrEmpty(RegCliente.Texto), "", RegCliente.Texto.ToUpper)
            CodCenCusto.MaxLength = 10
        End If

    End Sub

#End Region

#End Region

#End Region

End Class
