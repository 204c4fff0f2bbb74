' Shows the articles a caller puts in Artigos, one ListView row each, and fills column 4 of each
' row with a quantity. The quantity comes from It_Req_Saida as stored (OpPedido), from QtdMovArt
' minus the stock for the Armazem code (OpArmazem), or from what the user types (OpUtilizador).
' Column 4 is the state that every handler reads and writes. The caller must set Armazem and
' Artigos before showing the form, because Load builds the rows from them. OK closes the dialog
' only after ValidarDados checks typed values and the user accepts any warning about open
' ItReqCompra lines for the same articles.
Imports ObsaRen

Public Class SelArtQuantidade

    Private ReadOnly DscParam As New DscParametros
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    Private Idioma As Integer = 2

    Private RegArtigo As Artigo = Nothing

    ''' <summary>
    ''' Compared with Artigos.CodArmaze in CalcularQuantidadeArmazem, so it must be set before
    ''' OpArmazem can be chosen.
    ''' </summary>
    Public Armazem As String

    ''' <summary>
    ''' Input list. CodIntPedido, Item and CodArtigo together identify one It_Req_Saida line and one
    ''' ListView row.
    ''' </summary>
    Public Artigos As New List(Of Artigo)

    Private Sub SelArtQuantidade_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Bases de Dados
        Idioma = Propriedades.Idioma
        With Funções
            Text = .LoadString("F3341")
            LBQuantidade.Text = .LoadString("F3341") & ":"
            OpPedido.Text = .LoadString("F3342") & ":"
            OpArmazem.Text = .LoadString("F3343") & ":"
            OpUtilizador.Text = .LoadString("F1132") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        ' Cabeçalho ListView Artigos
        With LVArtigos
            ' Column order is fixed: index 0 is CodIntPedido, 1 is Item, 2 is the description, 3
            ' is the unit, 4 is the quantity. Every handler addresses SubItems(4) and reads 0, 1
            ' and Tag as the row key.
            .Columns.Add(Funções.LoadString("F3182"), 90, HorizontalAlignment.Left) ' Nº Interno do Pedido de Compra
            .Columns.Add(Funções.LoadString("F0102"), 50, HorizontalAlignment.Left) ' Item
            .Columns.Add(Funções.LoadString("F0045"), 275, HorizontalAlignment.Left) ' Artigo
            .Columns.Add(Funções.LoadString("F0166"), 45, HorizontalAlignment.Left) ' UM
            .Columns.Add(Funções.LoadString("F0192"), 90, HorizontalAlignment.Right) ' Quantidade
        End With

        ' Carregar Artigos
        Call CarregarArtigos()

        ' Operação
        OpPedido.Checked = True
        ' The text box stays disabled until OpUtilizador is checked. Setting OpPedido above runs
        ' its CheckedChanged handler whenever the state changes, which fills the quantities.
        QtdUtilizador.Enabled = False

    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub LVArtigos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LVArtigos.SelectedIndexChanged
        ' In OpUtilizador mode, the box mirrors the selected row's quantity. In other modes, or
        ' with no selection, it is blanked.
        QtdUtilizador.Text = If(LVArtigos.SelectedItems.Count <> 0 And OpUtilizador.Checked, LVArtigos.SelectedItems(0).SubItems(4).Text, "")
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' Assigning DialogResult closes the modal form, so a False from ValidarDados keeps it open
        ' for correction.
        If ValidarDados() Then
            DialogResult = DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Recomputes every row from stock and overwrites any quantities the user typed. The box is
    ''' cleared while unfocused, so the TextChanged handler does not write the blank back into a
    ''' row.
    ''' </summary>
    Private Sub OpArmazem_CheckedChanged(sender As Object, e As EventArgs) Handles OpArmazem.CheckedChanged
        If OpArmazem.Checked Then
            If LVArtigos.Items.Count <> 0 Then
                Call CalcularQuantidadeArmazem()
            End If
            QtdUtilizador.Enabled = False
            QtdUtilizador.Text = ""
            LVArtigos.Select()
            LVArtigos.Focus()
        End If
    End Sub

    Private Sub OpPedido_CheckedChanged(sender As Object, e As EventArgs) Handles OpPedido.CheckedChanged
        If OpPedido.Checked Then
            If LVArtigos.Items.Count <> 0 Then
                Call CalcularQuantidadePedido()
            End If
            QtdUtilizador.Enabled = False
            QtdUtilizador.Text = ""
            LVArtigos.Select()
            LVArtigos.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected row's quantity into the box and hands it focus for editing. Edits then
    ''' flow back through TextChanged.
    ''' </summary>
    Private Sub OpUtilizador_CheckedChanged(sender As Object, e As EventArgs) Handles OpUtilizador.CheckedChanged
        If OpUtilizador.Checked Then
            If LVArtigos.SelectedItems.Count <> 0 Then
                QtdUtilizador.Text = LVArtigos.SelectedItems(0).SubItems(4).Text
            End If
            QtdUtilizador.Enabled = True
            QtdUtilizador.Focus()
        End If
    End Sub

    Private Sub QtdUtilizador_GotFocus(sender As Object, e As EventArgs) Handles QtdUtilizador.GotFocus
        QtdUtilizador.SelectAll()
    End Sub

    Private Sub QtdUtilizador_KeyPress(sender As Object, e As KeyPressEventArgs) Handles QtdUtilizador.KeyPress
        ' Whatever character Funções.ValidarNumero returns for the key replaces the typed one
        ' before it reaches the box.
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Numeric text is reformatted in both the box and the selected row. Non-numeric text is left
    ''' as typed, and ValidarDados rejects it in OpUtilizador mode.
    ''' </summary>
    Private Sub QtdUtilizador_LostFocus(sender As Object, e As EventArgs) Handles QtdUtilizador.LostFocus
        If IsNumeric(QtdUtilizador.Text) Then
            QtdUtilizador.Text = Funções.FormatarNumero(QtdUtilizador.Text)
            If LVArtigos.SelectedItems.Count <> 0 Then
                LVArtigos.SelectedItems(0).SubItems(4).Text = Funções.FormatarNumero(QtdUtilizador.Text)
            End If
        End If
    End Sub

    Private Sub QtdUtilizador_TextChanged(sender As Object, e As EventArgs) Handles QtdUtilizador.TextChanged
        ' The Focused check limits write-back to real user edits. Programmatic text changes from
        ' the option handlers or from selection happen without focus and do not touch the row.
        If QtdUtilizador.Focused And LVArtigos.SelectedItems.Count <> 0 Then
            LVArtigos.SelectedItems(0).SubItems(4).Text = QtdUtilizador.Text
        End If
    End Sub

    ''' <summary>
    ''' Builds one OR group per Artigo. For example, two articles give "WHERE ((UltReqInt = 5 AND
    ''' ...) OR (UltReqInt = 7 AND ...))", followed by the Armazem filter. Each matching ListView
    ''' row gets QtdMovArt minus SldExsArt, floored at zero. Rows with no match keep their previous
    ''' text.
    ''' </summary>
    Public Sub CalcularQuantidadeArmazem()

        Dim Where As String = String.Empty
        For Each RegArtigo As Artigo In Artigos
            Where &= If(Where = "", "WHERE (", "OR ") & "(It_Req_Saida.UltReqInt = " & RegArtigo.CodIntPedido & " AND It_Req_Saida.UltReqArt = " & RegArtigo.Item & " AND It_Req_Saida.CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "') "
        Next
        If Not String.IsNullOrEmpty(Where) Then
            ' Trim removes the trailing space, and the added ")" closes the group opened by "WHERE
            ' (".
            Where = Where.Trim & ") "
        End If

        ' Filtering Artigos.CodArmaze in WHERE drops lines whose article has no Artigos record for
        ' this Armazem, even though the join is LEFT. Those rows keep their previous quantity.
        Dim QueryString As String = "SELECT It_Req_Saida.UltReqInt, It_Req_Saida.UltReqArt, It_Req_Saida.CodArtigo, It_Req_Saida.QtdMovArt, Artigos.SldExsArt FROM (It_Req_Saida LEFT JOIN Artigos ON It_Req_Saida.CodArtigo = Artigos.CodArtigo) " & Where & "AND Artigos.CodArmaze = '" & Funções.FixString(Armazem) & "'"
        Using DBAssist = Funções.BDSelect(QueryString)

            If DBAssist.Tables.Count <> 0 Then
                Try
                    For Each List As ListViewItem In LVArtigos.Items
                        ' Guards the CInt calls below. The row key is rebuilt from the zero-padded
                        ' text in columns 0 and 1 plus the raw code in Tag.
                        If IsNumeric(List.Text) AndAlso IsNumeric(List.SubItems(1).Text) AndAlso Not String.IsNullOrEmpty(List.Tag) Then
                            Dim DBRows() As DataRow = DBAssist.Tables(0).Select("UltReqInt = " & CInt(List.Text) & " AND UltReqArt = " & CInt(List.SubItems(1).Text) & " AND CodArtigo = '" & Funções.FixString(CStr(List.Tag)) & "'")
                            If DBRows.Length <> 0 Then
                                ' A null QtdMovArt counts as 0, and a null SldExsArt subtracts
                                ' nothing.
                                Dim Quantidade As Double = If(Not DBRows(0).IsNull("QtdMovArt"), DBRows(0)("QtdMovArt"), 0)
                                If Not DBRows(0).IsNull("SldExsArt") Then
                                    Quantidade -= CDbl(DBRows(0)("SldExsArt"))
                                End If
                                ' Example: QtdMovArt 10 and SldExsArt 4 give 6. With SldExsArt 12
                                ' the result is -2, which is shown as 0.
                                If Quantidade < 0 Then
                                    Quantidade = 0
                                End If
                                List.SubItems(4).Text = Funções.FormatarNumero(Quantidade)
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If

            DBAssist.Clear()

        End Using

    End Sub

    ''' <summary>
    ''' Same key matching as CalcularQuantidadeArmazem, but the stored QtdMovArt is shown unchanged
    ''' and there is no Armazem filter. A null QtdMovArt leaves the row blank.
    ''' </summary>
    Public Sub CalcularQuantidadePedido()

        Dim Where As String = String.Empty
        For Each RegArtigo As Artigo In Artigos
            Where &= If(Where = "", "WHERE (", "OR ") & "(UltReqInt = " & RegArtigo.CodIntPedido & " AND UltReqArt = " & RegArtigo.Item & " AND CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "') "
        Next
        If Not String.IsNullOrEmpty(Where) Then
            Where = Where.Trim & ") "
        End If

        Dim QueryString As String = "SELECT UltReqInt, UltReqArt, CodArtigo, QtdMovArt FROM It_Req_Saida " & Where
        Using DBAssist = Funções.BDSelect(QueryString)

            If DBAssist.Tables.Count <> 0 Then
                Try
                    For Each List As ListViewItem In LVArtigos.Items
                        If IsNumeric(List.Text) AndAlso IsNumeric(List.SubItems(1).Text) AndAlso Not String.IsNullOrEmpty(List.Tag) Then
                            Dim DBRows() As DataRow = DBAssist.Tables(0).Select("UltReqInt = " & CInt(List.Text) & " AND UltReqArt = " & CInt(List.SubItems(1).Text) & " AND CodArtigo = '" & Funções.FixString(CStr(List.Tag)) & "'")
                            If DBRows.Length <> 0 Then
                                List.SubItems(4).Text = If(Not DBRows(0).IsNull("QtdMovArt"), Funções.FormatarNumero(DBRows(0)("QtdMovArt")), "")
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If

            DBAssist.Clear()

        End Using

    End Sub

    ''' <summary>
    ''' One IN query fetches all article descriptions. For codes A and B it becomes "WHERE CodArtigo
    ''' IN ('A', 'B') ". Rows are then built in Artigos order. An Artigo with an empty code or no
    ''' MestreArtigos record gets no row, so the ListView can have fewer rows than Artigos. The same
    ''' code under different CodIntPedido or Item values gives separate rows.
    ''' </summary>
    Public Sub CarregarArtigos()

        Dim Where As String = String.Empty
        For Each RegArtigo As Artigo In Artigos
            Where &= If(String.IsNullOrEmpty(Where), "WHERE CodArtigo IN ('", ", '") & Funções.FixString(RegArtigo.CodArtigo) & "'"
        Next
        If Not String.IsNullOrEmpty(Where) Then
            Where = Where.Trim & ") "
        End If

        ' The description column depends on Idioma, which Load sets before this method runs.
        Dim QueryString As String = "SELECT CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", UndArtigo FROM MestreArtigos " & Where
        Dim Lists As New List(Of ListViewItem)
        Using DBAssist = Funções.BDSelect(QueryString)
            For Each RegArtigo As Artigo In Artigos
                Try
                    If Not String.IsNullOrEmpty(RegArtigo.CodArtigo) AndAlso DBAssist.Tables.Count <> 0 Then
                        Dim DBRows() As DataRow = DBAssist.Tables(0).Select("CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "'")
                        If DBRows.Length <> 0 Then
                            ' CodIntPedido 42 displays as "0000042" and Item 3 as "03". The
                            ' calculations convert these back with CInt to match database rows.
                            Dim List As New ListViewItem With {.Text = RegArtigo.CodIntPedido.ToString("0000000")}
                            With List
                                .SubItems.Add(RegArtigo.Item.ToString("00"))
                                ' Tag keeps the unformatted code. The calculations and
                                ' ValidarDados match rows on it, while column 2 shows the code
                                ' joined with the description.
                                .Tag = RegArtigo.CodArtigo
                                .SubItems.Add(RegArtigo.CodArtigo & DscParam.DscMestreArtigos(DBRows(0), Idioma, True))
                                .SubItems.Add(If(Not DBRows(0).IsNull("UndArtigo") AndAlso DBRows(0)("UndArtigo") <> "", DBRows(0)("UndArtigo"), ""))
                                ' The quantity column starts empty and is filled later by the
                                ' chosen option's calculation.
                                .SubItems.Add("")
                            End With
                            Lists.Add(List)
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next
            DBAssist.Clear()
        End Using

        With LVArtigos
            ' All rows are added at once. Selecting the first item raises SelectedIndexChanged,
            ' which syncs the box with that row.
            .Items.AddRange(Lists.ToArray)
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .Select()
            .Focus()
        End With
        ' Called after the rows exist so the resize can take their content into account.
        Funções.RedimListView(LVArtigos)

    End Sub

    Public Function ValidarDados() As Boolean

        ' Validar Dados
        Dim Where As String = String.Empty
        ' The typed-value check applies only in OpUtilizador mode. It stops at the first row that
        ' is empty or not numeric, selects that row and returns False.
        If OpUtilizador.Checked Then
            For Each List As ListViewItem In LVArtigos.Items
                If String.IsNullOrEmpty(List.SubItems(4).Text) Then
                    MsgBox(Funções.LoadString("F3344"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    List.Selected = True
                    List.Focused = True
                    List.EnsureVisible()
                    Return False
                ElseIf Not IsNumeric(List.SubItems(4).Text) Then
                    MsgBox(Funções.LoadString("F3345"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    List.Selected = True
                    List.Focused = True
                    List.EnsureVisible()
                    Return False
                End If
            Next
        End If
        ' Starts with AND because the list is spliced into the fixed WHERE clause of the
        ' requisition query below.
        For Each RegArtigo As Artigo In Artigos
            Where &= If(String.IsNullOrEmpty(Where), "AND ItReqCompra.CodArtigo IN ('", ", '") & Funções.FixString(RegArtigo.CodArtigo) & "'"
        Next
        If Not String.IsNullOrEmpty(Where) Then
            Where = Where.Trim & ") "
        End If
        If Not String.IsNullOrEmpty(Where) Then
            ' The two query texts differ only in the boolean literal, False versus 0. Both return
            ' ItReqCompra lines of type 'M', not flagged FlgNewArt or FlgArtFim, that have nothing
            ' received or more ordered than received, newest DatNcsPed first.
            If Propriedades.MotorBD = "JET" Then
                Where = "SELECT ItReqCompra.CodArtigo, ReqCompra.NroReqCmp, ReqCompra.DscPedTrb, ReqCompra.DatNcsPed FROM (ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) WHERE ItReqCompra.CodTipReg = 'M' AND (ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = False) " & Where & "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = False) AND (ItReqCompra.QtdArtRec IS NULL OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec)) ORDER BY ReqCompra.DatNcsPed DESC"
            ElseIf Propriedades.MotorBD = "SQL" Then
                Where = "SELECT ItReqCompra.CodArtigo, ReqCompra.NroReqCmp, ReqCompra.DscPedTrb, ReqCompra.DatNcsPed FROM (ItReqCompra LEFT JOIN ReqCompra ON ItReqCompra.UltReqCmp = ReqCompra.UltReqCmp) WHERE ItReqCompra.CodTipReg = 'M' AND (ItReqCompra.FlgNewArt IS NULL OR ItReqCompra.FlgNewArt = 0) " & Where & "AND (ItReqCompra.FlgArtFim IS NULL OR ItReqCompra.FlgArtFim = 0) AND (ItReqCompra.QtdArtRec IS NULL OR (NOT ItReqCompra.QtdArtEnc IS NULL AND NOT ItReqCompra.QtdArtRec IS NULL AND ItReqCompra.QtdArtEnc > ItReqCompra.QtdArtRec)) ORDER BY ReqCompra.DatNcsPed DESC"
            End If
            Using DBAssist = Funções.BDSelect(Where)
                If DBAssist.Tables.Count <> 0 AndAlso DBAssist.Tables(0).Rows.Count <> 0 Then
                    Try
                        For Each List As ListViewItem In LVArtigos.Items
                            ' For each ListView row with matching open lines, the row is selected
                            ' and a Yes/No prompt lists them. Rows sharing a code each prompt
                            ' again.
                            Dim DBRows() As DataRow = DBAssist.Tables(0).Select("CodArtigo = '" & Funções.FixString(CStr(List.Tag)) & "'")
                            If DBRows.Length <> 0 Then
                                List.Selected = True
                                List.Focused = True
                                List.EnsureVisible()
                                Dim Match As Integer = 0, Msg As String = Funções.LoadString("F4291") & Environment.NewLine
                                For Each DBRegisto In DBRows
                                    ' At most 10 entries are listed. Match still counts every
                                    ' matching line, including those without NroReqCmp. With 13
                                    ' matches, the message ends with "13 " and the F3273 text.
                                    If Match < 10 AndAlso Not DBRegisto.IsNull("NroReqCmp") AndAlso DBRegisto("NroReqCmp") <> "" Then
                                        Msg &= Environment.NewLine & " - " & DBRegisto("NroReqCmp") & If(Not DBRegisto.IsNull("DscPedTrb") AndAlso DBRegisto("DscPedTrb") <> "", " - " & DBRegisto("DscPedTrb"), "")
                                        Msg &= If(Not DBRegisto.IsNull("DatNcsPed"), " (" & CDate(DBRegisto("DatNcsPed")).ToString(Propriedades.DateFormat & " HH:mm") & ")", "")
                                    End If
                                    Match += 1
                                Next
                                If Match > 10 Then
                                    Msg &= Environment.NewLine & Environment.NewLine & Match & " " & Funções.LoadString("F3273")
                                End If
                                ' The default button is No. Any answer other than Yes cancels the
                                ' OK and keeps the dialog open.
                                If MsgBox(Msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) <> MsgBoxResult.Yes Then
                                    DBAssist.Clear()
                                    Return False
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
                DBAssist.Clear()
            End Using
        End If

        ' Reached when the typed quantities pass and the user answered Yes to every prompt, or
        ' when no open lines were found.
        Return True

    End Function

    ''' <summary>
    ''' Input record supplied by the caller. CodIntPedido and Item are matched against UltReqInt and
    ''' UltReqArt in It_Req_Saida, and CodArtigo against the article tables.
    ''' </summary>
    Public Class Artigo

        Public Property CodIntPedido As Integer

        Public Property Item As Integer

        Public Property CodArtigo As String

    End Class

End Class
