' Manages one purchase requisition: its header row in ReqCompra, its material item rows in
' ItReqCompra and its messages in MensagensReqCompra, all keyed by CodIntPedido. The entry points
' AbrirPedido and AbrirPedidoArtigos take the key and position from a list on another form and
' then call LerPedido. The item and message dialogs open modally, and the item dialog reports
' edits back through RegAlterado, which enables Aplicar and triggers CalcularCustoTotal. A new
' requisition needs IncluirPedido before GravarPedido, because GravarPedido only updates an
' existing row. After a save, GravarPedido copies the result into the caller's list, chosen by the
' form's Tag.
Imports ObsaRen
Imports ObsaRen.Functions
Imports WindowsControl

Partial Public Class RegPedidoCmpNovo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Marks the selected message as read, both in the database and in the list. It then counts the
    ''' requisition's messages that still have ScrMsgPed false and FlgMsgPed true. The tab caption
    ''' shows that count, and when none are left the requisition's FlgBakMsg is set to False.
    ''' </summary>
    Public Sub AbrirMensagemNova()
        Dim SQLCmd As String = String.Empty
        Dim NumMsgs As Integer = 0
        Dim vParam(0) As Param

        With LVMensagens
            If .SelectedItems.Count Then
                vParam(0).Campo = "FlgMsgPed" : vParam(0).Tipo = DbType.Boolean : vParam(0).Valor = False
                ' The list item's Tag holds the UltMsgPed key. The font and icon change only when
                ' the update reports success.
                If Funções.BDActualizar("MensagensReqCompra", vParam, "UltMsgPed = " & .SelectedItems(0).Tag) Then
                    .SelectedItems(0).Font = New Font("Segoe UI", 9.75!, FontStyle.Regular) : .SelectedItems(0).ImageIndex = 3
                End If

                ' Both branches build the same query; only the boolean literal differs by engine,
                ' with True/False for JET and 1/0 for SQL.
                If Propriedades.MotorBD = "JET" Then
                    SQLCmd = "SELECT UltMsgPed FROM MensagensReqCompra" _
                           & " WHERE UltReqCmp = " & CodIntPedido _
                           & " AND ScrMsgPed = False AND FlgMsgPed = True"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    SQLCmd = "SELECT UltMsgPed FROM MensagensReqCompra" _
                          & " WHERE UltReqCmp = " & CodIntPedido _
                          & " AND ScrMsgPed = 0 AND FlgMsgPed = 1"
                End If

                ' DS is a form-level DataSet that CalcularCustoTotal also reuses, so it is cleared
                ' once the count has been taken.
                DS = Funções.BDSelect(SQLCmd)
                If DS.Tables.Count Then
                    If DS.Tables(0).Rows.Count Then
                        NumMsgs = DS.Tables(0).Rows.Count
                    End If
                End If
                DS.Clear()

                ' Example: two unread messages give the F2217 text followed by " (2)", and zero
                ' gives the bare text.
                If NumMsgs Then
                    TBMensagens.Text = Funções.LoadString("F2217") & " " & "(" & NumMsgs & ")"
                Else
                    vParam(0).Campo = "FlgBakMsg" : vParam(0).Tipo = DbType.Boolean : vParam(0).Valor = False
                    Funções.BDActualizar("ReqCompra", vParam, "UltReqCmp = " & CodIntPedido)
                    TBMensagens.Text = Funções.LoadString("F2217")
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Needs a selected row in RegPedidoMat.LVPed, or SelectedItems(0) throws. Reg is zero-based,
    ''' so the third of ten rows shows "3 / 10". GravarPedido later uses Reg to update this same
    ''' row.
    ''' </summary>
    Public Sub AbrirPedido()
        With RegPedidoMat.LVPed
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            CodIntPedido = CInt(.SelectedItems(0).Tag)

            LerPedido()
        End With
    End Sub

    ''' <summary>
    ''' Opens the item dialog modally for the current requisition. The dialog is editable only while
    ''' Estado.Tag is "P" and opens locked for any other status. RegAlterado is reset first and read
    ''' after the dialog closes, so only a change made in this session enables Aplicar and
    ''' recalculates the cost.
    ''' </summary>
    Public Sub AbrirPedidoArtigo()
        Dim vRegPedidoCmpArtigo As New RegPedidoCmpArtigo

        RegAlterado = False

        vRegPedidoCmpArtigo.Tag = "AbrirArtigoPedNovo"
        vRegPedidoCmpArtigo.CodIntPedido = CodIntPedido
        If Estado.Tag = "P" Then
            vRegPedidoCmpArtigo.RegBloqueado = False
        Else
            vRegPedidoCmpArtigo.RegBloqueado = True
        End If
        vRegPedidoCmpArtigo.ShowDialog()
        vRegPedidoCmpArtigo.Dispose()
        vRegPedidoCmpArtigo = Nothing

        If RegAlterado Then
            Aplicar.Enabled = True
            CalcularCustoTotal()
        End If

        LVPedArtigos.Select() : LVPedArtigos.Focus()
    End Sub

    ''' <summary>
    ''' Works like AbrirPedido but reads from PedidosCmpArtigos, where column 4 holds the item
    ''' number. A non-numeric value there sets ItemArtigo to -1.
    ''' </summary>
    Public Sub AbrirPedidoArtigos()
        With PedidosCmpArtigos.ListView
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
            CodIntPedido = CInt(.SelectedItems(0).Tag)

            If IsNumeric(.SelectedItems(0).SubItems(4).Text) Then
                ItemArtigo = CInt(.SelectedItems(0).SubItems(4).Text)
            Else
                ItemArtigo = -1
            End If

            LerPedido()
        End With
    End Sub

    ''' <summary>
    ''' Opens the message dialog only when a message is selected. The dialog receives the
    ''' requisition key, not the selected message; with no selection, the F2243 notice is shown
    ''' instead.
    ''' </summary>
    Public Sub AbrirPedidoMensagem()
        Dim vMensagemPedido As New MensagemPedido

        If LVMensagens.SelectedItems.Count Then
            vMensagemPedido.Tag = "AbrirMensagemPedCmpNovo"
            vMensagemPedido.CodIntPedido = CodIntPedido

            vMensagemPedido.ShowDialog()
        Else
            MsgBox(Funções.LoadString("F2243"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        LVMensagens.Select() : LVMensagens.Focus()
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the material rows ('M') whose item number is greater than or
    ''' equal to ItemArtigo. Example: ItemArtigo = 3 removes items 3, 4, 5 and onward. It returns
    ''' False only when the user answers No, and True whatever BDDelete reports.
    ''' </summary>
    Public Function ApagarArtigo() As Boolean
        Dim SQLCmd As String = String.Empty

        If MsgBox(Funções.LoadString("F1299") & " ", MsgBoxStyle.Question + MsgBoxStyle.YesNo +
                  MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
            SQLCmd = "DELETE FROM ItReqCompra WHERE UltReqCmp = " & CodIntPedido _
                   & " AND CodTipReg = 'M'" _
                   & " AND ItmEncArt >= " & ItemArtigo
            Funções.BDDelete(SQLCmd)
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Deletes the item rows first, and only when the list shows any, then deletes the header row.
    ''' It returns False only when the user declines.
    ''' </summary>
    Public Function ApagarPedido() As Boolean
        Dim SQLCmd As String = String.Empty

        If MsgBox(Funções.LoadString("F1299") & " ", MsgBoxStyle.Question + MsgBoxStyle.YesNo +
                  MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
            If LVPedArtigos.Items.Count Then
                SQLCmd = "DELETE FROM ItReqCompra WHERE UltReqCmp = " & CodIntPedido
                Funções.BDDelete(SQLCmd)
            End If
        Else
            Return False
        End If

        SQLCmd = "DELETE FROM ReqCompra WHERE UltReqCmp = " & CodIntPedido
        Funções.BDDelete(SQLCmd)

        Return True
    End Function

    ''' <summary>
    ''' Sums quantity times unit cost over the current requisition's material rows and skips rows
    ''' where either value is null. Example: rows (2, 10.5) and (3, 4) give 33, shown as 33.00 with
    ''' the current culture's separators. Any conversion error ends the loop at the Catch, and the
    ''' partial sum reached so far is displayed.
    ''' </summary>
    Public Sub CalcularCustoTotal()
        Dim SQLCmd As String = String.Empty
        Dim CustoTotalArt As Double = 0.0

        'Cálculo do Custo Total da Requisição Actual
        SQLCmd = "SELECT QtdArtEnc, CstArtigo FROM ItReqCompra WHERE CodTipReg = 'M' AND UltReqCmp = " & CodIntPedido
        DS = Funções.BDSelect(SQLCmd)
        If DS.Tables.Count Then
            Try
                For Each RowItReqCmp As DataRow In DS.Tables(0).Rows
                    If RowItReqCmp.IsNull("QtdArtEnc") = False AndAlso RowItReqCmp.IsNull("CstArtigo") = False Then
                        CustoTotalArt = CustoTotalArt + CDbl(RowItReqCmp.Item("QtdArtEnc")) * CDbl(RowItReqCmp.Item("CstArtigo"))
                    End If
                Next
            Catch ex As Exception

            End Try
        End If
        DS.Clear()

        CustoTotalArtigos.Text = CustoTotalArt.ToString("#,##0.00")
    End Sub

    ''' <summary>
    ''' Copies Utilizador.Tag into RegUtilizador before the load call, then writes back the code and
    ''' the upper-cased text that Parametros.CarregarFuncionario leaves in it.
    ''' </summary>
    Public Sub CarregarFuncionario()
        With RegUtilizador
            .CodFuncionario = Utilizador.Tag

            Parametros.CarregarFuncionario(RegUtilizador, Principal.Utilizador)

            Utilizador.Tag = .CodFuncionario
            Utilizador.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Column 0 of each row holds the two-digit item number, and the confirmation shows the
    ''' description from column 1.
    ''' </summary>
    Public Sub ExcluirPedidoArtigo()
        Dim SQLCmd As String = String.Empty
        Dim Indice As Integer = 0, NumItm As Integer = 0
        Dim vParam(0) As Param

        With LVPedArtigos
            If MsgBox(Funções.LoadString("F1097") & Environment.NewLine & Environment.NewLine & " - " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo +
                      MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                NumItm = CInt(.SelectedItems(0).Text)

                SQLCmd = "DELETE FROM ItReqCompra WHERE UltReqCmp = " & CodIntPedido _
                       & " AND CodTipReg = 'M' AND ItmEncArt = " & NumItm
                ' Only after a successful delete does it record the removed item in ArtEliminados,
                ' remove the row and renumber the rest.
                If Funções.BDDelete(SQLCmd) Then
                    ArtEliminados.Add(New Artigos With {.CodIntPedido = CodIntPedido, .ItemArtigo = NumItm})
                    Indice = .SelectedItems(0).Index
                    .Items.RemoveAt(Indice)

                    ' Keeps a selection at the same position, or on the new last row when the last
                    ' row was removed. Example: removing index 4 of 5 rows leaves 4 rows, so the
                    ' index moves to 3.
                    If .Items.Count Then
                        If .Items.Count <= Indice Then
                            Indice = .Items.Count - 1
                        End If
                        .Items(Indice).Selected = True
                        .Items(Indice).Focused = True
                    End If

                    ' Closes the gap in numbering: each row numbered above the deleted one moves
                    ' down by one, in the database and in the list. Example: deleting 02 from 01
                    ' to 04 turns 03 into 02 and 04 into 03. The list text changes only when that
                    ' row's update succeeds.
                    For Each Item As ListViewItem In .Items
                        If IsNumeric(Item.Text) Then
                            If CInt(Item.Text) > NumItm Then
                                vParam(0).Campo = "ItmEncArt" : vParam(0).Tipo = DbType.Double : vParam(0).Valor = CInt(Item.Text) - 1
                                If Funções.BDActualizar("ItReqCompra", vParam, "UltReqCmp = " & CodIntPedido _
                                   & " AND CodTipReg = 'M' AND ItmEncArt = " & CInt(Item.Text)) Then

                                    Item.Text = (CInt(Item.Text) - 1).ToString("00")
                                End If
                            End If
                        End If
                    Next

                    Funções.RedimListView(LVPedArtigos)

                    Aplicar.Enabled = True
                    CalcularCustoTotal()
                End If
            End If

            .Select() : .Focus()
        End With
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the selected message by the UltMsgPed key held in its Tag. It
    ''' then reselects a neighbouring row the same way ExcluirPedidoArtigo does.
    ''' </summary>
    Public Sub ExcluirPedidoMensagem()
        Dim SQLCmd As String = String.Empty
        Dim Indice As Integer = 0

        With LVMensagens
            If .SelectedItems.Count Then
                If MsgBox(Funções.LoadString("F2248"), MsgBoxStyle.Question + MsgBoxStyle.YesNo +
                          MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                    SQLCmd = "DELETE FROM MensagensReqCompra WHERE UltMsgPed = " & .SelectedItems(0).Tag
                    If Funções.BDDelete(SQLCmd) Then
                        Indice = .SelectedItems(0).Index
                        .Items.RemoveAt(Indice)

                        If .Items.Count Then
                            If .Items.Count <= Indice Then
                                Indice = .Items.Count - 1
                            End If
                            .Items(Indice).Selected = True
                            .Items(Indice).Focused = True
                        End If
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F2243"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            .Select() : .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Validates, then writes ten header fields to the ReqCompra row already keyed by CodIntPedido.
    ''' It returns True only when both the validation and the update succeed.
    ''' </summary>
    Public Function GravarPedido() As Boolean
        Dim vParam(9) As Param

        If ValidarDados() Then
            vParam(0).Campo = "NroReqCmp" : vParam(0).Tipo = DbType.String : vParam(0).Valor = NroPedido.Text
            vParam(1).Campo = "DscPedTrb" : vParam(1).Tipo = DbType.String : vParam(1).Valor = Titulo.Text

            ' Opened requisitions keep their stored DataPed. New ones write the current timestamp
            ' and rebuild DataPed from the chosen date plus the current time, which the list rows
            ' below display.
            vParam(2).Campo = "DatPedTrb" : vParam(2).Tipo = DbType.DateTime
            If Tag = "AbrirPedido" Or Tag = "AbrirPedidoArtigos" _
               Or Tag = "SeleccionarPedido" _
               Or Tag = "SeleccionarPedidoPedidosMat" Then
                vParam(2).Valor = DataPed
            ElseIf Tag = "IncluirPedido" Or Tag = "IncluirPedidoPedidosMat" _
               Or Tag = "IncluirPedidoReporStock" _
               Or Tag = "IncluirPedidoArtigos" Then
                vParam(2).Valor = Now()
                DataPed = CDate(DataPedido.DateValue & " " & Now().ToString("HH:mm"))
            End If

            vParam(3).Campo = "StaPedTrb" : vParam(3).Tipo = DbType.String
            ' A new requisition is saved with status "A" when PedidosCmpParam.PedAprovar is set;
            ' in every other case the status comes from Estado.Tag.
            If (Tag = "IncluirPedido" Or Tag = "IncluirPedidoPedidosMat" _
               Or Tag = "IncluirPedidoReporStock" _
               Or Tag = "IncluirPedidoArtigos") And Propriedades.PedidosCmpParam.PedAprovar Then
                vParam(3).Valor = "A"
            Else
                vParam(3).Valor = Estado.Tag
            End If

            vParam(4).Campo = "CodFunCnr" : vParam(4).Tipo = DbType.String : vParam(4).Valor = Utilizador.Tag
            vParam(5).Campo = "ObsStaPed" : vParam(5).Tipo = DbType.String : vParam(5).Valor = Observacoes.Text
            vParam(6).Campo = "DatNcsPed" : vParam(6).Tipo = DbType.DateTime

            ' The need date is DataPedido plus HoraPedido. Example: with the hour empty at 14:05,
            ' the chosen date gets 14:05.
            If HoraPedido.Text <> "" Then
                vParam(6).Valor = CDate(DataPedido.DateValue & " " & HoraPedido.Text)
            Else
                vParam(6).Valor = CDate(DataPedido.DateValue & " " & Now().ToString("HH:mm"))
            End If

            vParam(7).Campo = "DatConClu" : vParam(7).Tipo = DbType.DateTime
            ' The completion date is written only when the date and hour together parse as a date;
            ' otherwise an empty string is written.
            If IsDate(DataConclusao.Text & " " & HoraConclusao.Text) Then
                vParam(7).Valor = (DataConclusao.Text & " " & HoraConclusao.Text)
            Else
                vParam(7).Valor = ""
            End If

            vParam(8).Campo = "FlgNovoPt" : vParam(8).Tipo = DbType.Boolean : vParam(8).Valor = NovoPedido
            vParam(9).Campo = "FlgStaPed" : vParam(9).Tipo = DbType.Boolean : vParam(9).Valor = PedConcluido

            ' Once the update succeeds, the Tag decides which caller list is refreshed or
            ' extended.
            If Funções.BDActualizar("ReqCompra", vParam, "UltReqCmp = " & CodIntPedido) Then
                If Tag = "AbrirPedido" Then
                    With RegPedidoMat.LVPed.Items(Reg)
                        .SubItems(1).Text = CDate(DataPedido.DateValue & " " & HoraPedido.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With
                End If

                If Tag = "AbrirPedidoArtigos" Then
                    ' Finds the item row whose two-digit number equals ItemArtigo and copies its
                    ' columns 2, 3, 4 and 7 into the caller's columns 5, 6, 7 and 9.
                    With PedidosCmpArtigos.ListView.Items(Reg)
                        For Each Item As ListViewItem In LVPedArtigos.Items
                            If Item.Text = ItemArtigo.ToString("00") Then
                                .SubItems(4).Text = ItemArtigo.ToString("00")
                                .SubItems(5).Text = Item.SubItems(2).Text
                                .SubItems(6).Text = Item.SubItems(3).Text
                                .SubItems(7).Text = Item.SubItems(4).Text
                                .SubItems(9).Text = Item.SubItems(7).Text

                                Exit For
                            End If
                        Next

                        .Selected = True : .Focused = True : .EnsureVisible()
                    End With
                End If

                ' The new row for RegPedidoMat shows the first item's columns, or empty strings
                ' when there are no items, plus the F3202 status text.
                If Tag = "IncluirPedido" Then
                    Dim ItemNovo As New ListViewItem()
                    With ItemNovo
                        .Tag = CodIntPedido : .Text = NroPedido.Text : .SubItems.Add(DataPed.ToString(Propriedades.DateFormat & " HH:mm"))
                        If LVPedArtigos.Items.Count Then : .SubItems.Add(LVPedArtigos.Items(0).Text) : Else : .SubItems.Add("") : End If
                        If LVPedArtigos.Items.Count Then : .SubItems.Add(LVPedArtigos.Items(0).SubItems(1).Text) : Else : .SubItems.Add("") : End If
                        If LVPedArtigos.Items.Count Then : .SubItems.Add(LVPedArtigos.Items(0).SubItems(2).Text) : Else : .SubItems.Add("") : End If
                        If LVPedArtigos.Items.Count Then : .SubItems.Add(LVPedArtigos.Items(0).SubItems(3).Text) : Else : .SubItems.Add("") : End If
                        If LVPedArtigos.Items.Count Then : .SubItems.Add(LVPedArtigos.Items(0).SubItems(4).Text) : Else : .SubItems.Add("") : End If
                        If LVPedArtigos.Items.Count Then : .SubItems.Add(LVPedArtigos.Items(0).SubItems(5).Text) : Else : .SubItems.Add("") : End If
                        .ImageIndex = 0 : .SubItems.Add(Funções.LoadString("F3202"))
                    End With

                    ItemNovo = RegPedidoMat.LVPed.Items.Add(ItemNovo)
                    If ItemNovo IsNot Nothing Then
                        ItemNovo.Selected = True : ItemNovo.Focused = True : ItemNovo.EnsureVisible()
                    End If
                End If

                ' Adds one row to PedidosCmpArtigos for each item whose column 1 Tag is not empty,
                ' and puts that Tag in the new row's first column.
                If Tag = "IncluirPedidoArtigos" Then
                    For Each Item As ListViewItem In LVPedArtigos.Items
                        If Item.SubItems(1).Tag <> "" Then
                            Dim ItemNovo As New ListViewItem()
                            With ItemNovo
                                .Tag = CodIntPedido : .Text = CStr(Item.SubItems(1).Tag) : .SubItems.Add(NroPedido.Text)
                                .SubItems.Add(Utilizador.Text) : .SubItems.Add(DataPed.ToString(Propriedades.DateFormat & " HH:mm"))
                                .SubItems.Add(Item.Text) : .SubItems.Add(Item.SubItems(2).Text) : .SubItems.Add(Item.SubItems(3).Text)
                                .SubItems.Add(Item.SubItems(4).Text) : .SubItems.Add(Item.SubItems(5).Text) : .ImageIndex = 0
                                .SubItems.Add(Item.SubItems(7).Text)

                                PedidosCmpArtigos.ListView.Items.Add(ItemNovo)
                            End With
                        End If
                    Next
                End If

                ' Adds a row only for the item whose number equals ItemArtigo and stops at the
                ' first match.
                If Tag = "SeleccionarPedido" Then
                    For Each Item As ListViewItem In LVPedArtigos.Items
                        If CDbl(Item.Text) = ItemArtigo Then
                            Dim ItemNovo As New ListViewItem()
                            With ItemNovo
                                .Tag = CodIntPedido : .Text = NroPedido.Text : .SubItems.Add(DataPed.ToString(Propriedades.DateFormat & " HH:mm"))
                                .SubItems.Add(Item.Text) : .SubItems.Add(Item.SubItems(1).Text) : .SubItems.Add(Item.SubItems(2).Text)
                                .SubItems.Add(Item.SubItems(3).Text) : .SubItems.Add(Item.SubItems(4).Text) : .SubItems.Add(Item.SubItems(5).Text)
                                .ImageIndex = 0 : .SubItems.Add(Funções.LoadString("F3202"))
                            End With

                            ItemNovo = RegPedidoMat.LVPed.Items.Add(ItemNovo)
                            If ItemNovo IsNot Nothing Then
                                ItemNovo.Selected = True : ItemNovo.Focused = True : ItemNovo.EnsureVisible()
                            End If

                            Exit For
                        End If
                    Next
                End If

                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Takes the next key from CalcularCódigoReqCmp and inserts a ReqCompra row holding only that
    ''' key; GravarPedido fills in the rest later. Example: key 42 is displayed as "0000042", and
    ''' the title becomes the F3921 text followed by it.
    ''' </summary>
    Public Function IncluirPedido() As Boolean
        Dim vParam(0) As Param

        CodIntPedido = Funções.CalcularCódigoReqCmp
        vParam(0).Campo = "UltReqCmp" : vParam(0).Tipo = DbType.Double : vParam(0).Valor = CodIntPedido

        If Funções.BDInserir("ReqCompra", vParam) Then
            NroPedido.Text = CodIntPedido.ToString("0000000")
            Titulo.Text = Funções.LoadString("F3921") & " " & CodIntPedido.ToString("0000000")
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Works like AbrirPedidoArtigo but opens the dialog in add mode, which is always unlocked.
    ''' </summary>
    Public Sub IncluirPedidoArtigo()
        Dim vRegPedidoCmpArtigo As New RegPedidoCmpArtigo

        RegAlterado = False

        vRegPedidoCmpArtigo.Tag = "IncluirArtigoPedNovo"
        vRegPedidoCmpArtigo.CodIntPedido = CodIntPedido
        vRegPedidoCmpArtigo.RegBloqueado = False
        vRegPedidoCmpArtigo.ShowDialog()
        vRegPedidoCmpArtigo.Dispose()

        If RegAlterado Then
            Aplicar.Enabled = True
            CalcularCustoTotal()
        End If

        LVPedArtigos.Select() : LVPedArtigos.Focus()
    End Sub

    ''' <summary>
    ''' Opens the message dialog in add mode for the current requisition and refocuses the message
    ''' list after it closes.
    ''' </summary>
    Public Sub IncluirPedidoMensagem()
        With New MensagemPedido
            .Tag = "IncluirMensagemPedCmpNovo"
            .CodIntPedido = CodIntPedido

            .ShowDialog()
        End With

        LVMensagens.Select() : LVMensagens.Focus()
    End Sub
End Class
