' Keeps a Windows Forms registration form consistent with the chosen imputation mode and links the
' record to an existing cost document or warehouse entry. With the direct-application option
' checked, lookups use the Gastos table and links go to GastosEnc; with warehouse entry checked,
' they use Entradas and EntradasEnc. Form-level fields such as CodIntDocCusto, CodIntEntrada and
' CodIntEncomenda carry identifiers between methods, so the linking methods read values that
' VerificarDocumentoCusto fills. Control enabling depends on which of the OT, object and
' cost-centre fields already holds a code.
Imports System.Windows.Forms
Imports ObsaRen

Partial Public Class RegEncArtRec
    Inherits System.Windows.Forms.Form

#Region "Variáveis locais"

#End Region

#Region "Funções públicas"

    ''' <summary>
    ''' Makes OT, object and cost centre mutually exclusive: an OT code takes priority, then an
    ''' object code, and "&lt;--&gt;" counts as no code. When neither holds a code, all three groups
    ''' are enabled again.
    ''' </summary>
    Public Sub VerificarBotoes()

        If Not String.IsNullOrEmpty(CodOT.Text) And CodOT.Text <> "<-->" Then

            CodOT.Enabled = True
            OT.Enabled = True
            CodObjecto.Enabled = False
            Objecto.Enabled = False
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False

        ElseIf Not String.IsNullOrEmpty(CodObjecto.Text) And CodObjecto.Text <> "<-->" Then

            CodOT.Enabled = False
            OT.Enabled = False
            CodObjecto.Enabled = True
            Objecto.Enabled = True
            CodCenCusto.Enabled = False
            CenCusto.Enabled = False

        Else

            CodOT.Enabled = True
            OT.Enabled = True
            CodObjecto.Enabled = True
            Objecto.Enabled = True
            CodCenCusto.Enabled = True
            CenCusto.Enabled = True

            ' Focus moves on only when the stored Key differs from this combined Keys value.
            ' ControlFocus holds the Name of the control last focused, so leaving CodOT jumps to
            ' Objecto and leaving CodObjecto jumps to CenCusto.
            If Key <> (Keys.LButton Or Keys.Back Or Keys.Shift) Then

                If ControlFocus = CodOT.Name Then

                    CenCusto.State = VisualStyles.PushButtonState.Normal
                    Objecto.Focus()

                ElseIf ControlFocus = CodObjecto.Name Then

                    CenCusto.Focus()

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Looks up an existing document for the current document type, reference and supplier. On a
    ''' match it copies its identifiers, description and references into the form and marks the data
    ''' as automatic, which later locks those fields.
    ''' </summary>
    Public Sub VerificarDocumentoCusto()

        Dim Sql As String = String.Empty
        Dim TemDadosAutomáticos As Boolean = False

        If OPAplDirecta.Checked = True Then

            ' Cleared first so that an empty or failed lookup leaves no identifiers from a
            ' previously checked document.
            CodIntDocCusto = ""
            CodDocumentoCusto = ""

            ' Each value is passed through FixString before it is concatenated into the query. The
            ' supplier comes from CodFornecedor.Tag here, but from CodIntFornecedor in the
            ' warehouse query.
            Sql = "SELECT CodGastos, CodDocCst, DscGastos, CodRef01_, CodRef02_ FROM Gastos WHERE " &
                            "CodTipMov = '" & Funções.FixString(CodTipoDocumento.Tag) & "' AND " &
                            "CodRefere = '" & Funções.FixString(RefDocumento.Text) & "' AND " &
                            "CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "'"

            Using DS As DataSet = Funções.BDSelect(Sql)

                If DS.Tables.Count <> 0 Then

                    If DS.Tables(0).Rows.Count <> 0 Then

                        ' Any exception while reading the row is swallowed. Fields assigned before
                        ' the failure keep their new values, and TemDadosAutomáticos stays False,
                        ' so the fields remain editable.
                        Try

                            With DS.Tables(0).Rows(0)

                                ' Only the first matching row is used; NULL columns become "" so
                                ' the assignments never receive DBNull.
                                CodIntDocCusto = If(.IsNull("CodGastos"), "", .Item("CodGastos"))
                                CodDocumentoCusto = If(.IsNull("CodDocCst"), "", .Item("CodDocCst"))
                                DscDocCusto.Text = If(.IsNull("DscGastos"), "", .Item("DscGastos"))

                                CarregarFornecedor()
                                Ref01.Text = If(.IsNull("CodRef01_"), "", .Item("CodRef01_"))
                                Ref02.Text = If(.IsNull("CodRef02_"), "", .Item("CodRef02_"))
                                TemDadosAutomáticos = True

                            End With

                        Catch ex As Exception
                        End Try

                    End If

                End If

                DS.Clear()

            End Using

        ElseIf OPEntArmazem.Checked = True Then

            ' -1 marks that no warehouse entry was found; it stays -1 unless a row supplies
            ' UltEntrda.
            CodIntEntrada = -1
            CodEntrada = ""

            Sql = "SELECT UltEntrda, CodEntrda, DscEntrda, CodRef01_, CodRef02_ FROM Entradas WHERE " &
                            "CodArmaze = '" & Funções.FixString(CodArmazem.Tag) & "' AND " &
                            "CodTipMov = '" & Funções.FixString(CodTipoDocumento.Tag) & "' AND " &
                            "DocEntrda = '" & Funções.FixString(RefDocumento.Text) & "' AND " &
                            "CodForNcd = '" & Funções.FixString(CodIntFornecedor) & "'"

            Using DS As DataSet = Funções.BDSelect(Sql)

                If DS.Tables.Count <> 0 Then

                    If DS.Tables(0).Rows.Count <> 0 Then

                        Try

                            With DS.Tables(0).Rows(0)

                                CodIntEntrada = If(.IsNull("UltEntrda"), -1, .Item("UltEntrda"))
                                CodEntrada = If(.IsNull("CodEntrda"), "", .Item("CodEntrda"))
                                DscDocCusto.Text = If(.IsNull("DscEntrda"), "", .Item("DscEntrda"))

                                CodFornecedor.Tag = CodIntFornecedor
                                CarregarFornecedor()

                                Ref01.Text = If(.IsNull("CodRef01_"), "", .Item("CodRef01_"))
                                Ref02.Text = If(.IsNull("CodRef02_"), "", .Item("CodRef02_"))

                                TemDadosAutomáticos = True

                            End With

                        Catch ex As Exception
                        End Try

                    End If

                End If

                DS.Clear()

            End Using

        End If

        ' Fields are editable only when the mode's licence check passes and no existing document
        ' filled them. Example: direct application, TipoCusto True, licence granted, no row found
        ' gives enabled fields; if a row was found, they are disabled. Any other combination
        ' disables them.
        If OPAplDirecta.Checked = True AndAlso Propriedades.TipoCusto AndAlso Licenciamento.VerificarCORC(Principal.Utilizador, False) = True Then

            DscDocCusto.Enabled = Not TemDadosAutomáticos
            Ref01.Enabled = Not TemDadosAutomáticos
            Ref02.Enabled = Not TemDadosAutomáticos

        ElseIf OPEntArmazem.Checked = True AndAlso Licenciamento.VerificarMATS(Principal.Utilizador, False) = True Then

            DscDocCusto.Enabled = Not TemDadosAutomáticos
            Ref01.Enabled = Not TemDadosAutomáticos
            Ref02.Enabled = Not TemDadosAutomáticos

        Else

            DscDocCusto.Enabled = False
            Ref01.Enabled = False
            Ref02.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Links the current cost document to the order in GastosEnc. It checks for an existing pair
    ''' first, so repeated calls insert at most one row per pair. CodIntEncomenda is concatenated
    ''' unquoted as a number.
    ''' </summary>
    Public Sub VerificarDocumentoCustoEncomenda()

        Dim Sql As String = "SELECT CodGastos FROM GastosEnc WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
        ' Params(1) declares two elements, indexes 0 and 1, one per inserted column.
        Dim Params(1) As Functions.Param
        Dim JáTem As Boolean = False

        Using DS As DataSet = Funções.BDSelect(Sql)

            If DS.Tables.Count <> 0 Then

                If DS.Tables(0).Rows.Count <> 0 Then

                    JáTem = True

                End If

            End If

            DS.Clear()

        End Using

        If JáTem = False Then

            Params(0).Campo = "CodGastos"
            Params(0).Tipo = DbType.String
            Params(0).Valor = CodIntDocCusto
            Params(1).Campo = "UltRqcEnc"
            Params(1).Tipo = DbType.Double
            Params(1).Valor = CodIntEncomenda

            Funções.BDInserir("GastosEnc", Params)

        End If

    End Sub

    ''' <summary>
    ''' CenCusto.Tag decides whether the code box shows a cost centre or a client. The label, tag,
    ''' text and maximum length (20 or 10) are switched together. Only inactive cost centres are
    ''' shown in grey.
    ''' </summary>
    Public Sub VerificarEntidade()

        If CenCusto.Tag = "CenCusto" Then

            CenCusto.Text = Funções.LoadString("F0052")
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo = True, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20

        ElseIf CenCusto.Tag = "Cliente" Then

            CenCusto.Text = Funções.LoadString("F0053")
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10

        End If

    End Sub

    ''' <summary>
    ''' Same check-then-insert pattern as the cost-document link, applied to EntradasEnc with the
    ''' entry number set by VerificarDocumentoCusto.
    ''' </summary>
    Public Sub VerificarEntradaEncomenda()

        Dim Sql As String = "SELECT UltEntrda FROM EntradasEnc WHERE UltRqcEnc = " & CodIntEncomenda & " AND UltEntrda = " & CodIntEntrada
        Dim Params(1) As Functions.Param
        Dim JáTem As Boolean = False

        Using DS As DataSet = Funções.BDSelect(Sql)

            If DS.Tables.Count <> 0 Then

                If DS.Tables(0).Rows.Count <> 0 Then

                    JáTem = True

                End If

            End If

            DS.Clear()

        End Using

        If JáTem = False Then

            Params(0).Campo = "UltEntrda"
            Params(0).Tipo = DbType.Double
            Params(0).Valor = CodIntEntrada
            Params(1).Campo = "UltRqcEnc"
            Params(1).Tipo = DbType.Double
            Params(1).Valor = CodIntEncomenda

            Funções.BDInserir("EntradasEnc", Params)

        End If

    End Sub

    ''' <summary>
    ''' Switches the form between direct application and warehouse entry. Direct application clears
    ''' and disables the warehouse and lot controls and enables OT, object and cost centre;
    ''' warehouse entry does the reverse, with lot controls enabled only when the article uses lots.
    ''' Each mode loads its own rubric record into CodRubrica.
    ''' </summary>
    Public Sub VerificarImputacao()

        If OPAplDirecta.Checked Then

            CodArmazem.Tag = ""
            CodArmazem.Text = ""

            Armazem.Enabled = False
            CodArmazem.Enabled = False

            LBLote.Enabled = False
            CodLote.Enabled = False
            Lote.Enabled = False

            OT.Enabled = True
            CodOT.Enabled = True
            Objecto.Enabled = True
            CodObjecto.Enabled = True
            CenCusto.Enabled = True
            CodCenCusto.Enabled = True

            ' The default rubric is applied only when none is set, so a rubric chosen earlier
            ' survives mode changes.
            If String.IsNullOrEmpty(RegRubricaSaida.CodRubrica) Then RegRubricaSaida.CodRubrica = Propriedades.RubArtigos
            Parametros.CarregarRubrica(RegRubricaSaida, True)
            CodRubrica.Tag = RegRubricaSaida.CodRubrica
            CodRubrica.Text = RegRubricaSaida.Texto.ToUpper

        ElseIf OPEntArmazem.Checked Then

            ' The warehouse code is restored from RegArmazem, because the direct-application
            ' branch blanks CodArmazem.
            CodArmazem.Tag = RegArmazem.CodArmazem
            CarregarArmazem()

            Armazem.Enabled = True
            CodArmazem.Enabled = True

            LBLote.Enabled = RegArtigo.Lotes
            CodLote.Enabled = RegArtigo.Lotes
            Lote.Enabled = RegArtigo.Lotes

            OT.Enabled = False
            CodOT.Enabled = False
            Objecto.Enabled = False
            CodObjecto.Enabled = False
            CenCusto.Enabled = False
            CodCenCusto.Enabled = False

            If String.IsNullOrEmpty(RegRubricaEntrada.CodRubrica) Then RegRubricaEntrada.CodRubrica = Propriedades.RubEntradas
            Parametros.CarregarRubrica(RegRubricaEntrada, True)
            CodRubrica.Tag = RegRubricaEntrada.CodRubrica
            CodRubrica.Text = RegRubricaEntrada.Texto.ToUpper

        End If

    End Sub

#End Region

End Class
