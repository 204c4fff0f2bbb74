' Refreshes the list LVPedidos from the database on a background worker, in one of two modes
' chosen by Modulo: whole requests ("Pedidos") or the article lines of requests ("Artigos"). The
' query runs on the worker thread. A single Invoke then hands every list, label and status-bar
' update to the form's thread. Existing rows are matched by their zero-padded number and rewritten
' only where a value changed, new rows are appended, and rows the query no longer returns are
' removed unless a cancellation is pending. Tallies gathered in TotPedidos along the way feed the
' status labels at the end, so the tallies are reset first on every run.
Imports System.IO.IsolatedStorage
Imports System.Reflection.Assembly
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.ApplicationServices.ApplicationBase
Imports System.Runtime.InteropServices
Imports WindowsControl.Funções
Imports WindowsControl.Constantes
Imports System.ComponentModel
Imports MWW5G.Funções
Imports ObjectListView
Imports Microsoft.VisualBasic.CompilerServices

Partial Public Class PedidosMat
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Works in three phases: build and run the query for the current Modulo, merge its rows into
    ''' LVPedidos, then drop stale rows and refresh the labels. The snapshot of current rows is
    ''' taken inside the Invoke so it is read on the form's thread. Any exception raised in the UI
    ''' part comes back out of Invoke and leaves this handler.
    ''' </summary>
    Private Sub BWActualizarPedidos_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BWActualizarPedidos.DoWork
        Dim SQL As String = String.Empty
        Dim DscSql As String = String.Empty
        Dim DatSql As DateTime = Nothing
        Dim Ds As New DataSet
        Dim Index As Integer = 0
        Dim ListNroPedidos As New List(Of String)
        Dim ListPedidos As New List(Of PedItems)
        Dim ListArtigos As New List(Of PedItems)
        Dim LstNroPedido As New List(Of Integer)
        Dim Art As New PedItems
        Dim QtdMovArt As Double = 0
        Dim QtdFornec As Double = 0
        Dim AddNewArt As Boolean = True ' Variável que permite adicionar um novo artigo ao dataset
        Dim Encontrado As Boolean = False ' Variável que permite saber se o artigo já foi inserido na listview
        Dim CodArtigo As String = String.Empty ' Variável que permite armazenar o CodArtigo
        ' TPedidos is stopped through the form's thread before any work starts, and nothing in
        ' this handler starts it again.
        Invoke(Sub() TPedidos.Stop())

        ' Every branch below only adds to these tallies, so they must start at zero or the labels
        ' would carry counts from the previous refresh.
        With TotPedidos
            .NovosPedidos = 0
            .NroPendentes = 0
            .NroAprovados = 0
            .NroRejeitados = 0
            .NroAtendimento = 0
            .NroAtendidos = 0
            .NroConcluidos = 0
            .NroRecParciais = 0
            .NroRecTotais = 0
        End With

        '''''''''''''''''''''
        ' Pedidos completos '
        '''''''''''''''''''''

        If Modulo = "Pedidos" And CondPedidos <> "" Then
            ' The trailing AND clauses need CondPedidos or CondLoginEntidade to have opened a
            ' WHERE clause already. Rows are kept for internal requests (FlgTipEnt 'I') and for
            ' external ones whose Forneced row has CodTipEnt 'C'. DISTINCT applies to the whole
            ' selected row, and no It_Req_Saida column is selected, so the repeated rows from that
            ' join are identical and collapse to one per request.
            SQL = "SELECT DISTINCT(Req_Saida.UltReqInt), Req_Saida.NroReqInt, Req_Saida.CodFunCnr, Funcionario.NomFunCnr, Req_Saida.DscPedTrb, Req_Saida.CodOrdClb, Calibra.DscOrdClb, Req_Saida.CodObjeto, " &
                  "Objectos.DscObjeto, Req_Saida.FlgTipEnt, Req_Saida.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Req_Saida.CodCliNte, Forneced.NomFtsFcd, Req_Saida.DatNcsPed, " &
                  "Req_Saida.StaPedTrb, Req_Saida.FlgNovoPt, Req_Saida.FlgBakMsg FROM ((((((Req_Saida LEFT JOIN Funcionario ON Req_Saida.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN " &
                  "Calibra ON Req_Saida.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Req_Saida.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON " &
                  "Req_Saida.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Req_Saida.CodCliNte = Forneced.CodForNcd) LEFT JOIN It_Req_Saida ON Req_Saida.UltReqInt = " &
                  "It_Req_Saida.UltReqInt) " & CondPedidos & CondLoginEntidade & "AND ((Req_Saida.FlgTipEnt = 'I') OR (Req_Saida.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) "

            Ds = BDSelect(SQL)

            '''''''''''''''''''''
            ' Pedidos de Artigos '
            '''''''''''''''''''''

        ElseIf Modulo = "Artigos" And CondPedidos <> "" And CondPedidosArtigos <> "" Then
            ' Returns one row per It_Req_Saida line together with its request. Because ItReqCompra
            ' is joined on both request and article, a line with several ItReqCompra rows comes
            ' back several times, differing in QtdArtEnc, which is why ListPedidos sums them
            ' later. When NroNormaMateriais is nonzero, only articles whose class, family and
            ' subfamily are linked in ARQ03Func to the user's CodFuncionario are kept, the code
            ' going through FixString before it is concatenated. Requests with StaPedTrb 'P' or
            ' 'N' are excluded.
            SQL = "SELECT DISTINCT Req_Saida.UltReqInt, Req_Saida.NroReqInt, Req_Saida.DatNcsPed, It_Req_Saida.UltReqArt, It_Req_Saida.FlgNewArt, It_Req_Saida.CodArtigo," & DscParam.DscMestreArtigos(Idioma) &
                  ", It_Req_Saida.CodNewArt, It_Req_Saida.DscNewArt, MestreArtigos.UndArtigo, It_Req_Saida.UndNewArt, It_Req_Saida.QtdMovArt, ItReqCompra.QtdArtEnc, It_Req_Saida.QtdFornec, " &
                  "It_Req_Saida.FlgArtFim, It_Req_Saida.PriPedTrb, Req_Saida.CodOrdClb, Calibra.DscOrdClb, Req_Saida.CodObjeto, Objectos.DscObjeto, Req_Saida.FlgTipEnt, Req_Saida.CodCenCst, " & _
                  DscParam.DscCentroCusto(Idioma) & ", Req_Saida.CodCliNte, Forneced.NomFtsFcd, Req_Saida.FlgNovoPt, Req_Saida.FlgBakMsg FROM " &
                  "((((((((It_Req_Saida LEFT JOIN Req_Saida ON It_Req_Saida.UltReqInt = Req_Saida.UltReqInt) LEFT JOIN MestreArtigos ON " &
                  "It_Req_Saida.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN ItReqCompra ON It_Req_Saida.UltReqInt = ItReqCompra.UltReqInt AND " &
                  "It_Req_Saida.CodArtigo = ItReqCompra.CodArtigo) LEFT JOIN Calibra ON Req_Saida.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON " &
                  "Req_Saida.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Req_Saida.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON " &
                  "Req_Saida.CodCliNte = Forneced.CodForncd) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND " &
                  "MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " & CondPedidos & CondPedidosArtigos &
                  CondLoginEntidade & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & FixString(Principal.Utilizador.CodFuncionario) & "' ", "") &
                  "AND (Req_Saida.CodCliNte IS NULL OR Req_Saida.CodCliNte = '' OR (Req_Saida.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) AND (Req_Saida.StaPedTrb <> 'P' AND Req_Saida.StaPedTrb <> 'N') "

            Ds = BDSelect(SQL)
        End If

        ' The list, its labels and the status bar belong to the form's thread: the rest runs there.
        Invoke(Sub()

        'RESULTADOS NOS PEDIDOS '

        If Modulo = "Pedidos" Then
            ' Snapshot of the numbers currently shown. Each number the query returns is taken out
            ' of it below, so whatever remains at the end marks a row to remove.
            ListNroPedidos.Clear()
            For Each item As ListViewItem In LVPedidos.Items
                ListNroPedidos.Add(item.Text)
            Next

        ElseIf Modulo = "Artigos" Then
            ' Same snapshot for Artigos mode, keyed by the request number parsed back from the
            ' seven-digit text and the two-digit line text of column 2, so "0000042" and "03"
            ' become 42 and "03".
            ListArtigos.Clear()
            For Each item As ListViewItem In LVPedidos.Items
                ' CInt needs every row's text to be numeric, which holds for rows this handler
                ' adds.
                ListArtigos.Add(New PedItems With {.CodIntPedido = CInt(item.Text), .Item = item.SubItems(2).Text})
            Next
        End If

        ' When the mode's conditions were empty no query ran and Ds has zero tables. The row loops
        ' are then skipped and, in Pedidos mode, the removal pass below deletes every row that was
        ' listed.
        If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
            Try
                '''''''''''''''''''''
                ' Pedidos completos '
                '''''''''''''''''''''

                If Modulo = "Pedidos" Then

                    ' A pending cancellation turns each remaining row into a no-op instead of
                    ' leaving the loop. Rows missing UltReqInt or NroReqInt are skipped.
                    For Each Dr As DataRow In Ds.Tables(0).Rows
                        If Not BWActualizarPedidos.CancellationPending AndAlso Not Dr.IsNull("UltReqInt") AndAlso Not Dr.IsNull("NroReqInt") Then

                            ' NroReqInt is shown as seven digits, so 42 becomes "0000042". That
                            ' text is the key shared by the snapshot, the search and new rows. A
                            ' number found here is dropped from the snapshot so the removal pass
                            ' keeps its row.
                            If ListNroPedidos.IndexOf(CInt(Dr.Item("NroReqInt")).ToString("0000000")) <> -1 Then
                                ListNroPedidos.RemoveAt(ListNroPedidos.IndexOf(CInt(Dr.Item("NroReqInt")).ToString("0000000")))
                                Index = LVPedidos.FindItemWithText(CInt(Dr.Item("NroReqInt")).ToString("0000000"), False, 0).Index
                            Else
                                ' New rows carry UltReqInt in Tag and five empty subitems for
                                ' columns 1 to 5, which the steps below then fill exactly as for
                                ' existing rows.
                                Dim Item As New ListViewItem With {.Tag = Dr.Item("UltReqInt"), .Text = CInt(Dr.Item("NroReqInt")).ToString("0000000")}
                                With Item
                                    .SubItems.Add("")
                                    .SubItems.Add("")
                                    .SubItems.Add("")
                                    .SubItems.Add("")
                                    .SubItems.Add("")
                                End With

                                LVPedidos.Items.Add(Item)
                                Index = LVPedidos.FindItemWithText(CInt(Dr.Item("NroReqInt")).ToString("0000000"), False, 0).Index
                            End If

                            Dim Text As String = ""

                            ' Column 1 holds CodFunCnr, followed by " - " and NomFunCnr only when
                            ' a name is present. With no code the column is cleared.
                            If Not Dr.IsNull("CodFunCnr") AndAlso Dr.Item("CodFunCnr") <> "" Then
                                Text = Dr.Item("CodFunCnr") & (If(Not Dr.IsNull("NomFunCnr") AndAlso Dr.Item("NomFunCnr") <> "", " - " & Dr.Item("NomFunCnr"), ""))
                            End If

                            ' Assigning only on change leaves unchanged rows untouched on each
                            ' refresh. The same compare-then-set pattern repeats for every column,
                            ' colour, image and font below.
                            If LVPedidos.Items(Index).SubItems(1).Text <> Text Then
                                LVPedidos.Items(Index).SubItems(1).Text = Text
                            End If

                            ' A null or empty DscPedTrb does not clear column 2, so the previous
                            ' text stays.
                            If Not Dr.IsNull("DscPedTrb") AndAlso Dr.Item("DscPedTrb") <> "" Then
                                If LVPedidos.Items(Index).SubItems(2).Text <> Dr.Item("DscPedTrb") Then
                                    LVPedidos.Items(Index).SubItems(2).Text = Dr.Item("DscPedTrb")
                                End If
                            End If
                            'Descrição do Pedido '
                            'Descrição da item do pedido'
                            Text = ""

                            ' Column 3 joins up to three parts with " / ". For example, CodOrdClb
                            ' "OC1" without description, CodObjeto "OB2" with DscObjeto "Pump",
                            ' and FlgTipEnt "E" with CodCliNte "C9" and no name give "OC1 / OB2 -
                            ' Pump / C9".
                            If Not Dr.IsNull("CodOrdClb") AndAlso Dr.Item("CodOrdClb") <> "" Then
                                Text = Dr.Item("CodOrdClb") & (If(Not Dr.IsNull("DscOrdClb") AndAlso Dr.Item("DscOrdClb") <> "", " - " & Dr.Item("DscOrdClb"), ""))
                            End If
                            If Not Dr.IsNull("CodObjeto") AndAlso Dr.Item("CodObjeto") <> "" Then
                                Text &= (If(Text <> "", " / ", "")) & Dr.Item("CodObjeto") & (If(Not Dr.IsNull("DscObjeto") AndAlso Dr.Item("DscObjeto") <> "", " - " & Dr.Item("DscObjeto"), ""))
                            End If
                            ' Only one of the cost-centre part or the customer part is added,
                            ' chosen case-insensitively by FlgTipEnt. Any other value adds
                            ' neither.
                            If Not Dr.IsNull("FlgTipEnt") AndAlso Dr.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                If Not Dr.IsNull("CodCenCst") AndAlso Dr.Item("CodCenCst") <> "" Then
                                    Text &= (If(Text <> "", " / ", "")) & Dr.Item("CodCenCst") & DscParam.DscCentroCusto(Dr, Idioma, True)
                                End If
                            ElseIf Not Dr.IsNull("FlgTipEnt") AndAlso Dr.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                If Not Dr.IsNull("CodCliNte") AndAlso Dr.Item("CodCliNte") <> "" Then
                                    Text &= (If(Text <> "", " / ", "")) & Dr.Item("CodCliNte") & (If(Not Dr.IsNull("NomFtsFcd") AndAlso Dr.Item("NomFtsFcd") <> "", " - " & Dr.Item("NomFtsFcd"), ""))
                                End If
                            End If

                            If LVPedidos.Items(Index).SubItems(3).Text <> Text Then
                                LVPedidos.Items(Index).SubItems(3).Text = Text
                            End If

                            ' The fallback Nothing is DateTime.MinValue for a DateTime, so a null
                            ' DatNcsPed fails the check below and leaves column 4 unchanged.
                            DatSql = If(Not Dr.IsNull("DatNcsPed"), Dr.Item("DatNcsPed"), Nothing)

                            ' The date is shown in Propriedades.DateFormat followed by 24-hour
                            ' time.
                            If DatSql <> Nothing AndAlso LVPedidos.Items(Index).SubItems(4).Text <> DatSql.ToString(Propriedades.DateFormat & " HH:mm") Then
                                LVPedidos.Items(Index).SubItems(4).Text = DatSql.ToString(Propriedades.DateFormat & " HH:mm")
                            End If

                            Text = ""

                            ' StaPedTrb picks the column 5 text, an image index from 0 to 5 and
                            ' the tally to raise, and N, T and H rows are greyed. An unlisted code
                            ' or a null status clears column 5, counts nothing and keeps the
                            ' previous colour and image.
                            If Not Dr.IsNull("StaPedTrb") Then
                                Select Case Dr.Item("StaPedTrb").ToString.ToUpper
                                    Case "P"
                                        Text = LoadString("F1668")
                                        If LVPedidos.Items(Index).ForeColor <> SystemColors.WindowText Then LVPedidos.Items(Index).ForeColor = SystemColors.WindowText
                                        If LVPedidos.Items(Index).ImageIndex <> 0 Then LVPedidos.Items(Index).ImageIndex = 0
                                        TotPedidos.NroPendentes += 1
                                    Case "A"
                                        Text = LoadString("F1669")
                                        If LVPedidos.Items(Index).ForeColor <> SystemColors.WindowText Then LVPedidos.Items(Index).ForeColor = SystemColors.WindowText
                                        If LVPedidos.Items(Index).ImageIndex <> 1 Then LVPedidos.Items(Index).ImageIndex = 1
                                        TotPedidos.NroAprovados += 1
                                    Case "N"
                                        Text = LoadString("F1670")
                                        If LVPedidos.Items(Index).ForeColor <> Color.Gray Then LVPedidos.Items(Index).ForeColor = Color.Gray
                                        If LVPedidos.Items(Index).ImageIndex <> 2 Then LVPedidos.Items(Index).ImageIndex = 2
                                        TotPedidos.NroRejeitados += 1
                                    Case "E"
                                        Text = LoadString("F1671")
                                        If LVPedidos.Items(Index).ForeColor <> SystemColors.WindowText Then LVPedidos.Items(Index).ForeColor = SystemColors.WindowText
                                        If LVPedidos.Items(Index).ImageIndex <> 3 Then LVPedidos.Items(Index).ImageIndex = 3
                                        TotPedidos.NroAtendimento += 1
                                    Case "T"
                                        Text = LoadString("F1672")
                                        If LVPedidos.Items(Index).ForeColor <> Color.Gray Then LVPedidos.Items(Index).ForeColor = Color.Gray
                                        If LVPedidos.Items(Index).ImageIndex <> 4 Then LVPedidos.Items(Index).ImageIndex = 4
                                        TotPedidos.NroAtendidos += 1
                                    Case "H"
                                        Text = LoadString("F1673")
                                        If LVPedidos.Items(Index).ForeColor <> Color.Gray Then LVPedidos.Items(Index).ForeColor = Color.Gray
                                        If LVPedidos.Items(Index).ImageIndex <> 5 Then LVPedidos.Items(Index).ImageIndex = 5
                                        TotPedidos.NroConcluidos += 1
                                End Select
                            End If

                            If LVPedidos.Items(Index).SubItems(5).Text <> Text Then
                                LVPedidos.Items(Index).SubItems(5).Text = Text
                            End If
                            'FlgNovoPt

                            If Not Dr.IsNull("FlgNovoPt") AndAlso CBool(Dr.Item("FlgNovoPt")) Then

                                ' NovosPedidos keeps each flagged request number only once, even
                                ' across refreshes, while the tally counts every flagged row of
                                ' this run.
                                If NovosPedidos.IndexOf(Dr.Item("NroReqInt")) = -1 Then
                                    NovosPedidos.Add(Dr.Item("NroReqInt"))
                                End If

                                TotPedidos.NovosPedidos += 1

                                ' The bold font is built from the list's own font name and size.
                                If LVPedidos.Items(Index).Font.Bold = False Then LVPedidos.Items(Index).Font = New System.Drawing.Font((LVPedidos.Font.Name), LVPedidos.Font.Size, FontStyle.Bold)

                            ElseIf Not Dr.IsNull("FlgBakMsg") AndAlso CBool(Dr.Item("FlgBakMsg")) Then

                                ' FlgBakMsg also bolds the row and counts as new, but its number
                                ' is not added to NovosPedidos.
                                TotPedidos.NovosPedidos += 1

                                If LVPedidos.Items(Index).Font.Bold = False Then LVPedidos.Items(Index).Font = New System.Drawing.Font((LVPedidos.Font.Name), LVPedidos.Font.Size, FontStyle.Bold)

                            Else

                                ' Rows with neither flag go back to regular, so bold clears on a
                                ' later refresh once both flags are reset.
                                If LVPedidos.Items(Index).Font.Bold = True Then LVPedidos.Items(Index).Font = New System.Drawing.Font((LVPedidos.Font.Name), LVPedidos.Font.Size, Drawing.FontStyle.Regular)

                            End If
                        End If

                    Next
                    ''''''''''''''''''''''''''''''''
                    ' Pedidos apenas com artigos   '
                    ''''''''''''''''''''''''''''''''
                ElseIf Modulo = "Artigos" Then

                    ' Rows missing UltReqInt or UltReqArt are skipped, and a pending cancellation
                    ' makes every remaining row a no-op.
                    For Each Dr As DataRow In Ds.Tables(0).Rows

                        If Not BWActualizarPedidos.CancellationPending AndAlso Not Dr.IsNull("UltReqInt") AndAlso Not Dr.IsNull("UltReqArt") Then
                            ' Encontrado is reset for each row, because a leftover True would
                            ' write this row over the previous row's line.
                            Encontrado = False

                            ' Looks for the request and line pair in the snapshot, then for the
                            ' list row with the matching seven-digit text and two-digit column 2.
                            For Each Art In ListArtigos

                                If Art.CodIntPedido = CInt(Dr.Item("UltReqInt")) And Art.Item = Dr.Item("UltReqArt") Then
                                    For Each item As ListViewItem In LVPedidos.Items
                                        If item.Text = CInt(Dr.Item("UltReqInt")).ToString("0000000") And item.SubItems(2).Text = CInt(Dr.Item("UltReqArt")).ToString("00") Then
                                            Index = item.Index
                                            ' Removing from ListArtigos while it is being
                                            ' enumerated works only because the two Exit For
                                            ' statements leave both loops at once. Without them,
                                            ' the next step of the outer For Each would throw.
                                            ListArtigos.Remove(Art)
                                            Encontrado = True
                                            Exit For
                                        End If
                                    Next
                                    Exit For
                                End If
                            Next

                            ' A new row is added for a line not yet listed, and also for a
                            ' snapshot entry with no matching list row.
                            If Encontrado = False Then

                                ' Here the text is the seven-digit UltReqInt, not NroReqInt as in
                                ' Pedidos mode. Column 2 gets UltReqArt as two digits, so 3
                                ' becomes "03", and the nine subitems give columns 1 to 9.
                                Dim Item As New ListViewItem With {.Tag = Dr.Item("UltReqInt"), .Text = CInt(Dr.Item("UltReqInt")).ToString("0000000")}

                                With Item
                                    .SubItems.Add("")
                                    .SubItems.Add(CInt(Dr.Item("UltReqArt")).ToString("00"))
                                    .SubItems.Add("")
                                    .SubItems.Add("")
                                    .SubItems.Add("")
                                    .SubItems.Add("")
                                    .SubItems.Add("")
                                    .SubItems.Add("")
                                    .SubItems.Add("")
                                End With

                                LVPedidos.Items.Add(Item)
                                Index = LVPedidos.Items.IndexOf(Item)
                            End If

                            ' Collects each UltReqInt of this run once. The list is cleared at the
                            ' end.
                            If LstNroPedido.IndexOf(CInt(Dr.Item("UltReqInt"))) = -1 Then
                                LstNroPedido.Add(CInt(Dr.Item("UltReqInt")))
                            End If

                            DatSql = If(Not Dr.IsNull("DatNcsPed"), Dr.Item("DatNcsPed"), Nothing)

                            ' A null date again falls to DateTime.MinValue and leaves column 1 as
                            ' it is.
                            If DatSql <> Nothing AndAlso LVPedidos.Items(Index).SubItems(1).Text <> DatSql.ToString(Propriedades.DateFormat & " HH:mm") Then
                                LVPedidos.Items(Index).SubItems(1).Text = DatSql.ToString(Propriedades.DateFormat & " HH:mm")
                            End If

                            If Not Dr.IsNull("UltReqArt") Then
                                If LVPedidos.Items(Index).SubItems(2).Text <> CInt(Dr.Item("UltReqArt")).ToString("00") Then
                                    LVPedidos.Items(Index).SubItems(2).Text = CInt(Dr.Item("UltReqArt")).ToString("00")
                                End If
                            End If
                            'Código do Artigo '
                            DscSql = ""
                            CodArtigo = ""
                            ' A null FlgNewArt counts as an existing article, shown as CodArtigo
                            ' followed by the description DscParam builds from the row.
                            If Dr.IsNull("FlgNewArt") Or (Not Dr.IsNull("FlgNewArt") AndAlso Not CBool(Dr.Item("FlgNewArt"))) Then
                                If Not Dr.IsNull("CodArtigo") AndAlso Dr.Item("CodArtigo") <> "" Then
                                    CodArtigo = Dr.Item("CodArtigo")
                                    DscSql = Dr.Item("CodArtigo") & DscParam.DscMestreArtigos(Dr, Idioma, True)
                                End If

                            ElseIf Not Dr.IsNull("FlgNewArt") AndAlso CBool(Dr.Item("FlgNewArt")) Then
                                'Novo Artigo
                                If Not Dr.IsNull("CodNewArt") AndAlso Dr.Item("CodNewArt") <> "" Then
                                    'Codigo e Descrição do Artigo
                                    DscSql = LoadString("F3201") & " (" & Dr.Item("CodNewArt") & (If(Not Dr.IsNull("DscNewArt") AndAlso Dr.Item("DscNewArt") <> "", " - " & Dr.Item("DscNewArt"), "")) & ")"
                                Else
                                    ' A new article without CodNewArt shows only the loaded text.
                                    ' With one, the code and an optional DscNewArt follow in
                                    ' parentheses, for example "(N1 - Bolt)".
                                    DscSql = LoadString("F3201")
                                End If

                            End If

                            If LVPedidos.Items(Index).SubItems(3).Text <> DscSql Then
                                LVPedidos.Items(Index).SubItems(3).Text = DscSql
                                ' The Tag keeps the plain CodArtigo, which is empty for new
                                ' articles, and is refreshed only when the column text changes.
                                LVPedidos.Items(Index).SubItems(3).Tag = CodArtigo
                            End If
                            'Quantidade Pedida'
                            QtdMovArt = If(Not Dr.IsNull("QtdMovArt"), Dr.Item("QtdMovArt"), 0)
                            ' Quantities are compared as formatted text, so only a change visible
                            ' after FormatarNumero triggers a write.
                            If LVPedidos.Items(Index).SubItems(4).Text <> FormatarNumero(QtdMovArt) Then
                                LVPedidos.Items(Index).SubItems(4).Text = FormatarNumero(QtdMovArt)
                            End If

                            ' AddNewArt turns True when an earlier row of this run already opened
                            ' a ListPedidos entry for the same request and line, which happens
                            ' when ItReqCompra yields several rows for one article. Every tally
                            ' below is guarded by Not AddNewArt so such a line is counted once.
                            AddNewArt = False
                            Art = New PedItems

                            For Each itm As PedItems In ListPedidos
                                If itm.CodIntPedido = CInt(Dr.Item("UltReqInt")) And itm.Item = CInt(Dr.Item("UltReqArt")).ToString("00") Then
                                    Art = itm
                                    AddNewArt = True
                                    Exit For
                                End If
                            Next
                            'Quantidade Encomendada'
                            If Not AddNewArt Then
                                ' For a pair seen the first time, the entry starts at 0 and is
                                ' appended only after this row's QtdArtEnc is added. A null
                                ' QtdArtEnc adds nothing.
                                Art.CodIntPedido = CInt(Dr.Item("UltReqInt"))
                                Art.Item = CInt(Dr.Item("UltReqArt")).ToString("00")
                                Art.QtdEncomendada = 0
                            End If

                            If Not Dr.IsNull("QtdArtEnc") Then
                                Art.QtdEncomendada += CDbl(Dr.Item("QtdArtEnc"))
                            End If

                            If Not AddNewArt Then
                                ListPedidos.Add(Art)
                            End If
                            'Quantidade Fornecida'
                            QtdFornec = If(Not Dr.IsNull("QtdFornec"), Dr.Item("QtdFornec"), 0)
                            ' Column 6 shows QtdFornec, with null counted as 0. The status
                            ' branches below use this same value.
                            If LVPedidos.Items(Index).SubItems(6).Text <> FormatarNumero(QtdFornec) Then
                                LVPedidos.Items(Index).SubItems(6).Text = FormatarNumero(QtdFornec)
                            End If

                            'Unidade do Artigo'
                            If Dr.IsNull("FlgNewArt") Or (Not Dr.IsNull("FlgNewArt") AndAlso Not CBool(Dr.Item("FlgNewArt"))) Then

                                ' The unit comes from MestreArtigos for existing articles and from
                                ' UndNewArt for new ones, and is empty when null.
                                DscSql = If(Not Dr.IsNull("UndArtigo"), Dr.Item("UndArtigo"), "")

                            ElseIf Not Dr.IsNull("FlgNewArt") AndAlso CBool(Dr.Item("FlgNewArt")) Then

                                DscSql = If(Not Dr.IsNull("UndNewArt"), Dr.Item("UndNewArt"), "")

                            End If

                            If LVPedidos.Items(Index).SubItems(7).Text <> DscSql Then
                                LVPedidos.Items(Index).SubItems(7).Text = DscSql
                            End If
                            'Prioridade'

                            DscSql = LoadString("F1653")

                            ' DscSql starts as the text used for 2, so a null PriPedTrb or a value
                            ' outside 0 to 3 shows the same as 2.
                            If Not Dr.IsNull("PriPedTrb") Then
                                Select Case CInt(Dr.Item("PriPedTrb"))
                                    Case 0
                                        DscSql = LoadString("F1651")
                                    Case 1
                                        DscSql = LoadString("F1652")
                                    Case 2
                                        DscSql = LoadString("F1653")
                                    Case 3
                                        DscSql = LoadString("F1667")
                                End Select
                            End If

                            If LVPedidos.Items(Index).SubItems(8).Text <> DscSql Then
                                LVPedidos.Items(Index).SubItems(8).Text = DscSql
                            End If

                            DscSql = ""

                            ' Column 9 is built exactly like column 3 in Pedidos mode: the order,
                            ' the object, then either the cost centre or the customer, joined with
                            ' " / ".
                            If Not Dr.IsNull("CodOrdClb") AndAlso Dr.Item("CodOrdClb") <> "" Then
                                DscSql = Dr.Item("CodOrdClb") & (If(Not Dr.IsNull("DscOrdClb") AndAlso Dr.Item("DscOrdClb") <> "", " - " & Dr.Item("DscOrdClb"), ""))
                            End If
                            If Not Dr.IsNull("CodObjeto") AndAlso Dr.Item("CodObjeto") <> "" Then
                                DscSql &= (If(DscSql <> "", " / ", "")) & Dr.Item("CodObjeto") & (If(Not Dr.IsNull("DscObjeto") AndAlso Dr.Item("DscObjeto") <> "", " - " & Dr.Item("DscObjeto"), ""))
                            End If
                            If Not Dr.IsNull("FlgTipEnt") AndAlso Dr.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                If Not Dr.IsNull("CodCenCst") AndAlso Dr.Item("CodCenCst") <> "" Then
                                    DscSql &= (If(DscSql <> "", " / ", "")) & Dr.Item("CodCenCst") & DscParam.DscCentroCusto(Dr, Idioma, True)
                                End If
                            ElseIf Not Dr.IsNull("FlgTipEnt") AndAlso Dr.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                If Not Dr.IsNull("CodCliNte") AndAlso Dr.Item("CodCliNte") <> "" Then
                                    DscSql &= (If(DscSql <> "", " / ", "")) & Dr.Item("CodCliNte") & (If(Not Dr.IsNull("NomFtsFcd") AndAlso Dr.Item("NomFtsFcd") <> "", " - " & Dr.Item("NomFtsFcd"), ""))
                                End If
                            End If

                            If LVPedidos.Items(Index).SubItems(9).Text <> DscSql Then
                                LVPedidos.Items(Index).SubItems(9).Text = DscSql
                            End If
                            'Estado do Pedido'
                            If Not Dr.IsNull("FlgArtFim") AndAlso CBool(Dr.Item("FlgArtFim")) Then

                                ' A line with FlgArtFim set is greyed with image 1 and counts in
                                ' NroRecTotais whatever its quantities.
                                If LVPedidos.Items(Index).ForeColor <> Color.Gray Then LVPedidos.Items(Index).ForeColor = Color.Gray
                                If LVPedidos.Items(Index).ImageIndex <> 1 Then LVPedidos.Items(Index).ImageIndex = 1
                                If Not AddNewArt Then TotPedidos.NroRecTotais += 1

                            Else

                                ' With QtdMovArt 10: QtdFornec 10 or 12 gives image 1 and
                                ' NroRecTotais, and QtdFornec 4 gives image 6 and NroRecParciais.
                                ' QtdFornec 0 gives image 3 when this row's QtdArtEnc is nonzero,
                                ' and image 0 with NroPendentes otherwise.
                                If (QtdMovArt <> 0) And QtdFornec >= QtdMovArt Then

                                    If LVPedidos.Items(Index).ForeColor <> SystemColors.WindowText Then LVPedidos.Items(Index).ForeColor = SystemColors.WindowText
                                    If LVPedidos.Items(Index).ImageIndex <> 1 Then LVPedidos.Items(Index).ImageIndex = 1
                                    If Not AddNewArt Then TotPedidos.NroRecTotais += 1

                                ElseIf (QtdMovArt <> 0) And QtdMovArt > QtdFornec And QtdFornec <> 0 Then

                                    If LVPedidos.Items(Index).ForeColor <> SystemColors.WindowText Then LVPedidos.Items(Index).ForeColor = SystemColors.WindowText
                                    If LVPedidos.Items(Index).ImageIndex <> 6 Then LVPedidos.Items(Index).ImageIndex = 6
                                    If Not AddNewArt Then TotPedidos.NroRecParciais += 1

                                ElseIf (QtdMovArt <> 0) And QtdFornec = 0 Then
                                    ' Image 3 adds no tally here. The final pass over the list
                                    ' counts such lines in NroAtendimento from the summed
                                    ' QtdEncomendada.
                                    If Not Dr.IsNull("QtdArtEnc") AndAlso Dr.Item("QtdArtEnc") <> 0 Then
                                        If LVPedidos.Items(Index).ForeColor <> SystemColors.WindowText Then LVPedidos.Items(Index).ForeColor = SystemColors.WindowText
                                        If LVPedidos.Items(Index).ImageIndex <> 3 Then LVPedidos.Items(Index).ImageIndex = 3
                                    Else
                                        If LVPedidos.Items(Index).ForeColor <> SystemColors.WindowText Then LVPedidos.Items(Index).ForeColor = SystemColors.WindowText
                                        If LVPedidos.Items(Index).ImageIndex <> 0 Then LVPedidos.Items(Index).ImageIndex = 0
                                        If Not AddNewArt Then TotPedidos.NroPendentes += 1
                                    End If

                                Else

                                    ' A QtdMovArt of 0 lands here and counts as pending.
                                    If LVPedidos.Items(Index).ForeColor <> SystemColors.WindowText Then LVPedidos.Items(Index).ForeColor = SystemColors.WindowText
                                    If LVPedidos.Items(Index).ImageIndex <> 0 Then LVPedidos.Items(Index).ImageIndex = 0
                                    If Not AddNewArt Then TotPedidos.NroPendentes += 1

                                End If

                            End If

                            ' Same flag handling as in Pedidos mode, except that NovosPedidos
                            ' receives NroReqInt while the row text holds UltReqInt.
                            If Not Dr.IsNull("FlgNovoPt") AndAlso CBool(Dr.Item("FlgNovoPt")) Then

                                If NovosPedidos.IndexOf(Dr.Item("NroReqInt")) = -1 Then
                                    NovosPedidos.Add(Dr.Item("NroReqInt"))
                                End If

                                If Not AddNewArt Then TotPedidos.NovosPedidos += 1

                                If LVPedidos.Items(Index).Font.Bold = False Then LVPedidos.Items(Index).Font = New System.Drawing.Font((LVPedidos.Font.Name), LVPedidos.Font.Size, FontStyle.Bold)

                            ElseIf Not Dr.IsNull("FlgBakMsg") AndAlso CBool(Dr.Item("FlgBakMsg")) Then

                                If Not AddNewArt Then TotPedidos.NovosPedidos += 1

                                If LVPedidos.Items(Index).Font.Bold = False Then LVPedidos.Items(Index).Font = New System.Drawing.Font((LVPedidos.Font.Name), LVPedidos.Font.Size, FontStyle.Bold)

                            Else

                                If LVPedidos.Items(Index).Font.Bold = True Then LVPedidos.Items(Index).Font = New System.Drawing.Font((LVPedidos.Font.Name), LVPedidos.Font.Size, Drawing.FontStyle.Regular)

                            End If

                        End If

                    Next

                    ' This pass runs after all rows because QtdEncomendada is complete only once
                    ' every ItReqCompra row of a line has been summed. List rows without a
                    ' ListPedidos entry, that is those this query did not return, are skipped.
                    For Each Item As ListViewItem In LVPedidos.Items
                        If IsNumeric(Item.Text) And IsNumeric(Item.SubItems(2).Text) Then
                            For Each itm As PedItems In ListPedidos
                                If itm.CodIntPedido = CInt(Item.Text) And itm.Item = CInt(Item.SubItems(2).Text).ToString("00") Then

                                    If Item.SubItems(5).Text <> FormatarNumero(itm.QtdEncomendada) Then Item.SubItems(5).Text = FormatarNumero(itm.QtdEncomendada)
                                    ' A line with a nonzero summed ordered quantity and a column 6
                                    ' of 0 counts in NroAtendimento. For example, a summed
                                    ' QtdEncomendada of 8 with nothing supplied adds one.
                                    If (itm.QtdEncomendada <> 0) AndAlso IsNumeric(Item.SubItems(6).Text) AndAlso CDbl(Item.SubItems(6).Text) = 0 Then
                                        TotPedidos.NroAtendimento += 1
                                    End If

                                    Exit For

                                End If
                            Next
                        End If
                    Next

                End If

            Catch ex As Exception
                ' Throw without an argument keeps the original stack trace. Invoke raises the
                ' exception again on the worker thread, and BackgroundWorker then reports it to
                ' RunWorkerCompleted through e.Error.
                Throw
            End Try
        End If

        ' Ds.Clear empties the rows of every table in the DataSet.
        Ds.Clear()


        ' REMOVE DA LISTVIEW OS PEDIDOS QUE PODEM TER FICADO DE ACTUALIZAÇÃO PARA ACTUALIZAÇÃO
        If Modulo = "Pedidos" Then
            ' Every number still in the snapshot was not returned by this query, so its row is
            ' removed. The cancellation check keeps rows that were merely not reached from being
            ' deleted.
            If ListNroPedidos.Count <> 0 Then
                For Each NroPedido As String In ListNroPedidos
                    If Not BWActualizarPedidos.CancellationPending AndAlso LVPedidos.FindItemWithText(NroPedido, False, 0) IsNot Nothing Then
                        ' The row is searched by text again for each removal, because indexes
                        ' shift after every RemoveAt.
                        Index = LVPedidos.FindItemWithText(NroPedido, False, 0).Index
                        LVPedidos.Items.RemoveAt(Index)
                    End If
                Next
            End If

        ElseIf Modulo = "Artigos" Then

            ' Leftover snapshot pairs are rows the query no longer returns. The Exit For right
            ' after Remove keeps the enumeration of LVPedidos.Items from continuing over a changed
            ' collection.
            For Each Art In ListArtigos
                If Not BWActualizarPedidos.CancellationPending Then
                    For Each item As ListViewItem In LVPedidos.Items
                        If item.Text = Art.CodIntPedido.ToString("0000000") And item.SubItems(2).Text = Art.Item Then
                            LVPedidos.Items.Remove(item)
                            Exit For
                        End If
                    Next
                End If
            Next

            ' The per-run lists are emptied so they do not carry pairs or sums into the next
            ' refresh.
            ListPedidos.Clear()
            LstNroPedido.Clear()
            ListArtigos.Clear()

        End If


        ' Actualiza os dados no StatusLabel' 
        If Modulo = "Pedidos" Then

            ' Each label shows its loaded status text and, only when its tally is nonzero, the
            ' count in parentheses, so a tally of 3 gives the text followed by " (3)".
            LBPendente.Text = LoadString("F1668") & (If(TotPedidos.NroPendentes <> 0, " (" & TotPedidos.NroPendentes & ")", ""))
            LBAprovado.Text = LoadString("F1669") & (If(TotPedidos.NroAprovados <> 0, " (" & TotPedidos.NroAprovados & ")", ""))
            LBRejeitado.Text = LoadString("F1670") & (If(TotPedidos.NroRejeitados <> 0, " (" & TotPedidos.NroRejeitados & ")", ""))
            LBAtendimento.Text = LoadString("F1671") & (If(TotPedidos.NroAtendimento <> 0, " (" & TotPedidos.NroAtendimento & ")", ""))
            LBAtendido.Text = LoadString("F1672") & (If(TotPedidos.NroAtendidos <> 0, " (" & TotPedidos.NroAtendidos & ")", ""))
            LBConcluido.Text = LoadString("F1673") & (If(TotPedidos.NroConcluidos <> 0, " (" & TotPedidos.NroConcluidos & ")", ""))

        Else
            ' Artigos mode reuses four labels for other tallies: LBAprovado shows NroAtendimento,
            ' LBAtendimento shows NroRecParciais and LBConcluido shows NroRecTotais. LBRejeitado
            ' and LBAtendido keep their earlier text.
            LBPendente.Text = LoadString("F3202") & (If(TotPedidos.NroPendentes <> 0, " (" & TotPedidos.NroPendentes & ")", ""))
            LBAprovado.Text = LoadString("F1671") & (If(TotPedidos.NroAtendimento <> 0, " (" & TotPedidos.NroAtendimento & ")", ""))
            LBAtendimento.Text = LoadString("F3203") & (If(TotPedidos.NroRecParciais <> 0, " (" & TotPedidos.NroRecParciais & ")", ""))
            LBConcluido.Text = LoadString("F3204") & (If(TotPedidos.NroRecTotais <> 0, " (" & TotPedidos.NroRecTotais & ")", ""))

        End If

        With LVPedidos
            'Número de Pedidos' 
            If Modulo = "Pedidos" Then
                ' The total is counted after removals and is left empty when the list has no rows.
                SLTotalPedidos.Text = If(.Items.Count <> 0, (.Items.Count & " " & LoadString("F3215")), "")
                SLNovosPedidos.Text = If(TotPedidos.NovosPedidos <> 0, TotPedidos.NovosPedidos & " " & LoadString("F3217"), "")
            ElseIf Modulo = "Artigos" Then
                SLTotalPedidos.Text = If(.Items.Count <> 0, (.Items.Count & " " & LoadString("F0431")), "")
                SLNovosPedidos.Text = If(TotPedidos.NovosPedidos <> 0, TotPedidos.NovosPedidos & " " & LoadString("F3939"), "")
            End If
            'Ordena LVRequisicoes'
            .Sort()
            ' Sorting runs only after every insert and removal, and then the list takes the focus.
            .Focus()
            .Select()
        End With

        ' Column widths are recomputed only when LVColWidth is True.
        If LVColWidth = True Then RedimListView(LVPedidos)
        End Sub)

    End Sub

End Class
