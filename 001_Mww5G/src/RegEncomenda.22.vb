' Holds part of an order-editing form: swapping an ordered item line for a substitute, validating
' the header fields before saving, checking the signed-in user's access rights against an item
' row, and confirming that the order can be issued to its supplier. All of the methods share form
' state: the order key CodIntEncomenda, the supplier key CodIntFornecedor, the item lists
' LVArtigosEnc and LVOutrosEnc, and the tab control TBEncomenda. Each list row carries its line
' number in Text and its article code in Tag, and the database queries are built from these.
' VerificarAcessosUtilizadorArtigo loads the selected line's row and passes it to
' VerificarAcessosUtilizador, which applies the per-user restriction lists.
Imports System.Timers
Imports System.Runtime.InteropServices
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Imports MwwFinish.Funções

Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces the selected line only when the line is not flagged as finished and nothing has
    ''' been received yet. It reads the line's state from ReqEncItemConsul, lets the user pick a
    ''' substitute in ArtSubstitutos, asks for confirmation, then opens RegEncArtSubst prefilled.
    ''' The list row is rewritten only if that second dialog returns OK.
    ''' </summary>
    Sub SubstituirArtigo()

        Dim StrSql As String = String.Empty
        ' Nothing assigned to Double gives 0, and to Boolean gives False. If no row is found, the
        ' checks below therefore see a line that is not finished and has nothing ordered or
        ' received, and the substitution dialog opens.
        Dim TxDsp As Double = Nothing
        Dim TxIva As Double = Nothing
        Dim QtdEnc As Double = Nothing
        Dim QtdRec As Double = Nothing
        Dim MrkFin As Boolean = Nothing

        ' The guards run in order: no selection, then a grayed row, then a supplier key. When
        ' CodIntFornecedor is empty, no branch runs and only the refocus at the end happens.
        If LVArtigosEnc.SelectedItems.Count = 0 Then
            MsgBox(LoadString("F0427"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))

        ElseIf LVArtigosEnc.SelectedItems(0).ForeColor = Color.Gray Then
            ' The row's gray foreground is the marker checked here to block substitution.
            MsgBox(LoadString("F1114"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))

        ElseIf CodIntFornecedor <> "" Then

            ' The query is keyed by order, supplier, register type 'M', the line number from the
            ' row's Text and the article code from its Tag. CInt raises an exception if Text is
            ' not numeric.
            StrSql = "SELECT FlgArtFim, QtdArtEnc, QtdArtRec, DesVlrEnc, CodTaxIva " &
                     "FROM ReqEncItemConsul " &
                     "WHERE UltRqcEnc = " & CodIntEncomenda &
                     " AND CodForNcd = '" & Funções.FixString(CodIntFornecedor) &
                     "' AND CodTipReg = 'M'" &
                     " AND ItmEncArt = " & CInt(LVArtigosEnc.SelectedItems(0).Text) &
                     " AND CodArtigo = '" & Funções.FixString(LVArtigosEnc.SelectedItems(0).Tag) & "'"

            Using dsConsulta As DataSet = BDSelect(StrSql)

                If dsConsulta.Tables.Count <> 0 Then
                    If dsConsulta.Tables(0).Rows.Count <> 0 Then
                        ' A conversion error on any column stops the remaining assignments. Those
                        ' variables keep their default 0 or False, and the exception is swallowed.
                        Try
                            With dsConsulta.Tables(0).Rows(0)

                                MrkFin = If(Not .IsNull("FlgArtFim"), .Item("FlgArtFim"), False)
                                QtdEnc = If(Not .IsNull("QtdArtEnc"), .Item("QtdArtEnc"), 0)
                                QtdRec = If(Not .IsNull("QtdArtRec"), .Item("QtdArtRec"), 0)
                                TxDsp = If(Not .IsNull("DesVlrEnc"), .Item("DesVlrEnc"), 0)
                                TxIva = If(Not .IsNull("CodTaxIva"), .Item("CodTaxIva"), 0)

                            End With
                        Catch ex As Exception
                        End Try
                    End If
                End If
                dsConsulta.Clear()
            End Using

            ' Here is how the cases are chosen. A finished flag gives F2812. Ordered 10 with
            ' received 10 also gives F2812. Ordered 10 with received 4 gives F4474. Ordered 0 with
            ' received 5 skips the second test because QtdEnc is 0, and gets F4474 from the third.
            ' Only received 0 reaches the dialog.
            If MrkFin Then
                MsgBox(LoadString("F2812"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))

            ElseIf QtdRec >= QtdEnc And QtdEnc <> 0 Then
                MsgBox(LoadString("F2812"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))

            ElseIf QtdRec <> 0 Then
                MsgBox(LoadString("F4474"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))

            Else

                Dim TB = New ArtSubstitutos With {.Tag = "Encomenda"}

                ' AndAlso makes the confirmation appear only after the picker returns OK. The text
                ' reads the picker's first selected row, so that row must exist. DefaultButton2
                ' makes No the default answer.
                If TB.ShowDialog() = DialogResult.OK AndAlso
                   MsgBox(LoadString("F3940") & Environment.NewLine & Environment.NewLine &
                          " - " & LVArtigosEnc.SelectedItems(0).SubItems.Item(1).Text & Environment.NewLine & Environment.NewLine &
                          LoadString("F3941") & Environment.NewLine & Environment.NewLine &
                          " - " & TB.LVArtSubstitutos.SelectedItems(0).SubItems.Item(1).Text,
                          MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2,
                          LoadString("F0020")) = MsgBoxResult.Yes Then

                    ' The detail dialog receives the order, the supplier and the line number. The
                    ' ordered quantity, discount and tax below come from the database row, not
                    ' from the list columns.
                    Dim TD = New RegEncArtSubst With {
                        .CodIntEncomenda = CodIntEncomenda,
                        .CodFornecedor = CodIntFornecedor,
                        .Item = CInt(LVArtigosEnc.SelectedItems(0).Text)}

                    With TD

                        .CodArtigo.Tag = LVArtigosEnc.SelectedItems(0).Tag
                        .CodArtigo.Text = LVArtigosEnc.SelectedItems(0).SubItems.Item(1).Text

                        .CodArtSubstituto.Tag = TB.LVArtSubstitutos.SelectedItems(0).Tag
                        .CodArtSubstituto.Text = TB.LVArtSubstitutos.SelectedItems(0).SubItems.Item(1).Text

                        .QtdArtigo.Tag = QtdEnc
                        .QtdArtigo.Text = QtdEnc
                        .UndArtigo.Text = LVArtigosEnc.SelectedItems(0).SubItems.Item(5).Text

                        .Desconto.Text = TxDsp.ToDecimal()
                        .TXIVA.Text = TxIva.ToDecimal()

                        If .ShowDialog() = DialogResult.OK Then

                            ' After this point the row's Tag holds the substitute's code. Later
                            ' queries built from Tag, such as the one in
                            ' VerificarAcessosUtilizadorArtigo, then look up the substitute.
                            LVArtigosEnc.SelectedItems(0).Tag = TB.LVArtSubstitutos.SelectedItems(0).Tag
                            LVArtigosEnc.SelectedItems(0).SubItems.Item(1).Text = TB.LVArtSubstitutos.SelectedItems(0).SubItems.Item(1).Text

                            LVArtigosEnc.SelectedItems(0).SubItems.Item(6).Text = .CstArtigo.ToString("#,##0.000")
                            ' Column 6 shows the new unit cost with three decimals. Column 8 is
                            ' the line value QtdEnc × CstArtigo × (1 − TxDsp), with the discount
                            ' taken as a fraction. For example, 10 × 2.5 × (1 − 0.1) = 22.5.
                            LVArtigosEnc.SelectedItems(0).SubItems.Item(8).Text = (QtdEnc * .CstArtigo * (1 - TxDsp)).ToDecimal()

                            ' The totals are recalculated only after columns 6 and 8 are updated,
                            ' so they include the new line value. Aplicar is then enabled so the
                            ' change can be saved.
                            CalcularCustoArtigosEnc()

                            Aplicar.Enabled = True

                        End If

                    End With

                End If

            End If

        End If

        ' Every path, including each rejection, returns focus to the item list.
        LVArtigosEnc.Select()
        LVArtigosEnc.Focus()

    End Sub

    ''' <summary>
    ''' Checks the header fields in a fixed order. The first failure shows its message, focuses the
    ''' field at fault and returns False. In the combo fields, "&lt;--&gt;" is treated the same as
    ''' an empty value.
    ''' </summary>
    Function ValidarDados() As Boolean

        Dim StrSql As String = String.Empty

        If CodTipoEncomenda.Text.Trim = "" Or CodTipoEncomenda.Text.Trim = "<-->" Then
            MsgBox(LoadString("F2738"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            CodTipoEncomenda.Focus()
            Return False
        End If

        If CodEstrutura.Text.Trim = "" Then
            MsgBox(LoadString("F2739"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            CodEstrutura.Focus()
            Return False
        End If

        ' Only when Me.Tag starts with "Incluir" or "Repetir" is the number checked as numeric and
        ' unique per order type. Other modes skip this database check.
        If Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag.ToString.StartsWith("Repetir") Then

            If Not IsNumeric(CodEstrutura.Text.Trim) Then
                MsgBox(LoadString("F2739"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
                CodEstrutura.Focus()
                Return False
            End If

            ' IsNumeric accepts decimals, and CInt rounds them. "12.6" is checked as 13, and
            ' "12.5" as 12, because CInt rounds halves to even.
            StrSql = "SELECT UltRqcEnc FROM ReqEnc WHERE CodTipRqc = '" & Funções.FixString(CodTipoEncomenda.Text) &
                     "' AND NroRqcEnc = " & CInt(CodEstrutura.Text())

            Using dsConsulta As DataSet = BDSelect(StrSql)

                If dsConsulta.Tables.Count <> 0 Then
                    If dsConsulta.Tables(0).Rows.Count <> 0 Then
                        MsgBox(LoadString("F2740") & " '" & CodTipoEncomenda.Text.Trim & "-" & CodEstrutura.Text.Trim & "'.",
                               MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, LoadString("F0020"))
                        CodEstrutura.Focus()
                        ' The dataset is cleared both on this early return and on the normal path,
                        ' before Using disposes it.
                        dsConsulta.Clear()
                        Return False
                    End If
                End If
                dsConsulta.Clear()
            End Using
        End If

        If DscEncomenda.Text.Trim = "" Then
            MsgBox(LoadString("F2741"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            DscEncomenda.Focus()
            Return False
        End If

        If CodResponsavel.Text.Trim = "" Or CodResponsavel.Text.Trim = "<-->" Then
            ' The view switches to the first tab and DoEvents lets that page paint before the
            ' modal message appears, so the focus call lands on a visible control. Later checks
            ' repeat this pattern.
            TBEncomenda.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2095"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            CodResponsavel.Focus()
            Return False
        End If

        ' An empty date and an unparseable date get separate messages. The empty check must come
        ' first, because IsDate would also reject an empty string.
        If DataEnc.DateValue = "" Then
            TBEncomenda.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2742"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            DataEnc.Focus()
            Return False
        End If

        If Not IsDate(DataEnc.DateValue) Then
            TBEncomenda.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2743"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
            DataEnc.Focus()
            Return False
        End If

        If DataEncNcs.DateValue = "" Then
            TBEncomenda.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2744"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            DataEncNcs.Focus()
            Return False
        End If

        If Not IsDate(DataEncNcs.DateValue) Then
            TBEncomenda.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2745"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
            DataEncNcs.Focus()
            Return False
        End If

        'Endereço Entrega
        If CodLocalEntrega.Text.Trim = "" Or CodLocalEntrega.Text.Trim = "<-->" Then
            TBEncomenda.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2669"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            CodLocalEntrega.Focus()
            Return False
        End If

        'Cond.Pagamento
        If CodCondPagamento.Text.Trim = "" Or CodCondPagamento.Text.Trim = "<-->" Then
            TBEncomenda.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(LoadString("F2676"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            CodCondPagamento.Focus()
            Return False
        End If

        ' When parameter code 01 is mandatory, AgregaValores decides whether the combo box or the
        ' free-text box is checked. The message shows the label text without its last character,
        ' so "Code:" becomes "Code".
        If EncParam.CodEnc01Obrigatorio Then
            If EncParam.CodEnc01AgregaValores Then
                If CBCodEnc01.Text.Trim = "" Then
                    TBEncomenda.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F3958") & Environment.NewLine & Environment.NewLine &
                           " - " & LBCodEnc01.Text.Remove(LBCodEnc01.Text.Length - 1), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CBCodEnc01.Focus()
                    Return False
                End If
            Else
                If TBCodEnc01.Text.Trim = "" Then
                    TBEncomenda.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F3958") & Environment.NewLine & Environment.NewLine &
                           " - " & LBCodEnc01.Text.Remove(LBCodEnc01.Text.Length - 1), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, LoadString("F0020"))
                    TBCodEnc01.Focus()
                    Return False
                End If
            End If
        End If

        ' Works the same way as code 01, using the code 02 parameters and controls.
        If EncParam.CodEnc02Obrigatorio Then
            If EncParam.CodEnc02AgregaValores Then
                If CBCodEnc02.Text.Trim = "" Then
                    TBEncomenda.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F3958") & Environment.NewLine & Environment.NewLine &
                           " - " & LBCodEnc02.Text.Remove(LBCodEnc02.Text.Length - 1), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, LoadString("F0020"))
                    CBCodEnc02.Focus()
                    Return False
                End If
            Else
                If TBCodEnc02.Text.Trim = "" Then
                    TBEncomenda.SelectedIndex = 0
                    Application.DoEvents()
                    MsgBox(LoadString("F3958") & Environment.NewLine & Environment.NewLine &
                           " - " & LBCodEnc02.Text.Remove(LBCodEnc02.Text.Length - 1), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, LoadString("F0020"))
                    TBCodEnc02.Focus()
                    Return False
                End If
            End If
        End If

        'Dados gerais OK
        Return True

    End Function

    ''' <summary>
    ''' Returns False at the first restriction the row breaks and True otherwise. A null or empty
    ''' field never restricts. The checks run in order: warehouse (item rows only), then entity
    ''' according to FlgTipEnt, then system, then class, family and subfamily (item rows only). The
    ''' row must contain every column read here.
    ''' </summary>
    Function VerificarAcessosUtilizador(DRow As DataRow, Artigo As Boolean) As Boolean

        With DRow

            If Artigo Then
                If Not .IsNull("FlgArmaze") Then
                    If .Item("FlgArmaze") Then
                        If Not .IsNull("CodArmaze") Then
                            If .Item("CodArmaze") <> "" Then
                                ' Unlike the later checks, this one has no count guard. With an
                                ' empty UtilizadorArmazens list, any warehouse-flagged line that
                                ' has a warehouse code is rejected.
                                If UtilizadorArmazens.FirstOrDefault(Function(X) X = .Item("CodArmaze")) Is Nothing Then

                                    Return False

                                End If
                            End If
                        End If
                    End If
                End If
            End If

            If Not .IsNull("FlgTipEnt") Then
                If .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                    If Not .IsNull("CodCenCst") Then
                        If .Item("CodCenCst") <> "" Then
                            ' With a cost-centre login entity, matching is by prefix: login "12"
                            ' admits "12" and "123" but not "21". Otherwise, a user with no
                            ' entities assigned is unrestricted. A user of type "E" is refused
                            ' internal lines, and anyone else must have the cost centre listed.
                            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                                If Not .Item("CodCenCst").ToString.StartsWith(Principal.LoginEntidade.CodeText) Then

                                    Return False

                                End If
                            Else
                                If Principal.Utilizador.NroEntidades <> 0 Then
                                    If Principal.Utilizador.TipoEntidade = "E" Then

                                        Return False
                                    Else
                                        If UtilizadorCentrosCusto.FirstOrDefault(Function(X) X = .Item("CodCenCst")) Is Nothing Then

                                            Return False

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                ' Works the same way as the internal case, but for client-type lines: a "Cliente"
                ' login matches by prefix, a type "I" user is refused, and anyone else must have
                ' the client listed.
                ElseIf .Item("FlgTipEnt").ToString.ToUpper = "E" Then

                    If Not .IsNull("CodCliNte") Then
                        If .Item("CodCliNte") <> "" Then
                            If Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                                If Not .Item("CodCliNte").ToString.StartsWith(Principal.LoginEntidade.CodeText) Then

                                    Return False

                                End If
                            Else
                                If Principal.Utilizador.NroEntidades <> 0 Then
                                    If Principal.Utilizador.TipoEntidade = "I" Then

                                        Return False

                                    Else
                                        If UtilizadorClientes.FirstOrDefault(Function(X) X = .Item("CodCliNte")) Is Nothing Then

                                            Return False

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            If Not .IsNull("CodSistem") Then
                If .Item("CodSistem") <> "" Then
                    ' The system restriction applies only when the user has at least one system
                    ' assigned.
                    If Principal.Utilizador.NroSistemas <> 0 Then
                        If UtilizadorSistemas.FirstOrDefault(Function(X) X = .Item("CodSistem")) Is Nothing Then

                            Return False

                        End If
                    End If
                End If
            End If

            ' The classification check runs only when class, family and subfamily are all present.
            ' A listed entry must match all three together.
            If Artigo Then
                If Not .IsNull("CodClasse") Then
                    If .Item("CodClasse") <> "" Then
                        If Not .IsNull("CodFamLia") Then
                            If .Item("CodFamLia") <> "" Then
                                If Not .IsNull("CodSubFml") Then
                                    If .Item("CodSubFml") <> "" Then
                                        If Principal.Utilizador.NroNormaMateriais <> 0 Then
                                            If UtilizadorNormaMateriais.FirstOrDefault(Function(X) X.CodClasse = .Item("CodClasse") And X.CodFamilia = .Item("CodFamLia") And X.CodSubFamilia = .Item("CodSubFml")) Is Nothing Then

                                                Return False

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        End With

        Return True

    End Function

    ''' <summary>
    ''' Returns True, meaning access allowed, when nothing is selected, when the line number is not
    ''' numeric, or when no row is found. Because of the LEFT JOIN, a line without a master article
    ''' record still returns a row, but its null class fields skip the classification check.
    ''' </summary>
    Function VerificarAcessosUtilizadorArtigo() As Boolean

        Dim StrSql As String = String.Empty
        Dim Acesso As Boolean = True

        If LVArtigosEnc.SelectedItems.Count = 0 Then Return True

        If IsNumeric(LVArtigosEnc.SelectedItems(0).Text) = False Then Return True

        StrSql = "SELECT MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml, ReqEncItem.FlgArmaze, ReqEncItem.CodArmaze, " &
                 "ReqEncItem.CodSistem, ReqEncItem.FlgTipEnt, ReqEncItem.CodCenCst, ReqEncItem.CodCliNte FROM (ReqEncItem " &
                 "LEFT JOIN MestreArtigos ON ReqEncItem.CodArtigo = MestreArtigos.CodArtigo) " &
                 "WHERE ReqEncItem.UltRqcEnc = " & CodIntEncomenda &
                 " AND ReqEncItem.CodTipReg = 'M' AND ReqEncItem.CodArtigo = '" & Funções.FixString(LVArtigosEnc.SelectedItems(0).Tag) &
                 "' AND ReqEncItem.ItmEncArt = " & CInt(LVArtigosEnc.SelectedItems(0).Text)

        Using dsConsulta As DataSet = BDSelect(StrSql)

            If dsConsulta.Tables.Count <> 0 Then
                If dsConsulta.Tables(0).Rows.Count <> 0 Then
                    Acesso = VerificarAcessosUtilizador(dsConsulta.Tables(0).Rows(0), True)
                End If
            End If
            dsConsulta.Clear()
        End Using

        Return Acesso

    End Function

    ''' <summary>
    ''' Runs the checks in order: a supplier is chosen, at least one line exists, every line has a
    ''' numeric value in its checked column, and the supplier has a row in LVConsultas. It then asks
    ''' the user to confirm. Only a Yes answer returns True.
    ''' </summary>
    Function VerificarEmissaoEncomenda() As Boolean

        Dim blnArtigoSelecionado As Boolean = False

        ' Index 0 counts as no supplier, like -1. If the user is already on tab 4, the view stays
        ' there and focus goes to LVConsultas instead of the combo box.
        If CBFornecedor.SelectedIndex = -1 Or CBFornecedor.SelectedIndex = 0 Then
            If TBEncomenda.SelectedIndex <> 4 Then
                TBEncomenda.SelectedIndex = 0
                Application.DoEvents()
            End If
            MsgBox(LoadString("F0398"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            If TBEncomenda.SelectedIndex = 0 Then
                CBFornecedor.Focus()
            Else
                LVConsultas.Select()
                LVConsultas.Focus()
            End If
            Return False
        End If

        If LVArtigosEnc.Items.Count = 0 And LVOutrosEnc.Items.Count = 0 Then
            TBEncomenda.SelectedIndex = 1
            Application.DoEvents()
            MsgBox(LoadString("F2754"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, LoadString("F0020"))
            Return False
        End If

        ' The combo box is set to the supplier's position in Fornecedores before the columns are
        ' read. If the supplier is not found, IndexOf gives -1, which clears the selection.
        CBConsultaArt.SelectedIndex = Fornecedores.IndexOf(CodIntFornecedor)
        If LVArtigosEnc.Items.Count <> 0 Then
            For Each X As ListViewItem In LVArtigosEnc.Items
                ' Column 7 of each item row must be numeric. The first row that fails, for example
                ' one with an empty cell, is selected and scrolled into view, and the check stops
                ' there.
                If Not IsNumeric(X.SubItems.Item(7).Text) Then
                    TBEncomenda.SelectedIndex = 1
                    X.Selected = True : X.Focused = True : X.EnsureVisible()
                    MsgBox(LoadString("F2755") & Environment.NewLine & Environment.NewLine & X.SubItems.Item(1).Text, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
                    LVArtigosEnc.Select()
                    LVArtigosEnc.Focus()
                    Return False
                End If
            Next
        End If

        CBConsultasOutros.SelectedIndex = Fornecedores.IndexOf(CodIntFornecedor)
        If LVOutrosEnc.Items.Count <> 0 Then
            For Each X As ListViewItem In LVOutrosEnc.Items
                ' Rows in the other-charges list are checked in column 4 instead, and the view
                ' switches to tab 2.
                If IsNumeric(X.SubItems.Item(4).Text) = False Then
                    TBEncomenda.SelectedIndex = 2
                    X.Selected = True : X.Focused = True : X.EnsureVisible()
                    MsgBox(LoadString("F2756") & Environment.NewLine & Environment.NewLine & X.SubItems.Item(1).Text, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
                    LVOutrosEnc.Select()
                    LVOutrosEnc.Focus()
                    Return False
                End If
            Next
        End If

        TBEncomenda.SelectedIndex = 4 : Application.DoEvents()

        ' The supplier's row is found by comparing each row's Tag with CodIntFornecedor. If no row
        ' matches, the F0398 message below is shown.
        Dim Sel = LVConsultas.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) X.Tag = CodIntFornecedor)
        If Not Sel Is Nothing Then
            Sel.Selected = True : Sel.Focused = True : Sel.EnsureVisible() : blnArtigoSelecionado = True
        End If

        If blnArtigoSelecionado = False Or LVConsultas.SelectedItems Is Nothing Then
            MsgBox(LoadString("F0398"), MsgBoxStyle.Information + MsgBoxStyle.OkOnly, LoadString("F0020"))
            Return False
        Else
            ' The confirmation shows the supplier name from the combo box and the current Total
            ' text.
            If MsgBox(LoadString("F2752") & Environment.NewLine & Environment.NewLine & " - " & CBFornecedor.Text & Environment.NewLine & Environment.NewLine &
                      LoadString("F2753") & " " & Total.Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, LoadString("F0020")) = MsgBoxResult.Yes Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

End Class
