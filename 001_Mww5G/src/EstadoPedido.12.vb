' Handles actions on an order form: printing work orders for the calibration orders listed in
' LVOT, attaching documents to the order or to its quote, opening dialogs that add quote lines,
' and loading the document and message lists. Both attach methods follow the same path. They ask
' for a file, optionally copy it into Ficheiros.PastaDocumentos under a free name, insert a link
' row keyed by CodPedido, then add and select the list item. The quote-line methods read the
' shared RegAlterado flag after their modal dialog closes to decide whether to enable Aplicar and
' recalculate. The loaders detach the sorter, fill the list, then sort once and resize the
' columns.
Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every EstadoPedido instance and public, so code outside this instance can set it.
    ''' It is read and reset to False after each quote-line dialog closes.
    ''' </summary>
    Public Shared RegAlterado As Boolean

    ''' <summary>
    ''' Needs at least one selected item in LVOT, because SelectedItems(0) is read without a check.
    ''' The first selected item fills the single-item option, and its text alone is kept in the Tag.
    ''' </summary>
    Public Sub ImprimirOTPedido()
        With Principal.ImpOTPed
            .OpUm.Text = LVOT.SelectedItems(0).Text & " - " & LVOT.SelectedItems(0).SubItems(1).Text
            .OpUm.Tag = LVOT.SelectedItems(0).Text
            .OpSel.Text = LVOT.SelectedItems.Count & " " & Funções.LoadString("F3016")
            .OpTodos.Text = LVOT.Items.Count & " " & Funções.LoadString("F0050")

            ' Two parallel filters are built from every item in LVOT, not only the selected ones.
            ' CondObjectos is written as SQL text; Condição uses the braced {Table.Field} syntax.
            .CondObjectos = "AND ("
            .Condição = "AND ("

            For Each Swap1 As ListViewItem In LVOT.Items
                ' The "OR " prefix is skipped only while the string still equals the bare opening,
                ' so the first code has none. For items A and B, CondObjectos becomes "AND
                ' (Calibra.CodOrdClb = 'A' OR Calibra.CodOrdClb = 'B')" after the trim and closing
                ' parenthesis below.
                .CondObjectos &= If(.CondObjectos = "AND (", "", "OR ") & "Calibra.CodOrdClb = '" & Funções.FixString(Swap1.Text) & "' "
                .Condição &= If(.Condição = "AND (", "", "OR ") & "{Calibra.CodOrdClb} = '" & Funções.FixString(Swap1.Text) & "' "
            Next

            ' Trim removes the trailing space that each appended clause leaves before the
            ' parenthesis is closed.
            .CondObjectos = .CondObjectos.Trim & ")"
            .Condição = .Condição.Trim & ")"

            .Filtro = Funções.LoadString("F3625") & ": " & NroPedido.Text & " - " & TituloPedido.Text

            .OrdImprimir = OrdemImprimir

            ' Modal, so focus goes back to LVOT only after the print dialog closes.
            .ShowDialog()
        End With

        LVOT.Select()
        LVOT.Focus()
    End Sub

    ''' <summary>
    ''' Links a user-chosen file to the order through table LinksPts and list LVDocumentos. If the
    ''' path is already listed, nothing is inserted and the existing item is just selected.
    ''' </summary>
    Public Sub IncluirDocumentoPedido()
        Dim StrBuf As String = String.Empty
        Dim FDialog As New OpenFileDialog
        Dim NN As Integer = 0
        Dim ParamVar(1) As ObsaRen.Functions.Param
        Dim RegProcessado As Boolean = False

        With FDialog
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0813")
            If .ShowDialog = DialogResult.OK Then
                Dim ItemAux As ListViewItem = Nothing
                ' With CopiarDocumentos on, the file is stored in the documents folder. Otherwise
                ' its original path is linked directly after the same length and apostrophe
                ' checks.
                If Ficheiros.CopiarDocumentos Then
                    If IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        StrBuf = Ficheiros.PastaDocumentos & "\" & IO.Path.GetFileName(.FileName)
                        ' The 255-character limit and the apostrophe rejection are applied to the
                        ' intended target path before any search or copy.
                        If StrBuf.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), 48, Funções.LoadString("F0020"))
                        ElseIf StrBuf.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), 48, Funções.LoadString("F0020"))
                        Else
                            ' The empty-list guard avoids searching a list with no items. A hit
                            ' means this target path is already linked, so the copy and the insert
                            ' are both skipped.
                            ItemAux = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(StrBuf, False, 0, False))
                            If ItemAux Is Nothing Then
                                ' When NaPastaDocumentos does not accept the chosen file, it is
                                ' copied into the folder; otherwise the branch further down links
                                ' it by its own path.
                                If Not Ficheiros.NaPastaDocumentos(.FileName) Then
                                    StrBuf = Ficheiros.PastaDocumentos & "\" & IO.Path.GetFileName(.FileName)
                                    ' Equal paths mean the source already sits at the target
                                    ' location, so it is linked without copying.
                                    If StrBuf <> .FileName Then
                                        ' Finds a free name by suffixing a counter to the original
                                        ' base name. For example, if "report.pdf" exists it tries
                                        ' "report_1.pdf", then "report_2.pdf". MyDoc is rebuilt
                                        ' each pass, so suffixes never pile up.
                                        While IO.File.Exists(StrBuf)
                                            Dim MyDoc As String = IO.Path.GetFileNameWithoutExtension(.FileName)
                                            NN += 1
                                            MyDoc &= "_" & NN
                                            StrBuf = Ficheiros.PastaDocumentos & "\" & MyDoc & IO.Path.GetExtension(.FileName)
                                        End While
                                        ' The suffix can push the path past 255 characters. In
                                        ' that case nothing is copied and RegProcessado stays
                                        ' False, so no row is inserted.
                                        If StrBuf.Length <= 255 Then
                                            Cursor = Cursors.WaitCursor
                                            Threading.Thread.Sleep(200)
                                            Try
                                                IO.File.Copy(.FileName, StrBuf)
                                                RegProcessado = True
                                            Catch ex As Exception
                                                Dim FormErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                                                FormErro.CodErro.Text = ex.Message
                                                FormErro.ShowDialog()
                                            End Try
                                            Cursor = Cursors.Default
                                            Application.DoEvents()
                                        End If
                                    Else
                                        RegProcessado = True
                                    End If
                                ' Here the file already counts as inside the documents folder, so
                                ' its own path is checked and linked as is.
                                ElseIf .FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), 48, Funções.LoadString("F0020"))
                                ElseIf .FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), 48, Funções.LoadString("F0020"))
                                Else
                                    StrBuf = .FileName
                                    RegProcessado = True
                                End If
                            End If
                            ' Enabled whenever the target path passed the checks, including when
                            ' it was already listed or the copy failed.
                            Aplicar.Enabled = True
                        End If
                    Else
                        MsgBox(Funções.LoadString("F2967"), 48, Funções.LoadString("F0020"))
                    End If
                Else
                    If .FileName.Length > 255 Then
                        MsgBox(Funções.LoadString("F1015"), 48, Funções.LoadString("F0020"))
                    ElseIf .FileName.Contains("'") Then
                        MsgBox(Funções.LoadString("F1422"), 48, Funções.LoadString("F0020"))
                    Else
                        StrBuf = .FileName
                        RegProcessado = True
                        Aplicar.Enabled = True
                    End If
                End If
                ' A row is written only after a successful copy or an accepted existing path. It
                ' stores the order code and the final path, which may carry a numeric suffix.
                If RegProcessado Then
                    ParamVar(0).Campo = "NroPedTrb"
                    ParamVar(0).Tipo = DbType.String
                    ParamVar(0).Valor = CodPedido

                    ParamVar(1).Campo = "NomDocMto"
                    ParamVar(1).Tipo = DbType.String
                    ParamVar(1).Valor = StrBuf

                    ' The list item appears only if the insert reports success, so the list never
                    ' shows a link that was not stored. The item is then looked up again so the
                    ' selection code below can use it.
                    If Funções.BDInserir("LinksPts", ParamVar) Then
                        ItemAux = New ListViewItem
                        ItemAux.Checked = True
                        ItemAux.Text = StrBuf
                        LVDocumentos.Items.Add(ItemAux)
                        ItemAux = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(StrBuf, False, 0, False))
                    End If
                End If
                ' Whichever item was found, the pre-existing one or the new one, is selected,
                ' focused and scrolled into view.
                If ItemAux IsNot Nothing Then
                    ItemAux.Selected = True
                    ItemAux.Focused = True
                    ItemAux.EnsureVisible()
                End If
            End If
        End With

        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub

    ''' <summary>
    ''' Opens the message dialog for this order in its manual-add mode set by the Tag. LVMensagens
    ''' is not reloaded here, only refocused.
    ''' </summary>
    Public Sub IncluirMensagemPedido()
        Dim Form As New MensagemPedido() With {.Tag = "IncluirMensagemPedMan", .CodPedido = CodPedido}
        Form.ShowDialog()

        LVMensagens.Select()
        LVMensagens.Focus()
    End Sub

    ''' <summary>
    ''' Nothing opens unless VerificarMargens returns True. The dialog receives the order code and
    ''' the object code taken from CodObjecto.Tag.
    ''' </summary>
    Public Sub IncluirOrcamentoArtigo()
        If VerificarMargens() Then
            Dim Form As New RegOrcArtigo() With {.Tag = "IncluirOrcArtigo"}
            Form.CodPedido = CodPedido
            Form.CodObjecto = CodObjecto.Tag
            Form.RegBloqueado = False
            Form.ShowDialog()
            ' RegAlterado is checked only after the modal dialog closes, then reset so the next
            ' dialog starts from False.
            If RegAlterado Then
                Aplicar.Enabled = True
                CalcularOrcamento()
                RegAlterado = False
            End If
        End If

        LVArtigos.Select()
        LVArtigos.Focus()
    End Sub

    ''' <summary>
    ''' Same flow as IncluirDocumentoPedido, but it writes to LinksOrcPTs and LVOrcDocumentos, and
    ''' new items are not checked.
    ''' </summary>
    Public Sub IncluirOrcamentoDocumento()
        Dim StrBuf As String = String.Empty
        Dim FDialog As New OpenFileDialog
        Dim NN As Integer = 0
        Dim ParamVar(1) As ObsaRen.Functions.Param
        Dim RegProcessado As Boolean = False

        With FDialog
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0813")
            If .ShowDialog = DialogResult.OK Then
                Dim ItemAux As ListViewItem = Nothing
                If Ficheiros.CopiarDocumentos Then
                    If IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        StrBuf = Ficheiros.PastaDocumentos & "\" & IO.Path.GetFileName(.FileName)
                        If StrBuf.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), 48, Funções.LoadString("F0020"))
                        ElseIf StrBuf.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), 48, Funções.LoadString("F0020"))
                        Else
                            ItemAux = If(LVOrcDocumentos.Items.Count = 0, Nothing, LVOrcDocumentos.FindItemWithText(StrBuf, False, 0, False))
                            If ItemAux Is Nothing Then
                                If Not Ficheiros.NaPastaDocumentos(.FileName) Then
                                    StrBuf = Ficheiros.PastaDocumentos & "\" & IO.Path.GetFileName(.FileName)
                                    If StrBuf <> .FileName Then
                                        While IO.File.Exists(StrBuf)
                                            Dim MyDoc As String = IO.Path.GetFileNameWithoutExtension(.FileName)
                                            NN += 1
                                            MyDoc &= "_" & NN
                                            StrBuf = Ficheiros.PastaDocumentos & "\" & MyDoc & IO.Path.GetExtension(.FileName)
                                        End While
                                        If StrBuf.Length <= 255 Then
                                            Cursor = Cursors.WaitCursor
                                            Threading.Thread.Sleep(200)
                                            Try
                                                IO.File.Copy(.FileName, StrBuf)
                                                RegProcessado = True
                                            Catch ex As Exception
                                                Dim FormErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                                                FormErro.CodErro.Text = ex.Message
                                                FormErro.ShowDialog()
                                            End Try
                                            Cursor = Cursors.Default
                                            Application.DoEvents()
                                        End If
                                    Else
                                        RegProcessado = True
                                    End If
                                ElseIf .FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), 48, Funções.LoadString("F0020"))
                                ElseIf .FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), 48, Funções.LoadString("F0020"))
                                Else
                                    StrBuf = .FileName
                                    RegProcessado = True
                                End If
                            End If
                            Aplicar.Enabled = True
                        End If
                    Else
                        MsgBox(Funções.LoadString("F2967"), 48, Funções.LoadString("F0020"))
                    End If
                Else
                    If .FileName.Length > 255 Then
                        MsgBox(Funções.LoadString("F1015"), 48, Funções.LoadString("F0020"))
                    ElseIf .FileName.Contains("'") Then
                        MsgBox(Funções.LoadString("F1422"), 48, Funções.LoadString("F0020"))
                    Else
                        StrBuf = .FileName
                        RegProcessado = True
                        Aplicar.Enabled = True
                    End If
                End If
                If RegProcessado Then
                    ParamVar(0).Campo = "NroPedTrb"
                    ParamVar(0).Tipo = DbType.String
                    ParamVar(0).Valor = CodPedido

                    ParamVar(1).Campo = "NomDocMto"
                    ParamVar(1).Tipo = DbType.String
                    ParamVar(1).Valor = StrBuf

                    ' The list item is added only when the quote-document row is stored.
                    If Funções.BDInserir("LinksOrcPTs", ParamVar) Then
                        ItemAux = New ListViewItem()
                        ItemAux.Text = StrBuf
                        LVOrcDocumentos.Items.Add(ItemAux)
                        ItemAux = If(LVOrcDocumentos.Items.Count = 0, Nothing, LVOrcDocumentos.FindItemWithText(StrBuf, False, 0, False))
                    End If
                End If
                If ItemAux IsNot Nothing Then
                    ItemAux.Selected = True
                    ItemAux.Focused = True
                    ItemAux.EnsureVisible()
                End If
            End If

            LVOrcDocumentos.Select()
            LVOrcDocumentos.Focus()
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as IncluirOrcamentoArtigo for labour lines, without passing an object code.
    ''' </summary>
    Public Sub IncluirOrcamentoMaoObra()
        If VerificarMargens() Then
            Dim Form As New RegOrcMaoObra() With {.Tag = "IncluirOrcMaoObra"}
            Form.CodPedido = CodPedido
            Form.RegBloqueado = False
            Form.ShowDialog()
            If RegAlterado Then
                Aplicar.Enabled = True
                CalcularOrcamento()
                RegAlterado = False
            End If
        End If

        LVMaoObra.Select()
        LVMaoObra.Focus()
    End Sub

    ''' <summary>
    ''' Same pattern for other quote lines; a change flagged in RegAlterado triggers
    ''' CalcularOrcamento.
    ''' </summary>
    Public Sub IncluirOrcamentoOutros()
        If VerificarMargens() Then
            Dim Form As New RegOrcOutros() With {.Tag = "IncluirOrcOutros"}
            Form.CodPedido = CodPedido
            Form.RegBloqueado = False
            Form.ShowDialog()
            If RegAlterado Then
                Aplicar.Enabled = True
                CalcularOrcamento()
                RegAlterado = False
            End If
        End If

        LVOutros.Select()
        LVOutros.Focus()
    End Sub

    ''' <summary>
    ''' The sorter is removed before filling so each Add is not sorted separately. It is reattached
    ''' and applied once after the load, inside BeginUpdate/EndUpdate.
    ''' </summary>
    Public Sub LerDocumentosOrcamento()
        LVOrcDocumentos.Items.Clear()
        LVOrcDocumentos.ListViewItemSorter = Nothing
        LVOrcDocumentos.BeginUpdate()
        ' CodPedido goes through FixString before it is placed between the quotes of the SQL
        ' literal.
        Dim Sql As String = "SELECT NomDocMto FROM LinksOrcPTs WHERE NroPedTrb = '" & Funções.FixString(CodPedido) & "'"
        Using Ds As DataSet = Funções.BDSelect(Sql)
            If Ds.Tables.Count <> 0 Then
                Try
                    For Each Rw As DataRow In Ds.Tables(0).Rows
                        ' Null or empty document names are skipped, so they never show up as blank
                        ' rows.
                        If Not Rw.IsNull("NomDocMto") AndAlso Rw.Item("NomDocMto") <> "" Then
                            LVOrcDocumentos.Items.Add(New ListViewItem() With {.Text = Rw.Item("NomDocMto")})
                        End If
                    Next
                Catch ee As Exception
                    Dim Form As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    Form.CodErro.Text = ee.Message
                    Form.ShowDialog()
                End Try
            End If
            ' The DataSet is cleared before the Using block disposes it.
            Ds.Clear()
        End Using
        LVOrcDocumentos.ListViewItemSorter = CSOrcDocumentos
        LVOrcDocumentos.Sort()
        LVOrcDocumentos.EndUpdate()

        Funções.RedimListView(LVOrcDocumentos)
    End Sub

    ''' <summary>
    ''' Same loading sequence as LerDocumentosOrcamento, reading LinksPts into LVDocumentos with the
    ''' CSDocumentos sorter.
    ''' </summary>
    Public Sub LerDocumentosPedido()
        LVDocumentos.Items.Clear()
        LVDocumentos.ListViewItemSorter = Nothing
        LVDocumentos.BeginUpdate()
        Dim Sql As String = "SELECT NomDocMto FROM LinksPts WHERE NroPedTrb = '" & Funções.FixString(CodPedido) & "'"
        Using Ds As DataSet = Funções.BDSelect(Sql)
            If Ds.Tables.Count <> 0 Then
                Try
                    For Each Rw As DataRow In Ds.Tables(0).Rows
                        If Not Rw.IsNull("NomDocMto") AndAlso Rw.Item("NomDocMto") <> "" Then
                            LVDocumentos.Items.Add(New ListViewItem() With {.Text = Rw.Item("NomDocMto")})
                        End If
                    Next
                Catch ee As Exception
                    Dim FormErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    FormErro.CodErro.Text = ee.Message
                    FormErro.ShowDialog()
                End Try
            End If
            Ds.Clear()
        End Using
        LVDocumentos.ListViewItemSorter = CSDocumentos
        LVDocumentos.Sort()
        LVDocumentos.EndUpdate()

        Funções.RedimListView(LVDocumentos)
    End Sub

    ''' <summary>
    ''' Builds every row into a list first and adds them all with one AddRange. It also counts the
    ''' flagged messages to show in the tab title.
    ''' </summary>
    Public Sub LerMensagens()
        Dim StrBuf As String = String.Empty
        Dim ListaItems As New List(Of ListViewItem)
        Dim Cont As Integer = 0
        Dim Msg As String = String.Empty

        LVMensagens.ListViewItemSorter = Nothing
        LVMensagens.BeginUpdate()
        ' The LEFT JOIN keeps messages whose sender has no Funcionario row; their name column is
        ' then null. Rows come newest first, but CSMensagens re-sorts the list afterwards.
        StrBuf = "SELECT MensagensPTs.UltMsgPed, MensagensPTs.CodFunCnr, Funcionario.NomFunCnr, MensagensPTs.DatMsgPed, MensagensPTs.TxtMsgPed, MensagensPTs.ScrMsgPed, MensagensPTs.FlgMsgPed FROM (MensagensPTs LEFT JOIN Funcionario ON MensagensPTs.CodFunCnr = Funcionario.CodFunCnr) WHERE MensagensPTs.NroPedTrb = '" & Funções.FixString(CodPedido) & "' ORDER BY MensagensPTs.DatMsgPed DESC"
        Using Ds As DataSet = Funções.BDSelect(StrBuf)
            If Ds.Tables.Count <> 0 Then
                Try
                    For Each Rw As DataRow In Ds.Tables(0).Rows
                        ' The Tag holds UltMsgPed, or -1 when that column is null.
                        Dim Item As New ListViewItem() With {.Tag = If(Not Rw.IsNull("UltMsgPed"), Rw.Item("UltMsgPed"), -1)}

                        If Not Rw.IsNull("CodFunCnr") AndAlso Rw.Item("CodFunCnr") <> "" Then
                            ' Shows "code - name", or just the code when the name is missing. The
                            ' text stays empty when there is no sender code.
                            Item.Text = Rw.Item("CodFunCnr") & If(Not Rw.IsNull("NomFunCnr") AndAlso Rw.Item("NomFunCnr") <> "", " - " & Rw.Item("NomFunCnr"), "")
                        End If

                        ' The date uses the configured date format followed by 24-hour time, or an
                        ' empty column when null.
                        Item.SubItems.Add(If(Not Rw.IsNull("DatMsgPed"), CDate(Rw.Item("DatMsgPed")).ToString(Propriedades.DateFormat & " HH:mm"), ""))

                        Msg = If(Not Rw.IsNull("TxtMsgPed"), Rw.Item("TxtMsgPed"), "")
                        ' Text starting with "_" is shown blank, and multi-line text shows only
                        ' its first line. For example, "Hi" + NewLine + "there" becomes "Hi".
                        If Msg.StartsWith("_") Then
                            Msg = ""
                        ElseIf Msg.Contains(Environment.NewLine) Then
                            Msg = Msg.Substring(0, Msg.IndexOf(Environment.NewLine))
                        End If
                        Item.SubItems.Add(Msg)

                        Dim Screen As Boolean = If(Not Rw.IsNull("ScrMsgPed"), Rw.Item("ScrMsgPed"), False)
                        Item.Font = New Drawing.Font(LVMensagens.Font.Name, LVMensagens.Font.Size, FontStyle.Regular)
                        Item.ImageIndex = 6

                        ' Counts as flagged only when FlgMsgPed is true and ScrMsgPed is false or
                        ' null. Such rows get bold text and image 7 instead of regular text and
                        ' image 6.
                        If Not Screen AndAlso Not Rw.IsNull("FlgMsgPed") AndAlso Rw.Item("FlgMsgPed") Then
                            Cont += 1
                            Item.Font = New Drawing.Font(LVMensagens.Font.Name, LVMensagens.Font.Size, FontStyle.Bold)
                            Item.ImageIndex = 7
                        End If

                        ListaItems.Add(Item)
                    Next
                    LVMensagens.Items.AddRange(ListaItems.ToArray())
                Catch ee As Exception
                    Dim Form As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    Form.CodErro.Text = ee.Message
                    Form.ShowDialog()
                End Try
            End If
            Ds.Clear()
        End Using
        With LVMensagens
            .ListViewItemSorter = CSMensagens
            .Sort()
            .EndUpdate()
            .Select()
            .Focus()
        End With

        Funções.RedimListView(LVMensagens)

        ' The flagged count is appended only when non-zero. For example, 3 flagged messages add "
        ' (3)" to the tab text.
        TabMensagens.Text = Funções.LoadString("F2217") & If(Cont <> 0, " (" & Cont & ")", "")
    End Sub

End Class
