''' <summary>
''' Closes the maintenance budget whose UltOrcMto equals CodOrcManut and can also create a follow-on
''' budget from it. On load the dialog shows the stored code, description, dates and total from the
''' Orca table. OK checks the licence and access right, then EncerrarOrcamento flags the Orca row as
''' closed. When the repeat box is checked, RepetirOrcamento also inserts a new Orca row, copies the
''' old cost-centre rows scaled by Margem, and adds the new budget to OrcManutencao's list. Margem
''' and Total are linked through TotOrcamentado (Total = TotOrcamentado × Margem), and the Alterar
''' flag is cleared while LerOrcamento fills the fields.
''' </summary>
Public Class EncerrarOrc
    ''' <summary>
    ''' Set to False by LerOrcamento while it writes the fields, and back to True at its end; both
    ''' TextChanged handlers do nothing while it is False.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Shared by LerOrcamento, RepetirOrcamento and ValidarDados; each replaces it with a new
    ''' BDSelect result and clears it afterwards.
    ''' </summary>
    Private DS As New DataSet
    Private Funções As New ObsaRen.Functions
    Private Licenciamento As New ObsaRen.License
    Private Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' UltOrcMto key of the budget being closed, read when the form loads. RepetirOrcamento
    ''' overwrites it with the new budget's code, so after a repeat it no longer names the closed
    ''' budget.
    ''' </summary>
    Public CodOrcManut As Integer

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Each helper gets the product from Principal before any LoadString call fills the captions.
    ''' </summary>
    Private Sub EncerrarOrc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Funções.Produto = Principal.Produto
        Licenciamento.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        ' Enter triggers OK and Esc triggers Cancelar.
        Me.AcceptButton = Me.OK
        Me.CancelButton = Me.Cancelar
        With Funções
            Me.Text = .LoadString("F2487")
            Me.LBOrc.Text = .LoadString("F2620") & ":"
            Me.LBOrcInicio.Text = .LoadString("F0123") & ":"
            Me.LBOrcFim.Text = .LoadString("F0124") & ":"
            Me.CBRepetir.Text = .LoadString("F2494")
            Me.LBCodOrcamento.Text = .LoadString("F0181") & ":"
            Me.LBDscOrcamento.Text = .LoadString("F0137") & ":"
            Me.LBDataInicio.Text = .LoadString("F0123") & ":"
            Me.LBDataFim.Text = .LoadString("F0124") & ":"
            Me.LBTotOrcamentado.Text = .LoadString("F2621") & ":"
            Me.LBMargem.Text = .LoadString("F2229") & ":"
            Me.LBTotal.Text = .LoadString("F2472") & ":"
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
        End With
        ' Runs after the captions are set and uses CodOrcManut to find the budget.
        LerOrcamento()
        ' Repeating is the default; when the value changes, CheckedChanged enables the new-budget
        ' fields.
        Me.CBRepetir.Checked = True
        Me.ActiveControl = Me.CodOrcamento
    End Sub

    ''' <summary>
    ''' Closes without writing anything to the database.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        DS.Clear()
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' The new-budget fields are editable only when repeating. Focus goes to the first field, or to
    ''' OK when only closing.
    ''' </summary>
    Private Sub CBRepetir_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBRepetir.CheckedChanged
        Me.CodOrcamento.Enabled = Me.CBRepetir.Checked
        Me.DscOrcamento.Enabled = Me.CBRepetir.Checked
        Me.DataInicio.Enabled = Me.CBRepetir.Checked
        Me.DataFim.Enabled = Me.CBRepetir.Checked
        Me.Margem.Enabled = Me.CBRepetir.Checked
        Me.Total.Enabled = Me.CBRepetir.Checked
        If Me.CBRepetir.Checked = True Then
            Me.ActiveControl = Me.CodOrcamento
        Else
            Me.ActiveControl = Me.OK
        End If
    End Sub

    ''' <summary>
    ''' Selecting the whole text on focus lets typing replace the value.
    ''' </summary>
    Private Sub CodOrcamento_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodOrcamento.GotFocus, DscOrcamento.GotFocus, Total.GotFocus, Margem.GotFocus
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Each typed character in Total and Margem is passed through ValidarNumeroNegativo, and its
    ''' result replaces the character.
    ''' </summary>
    Private Sub Margem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Total.KeyPress, Margem.KeyPress
        e.KeyChar = Funções.ValidarNumeroNegativo(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Reformats to two decimals with group separators in the current culture, e.g. 1.1 becomes
    ''' "1.10"; non-numeric text is left as typed.
    ''' </summary>
    Private Sub Margem_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Margem.LostFocus
        If IsNumeric(Me.Margem.Text) Then
            Me.Margem.Text = CDbl(Me.Margem.Text).ToString("#,##0.00")
        End If
    End Sub

    ''' <summary>
    ''' Only typing in Margem updates Total: Total = TotOrcamentado × Margem, e.g. 1,000.00 × 1.10 =
    ''' 1,100.00. The Focused check stops the Total change from calling back into Total_TextChanged.
    ''' </summary>
    Private Sub Margem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Margem.TextChanged
        If Alterar And Me.Margem.Focused Then
            If IsNumeric(Me.TotOrcamentado.Text) And IsNumeric(Me.Margem.Text) Then
                Me.Total.Text = (CDbl(Me.TotOrcamentado.Text) * CDbl(Me.Margem.Text)).ToString("#,##0.00")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Either failed check leaves the dialog open. It closes with OK only when EncerrarOrcamento
    ''' returns True.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK.Click
        If Licenciamento.VerificarCORC(Principal.Utilizador, True) = False Then
            Exit Sub
        End If
        If Funções.VerificarAcesso(Principal.Utilizador, "CST002", True) = False Then
            Exit Sub
        End If
        If EncerrarOrcamento() Then
            DS.Clear()
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Draws a one-pixel CadetBlue border around the read-only labels. The minus one keeps the
    ''' right and bottom edges inside the control; width and height are read late-bound from sender.
    ''' </summary>
    Private Sub Orcamento_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Orcamento.Paint, TotOrcamentado.Paint, OrcInicio.Paint, OrcFim.Paint
        Dim Rect As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rect)
    End Sub

    ''' <summary>
    ''' Same two-decimal formatting as Margem_LostFocus.
    ''' </summary>
    Private Sub Total_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Total.LostFocus
        If IsNumeric(Me.Total.Text) Then
            Me.Total.Text = CDbl(Me.Total.Text).ToString("#,##0.00")
        End If

    End Sub

    ''' <summary>
    ''' Inverse of Margem_TextChanged: Margem = Total / TotOrcamentado, e.g. 1,100 / 1,000 = 1.10.
    ''' Skipped when the budgeted total is zero, because the ratio has no value.
    ''' </summary>
    Private Sub Total_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Total.TextChanged
        If Alterar And Me.Total.Focused Then
            If IsNumeric(Me.TotOrcamentado.Text) And IsNumeric(Me.Total.Text) Then
                If CDbl(Me.TotOrcamentado.Text) <> 0 Then
                    Me.Margem.Text = (CDbl(Me.Total.Text) / CDbl(Me.TotOrcamentado.Text)).ToString("#,##0.00")
                End If
            End If
        End If
    End Sub

#End Region

#Region " Object Functions "

    ''' <summary>
    ''' Input is validated only when repeating, because closing alone needs no fields. Returns True
    ''' only when the user confirms and the Orca update succeeds; the outcome of RepetirOrcamento
    ''' does not change the result.
    ''' </summary>
    Public Function EncerrarOrcamento() As Boolean
        Dim ST As String = String.Empty
        Dim P(0) As ObsaRen.Functions.Param
        Dim Continuar As Boolean = False
        If Me.CBRepetir.Checked Then
            If ValidarDados() Then
                Continuar = True
            End If
        Else
            Continuar = True
        End If
        If Continuar Then
            ' DefaultButton2 makes No the default answer, so pressing Enter does not close the
            ' budget.
            If MsgBox(Funções.LoadString("F2499") & " " & Me.Orcamento.Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = vbYes Then
                P(0).Campo = "FlgOrcEnc"
                P(0).Tipo = DbType.Boolean
                P(0).Valor = True
                ST = "UltOrcMto = " & CodOrcManut
                If Funções.BDActualizar("Orca", P, ST) Then
                    ' The repeat runs after the closing is already written, so a failure while
                    ' repeating leaves the old budget closed.
                    If Me.CBRepetir.Checked Then
                        RepetirOrcamento()
                    End If
                    EncerrarOrcamento = True
                    Exit Function
                End If
            End If
        End If
        EncerrarOrcamento = False
    End Function

    ''' <summary>
    ''' Reads only the first row whose UltOrcMto matches. The label shows "code - description", with
    ''' the description added only when the code is present. A conversion error is shown in the Erro
    ''' dialog and leaves the remaining fields as they were.
    ''' </summary>
    Public Sub LerOrcamento()
        Dim String_Query As String = String.Empty
        Dim Orcamento As String = String.Empty
        Alterar = False
        String_Query = "SELECT CodOrcMto, DscOrcMto, DatIniOrc, DatFimOrc, TotOrcMto FROM Orca WHERE UltOrcMto = " & CodOrcManut
        DS = Funções.BDSelect(String_Query)
        If Not DS.Tables.Count = 0 Then
            If Not DS.Tables(0).Rows.Count = 0 Then
                Try
                    With DS.Tables(0).Rows(0)
                        If Not .IsNull("CodOrcMto") Then
                            ' The field value is compared with "" late-bound.
                            If .Item("CodOrcMto") <> "" Then
                                Orcamento = CStr(.Item("CodOrcMto"))
                                If Not .IsNull("DscOrcMto") Then
                                    If .Item("DscOrcMto") <> "" Then
                                        Orcamento = Orcamento & " - " & .Item("DscOrcMto")
                                    End If
                                End If
                            End If
                        End If
                        Me.Orcamento.Text = Orcamento
                        If Not .IsNull("DatIniOrc") Then
                            Me.OrcInicio.Text = CDate(.Item("DatIniOrc")).ToString(Propriedades.DateFormat)
                        Else
                            Me.OrcInicio.Text = ""
                        End If
                        If Not .IsNull("DatFimOrc") Then
                            Me.OrcFim.Text = CDate(.Item("DatFimOrc")).ToString(Propriedades.DateFormat)
                        Else
                            Me.OrcFim.Text = ""
                        End If
                        If Not .IsNull("TotOrcMto") Then
                            ' Total starts as a copy of the budgeted total, and Margem is set to
                            ' 1.00 below, so the two stay consistent with Total = TotOrcamentado ×
                            ' Margem.
                            Me.TotOrcamentado.Text = CDbl(.Item("TotOrcMto")).ToString("#,##0.00")
                            Me.Total.Text = CDbl(.Item("TotOrcMto")).ToString("#,##0.00")
                        Else
                            Me.TotOrcamentado.Text = CDbl(0).ToString("#,##0.00")
                            Me.Total.Text = CDbl(0).ToString("#,##0.00")
                        End If
                        Me.Margem.Text = CDbl(1).ToString("#,##0.00")
                    End With
                Catch ex As Exception
                    Dim Erro As New ObsaRen.Erro()
                    With Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
        End If
        ' Runs even after an error, so Alterar is always restored.
        DS.Clear()
        Alterar = True
    End Sub

    ''' <summary>
    ''' Creates the follow-on budget from the fields the user entered and copies the closed budget's
    ''' RelOrcCen rows to the new key.
    ''' </summary>
    Public Sub RepetirOrcamento()
        ' The old key is saved because CodOrcManut is replaced below, and the cost-centre rows are
        ' still read from the old budget.
        Dim Guarda_UltOrcMto As Integer = CodOrcManut
        Dim String_Query As String = String.Empty
        Dim Conta As Integer = 0
        Dim P(5) As ObsaRen.Functions.Param
        Dim P_1(5) As ObsaRen.Functions.Param
        ' Span counting both end days: from the 1st to the 31st of a month gives 31 days. It is
        ' used for the daily value.
        Dim T As TimeSpan = (CDate(Me.DataFim.DateValue).AddDays(1) - CDate(Me.DataInicio.DateValue))
        Dim I As ListViewItem
        '.--------------------------------------------------------------------------.
        '| Obtem o novo Código do Orçamento 
        ''--------------------------------------------------------------------------'
        CodOrcManut = Funções.CalcularCódigoOrcamento
        ' A result of -1 means no code was obtained. Nothing is inserted then, and CodOrcManut
        ' stays -1.
        If Not CodOrcManut = -1 Then
            '.--------------------------------------------------------------------------.
            '| Insere o registo Orça 
            '--------------------------------------------------------------------------'
            P(0).Campo = "UltOrcMto"
            P(0).Tipo = DbType.Double
            P(0).Valor = CodOrcManut
            P(1).Campo = "CodOrcMto"
            P(1).Tipo = DbType.String
            P(1).Valor = Me.CodOrcamento.Text
            P(2).Campo = "DscOrcMto"
            P(2).Tipo = DbType.String
            P(2).Valor = Me.DscOrcamento.Text
            P(3).Campo = "DatIniOrc"
            P(3).Tipo = DbType.DateTime
            P(3).Valor = Me.DataInicio.DateValue
            P(4).Campo = "DatFimOrc"
            P(4).Tipo = DbType.DateTime
            P(4).Valor = Me.DataFim.DateValue
            P(5).Campo = "TotOrcMto"
            P(5).Tipo = DbType.Double
            ' The new total is taken from Total as typed, while the cost-centre amounts below are
            ' scaled by Margem. The two agree when Total equals TotOrcamentado × Margem.
            P(5).Valor = Me.Total.Text
            If Funções.BDInserir("Orca", P) Then
                '.--------------------------------------------------------------------------.
                '| Insere o registo Orçamento de Manutenção 
                '--------------------------------------------------------------------------'
                String_Query = "SELECT CodConta_, CodCenCst, OrcCenCst FROM RelOrcCen WHERE UltOrcMto = " & Guarda_UltOrcMto
                DS = Funções.BDSelect(String_Query)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Try
                            ' Each old row is re-keyed to the new UltOrcMto and code; a null
                            ' account or cost centre becomes "".
                            For Conta = 0 To DS.Tables(0).Rows.Count - 1
                                With DS.Tables(0).Rows(Conta)
                                    P_1(0).Campo = "UltOrcMto"
                                    P_1(0).Tipo = DbType.Double
                                    P_1(0).Valor = CodOrcManut
                                    P_1(1).Campo = "CodOrcMto"
                                    P_1(1).Tipo = DbType.String
                                    P_1(1).Valor = Me.CodOrcamento.Text
                                    P_1(2).Campo = "CodConta_"
                                    P_1(2).Tipo = DbType.String
                                    P_1(2).Valor = IIf(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                                    P_1(3).Campo = "CodCenCst"
                                    P_1(3).Tipo = DbType.String
                                    P_1(3).Valor = IIf(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                    P_1(4).Campo = "OrcCenCst"
                                    P_1(4).Tipo = DbType.Double
                                    If Not .IsNull("OrcCenCst") Then
                                        ' Scaled by the margin, e.g. 500 × 1.10 = 550. A null
                                        ' amount becomes 0.
                                        P_1(4).Valor = CDbl(.Item("OrcCenCst")) * CDbl(Margem.Text)
                                    Else
                                        P_1(4).Valor = 0
                                    End If
                                    P_1(5).Campo = "ValDiaOrc"
                                    P_1(5).Tipo = DbType.Double
                                    ' Daily value = scaled amount / days, e.g. 550 / 31 ≈ 17.74.
                                    ' It is 0 when the amount is null or the span is zero days.
                                    If Not .IsNull("OrcCenCst") And Not T.TotalDays = 0 Then
                                        P_1(5).Valor = CDbl(.Item("OrcCenCst")) * CDbl(Me.Margem.Text) / T.TotalDays
                                    Else
                                        P_1(5).Valor = 0
                                    End If
                                End With
                                ' The copy stops at the first failed insert; rows already inserted
                                ' stay. An exception ends the loop without a message.
                                If Not Funções.BDInserir("RelOrcCen", P_1) Then
                                    Exit For
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                End If
                DS.Clear()
                ' The new budget is added to OrcManutencao's list with its key in Tag, then the
                ' first item whose text equals the code is selected and scrolled into view.
                I = New ListViewItem
                I.Tag = CodOrcManut
                I.Text = Me.CodOrcamento.Text.Trim
                I.SubItems.Add(Me.DscOrcamento.Text.Trim)
                I.SubItems.Add(CDbl(Total.Text).ToString("#,##0.00"))
                OrcManutencao.ListView.Items.Add(I)
                I = OrcManutencao.ListView.FindItemWithText(Me.CodOrcamento.Text.Trim, False, 0, False)
                I.Selected = True
                I.Focused = True
                I.EnsureVisible()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, showing a message and focusing
    ''' the field at fault. A start date equal to the end date passes.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        Dim String_Query As String = String.Empty

        If Me.CodOrcamento.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2474"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.CodOrcamento.Focus()
            Return False
        ElseIf Me.DscOrcamento.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2475"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.DscOrcamento.Focus()
            Return False
        ElseIf Me.DataInicio.DateValue.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2476"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.DataInicio.Focus()
            Return False
        ElseIf Not IsDate(Me.DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.DataInicio.Focus()
            Return False
        ElseIf Me.DataFim.DateValue.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2477"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.DataFim.Focus()
            Return False
        ElseIf Not IsDate(Me.DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.DataFim.Focus()
            Return False
        ElseIf CDate(Me.DataInicio.DateValue) > CDate(Me.DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.DataInicio.Focus()
            Return False
        ElseIf Me.Margem.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2496"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.Margem.Focus()
            Return False
        ElseIf Not IsNumeric(Me.Margem.Text) Then
            MsgBox(Funções.LoadString("F2231"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.Margem.Focus()
            Return False
        ElseIf Me.Total.Text.Trim = String.Empty Then
            MsgBox(Funções.LoadString("F2497"), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Me.Total.Focus()
            Return False
        ElseIf Not IsNumeric(Me.Total.Text) Then
            MsgBox(Funções.LoadString("F2498"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            Me.Total.Focus()
            Return False
        Else
            ' The code must not exist on any Orca row, closed or not. FixString is applied before
            ' the code goes inside the quoted SQL literal.
            String_Query = "SELECT CodOrcMto FROM Orca WHERE CodOrcMto = '" & Funções.FixString(Me.CodOrcamento.Text) & "'"
            DS = Funções.BDSelect(String_Query)
            If Not DS.Tables.Count = 0 Then
                If Not DS.Tables(0).Rows.Count = 0 Then
                    MsgBox(Funções.LoadString("F2478"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Me.CodOrcamento.Focus()
                    DS.Clear()
                    Return False
                End If
            End If
            Return True
        End If

    End Function
#End Region


End Class
