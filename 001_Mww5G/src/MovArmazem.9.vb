' Fills the LVMovimentos list view for the warehouse held in Armazem.Tag with one of three record
' kinds: supplier-return movements, entry headers, or entry article lines. Each loader follows the
' same path. It builds a SELECT from NRegistos, CondRegistos and the caller's Condicao, runs it
' through Funções.BDSelect, and turns each row into a ListViewItem whose Tag holds the record key.
' It then reattaches CSListagem, sorts and selects the first row. When NRegistos is set, each
' loader also extends the shared CondImprimir with a braced key list, and restores it if loading
' fails.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ObsaRen
Imports System.Collections.Generic

Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

#Region "Variaveis Privadas"

#End Region

#Region "Carregar Registos"
    ''' <summary>
    ''' Lists supplier-return movements (CodMovMto 'F'). When MotorBD is JET or SQL, the query keeps
    ''' only consolidated rows, and every row is drawn in gray with image 1.
    ''' </summary>
    Public Sub CarregarRegistosDevolucoesFornecedores(Condicao As String)

        Dim Comando As String = String.Empty

        Dim CstMovMto As Double = 0
        Dim ListaItens As New List(Of ListViewItem)

        Dim QtdMovMto As Double = 0

        ' The sorter is detached and drawing suspended while items are rebuilt; both are restored
        ' after the load, so sorting happens once over the full set instead of per insert.
        Cursor = Cursors.WaitCursor
        LVMovimentos.Items.Clear()
        Me.LVMovimentos.ListViewItemSorter = Nothing
        LVMovimentos.BeginUpdate()

        StatusMov.Text = ""
        StatusMovPorConsolidar.Text = ""

        ' Comando first holds only the consolidation filter, written as a boolean for JET or as 1
        ' for SQL. It is spliced into the full query on the next assignment. Any other MotorBD
        ' leaves it empty, so no consolidation filter is applied.
        If Propriedades.MotorBD = "JET" Then
            Comando = "AND Movimentos.FlgCnsLid = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            Comando = "AND Movimentos.FlgCnsLid = 1 "
        End If

        ' Rows with no supplier code pass the supplier filter, and rows with a code pass only when
        ' that entity's CodTipEnt is 'F'. When the user has a non-zero NroNormaMateriais, the
        ' ARQ03Func join restricts articles to those whose class/family/subfamily match the
        ' current employee's CodFunCnr.
        Comando = "SELECT DISTINCT " & NRegistos & " Movimentos.UltMovMto, Entradas.CodEntrda, Movimentos.DatMovMto, ReqEnc.CodRqcEnc, ReqEnc.DscRqcEnc, Movimentos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", Entradas.CodForNcd, Forneced.NomFtsFcd,  Movimentos.CodLotArt, Movimentos.QtdMovMto, MestreArtigos.UndArtigo, Movimentos.CstMovMto, Movimentos.FlgCnsLid FROM (((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) LEFT JOIN ReqEnc ON Movimentos.UltRqcEnc = ReqEnc.UltRqcEnc) LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForncd) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) WHERE Movimentos.CodMovMto = 'F' AND Movimentos.CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' " & Comando & "AND ((Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '') OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " & CondRegistos & Condicao & If(Principal.Utilizador.NroNormaMateriais <> 0,
                  "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ",
                  "")

        ' The ORDER BY is appended last because the optional employee filter may have ended the
        ' WHERE clause just before it.
        Comando &= "ORDER BY Movimentos.DatMovMto DESC"

        Using DS = Funções.BDSelect(Comando)
            If Not DS.Tables.Count = 0 Then
                ' The value before loading is saved so the catch block can roll back a partly
                ' built key list.
                Dim CondImprimirInicial As String = CondImprimir
                Try

                    ' Only when NRegistos limits the result does the print condition need to name
                    ' the loaded keys. For keys 12 and 15 it grows to "AND ({Movimentos.UltMovMto}
                    ' = 12 OR {Movimentos.UltMovMto} = 15) ".
                    If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir &= "AND ("

                    For Each DR As DataRow In DS.Tables(0).Rows

                        ' A null key becomes -1, and that value is also what gets written into
                        ' CondImprimir.
                        Dim objListItem As New ListViewItem With {
                            .Tag = If(DR.IsNull("UltMovMto"), -1, DR.Item("UltMovMto"))
                        }

                        If Not String.IsNullOrEmpty(NRegistos) Then
                            ' The first key follows "AND (" directly; every later key is prefixed
                            ' with "OR ".
                            CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Movimentos.UltMovMto} = " & objListItem.Tag & " "
                        End If

                        objListItem.Text = If(DR.IsNull("CodEntrda"), "", DR.Item("CodEntrda"))

                        objListItem.SubItems.Add(If(DR.IsNull("DatMovMto"), "", CDate(DR.Item("DatMovMto")).ToString(Propriedades.DateFormat & " HH:mm")))
                        objListItem.SubItems.Add(If(DR.IsNull("CodRqcEnc"), "", DR.Item("CodRqcEnc")) & If(DR.IsNull("DscRqcEnc"), "", " - " & DR.Item("DscRqcEnc")))
                        objListItem.SubItems.Add(If(DR.IsNull("CodArtigo"), "", DR.Item("CodArtigo")) & DscParam.DscMestreArtigos(DR, Idioma, True))
                        objListItem.SubItems.Add(If(DR.IsNull("CodForNcd"), "", DR.Item("CodForNcd")) & If(DR.IsNull("NomFtsFcd"), "", " - " & DR.Item("NomFtsFcd")))
                        objListItem.SubItems.Add(If(DR.IsNull("CodLotArt"), "", DR.Item("CodLotArt")))

                        'Calcular a quantidade
                        QtdMovMto = If(DR.IsNull("QtdMovMto"), 0, Math.Abs(DR("QtdMovMto")))

                        ' The stored quantity is shown as its absolute value, so a row holding -4
                        ' with cost 2.5 displays 4 and a value of 10.
                        objListItem.SubItems.Add(QtdMovMto.ToDecimal)
                        objListItem.SubItems.Add(If(DR.IsNull("UndArtigo"), "", DR.Item("UndArtigo")))

                        'Calcular o custo médio
                        CstMovMto = If(DR.IsNull("CstMovMto"), 0, DR.Item("CstMovMto"))
                        ' Cost is shown with three decimals and a thousands separator, e.g. 1234.5
                        ' becomes "1,234.500" under a culture using those separators.
                        objListItem.SubItems.Add(CstMovMto.ToString("#,##0.000"))

                        'Calcular o valor
                        objListItem.SubItems.Add((QtdMovMto * CstMovMto).ToDecimal)

                        objListItem.ForeColor = Color.Gray
                        objListItem.ImageIndex = 1

                        ListaItens.Add(objListItem)

                    Next
                    ' Items are collected in a list and added in one AddRange call rather than one
                    ' insert per row.
                    LVMovimentos.Items.AddRange(ListaItens.ToArray)
                    ' Trim removes the space left after the last key before the closing
                    ' parenthesis is added.
                    If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir = CondImprimir.Trim & ") "

                Catch ex As Exception
                    ' On any row failure the print condition is reset and the error is shown in
                    ' the Erro dialog. Items already collected are not added, since AddRange is
                    ' skipped.
                    CondImprimir = CondImprimirInicial
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DS.Clear()

        End Using

        With LVMovimentos
            ' The sorter is reattached before Sort and EndUpdate, so the first item selected
            ' afterwards is the first in CSListagem order.
            Me.LVMovimentos.ListViewItemSorter = Me.CSListagem
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
                ' The count text is set only when items exist; otherwise StatusMov keeps the empty
                ' value assigned at the start.
                StatusMov.Text = .Items.Count & " " & Funções.LoadString("F2139")
            End If
            .Select()
            .Focus()
        End With
        ' Columns are resized after the list is filled so widths fit the new contents.
        Funções.RedimListView(LVMovimentos)
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Lists entry headers for the warehouse. It adds a column summarising linked orders and counts
    ''' entries not yet consolidated.
    ''' </summary>
    Public Sub CarregarRegistosEntradas(Condicao As String)

        Dim Comando As String = String.Empty
        Dim ListaItens As New List(Of ListViewItem)
        Dim NrEntradasConsolidar As Integer = 0

        Dim Resultado As String = String.Empty

        Cursor = Cursors.WaitCursor
        LVMovimentos.Items.Clear()
        Me.LVMovimentos.ListViewItemSorter = Nothing
        LVMovimentos.BeginUpdate()

        StatusMov.Text = ""
        StatusMovPorConsolidar.Text = ""

        ' The joins to EntradasEnc and ReqEnc can repeat an entry once per linked order; DISTINCT
        ' over entry columns collapses those duplicates.
        Comando = "SELECT DISTINCT " & NRegistos & " Entradas.UltEntrda, Entradas.CodEntrda, Entradas.CodTipMov, Entradas.DocEntrda, Entradas.DatEntrda, Entradas.CodForNcd, Forneced.NomFtsFcd, Entradas.DscEntrda, Entradas.VlrEntrda, Entradas.FlgCnsLid FROM (((Entradas LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) LEFT JOIN EntradasEnc ON Entradas.UltEntrda = EntradasEnc.UltEntrda) LEFT JOIN ReqEnc ON EntradasEnc.UltRqcEnc = ReqEnc.UltRqcEnc) WHERE Entradas.CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' AND ((Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '') OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " & CondRegistos & Condicao & "ORDER BY Entradas.DatEntrda DESC"

        ' The full query text is kept in CondRegistosImp for use outside this method.
        CondRegistosImp = Comando

        Using DS = Funções.BDSelect(Comando)
            If Not DS.Tables.Count = 0 Then
                Dim CondImprimirInicial As String = CondImprimir
                Try

                    If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir &= "AND ("

                    ' CarregarEntradasEncomendas is called before the loop because each row looks
                    ' up its orders in DSEncomendas, which is cleared once loading ends.
                    CarregarEntradasEncomendas()
                    For Each DR As DataRow In DS.Tables(0).Rows

                        Dim objListItem As New ListViewItem With {
                            .Tag = If(DR.IsNull("UltEntrda"), -1, DR.Item("UltEntrda"))
                        }

                        If Not String.IsNullOrEmpty(NRegistos) Then
                            CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Entradas.UltEntrda} = " & objListItem.Tag & " "
                        End If

                        ' When CodEntrda is empty, the label falls back to CodTipMov plus
                        ' DocEntrda, e.g. "GR" and "123" give "GR - 123". If CodTipMov is also
                        ' empty, the label stays empty even when a document number exists.
                        Resultado = If(DR.IsNull("CodEntrda"), "", DR.Item("CodEntrda"))

                        If String.IsNullOrEmpty(Resultado) Then
                            Resultado = If(DR.IsNull("CodTipMov"), "", DR.Item("CodTipMov"))
                            If Resultado <> "" Then
                                Resultado &= If(DR.IsNull("DocEntrda"), "", " - " & DR.Item("DocEntrda"))
                            End If
                        End If

                        objListItem.Text = Resultado

                        objListItem.SubItems.Add(If(DR.IsNull("DatEntrda"), "", CDate(DR.Item("DatEntrda")).ToString(Propriedades.DateFormat & " HH:mm")))
                        objListItem.SubItems.Add(If(DR.IsNull("CodForNcd"), "", DR.Item("CodForNcd")) & If(DR.IsNull("NomFtsFcd"), "", " - " & DR.Item("NomFtsFcd")))

                        Resultado = ""
                        If Not DSEncomendas.Tables.Count = 0 Then

                            ' Orders are matched to this entry through the Tag key.
                            With DSEncomendas.Tables(0).Select("UltEntrda = " & objListItem.Tag)
                                If .Length <> 0 Then
                                    ' With exactly one order, the column shows its code and
                                    ' description (when both are non-empty). With several, it
                                    ' shows the count plus localized text, e.g. "3 " followed by
                                    ' LoadString("F2658"). With none, it stays empty.
                                    If .Length = 1 Then
                                        If Not .ElementAt(0).IsNull("CodRqcEnc") AndAlso .ElementAt(0).Item("CodRqcEnc") <> "" Then
                                            Resultado = .ElementAt(0).Item("CodRqcEnc") & If(.ElementAt(0).IsNull("DscRqcEnc") OrElse .ElementAt(0).Item("DscRqcEnc") = "", "", " - " & .ElementAt(0).Item("DscRqcEnc"))
                                        End If
                                    Else
                                        Resultado = .Length & " " & Funções.LoadString("F2658")
                                    End If
                                End If
                            End With

                        End If
                        objListItem.SubItems.Add(Resultado)

                        objListItem.SubItems.Add(If(DR.IsNull("DscEntrda"), "", DR.Item("DscEntrda")))
                        objListItem.SubItems.Add(CDbl(If(DR.IsNull("VlrEntrda"), 0, DR.Item("VlrEntrda"))).ToDecimal)

                        ' Consolidated entries are grayed with image 1. The rest are counted, for
                        ' the second status label, and drawn in the normal text colour with image
                        ' 0.
                        If Not DR.IsNull("FlgCnsLid") AndAlso DR.Item("FlgCnsLid") Then
                            objListItem.ForeColor = Color.Gray
                            objListItem.ImageIndex = 1
                        Else
                            NrEntradasConsolidar += 1
                            objListItem.ForeColor = SystemColors.ControlText
                            objListItem.ImageIndex = 0
                        End If

                        ListaItens.Add(objListItem)

                    Next
                    LVMovimentos.Items.AddRange(ListaItens.ToArray)
                    If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir = CondImprimir.Trim & ") "

                Catch ex As Exception
                    CondImprimir = CondImprimirInicial
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DS.Clear()

        End Using

        ' DSEncomendas is emptied here, outside the Using block, so its rows do not carry over
        ' into the next load.
        DSEncomendas.Clear()

        With LVMovimentos
            Me.LVMovimentos.ListViewItemSorter = Me.CSListagem
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            ' Both status labels are set explicitly, and a zero count leaves each one empty.
            StatusMov.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F1971"), "")
            StatusMovPorConsolidar.Text = If(NrEntradasConsolidar <> 0, NrEntradasConsolidar & " " & Funções.LoadString("F1990"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVMovimentos)
        Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Lists entry article movements (CodMovMto 'E'). Each row shows its item number, quantity,
    ''' cost and value, and the method counts unconsolidated lines.
    ''' </summary>
    Public Sub CarregarRegistosEntradasArtigos(Condicao As String)

        Dim Comando As String = String.Empty

        Dim CstMovMto As Double = 0
        Dim ListaItens As New List(Of ListViewItem)
        Dim NrEntradasConsolidar As Integer = 0

        Dim QtdMovMto As Double = 0

        Cursor = Cursors.WaitCursor
        LVMovimentos.Items.Clear()
        Me.LVMovimentos.ListViewItemSorter = Nothing
        LVMovimentos.BeginUpdate()

        StatusMov.Text = ""
        StatusMovPorConsolidar.Text = ""

        ' Unlike the returns query, the warehouse filter is taken from Entradas.CodArmaze and no
        ' consolidation filter is applied. Both consolidated and pending lines are therefore
        ' returned.
        Comando = "SELECT DISTINCT " & NRegistos & " Movimentos.UltMovMto, Entradas.CodEntrda, Movimentos.ItmMovMto, ReqEnc.CodRqcEnc, ReqEnc.DscRqcEnc, Movimentos.DatMovMto, Movimentos.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", Entradas.CodForNcd, Forneced.NomFtsFcd,  Movimentos.CodLotArt, Movimentos.QtdMovMto, Movimentos.QtdArtDev, MestreArtigos.UndArtigo, Movimentos.CstMovMto, Movimentos.FlgCnsLid FROM (((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) LEFT JOIN ReqEnc ON Movimentos.UltRqcEnc = ReqEnc.UltRqcEnc) LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForncd) LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) WHERE Entradas.CodArmaze = '" & Funções.FixString(Armazem.Tag) & "' AND Movimentos.CodMovMto = 'E' AND ((Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '') OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " & CondRegistos & Condicao & If(Principal.Utilizador.NroNormaMateriais <> 0,
                  "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ",
                  "")

        Comando &= "ORDER BY Movimentos.DatMovMto DESC"

        ' The built query is stored in CondRegistosImp, as the entries loader does.
        CondRegistosImp = Comando

        Using DS = Funções.BDSelect(Comando)
            If Not DS.Tables.Count = 0 Then
                Dim CondImprimirInicial As String = CondImprimir
                Try

                    If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir &= "AND ("

                    For Each DR As DataRow In DS.Tables(0).Rows

                        Dim objListItem As New ListViewItem With {
                            .Tag = If(DR.IsNull("UltMovMto"), -1, DR.Item("UltMovMto"))
                        }

                        If Not String.IsNullOrEmpty(NRegistos) Then
                            CondImprimir &= If(CondImprimir.EndsWith("AND ("), "", "OR ") & "{Movimentos.UltMovMto} = " & objListItem.Tag & " "
                        End If

                        objListItem.Text = If(DR.IsNull("CodEntrda"), "", DR.Item("CodEntrda"))

                        ' The item number is padded to two digits, so 3 displays as "03".
                        objListItem.SubItems.Add(If(DR.IsNull("ItmMovMto"), "", CInt(DR.Item("ItmMovMto")).ToString("00")))
                        objListItem.SubItems.Add(If(DR.IsNull("DatMovMto"), "", CDate(DR.Item("DatMovMto")).ToString(Propriedades.DateFormat & " HH:mm")))
                        objListItem.SubItems.Add(If(DR.IsNull("CodRqcEnc"), "", DR.Item("CodRqcEnc")) & If(DR.IsNull("DscRqcEnc"), "", " - " & DR.Item("DscRqcEnc")))
                        objListItem.SubItems.Add(If(DR.IsNull("CodArtigo"), "", DR.Item("CodArtigo")) & DscParam.DscMestreArtigos(DR, Idioma, True))
                        objListItem.SubItems.Add(If(DR.IsNull("CodForNcd"), "", DR.Item("CodForNcd")) & If(DR.IsNull("NomFtsFcd"), "", " - " & DR.Item("NomFtsFcd")))
                        objListItem.SubItems.Add(If(DR.IsNull("CodLotArt"), "", DR.Item("CodLotArt")))

                        'Calcular a quantidade
                        QtdMovMto = If(DR.IsNull("QtdMovMto"), 0, DR.Item("QtdMovMto"))

                        ' The quantity is used as stored here, without taking the absolute value,
                        ' so value = QtdMovMto × CstMovMto keeps its sign.
                        objListItem.SubItems.Add(QtdMovMto.ToDecimal)
                        objListItem.SubItems.Add(If(DR.IsNull("UndArtigo"), "", DR.Item("UndArtigo")))

                        'Calcular o custo médio
                        CstMovMto = If(DR.IsNull("CstMovMto"), 0, DR.Item("CstMovMto"))
                        objListItem.SubItems.Add(CstMovMto.ToString("#,##0.000"))

                        'Calcular o valor
                        objListItem.SubItems.Add((QtdMovMto * CstMovMto).ToDecimal)

                        ' This is the same consolidation rule as for entry headers; the pending
                        ' count feeds StatusMovPorConsolidar.
                        If Not DR.IsNull("FlgCnsLid") AndAlso DR.Item("FlgCnsLid") Then
                            objListItem.ForeColor = Color.Gray
                            objListItem.ImageIndex = 1
                        Else
                            NrEntradasConsolidar += 1
                            objListItem.ForeColor = SystemColors.ControlText
                            objListItem.ImageIndex = 0
                        End If

                        ListaItens.Add(objListItem)

                    Next
                    LVMovimentos.Items.AddRange(ListaItens.ToArray)
                    If Not String.IsNullOrEmpty(NRegistos) Then CondImprimir = CondImprimir.Trim & ") "

                Catch ex As Exception
                    CondImprimir = CondImprimirInicial
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DS.Clear()

        End Using

        With LVMovimentos
            Me.LVMovimentos.ListViewItemSorter = Me.CSListagem
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            ' These status texts use their own localized keys, distinct from the ones used in the
            ' entries listing.
            StatusMov.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F3859"), "")
            StatusMovPorConsolidar.Text = If(NrEntradasConsolidar <> 0, NrEntradasConsolidar & " " & Funções.LoadString("F3862"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVMovimentos)
        Cursor = Cursors.Default

    End Sub

#End Region

End Class
