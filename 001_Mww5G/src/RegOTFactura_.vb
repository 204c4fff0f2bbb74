' Part of a Windows Forms form that totals prices and margins for three lists (LVMaoObra,
' LVArtigos, LVOutros), checks the Desc and TXIVA text boxes, and saves the results.
' CalcularPrecoTotal reads the numbers stored in list sub-item Tags and writes totals and margins
' into text boxes. Each text box keeps the raw number in its Tag and formatted text in its Text.
' GravarFactura calls ValidarDados first, then updates "Cadap" rows for each list item, then the
' "Calibra" row for CodOT. Only after all of that does it set RegAlterado.
Option Strict Off
Option Explicit On
Imports ObsaRen.Functions
Partial Public Class RegOTFactura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tag holds the raw Double and Text holds the formatted value, so later sums and ratios read
    ''' Tag rather than parsing Text.
    ''' </summary>
    Public WithEvents MargemOutros As System.Windows.Forms.TextBox
    Public WithEvents PrecoOutros As System.Windows.Forms.TextBox
    Public WithEvents DescMaoObra As System.Windows.Forms.TextBox
    Public WithEvents DescArtigos As System.Windows.Forms.TextBox
    Public WithEvents DescOutros As System.Windows.Forms.TextBox

#Region "FUNÇÕES PÚBLICAS"

    ''' <summary>
    ''' Sums the price column of each list: sub-item 4 for labour, 5 for articles and 3 for others.
    ''' Margin is (price / cost - 1) * 100. For example, cost 200 and price 250 give (1.25 - 1) *
    ''' 100 = 25.
    ''' </summary>
    Public Sub CalcularPrecoTotal()

        Dim PrecoAr, PrecoMO, PrecoOu As Double

        PrecoAr = 0
        PrecoMO = 0
        PrecoOu = 0

        ' Alterar stays False while the controls below are rewritten and is set back to True only
        ' at the end; an exception in between leaves it False.
        Alterar = False

        For Each ItemMO As ListViewItem In LVMaoObra.Items
            ' Items whose Tag fails IsNumeric, including an empty Tag, are skipped instead of
            ' stopping the sum.
            If IsNumeric(ItemMO.SubItems(4).Tag) Then PrecoMO = PrecoMO + CDbl(ItemMO.SubItems(4).Tag)
        Next

        ' CDbl of an empty Tag gives 0, so a missing cost shows a margin of 0 rather than dividing
        ' by zero.
        MargemMaoObra.Tag = If(CDbl(CustoMaoObra.Tag) <> 0, ((PrecoMO / CDbl(CustoMaoObra.Tag)) - 1) * 100, 0)
        MargemMaoObra.Text = MyExtensions.ToDecimal(If(CDbl(CustoMaoObra.Tag) <> 0, ((PrecoMO / CDbl(CustoMaoObra.Tag)) - 1) * 100, 0))

        PrecoMaoObra.Tag = PrecoMO
        PrecoMaoObra.Text = MyExtensions.ToDecimal(PrecoMO)

        For Each ItemAr As ListViewItem In LVArtigos.Items
            If IsNumeric(ItemAr.SubItems(5).Tag) Then PrecoAr = PrecoAr + CDbl(ItemAr.SubItems(5).Tag)
        Next

        MargemArtigos.Tag = If(CDbl(CustoArtigos.Tag) <> 0, ((PrecoAr / CDbl(CustoArtigos.Tag)) - 1) * 100, 0)
        MargemArtigos.Text = MyExtensions.ToDecimal(If(CDbl(CustoArtigos.Tag) <> 0, ((PrecoAr / CDbl(CustoArtigos.Tag)) - 1) * 100, 0))

        PrecoArtigos.Tag = PrecoAr
        PrecoArtigos.Text = MyExtensions.ToDecimal(PrecoAr)

        For Each ItemOu As ListViewItem In LVOutros.Items
            If IsNumeric(ItemOu.SubItems(3).Tag) Then PrecoOu = PrecoOu + CDbl(ItemOu.SubItems(3).Tag)
        Next

        MargemOutros.Tag = If(CDbl(CustoOutros.Tag) <> 0, ((PrecoOu / CDbl(CustoOutros.Tag)) - 1) * 100, 0)
        MargemOutros.Text = MyExtensions.ToDecimal(If(CDbl(CustoOutros.Tag) <> 0, ((PrecoOu / CDbl(CustoOutros.Tag)) - 1) * 100, 0))

        PrecoOutros.Tag = PrecoOu
        PrecoOutros.Text = MyExtensions.ToDecimal(PrecoOu)

        ' The total margin uses summed prices against CustoTotal, not an average of the three
        ' margins. Costs 100 + 300 with prices 150 + 330 give 480 / 400 = 20%, though the separate
        ' margins are 50% and 10%.
        MargemTotal.Tag = If(CDbl(CustoTotal.Tag) <> 0, (((PrecoMO + PrecoAr + PrecoOu) / CDbl(CustoTotal.Tag)) - 1) * 100, 0)
        MargemTotal.Text = MyExtensions.ToDecimal(If(CDbl(CustoTotal.Tag) <> 0, (((PrecoMO + PrecoAr + PrecoOu) / CDbl(CustoTotal.Tag)) - 1) * 100, 0))

        PrecoTotal.Tag = PrecoMO + PrecoAr + PrecoOu
        PrecoTotal.Text = MyExtensions.ToDecimal(PrecoMO + PrecoAr + PrecoOu)

        Alterar = True

    End Sub

    ''' <summary>
    ''' Returns False with nothing written if validation fails. Otherwise it stops at the first
    ''' BDActualizar that fails; updates already made in this call are not rolled back here.
    ''' </summary>
    Public Function GravarFactura() As Boolean

        If ValidarDados() Then

            ' The same two-element array is reused for every update, and each pass overwrites both
            ' entries before the call.
            Dim Param(1) As ObsaRen.Functions.Param

            For Each ItemMO As ListViewItem In LVMaoObra.Items
                ' A labour item writes one update for each LCadap entry whose CodEspecialidade
                ' equals the item's Tag. An item with no match writes nothing.
                For Each RegX As RegCadap In LCadap
                    If ItemMO.Tag = RegX.CodEspecialidade Then
                        Param(0).Campo = "PctAptReg"
                        Param(0).Tipo = DbType.Double
                        Param(0).Valor = ItemMO.SubItems(3).Tag
                        Param(1).Campo = "PrcAptReg"
                        Param(1).Tipo = DbType.Double
                        ' The price is recalculated from the base CustoHH and the percentage in
                        ' sub-item 3. For example, CustoHH 20 and 25% give 20 * 1.25 = 25.
                        Param(1).Valor = RegX.CustoHH * (1 + CDbl(ItemMO.SubItems(3).Tag) / 100)
                        If Not Funções.BDActualizar("Cadap", Param, "UltAptReg = " & RegX.CodIntRegisto) Then
                            Return False
                        End If
                    End If
                Next
            Next

            ' Article and other rows use the item Tag itself as the UltAptReg key, and their
            ' percentage and price are written as they are stored in the sub-items.
            For Each ItemAr As ListViewItem In LVArtigos.Items
                Param(0).Campo = "PctAptReg"
                Param(0).Tipo = DbType.Double
                Param(0).Valor = ItemAr.SubItems(4).Tag
                Param(1).Campo = "PrcAptReg"
                Param(1).Tipo = DbType.Double
                Param(1).Valor = ItemAr.SubItems(5).Tag
                If Not Funções.BDActualizar("Cadap", Param, "UltAptReg = " & ItemAr.Tag) Then
                    Return False
                End If
            Next

            For Each ItemOu As ListViewItem In LVOutros.Items
                Param(0).Campo = "PctAptReg"
                Param(0).Tipo = DbType.Double
                Param(0).Valor = ItemOu.SubItems(2).Tag
                Param(1).Campo = "PrcAptReg"
                Param(1).Tipo = DbType.Double
                Param(1).Valor = ItemOu.SubItems(3).Tag
                If Not Funções.BDActualizar("Cadap", Param, "UltAptReg = " & ItemOu.Tag) Then
                    Return False
                End If
            Next

            ' Seven fields go to one row: six values that ValidarDados has already checked with
            ' IsNumeric, plus the Observacoes text.
            Dim Param3(6) As ObsaRen.Functions.Param

            Param3(0).Campo = "DesMaobra"
            Param3(0).Tipo = DbType.Double
            Param3(0).Valor = DescMaoObra.Text
            Param3(1).Campo = "IVAMaobra"
            Param3(1).Tipo = DbType.Double
            Param3(1).Valor = TXIVAMaoObra.Text
            Param3(2).Campo = "DesArtigo"
            Param3(2).Tipo = DbType.Double
            Param3(2).Valor = DescArtigos.Text
            Param3(3).Campo = "IVAArtigo"
            Param3(3).Tipo = DbType.Double
            Param3(3).Valor = TXIVAArtigos.Text
            Param3(4).Campo = "DesCodSrv"
            Param3(4).Tipo = DbType.Double
            Param3(4).Valor = DescOutros.Text
            Param3(5).Campo = "IVACodSrv"
            Param3(5).Tipo = DbType.Double
            Param3(5).Valor = TXIVAOutros.Text
            Param3(6).Campo = "ObsOrdClb"
            Param3(6).Tipo = DbType.String
            Param3(6).Valor = Observacoes.Text
            ' CodOT goes through FixString before it is placed inside the quoted filter. Unlike
            ' the Cadap updates, this call also passes Principal.Utilizador.
            If Not Funções.BDActualizar("Calibra", Param3, "CodOrdClb = '" & Funções.FixString(CodOT) & "'", Principal.Utilizador) Then
                Return False
            End If

            ' Set only when every update above has succeeded.
            RegAlterado = True
            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Checks six fields in a fixed order and stops at the first failure. It switches TBFactura to
    ''' the page holding that field, runs DoEvents so the page is drawn before the modal message,
    ''' shows the message and focuses the field. Empty and non-numeric input get different message
    ''' keys and icons.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        If DescMaoObra.Text = "" Then
            TBFactura.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F3842"), vbInformation, Funções.LoadString("F0020"))
            DescMaoObra.Focus()
            Return False
        ElseIf Not IsNumeric(DescMaoObra.Text) Then
            TBFactura.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2736"), vbExclamation, Funções.LoadString("F0020"))
            DescMaoObra.Focus()
            Return False
        ElseIf TXIVAMaoObra.Text = "" Then
            TBFactura.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F3843"), vbInformation, Funções.LoadString("F0020"))
            TXIVAMaoObra.Focus()
            Return False
        ElseIf Not IsNumeric(TXIVAMaoObra.Text) Then
            TBFactura.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0783"), vbExclamation, Funções.LoadString("F0020"))
            TXIVAMaoObra.Focus()
            Return False
        ElseIf DescArtigos.Text = "" Then
            TBFactura.SelectedIndex = 1
            Application.DoEvents()
            MsgBox(Funções.LoadString("F3842"), vbInformation, Funções.LoadString("F0020"))
            DescArtigos.Focus()
            Return False
        ElseIf Not IsNumeric(DescArtigos.Text) Then
            TBFactura.SelectedIndex = 1
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2736"), vbExclamation, Funções.LoadString("F0020"))
            DescArtigos.Focus()
            Return False
        ElseIf TXIVAArtigos.Text = "" Then
            TBFactura.SelectedIndex = 1
            Application.DoEvents()
            MsgBox(Funções.LoadString("F3843"), vbInformation, Funções.LoadString("F0020"))
            TXIVAArtigos.Focus()
            Return False
        ElseIf Not IsNumeric(TXIVAArtigos.Text) Then
            TBFactura.SelectedIndex = 1
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0783"), vbExclamation, Funções.LoadString("F0020"))
            TXIVAArtigos.Focus()
            Return False
        ElseIf DescOutros.Text = "" Then
            TBFactura.SelectedIndex = 2
            Application.DoEvents()
            MsgBox(Funções.LoadString("F3842"), vbInformation, Funções.LoadString("F0020"))
            DescOutros.Focus()
            Return False
        ElseIf Not IsNumeric(DescOutros.Text) Then
            TBFactura.SelectedIndex = 2
            Application.DoEvents()
            MsgBox(Funções.LoadString("F2736"), vbExclamation, Funções.LoadString("F0020"))
            DescOutros.Focus()
            Return False
        ElseIf TXIVAOutros.Text = "" Then
            TBFactura.SelectedIndex = 2
            Application.DoEvents()
            MsgBox(Funções.LoadString("F3843"), vbInformation, Funções.LoadString("F0020"))
            TXIVAOutros.Focus()
            Return False
        ElseIf Not IsNumeric(TXIVAOutros.Text) Then
            TBFactura.SelectedIndex = 2
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0783"), vbExclamation, Funções.LoadString("F0020"))
            TXIVAOutros.Focus()
            Return False
        End If

        ' Reached only when all six fields are non-empty and numeric.
        Return True

    End Function

#End Region

#Region "CLASSES --------------------------------------------------------------"

    ''' <summary>
    ''' An entry of LCadap. GravarFactura matches it by CodEspecialidade, prices it from CustoHH,
    ''' and uses CodIntRegisto as the UltAptReg key in its update.
    ''' </summary>
    Public Class RegCadap

        Public Property CodIntRegisto As Integer
        Public Property CodEspecialidade As String
        Public Property CustoHH As Double
        Public Property Horas As Double

    End Class

    ''' <summary>
    ''' A plain property holder with no logic of its own.
    ''' </summary>
    Public Class Funcao

        Public Property CodFuncao As String
        Public Property CustoHH As Double
        Public Property HH As Double
        Public Property Margem As Double
        Public Property Preco As Double
        Public Property Texto As String

    End Class

#End Region

End Class
