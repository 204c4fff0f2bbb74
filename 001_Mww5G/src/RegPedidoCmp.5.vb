' Handles the delete, save and insert actions of a purchase request form, with CodIntPedido as the
' request key in every database command. The delete routines remove a linked order and its item
' rows, or a message. Each then updates the matching list view and keeps a nearby row selected.
' GravarPedido writes the request's state, then calls GravarPedidoAprovacao and GravarNotas and
' refreshes the request's row in the parent list. The insert routines open modal dialogs for an
' article, a new order or a message, and act on the dialog result or on the shared RegAlterado
' flag afterwards.
Imports System.Windows.Forms.ListView
Imports System.Windows.Forms.DataVisualization.Charting
Imports GalteTra
Imports MwwFicheiros
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegPedidoCmp
    Inherits System.Windows.Forms.Form

#Region " Módulo de Variáveis "
    'Ponteiros para outras Class

    'Estruturas que contém as novas Encomendas

    'Variáveis que trabalham contra as Encomendas

    'Variáveis que aguardam o estado do Registo para Gravar

#End Region

#Region " Módulo de Excluir "
    ''' <summary>
    ''' Works on the first selected LVEncomendas item, whose Tag holds the order key (UltRqcEnc). It
    ''' first checks the order's StaRqcEnc status, then asks for confirmation, then deletes item
    ''' rows before the link row in ReqEncCompra. Only a successful link delete triggers the
    ''' recalculation and the list update.
    ''' </summary>
    Public Sub ExcluirPedidoEncomenda()

        Dim Cmd As String = String.Empty
        Dim CmdOK As Boolean = False

        With LVEncomendas
            If .SelectedItems.Count <> 0 Then

                Cmd = "SELECT StaRqcEnc FROM ReqEnc " &
                      "WHERE UltRqcEnc = " & .SelectedItems(0).Tag
                Using TbReqEnc As DataSet = Funções.BDSelect(Cmd)
                    ' A missing ReqEnc row or a null status skips the check, so deletion can still
                    ' go ahead.
                    If TbReqEnc.Tables.Count <> 0 AndAlso TbReqEnc.Tables(0).Rows.Count <> 0 Then
                        Try
                            Dim Row As DataRow = TbReqEnc.Tables(0).Rows(0)
                            If Not Row.IsNull("StaRqcEnc") Then
                                ' The comparison ignores case: "drf" becomes "DRF" and passes,
                                ' while any status other than DRF or ENC shows the warning.
                                If Row("StaRqcEnc").ToString.ToUpper <> "DRF" AndAlso Row("StaRqcEnc").ToString.ToUpper <> "ENC" Then
                                    MsgBox(Funções.LoadString("F2810"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                    ' CmdOK here means the delete is blocked, so the confirmation
                                    ' below is only asked while it is still False.
                                    CmdOK = True
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                    TbReqEnc.Clear()
                End Using

                ' AndAlso short-circuits, so the Yes/No question is never shown once the status
                ' check has blocked. DefaultButton2 makes No the default answer.
                If CmdOK = False AndAlso MsgBox(Funções.LoadString("F2776") & " " & .SelectedItems(0).Text & System.Environment.NewLine &
                                                System.Environment.NewLine &
                                                Funções.LoadString("F3321") & ": " & Titulo.Text & " ?",
                                                MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2,
                                                Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                    ' Each returned row names one article or service item that links this request
                    ' to the selected order. That key drives the deletes from ReqEncItem and
                    ' ReqEncItemConsul.
                    Cmd = "SELECT ItmEncArt, ItmEncSrv FROM ReqEncCompra " &
                          "WHERE UltReqCmp = " & CodIntPedido & " " &
                          "AND UltRqcEnc = " & .SelectedItems(0).Tag
                    Using TbCmp As DataSet = Funções.BDSelect(Cmd)
                        If TbCmp.Tables.Count <> 0 Then
                            Try
                                For Each Linha As DataRow In TbCmp.Tables(0).Rows
                                    'Artigos
                                    If Not Linha.IsNull("ItmEncArt") Then
                                        Cmd = "DELETE FROM ReqEncItem " &
                                              "WHERE UltRqcEnc = " & .SelectedItems(0).Tag & " " & "AND CodTipReg = 'M' " &
                                              "AND ItmEncArt = " & Linha.Item("ItmEncArt")
                                        Funções.BDDelete(Cmd)
                                        '*********************************************************************
                                        Cmd = "DELETE FROM ReqEncItemConsul " &
                                              "WHERE UltRqcEnc = " & .SelectedItems(0).Tag & " " & "AND CodTipReg = 'M' " &
                                              "AND ItmEncArt = " & Linha.Item("ItmEncArt")
                                        Funções.BDDelete(Cmd)
                                        '*********************************************************************
                                        'Serviços
                                    ElseIf Not Linha.IsNull("ItmEncSrv") Then
                                        Cmd = "DELETE FROM ReqEncItem " &
                                              "WHERE UltRqcEnc = " & .SelectedItems(0).Tag & " " & "AND CodTipReg = 'O' " &
                                              "AND ItmEncSrv = " & Linha.Item("ItmEncSrv")
                                        Funções.BDDelete(Cmd)
                                        '*********************************************************************
                                        Cmd = "DELETE FROM ReqEncItemConsul " &
                                              "WHERE UltRqcEnc = " & .SelectedItems(0).Tag & " " & "AND CodTipReg = 'O' " &
                                              "AND ItmEncSrv = " & Linha.Item("ItmEncSrv")
                                        Funções.BDDelete(Cmd)
                                        '*********************************************************************
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                        TbCmp.Clear()
                    End Using

                    Cmd = "DELETE FROM ReqEncCompra " &
                          "WHERE UltReqCmp = " & CodIntPedido & " " &
                          "AND UltRqcEnc = " & .SelectedItems(0).Tag
                    ' On success, Encomenda and Main recompute the order's ordered quantities and
                    ' missing items, both taking the order key from the selected item's Tag.
                    If Funções.BDDelete(Cmd) = True Then

                        'Actualiza a Quantidade Encomendada de todos os items adicionados ao Pedido
                        Encomenda.ActualizarItemsEncomendados(CInt(.SelectedItems(0).Tag), Principal.Utilizador.CodFuncionario)

                        'Recalcular os itens em Falta
                        Main.ActualizarEncomenda(CInt(.SelectedItems(0).Tag))

                        ' Selection moves to the item that slides into the removed index, or to
                        ' the new last item. Example: with 3 items, removing index 2 leaves Count
                        ' 2, and 2 <= 2 sets i to 1.
                        Dim i As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(i)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= i Then i = .Items.Count - 1
                            .Items(i).Selected = True
                            .Items(i).Focused = True
                        End If

                        ' The receipt state is re-evaluated and Aplicar is enabled so the change
                        ' can be applied.
                        VerificarRecepcaoPedido()
                        Aplicar.Enabled = True
                    End If

                End If
            Else
                MsgBox(Funções.LoadString("F2719"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            ' Focus returns to the list on every path, including the no-selection message.
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Same pattern for LVMensagens, whose Tag holds UltMsgPed. Because of AndAlso, the DELETE runs
    ''' only after Yes, and the list row is removed only when the delete returns True.
    ''' </summary>
    Public Sub ExcluirPedidoMensagem()

        With LVMensagens
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F2248"),
                          MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2,
                          Funções.LoadString("F0020")) = MsgBoxResult.Yes AndAlso
                   Funções.BDDelete("DELETE FROM MensagensReqCompra " &
                                    "WHERE UltMsgPed = " & .SelectedItems(0).Tag) = True Then

                    Dim i As Integer = .SelectedItems(0).Index
                    .Items.RemoveAt(i)
                    If .Items.Count <> 0 Then
                        If .Items.Count <= i Then i = .Items.Count - 1
                        .Items(i).Selected = True
                        .Items(i).Focused = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F2243"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With

    End Sub

#End Region

#Region " Módulo de Gravar "
    ''' <summary>
    ''' Brings NotasReqCompra in line with the in-memory Notas list for this request. Stored keys
    ''' are read first. Notes with a negative CodIntNota are inserted and notes with a positive one
    ''' are updated. Stored keys that no note claimed are deleted. A note whose CodIntNota is 0 is
    ''' neither inserted nor updated.
    ''' </summary>
    Public Sub GravarNotas()

        Dim CmdNotasRemova As String = String.Empty

        Dim LstNotas As New List(Of Integer)
        Using DSNotasToRem As DataSet = Funções.BDSelect("SELECT UltNotReq FROM NotasReqCompra " &
                                                         "WHERE UltReqCmp = " & CodIntPedido)
            Try
                If DSNotasToRem.Tables.Count <> 0 Then
                    For Each Linha As DataRow In DSNotasToRem.Tables(0).Rows
                        ' If CInt throws, the collection stops early, so fewer stored keys are
                        ' candidates for deletion.
                        LstNotas.Add(CInt(Linha.Item("UltNotReq")))
                    Next
                End If
            Catch ex As Exception
            End Try
            DSNotasToRem.Clear()
        End Using

        For Each NotaFor As Nota In Notas

            ' A negative CodIntNota marks a note that has not been stored yet.
            If NotaFor.CodIntNota < 0 Then
                'Inserir
                Dim Parâmetros(5) As ObsaRen.Functions.Param
                Parâmetros(0).Campo = "UltNotReq"
                Parâmetros(0).Tipo = DbType.Double
                ' Each insert gets its own key from CalcularCódigoNotasReqCmp.
                Parâmetros(0).Valor = Funções.CalcularCódigoNotasReqCmp()

                Parâmetros(1).Campo = "DatNotReq"
                Parâmetros(1).Tipo = DbType.DateTime
                Parâmetros(1).Valor = NotaFor.DataNota

                Parâmetros(2).Campo = "CodFunCnr"
                Parâmetros(2).Tipo = DbType.String
                Parâmetros(2).Valor = NotaFor.CodFuncionario

                Parâmetros(3).Campo = "UltReqCmp"
                Parâmetros(3).Tipo = DbType.Double
                Parâmetros(3).Valor = CodIntPedido

                Parâmetros(4).Campo = "TxtNotReq"
                Parâmetros(4).Tipo = DbType.String
                Parâmetros(4).Valor = NotaFor.TxtNota

                Parâmetros(5).Campo = "NomDocmto"
                Parâmetros(5).Tipo = DbType.String
                Parâmetros(5).Valor = NotaFor.Ficheiro

                Funções.BDInserir("NotasReqCompra", Parâmetros)

            ElseIf NotaFor.CodIntNota > 0 Then
                'actualizar
                Dim Parâmetros(1) As ObsaRen.Functions.Param
                Parâmetros(0).Campo = "TxtNotReq"
                Parâmetros(0).Tipo = DbType.String
                Parâmetros(0).Valor = NotaFor.TxtNota

                Parâmetros(1).Campo = "NomDocmto"
                Parâmetros(1).Tipo = DbType.String
                Parâmetros(1).Valor = NotaFor.Ficheiro

                ' A stored note that is still in Notas is taken off the delete list.
                Funções.BDActualizar("NotasReqCompra", Parâmetros, "UltNotReq = " & NotaFor.CodIntNota)
                If LstNotas.IndexOf(NotaFor.CodIntNota) <> -1 Then
                    LstNotas.RemoveAt(LstNotas.IndexOf(NotaFor.CodIntNota))
                End If
            End If
        Next

        ' The leftover keys are joined with commas, so keys 4 and 9 give "IN (4, 9)". With no
        ' leftovers, no statement is sent.
        If LstNotas.Count <> 0 Then
            For Each CodNota As Integer In LstNotas
                CmdNotasRemova &= If(CmdNotasRemova <> "", ", ", "") & CodNota
            Next
            Funções.BDDelete("DELETE FROM NotasReqCompra WHERE UltNotReq IN (" & CmdNotasRemova & ")")
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the ReqCompra update of state, conclusion date and observations
    ''' succeeds. The approval, notes and parent-list steps that follow do not affect the result.
    ''' </summary>
    Public Function GravarPedido() As Boolean

        Dim ParÂmetros(2) As ObsaRen.Functions.Param
        ParÂmetros(0).Campo = "StaPedTrb"
        ParÂmetros(0).Tipo = DbType.String
        ParÂmetros(0).Valor = Estado.Tag

        ParÂmetros(1).Campo = "DatConClu"
        ParÂmetros(1).Tipo = DbType.DateTime
        ' The conclusion date comes from the date and time fields when their combined text parses
        ' as a date. Otherwise state "T" stores the current time, and any other state stores an
        ' empty string.
        If IsDate(DataConclusao.Text & " " & HoraConclusao.Text) = True Then
            ParÂmetros(1).Valor = CDate(DataConclusao.Text & " " & HoraConclusao.Text)
        ElseIf Estado.Tag = "T" Then
            ParÂmetros(1).Valor = Now
        Else
            ParÂmetros(1).Valor = ""
        End If

        ParÂmetros(2).Campo = "ObsStaPed"
        ParÂmetros(2).Tipo = DbType.String
        ParÂmetros(2).Valor = Observacoes.Text

        If Funções.BDActualizar("ReqCompra", ParÂmetros, "UltReqCmp = " & CodIntPedido) = True Then

            ' Approval fields are written only when DatAprPedido differs from Nothing.
            If DatAprPedido <> Nothing Then
                GravarPedidoAprovacao()
            End If

            ' RegNotas gates the note sync, so unchanged notes cost no database work.
            If RegNotas = True Then GravarNotas()

            ' Only when the form was opened with Tag "AbrirPedido" is row Reg of
            ' PedCompra.LVPedidos updated. Its status text, colour and image follow the state
            ' code. States N, T and H are greyed, H uses image 7, and an unlisted state leaves the
            ' row as it was.
            If Me.Tag = "AbrirPedido" Then
                With Principal.PedCompra.LVPedidos.Items(Reg)
                    Select Case Estado.Tag
                        Case "P"
                            .SubItems(4).Text = Funções.LoadString("F1668")
                            .ForeColor = System.Drawing.SystemColors.WindowText
                            .ImageIndex = 0
                        Case "A"
                            .SubItems(4).Text = Funções.LoadString("F1669")
                            .ForeColor = System.Drawing.SystemColors.WindowText
                            .ImageIndex = 1
                        Case "N"
                            .SubItems(4).Text = Funções.LoadString("F1670")
                            .ForeColor = System.Drawing.Color.Gray
                            .ImageIndex = 2
                        Case "E"
                            .SubItems(4).Text = Funções.LoadString("F1671")
                            .ForeColor = System.Drawing.SystemColors.WindowText
                            .ImageIndex = 3
                        Case "T"
                            .SubItems(4).Text = Funções.LoadString("F1672")
                            .ForeColor = System.Drawing.Color.Gray
                            .ImageIndex = 4
                        Case "H"
                            .SubItems(4).Text = Funções.LoadString("F1673")
                            .ForeColor = System.Drawing.Color.Gray
                            .ImageIndex = 7
                    End Select

                    ' The refreshed row is selected, focused and scrolled into view in the parent
                    ' list.
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
            End If

            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Writes the approver from AprovadoPor.Tag and the approval date to the request row. The
    ''' update result is not checked.
    ''' </summary>
    Public Sub GravarPedidoAprovacao()

        Dim Parâmetros(1) As ObsaRen.Functions.Param
        Parâmetros(0).Campo = "AprUser__"
        Parâmetros(0).Tipo = DbType.String
        Parâmetros(0).Valor = AprovadoPor.Tag

        Parâmetros(1).Campo = "DatAprPed"
        Parâmetros(1).Tipo = DbType.DateTime
        Parâmetros(1).Valor = DatAprPedido

        Funções.BDActualizar("ReqCompra", Parâmetros, "UltReqCmp = " & CodIntPedido)

    End Sub

#End Region

#Region " Módulo de Incluir "
    ''' <summary>
    ''' Expects a selected LVArtigos item whose Text converts to an integer, otherwise CInt throws.
    ''' The dialog is prefilled from the ItReqCompra row for that item in this request.
    ''' </summary>
    Public Sub IncluirArtigoMestreArtigos()

        Dim Cmd As String = String.Empty

        Dim RgMaterialMestreArtigos As New RegMaterialMestreArtigos With {
            .Tag = "IncluirMaterialPedidoCmp",
            .CodIntPedido = CodIntPedido,
            .CodIntArtigo = CInt(LVArtigos.SelectedItems(0).Text)}

        Cmd = "SELECT CodNewArt, DscNewArt, UndNewArt, FlgArmaze, CodArmaze FROM ItReqCompra " &
                    "WHERE UltReqCmp = " & CodIntPedido & " " &
                    "AND ItmEncArt = " & CInt(LVArtigos.SelectedItems(0).Text)
        Using DSRefeitorio As DataSet = Funções.BDSelect(Cmd)
            If DSRefeitorio.Tables.Count <> 0 AndAlso DSRefeitorio.Tables(0).Rows.Count <> 0 Then
                Try
                    ' The warehouse code is copied only when FlgArmaze is non-null and true. Null
                    ' text columns become empty strings.
                    If Not DSRefeitorio.Tables(0).Rows(0).IsNull("FlgArmaze") AndAlso CBool(DSRefeitorio.Tables(0).Rows(0)("FlgArmaze")) = True Then
                        RgMaterialMestreArtigos.CodArmazem = CStr(If(Not DSRefeitorio.Tables(0).Rows(0).IsNull("CodArmaze"), DSRefeitorio.Tables(0).Rows(0)("CodArmaze"), ""))
                    End If
                    RgMaterialMestreArtigos.CodFabricante.Text = CStr(If(Not DSRefeitorio.Tables(0).Rows(0).IsNull("CodNewArt"), DSRefeitorio.Tables(0).Rows(0)("CodNewArt"), ""))
                    RgMaterialMestreArtigos.DscArtigo.Text = CStr(If(Not DSRefeitorio.Tables(0).Rows(0).IsNull("DscNewArt"), DSRefeitorio.Tables(0).Rows(0)("DscNewArt"), ""))
                    RgMaterialMestreArtigos.CBUndArtigo.Text = CStr(If(Not DSRefeitorio.Tables(0).Rows(0).IsNull("UndNewArt"), DSRefeitorio.Tables(0).Rows(0)("UndNewArt"), ""))
                Catch ex As Exception
                End Try
            End If
            DSRefeitorio.Clear()
        End Using
        ' After OK, both the include and replace commands are disabled, as buttons and menu items.
        ' The dialog is disposed whatever the result.
        If RgMaterialMestreArtigos.ShowDialog() = Windows.Forms.DialogResult.OK Then
            IncluirArtigo.Enabled = False
            IncluirArtigoMenuItem.Enabled = False
            SubstituirArtigo.Enabled = False
            SubstituirArtigoMenuItem.Enabled = False
        End If
        RgMaterialMestreArtigos.Dispose()
        RgMaterialMestreArtigos = Nothing

        LVArtigos.Select()
        LVArtigos.Focus()

    End Sub

    ''' <summary>
    ''' Inserts a ReqEnc row carrying the request title, the current time and the date/time typed on
    ''' the form. Its status is "ENC" when automatic preparation is on and "DRF" otherwise, which
    ''' are the two states ExcluirPedidoEncomenda lets through.
    ''' </summary>
    Public Sub IncluirPedidoEncomenda()

        Dim ÚltimaEncomenda As Integer = 0

        Dim Parâmetros_Aux As New ObsaRen.EncomendasParam
        Dim Parâmetros(4) As ObsaRen.Functions.Param

        Parâmetros_Aux = Propriedades.EncomendaParam
        Parâmetros(0).Campo = "DscRqcEnc"
        Parâmetros(0).Tipo = DbType.String
        Parâmetros(0).Valor = Titulo.Text

        Parâmetros(1).Campo = "StaRqcEnc"
        Parâmetros(1).Tipo = DbType.String
        Parâmetros(1).Valor = If(Parâmetros_Aux.PreparacaoAutomatica = True, "ENC", "DRF")

        Parâmetros(2).Campo = "CodFunCnr"
        Parâmetros(2).Tipo = DbType.String
        ' The employee code "CYBEREN" is stored as an empty string.
        Parâmetros(2).Valor = If(Principal.Utilizador.CodFuncionario <> "CYBEREN", Principal.Utilizador.CodFuncionario, "")

        Parâmetros(3).Campo = "DatRqcEnc"
        Parâmetros(3).Tipo = DbType.DateTime
        Parâmetros(3).Valor = Now

        Parâmetros(4).Campo = "DatNcdEnc"
        Parâmetros(4).Tipo = DbType.DateTime
        Parâmetros(4).Valor = DataPedido.Text & " " & HoraPedido.Text

        ' After the insert, the order key comes from CalcularCódigoEncomenda. It is recorded in
        ' Encomendas as new, used to copy the request's items, and passed to the order dialog.
        If Funções.BDInserir("ReqEnc", Parâmetros) = True Then

            ÚltimaEncomenda = Funções.CalcularCódigoEncomenda()

            'Adiciona a Encomenda à Lista
            Encomendas.Add(New EncNovas With {.CodEncomenda = ÚltimaEncomenda, .NovaEncomenda = True})

            'Incluir os items da Encomendas
            Encomenda.IncluirItemsEncomendados(ÚltimaEncomenda, CodIntPedido, Principal.Utilizador.CodFuncionario)

            ' RegAlterado is reset before the modal dialog, and the list is updated only if it is
            ' True once the dialog closes. DoEvents lets pending messages run before the flag is
            ' read.
            RegAlterado = False
            Dim RgEncomenda As New RegEncomenda With {.Tag = "IncluirEncomendaPedCompra", .CodIntEncomenda = ÚltimaEncomenda}
            RgEncomenda.ShowDialog()
            Application.DoEvents()
            If RegAlterado = True Then
                ' The order's row is cloned from LVEnc into LVEncomendas, matched on Text equal to
                ' the key. This happens only when LVEncomendas lacks that row and LVEnc has it, so
                ' repeated calls add no duplicates.
                If LVEncomendas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Item) Item.Text = CStr(ÚltimaEncomenda)) Is Nothing AndAlso
                   LVEnc.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Item) Item.Text = CStr(ÚltimaEncomenda)) IsNot Nothing Then
                    Dim lvItem As ListViewItem = LVEncomendas.Items.Add(LVEnc.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Item) Item.Text = CStr(ÚltimaEncomenda)).Clone)
                    If lvItem IsNot Nothing Then
                        lvItem.Selected = True
                        lvItem.Focused = True
                        lvItem.EnsureVisible()
                    End If

                End If
                VerificarRecepcaoPedido()
                Aplicar.Enabled = True
            End If

            LVEncomendas.Select()
            LVEncomendas.Focus()

        End If

    End Sub

    ''' <summary>
    ''' Opens the message dialog modally for this request. LVMensagens is not refreshed here, and
    ''' focus returns to it afterwards.
    ''' </summary>
    Public Sub IncluirPedidoMensagem()

        Dim MsgPedido As New MensagemPedido With {.Tag = "IncluirMensagemPedCmp", .CodIntPedido = CodIntPedido}

        MsgPedido.ShowDialog()

        LVMensagens.Select()
        LVMensagens.Focus()

    End Sub

#End Region

End Class
