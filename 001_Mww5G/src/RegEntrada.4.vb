' Handles three actions on the lines of a stock entry shown in LVArtigos: consolidating selected
' pending lines, returning an article through a dialog, and deleting a line. Each list line keeps
' its movement key (UltMovMto) in Tag; ImageIndex 0 marks a line still pending and 1 a
' consolidated one. Consolidation checks the selected rows in the database, then flags the
' movements and updates balances, lots and linked orders. It ends by offering to close the whole
' entry once no pending line remains. Each action enables Aplicar when it changes data and gives
' focus back to the list.
Imports System.ComponentModel
Imports WindowsControl
Imports GalteTra
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Properties
Imports System.Linq
Imports System.Data
Imports ListView = System.Windows.Forms.ListView

Partial Public Class RegEntrada
    Inherits System.Windows.Forms.Form

#Region "Definições Variávais"

#End Region

#Region "Actualizar Listview"

#End Region

#Region "Validar Linha"

#End Region

    ''' <summary>
    ''' Runs in two stages. First it consolidates the selected pending lines if every one passes
    ''' validation. Then, whether or not anything was consolidated, it checks whether the whole
    ''' entry can be marked consolidated. The final enabling of the Consolidar controls depends only
    ''' on EntradaConsolidada.
    ''' </summary>
    Public Sub ConsolidarArtigos()

        ' Holds only the movements that passed validation; the per-article steps run over this
        ' list, not over the selection.
        Dim ListaEntradas As New List(Of MovEntrada)
        Dim Sql As String = String.Empty
        ' Comma-separated movement keys of the selected pending lines, reused in both SQL IN
        ' clauses; tags 12 and 15 give "12, 15".
        Dim ListaMovimentos As String = String.Empty
        ' A single parameter slot, overwritten before each BDActualizar call so every update sets
        ' exactly one column.
        Dim ListaParam() As Functions.Param = New Functions.Param(0) {}
        ' Set by the first failing row or by an exception, which stops consolidation. It is reset
        ' and reused later for the check that closes the entry.
        Dim Bloquear As Boolean = False

        ' Consolidation needs at least one pending line in the list and a non-empty selection.
        If LVArtigos.Items.OfType(Of ListViewItem)().FirstOrDefault(Function(X) X.ImageIndex = 0) IsNot Nothing AndAlso LVArtigos.SelectedItems.Count <> 0 Then

            ' The selection holds only lines that are already consolidated.
            If LVArtigos.SelectedItems.OfType(Of ListViewItem)().FirstOrDefault(Function(X) X.ImageIndex = 0) Is Nothing Then
                MsgBox(Funções.LoadString("F5068"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                For Each Item As ListViewItem In LVArtigos.SelectedItems.OfType(Of ListViewItem)().Where(Function(X) X.ImageIndex = 0)
                    ListaMovimentos &= If(String.IsNullOrEmpty(ListaMovimentos), "", ", ") & Item.Tag
                Next

                '-------------------- Preencher a Lista Entradas com todos os Artigos da Entrada que são Lotes ------------------------------------------

                Sql = "SELECT Movimentos.UltMovMto, Movimentos.CodArtigo, Artigos.FlgArtIna, Artigos.FlgArtLot, Movimentos.CodLotArt " _
                                        & "FROM (Movimentos LEFT JOIN Artigos ON Movimentos.CodArtigo = Artigos.CodArtigo AND Movimentos.CodArmaze = Artigos.CodArmaze) " _
                                        & "WHERE Movimentos.CodMovMto = 'E' AND Movimentos.UltEntrda = " & CodIntEntrada & " AND UltMovMto IN (" & ListaMovimentos & ")"
                ' The LEFT JOIN on article and warehouse still returns movements with no article
                ' row. Their null flags then count as active and not lot-tracked.
                Using DS As DataSet = Funções.BDSelect(Sql)
                    If DS.Tables.Count <> 0 Then
                        Try
                            For Each DR As DataRow In DS.Tables(0).Rows
                                ' After a block, the remaining rows are read but skipped, so only
                                ' the first problem is reported.
                                If Not Bloquear Then
                                    ' Rows with no movement key or an empty article code are
                                    ' dropped without a message.
                                    If Not DR.IsNull("UltMovMto") AndAlso Not DR.IsNull("CodArtigo") AndAlso DR("CodArtigo") <> "" Then
                                        If DR.IsNull("FlgArtIna") OrElse CBool(DR("FlgArtIna")) = False Then
                                            Dim NovoItem As New MovEntrada With {.CodIntMovimento = CInt(DR("UltMovMto")), .CodArtigo = CStr(DR("CodArtigo"))}
                                            NovoItem.Lotes = If(Not DR.IsNull("FlgArtLot"), CBool(DR("FlgArtLot")), False)
                                            If NovoItem.Lotes Then
                                                ' A lot-tracked article needs a lot code. Without
                                                ' one, the offending line is selected and scrolled
                                                ' into view so the user can correct it.
                                                If DR.IsNull("CodLotArt") OrElse DR("CodLotArt") = "" Then
                                                    MsgBox(Funções.LoadString("F3391") & " (" & DR("CodArtigo") & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                                    LVArtigos.SelectedItems.Clear()
                                                    Dim SelectItm As ListViewItem = LVArtigos.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(r) r.Tag IsNot Nothing AndAlso r.Tag.Equals(DR("UltMovMto")))
                                                    If SelectItm IsNot Nothing Then
                                                        SelectItm.Selected = True
                                                        SelectItm.Focused = True
                                                        SelectItm.EnsureVisible()
                                                    End If
                                                    Bloquear = True
                                                    ' Skips adding the item; with Bloquear set, nothing
                                                    ' further is consolidated.
                                                    Continue For
                                                End If
                                            End If
                                            ListaEntradas.Add(NovoItem)
                                        Else
                                            ' Inactive articles block consolidation in the same
                                            ' way and select their line.
                                            MsgBox(Funções.LoadString("F3065") & " (" & DR("CodArtigo") & ")", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                            LVArtigos.SelectedItems.Clear()
                                            Dim SelectItm As ListViewItem = LVArtigos.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(r) r.Tag IsNot Nothing AndAlso r.Tag.Equals(DR("UltMovMto")))
                                            If SelectItm IsNot Nothing Then
                                                SelectItm.Selected = True
                                                SelectItm.Focused = True
                                                SelectItm.EnsureVisible()
                                            End If
                                            Bloquear = True
                                        End If

                                    End If
                                End If
                            Next
                        Catch ex As Exception
                            ' Any error while reading rows blocks consolidation instead of
                            ' consolidating a partial set.
                            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Bloquear = True
                        End Try
                    End If
                    DS.Clear()
                End Using

                '-------------------- Preencher a Lista Entradas com todos os Artigos da Entrada que são Lotes -------------------------------------------

                If Not Bloquear AndAlso ListaEntradas.Count <> 0 Then
                    ' The confirmation defaults to No.
                    If MsgBox(Funções.LoadString("F2771"), CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        Me.Cursor = Cursors.WaitCursor
                        ' Consolidation controls stay disabled while the work runs; the end of the
                        ' method re-enables them only if the entry is not fully consolidated.
                        Consolidar.Enabled = False
                        ConsolidarMenuItem.Enabled = False

                        ' Writes the supplier code onto the entry before the movements are
                        ' flagged.
                        ListaParam(0).Campo = "CodForNcd"
                        ListaParam(0).Tipo = DbType.String
                        ListaParam(0).Valor = CodFornecedor.Tag

                        Funções.BDActualizar("Entradas", ListaParam, "UltEntrda = " & CodIntEntrada)

                        ListaParam(0).Campo = "FlgCnsLid"
                        ListaParam(0).Tipo = DbType.Boolean
                        ListaParam(0).Valor = True
                        ' The per-article steps run only if flagging the movements succeeded. For
                        ' each article, consolidation comes before the balance refresh, and the
                        ' lot movement follows.
                        If Funções.BDActualizar("Movimentos", ListaParam, "UltMovMto IN (" & ListaMovimentos & ")") Then
                            For Each Item As MovEntrada In ListaEntradas
                                Funções.ConsolidarArtigo(CStr(Armazem.Tag), Item.CodArtigo)
                                Main.ActualizarSaldoArtigo(CStr(Armazem.Tag), Item.CodArtigo)

                                If Item.Lotes Then
                                    ' A lot movement is created only for lot-tracked articles.
                                    Funções.CriarMovimentoLote(Item.CodIntMovimento)
                                End If

                                Dim LVItem As ListViewItem = LVArtigos.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(r) r.Tag IsNot Nothing AndAlso r.Tag.Equals(Item.CodIntMovimento))
                                If LVItem IsNot Nothing Then
                                    ' The gray text and image 1 mark the line as consolidated, so
                                    ' later checks for ImageIndex 0 skip it.
                                    LVItem.ForeColor = Color.Gray
                                    LVItem.ImageIndex = 1
                                End If
                            Next
                        End If

                        ' Runs even when the Movimentos update failed.
                        Funções.ActualizarArtigoFornecedorArmazem(CodIntEntrada, CStr(Armazem.Tag))

                        '-------------------- Preencher a Lista Encomendas com todos os Numeros das Encomendas -------------------------------------------
                        Sql = "SELECT UltRqcEnc FROM EntradasEnc WHERE UltEntrda = " & CodIntEntrada
                        ' Every order received through this entry gets its reception status and
                        ' its row in the main form refreshed.
                        Using DS As DataSet = Funções.BDSelect(Sql)
                            If DS.Tables.Count <> 0 Then
                                Try
                                    For Each DR As DataRow In DS.Tables(0).Rows
                                        If Not DR.IsNull("UltRqcEnc") Then
                                            Encomendas.ActualizarRecepcaoEncomenda(CInt(DR("UltRqcEnc")), Principal.Utilizador.CodFuncionario)

                                            Main.ActualizarEncomenda(CInt(DR("UltRqcEnc")))
                                        End If
                                    Next

                                Catch ex As Exception

                                End Try
                            End If
                            DS.Clear()
                        End Using
                        '-------------------- Preencher a Lista Encomendas com todos os Numeros das Encomendas ------------------------------------------

                        Aplicar.Enabled = True
                        Me.Cursor = Cursors.Default
                    End If
                End If
                ' Clears the list whatever the outcome.
                ListaEntradas.Clear()
            End If
        ElseIf LVArtigos.Items.OfType(Of ListViewItem)().FirstOrDefault(Function(X) X.ImageIndex = 0) IsNot Nothing Then
            ' Pending lines exist but nothing is selected.
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        ' The close check needs no pending line in the list and a date and time that parse
        ' together as a date.
        If LVArtigos.Items.OfType(Of ListViewItem)().FirstOrDefault(Function(X) X.ImageIndex = 0) Is Nothing AndAlso Not String.IsNullOrEmpty(Data.DateValue) AndAlso Not String.IsNullOrEmpty(Hora.Text) AndAlso IsDate(Data.DateValue & " " & Hora.Text) Then
            Bloquear = False
            ' The boolean literal differs between the JET and SQL engines.
            If Propriedades.MotorBD = "JET" Then
                Sql = "AND (FlgCnsLid IS NULL OR FlgCnsLid = False)"
            ElseIf Propriedades.MotorBD = "SQL" Then
                Sql = "AND (FlgCnsLid IS NULL OR FlgCnsLid = 0)"
            End If

            ' Counts unconsolidated entry movements in the database, so the list icons alone
            ' cannot close the entry.
            Sql = "SELECT CodArtigo FROM Movimentos WHERE CodMovMto = 'E' AND UltEntrda = " & CodIntEntrada & " " & Sql
            Using DS As DataSet = Funções.BDSelect(Sql)
                ' Any remaining pending movement blocks closing.
                If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then Bloquear = True
                DS.Clear()
            End Using

            If Not Bloquear Then
                If MsgBox(Funções.LoadString("F2059") & Environment.NewLine & Funções.LoadString("F2772"), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ListaParam(0).Campo = "FlgCnsLid"
                    ListaParam(0).Tipo = DbType.Boolean
                    ListaParam(0).Valor = True
                    ' Once the entry is flagged, every editing control is locked.
                    If Funções.BDActualizar("Entradas", ListaParam, "UltEntrda = " & CodIntEntrada) Then
                        EntradaConsolidada = True
                        Data.Enabled = False
                        Hora.Enabled = False
                        Incluir.Enabled = False
                        IncluirMenuItem.Enabled = False
                        Excluir.Enabled = False
                        ExcluirMenuItem.Enabled = False
                        Consolidar.Enabled = False
                        ConsolidarMenuItem.Enabled = False
                        ' When the form was opened from the movements list, the row at index Reg
                        ' there is marked consolidated too.
                        If Me.Tag = "AbrirEntrada" Then
                            MovArmazem.ListView.Items(Reg).ForeColor = Color.Gray
                            MovArmazem.ListView.Items(Reg).ImageIndex = 1
                        End If
                        Aplicar.Enabled = True
                    End If
                End If
            End If
        End If


        ' Stays enabled unless the whole entry is consolidated.
        Consolidar.Enabled = Not EntradaConsolidada
        ConsolidarMenuItem.Enabled = Not EntradaConsolidada

        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

    ''' <summary>
    ''' Opens the return dialog for the current warehouse. RegAlterado is read after the dialog
    ''' closes, and when it is set, costs are recalculated and it is reset to False.
    ''' </summary>
    Public Sub DevolverArtigo()
        If LVArtigos.SelectedItems.Count <> 0 Then
            Dim FormDevolver As New RegDevolverArtigo With {.Tag = "DevolverEntrada", .Armazem = CStr(Armazem.Tag)}

            FormDevolver.ShowDialog()

            If RegAlterado Then
                Aplicar.Enabled = True
                CalcularCustoArtigos()
                RegAlterado = False
            End If
        Else
            ' Nothing is selected.
            MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

    ''' <summary>
    ''' Deletes only the first selected line. It refuses lines that are already consolidated, then
    ''' renumbers the following lines and refreshes the order that the line came from.
    ''' </summary>
    Public Sub ExcluirArtigo()
        ' -1 means the movement is not linked to an order.
        Dim CodIntRceEnc As Integer = -1
        Dim Sql As String = String.Empty
        Dim ItmMovMto As Integer = 0
        Dim ListaParam(0) As Param
        Dim ConsLiquida As Boolean = False

        With LVArtigos
            If .SelectedItems.Count <> 0 Then
                ' The movement row is read from the database, so the consolidation state does not
                ' depend on the list icon.
                Sql = "SELECT FlgCnsLid, UltRqcEnc FROM Movimentos WHERE UltMovMto = " & .SelectedItems(0).Tag
                Using DS As DataSet = Funções.BDSelect(Sql)
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        Try
                            If Not DS.Tables(0).Rows(0).IsNull("FlgCnsLid") Then
                                ' A null flag leaves ConsLiquida False, so the line can be
                                ' deleted.
                                ConsLiquida = CBool(DS.Tables(0).Rows(0)("FlgCnsLid"))
                            End If
                            ' Read errors are ignored, leaving the defaults: not consolidated and
                            ' no order.
                            If Not DS.Tables(0).Rows(0).IsNull("UltRqcEnc") Then CodIntRceEnc = CInt(DS.Tables(0).Rows(0)("UltRqcEnc"))
                        Catch ex As Exception
                        End Try
                    End If
                    DS.Clear()
                End Using
                If Not ConsLiquida Then
                    ' The prompt names the line by the text of its third column.
                    If MsgBox(Funções.LoadString("F1097") & " " & .SelectedItems(0).SubItems(2).Text & "?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        If Funções.BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " & .SelectedItems(0).Tag) Then
                            ' The item text is the line number; if it is not numeric, ItmMovMto
                            ' stays 0 and no renumbering happens.
                            If IsNumeric(.SelectedItems(0).Text) Then ItmMovMto = CInt(.SelectedItems(0).Text)

                            Dim Indice As Integer = .SelectedItems(0).Index

                            .Items.RemoveAt(Indice)

                            If .Items.Count <> 0 Then
                                ' Selects the line that took the removed position, or the last
                                ' one. Deleting index 4 of 5 leaves 4 items, so index 3 is
                                ' selected.
                                If .Items.Count <= Indice Then Indice = .Items.Count - 1
                                .Items(Indice).Selected = True
                                .Items(Indice).Focused = True
                            End If

                            CalcularCustoArtigos()
                            Funções.RedimListView(LVArtigos)

                            If ItmMovMto <> 0 Then
                                For Each Item As ListViewItem In .Items
                                    If IsNumeric(Item.Text) AndAlso CInt(Item.Text) > ItmMovMto Then
                                        ListaParam(0).Campo = "ItmMovMto"
                                        ListaParam(0).Tipo = DbType.Double
                                        ListaParam(0).Valor = CInt(Item.Text) - 1
                                        If Funções.BDActualizar("Movimentos", ListaParam, "UltMovMto = " & Item.Tag) Then
                                            Item.Text = (CInt(Item.Text) - 1).ToString("00")
                                        End If
                                    End If
                                Next
                            End If

                            ' The order reception is recomputed because the deleted movement no
                            ' longer counts towards it.
                            If CodIntRceEnc <> -1 Then
                                Encomendas.ActualizarRecepcaoEncomenda(CodIntRceEnc, Principal.Utilizador.CodFuncionario)
                                Main.ActualizarEncomenda(CodIntRceEnc)
                            End If

                            Aplicar.Enabled = True
                        End If
                    End If
                Else
                    MsgBox(Funções.LoadString("F2053"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            Else
                ' Nothing is selected.
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            .Select()
            .Focus()
        End With
    End Sub

End Class
