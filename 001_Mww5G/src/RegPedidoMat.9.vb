' Checks and moves forward the state of a material request form. VerificarArtigosArmazem walks the
' requested items and, for each article not registered in the chosen warehouse, lets an authorised
' user create it through a dialog or stops with a warning. VerificarRecepcaoPedido adds up item
' quantities to set Estado.Tag to A, E or T and writes that status to Req_Saida. It then calls
' VerificarEstadoPedido, which enables or disables buttons and menu items from Estado.Tag, and it
' flags EstadoOriginal when the status has changed. VerificarOrigem relabels the cost-centre field
' from CenCusto.Tag.
Imports ObsaRen

Partial Public Class RegPedidoMat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds a snapshot of request status data; VerificarRecepcaoPedido sets EstAlterado to True on
    ''' EstadoOriginal when the recomputed status differs from its Estado.
    ''' </summary>
    Public Class EstOriginal
        Property CodFuncionario As String
        Property DataAprov As Date
        Property Estado As String
        Property EstAlterado As Boolean
    End Class

    ''' <summary>
    ''' Returns True when no warehouse code is set, or when each checked item exists in Artigos for
    ''' that warehouse. Returns False at the first missing article unless the user creates it and
    ''' the dialog closes with OK. For example, with three items where the second is missing and the
    ''' user answers No, the result is False and the third item is never checked.
    ''' </summary>
    Public Function VerificarArtigosArmazem() As Boolean

        Dim Executar As Boolean = False, Artigos As Boolean
        Dim SQL As String

        ' Four elements, indexes 0 to 3, one per column written when the article record is
        ' created.
        Dim Param(3) As Functions.Param

        If Not String.IsNullOrEmpty(CodArmazem.Tag) Then

            ' Executar becomes True only when both the MATS licence check and the MAT004 access
            ' check pass; otherwise a missing article only produces a warning.
            If Licenciamento.VerificarMATS(Principal.Utilizador, False) Then Executar = Funções.VerificarAcesso(Principal.Utilizador, "MAT004", False)

            For Each lviArtigo As ListViewItem In LVArtigosReq.Items

                Artigos = False

                ' Only rows whose Tag equals 0 and that carry an article code in SubItems(1).Tag
                ' are checked; all other rows are skipped.
                If lviArtigo.Tag = 0 And Not String.IsNullOrEmpty(lviArtigo.SubItems(1).Tag) Then

                    SQL = "SELECT CodArtigo FROM Artigos WHERE CodArtigo = '" & Funções.FixString(lviArtigo.SubItems(1).Tag) & "'"
                    SQL &= " AND CodArmaze = '" & Funções.FixString(CodArmazem.Tag) & "'"

                    Using dtsBD = Funções.BDSelect(SQL)
                        ' Any returned row means the article already exists in this warehouse.
                        If dtsBD.Tables.Count <> 0 AndAlso dtsBD.Tables(0).Rows.Count <> 0 Then Artigos = True
                        dtsBD.Clear()
                    End Using

                    If Not Artigos Then

                        ' Switches to the second tab and selects the missing item so the user can
                        ' see which row the message refers to; DoEvents lets the form repaint
                        ' before the modal box blocks it.
                        TBPedido.SelectedIndex = 1
                        Application.DoEvents()

                        lviArtigo.Selected = True
                        lviArtigo.Focused = True
                        lviArtigo.EnsureVisible()
                        Application.DoEvents()

                        If Executar Then

                            ' Answering Yes creates the article record in the warehouse; No
                            ' returns False.
                            If MsgBox(Funções.LoadString("F3922") & Environment.NewLine & Environment.NewLine & " - " & lviArtigo.Text & " - " &
                                   lviArtigo.SubItems(1).Text & Environment.NewLine & Environment.NewLine & Funções.LoadString("F2915"),
                                   MsgBoxStyle.Question + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                                ' The new record starts with zero stock (SldExsArt) and zero
                                ' average cost (CstMedArt).
                                Param(0).Campo = "CodArtigo"
                                Param(0).Tipo = DbType.String
                                Param(0).Valor = lviArtigo.SubItems(1).Tag

                                Param(1).Campo = "CodArmaze"
                                Param(1).Tipo = DbType.String
                                Param(1).Valor = CodArmazem.Tag

                                Param(2).Campo = "SldExsArt"
                                Param(2).Tipo = DbType.Double
                                Param(2).Valor = 0

                                Param(3).Campo = "CstMedArt"
                                Param(3).Tipo = DbType.Double
                                Param(3).Valor = 0

                                If Funções.BDInserir("Artigos", Param) Then

                                    ' Opens RegMaterialArmazem on the selected warehouse. Closing
                                    ' it with OK moves on to the next item, and Using disposes the
                                    ' dialog in that case as well.
                                    Using Rg As New RegMaterialArmazem With {
                                    .Tag = "AbrirMaterialPedidoMat",
                                    .Armazem = CodArmazem.Tag
                                    }

                                        If Rg.ShowDialog = DialogResult.OK Then Continue For
                                    End Using
                                    ' Reached when the dialog is not confirmed: the row just
                                    ' inserted is deleted again, so the cancelled creation leaves
                                    ' no record behind.
                                    SQL = "DELETE FROM Artigos WHERE CodArtigo = '" & Funções.FixString(lviArtigo.SubItems(1).Tag) & "'"
                                    SQL &= " AND CodArmaze = '" & Funções.FixString(CodArmazem.Tag) & "'"
                                    Funções.BDDelete(SQL)

                                    Return False

                                Else
                                    ' The insert did not succeed, so the check fails without
                                    ' opening the dialog.
                                    Return False
                                End If
                            Else
                                Return False
                            End If
                        Else
                            ' Without the licence or the access right, the user only gets a
                            ' warning naming the item, and the check fails.
                            MsgBox(Funções.LoadString("F3922") & Environment.NewLine & Environment.NewLine & " - " & lviArtigo.Text & " - " & lviArtigo.SubItems(1).Text,
                                   MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Return False
                        End If
                    End If
                End If
            Next
        End If
        ' Also reached when CodArmazem.Tag is empty, in which case no item is checked.
        Return True
    End Function

    ''' <summary>
    ''' Sets control availability from Estado.Tag. A tag outside P, A, N, E, T and H leaves every
    ''' control as it was. The local Armazem holds Propriedades.Armazem and hides the control of the
    ''' same name, so the control is reached through Me.
    ''' </summary>
    Public Sub VerificarEstadoPedido()

        Dim Armazem As String

        Armazem = Propriedades.Armazem

        Select Case Estado.Tag

            ' P: approve, reject and rubric stay open, and article actions stay closed.
            Case "P"

                Aprovar.Enabled = True
                Rejeitar.Enabled = True

                ' The warehouse can be chosen only while no warehouse code has been set.
                Me.Armazem.Enabled = String.IsNullOrEmpty(CodArmazem.Tag)
                CodArmazem.Enabled = String.IsNullOrEmpty(CodArmazem.Tag)

                Rubrica.Enabled = True
                CodRubrica.Enabled = True

                IncluirArtigoMenuItem.Enabled = False
                AbrirArtigoMenuItem.Enabled = False
                PedCompraMenuItem.Enabled = False
                RemessaFinalMenuItem.Enabled = False

                IncluirArtigo.Enabled = False
                AbrirArtigo.Enabled = False
                PedCompra.Enabled = False

                IncluirMensagem.Enabled = True
                IncluirMensagemMenuItem.Enabled = True
                ResponderMensagem.Enabled = True
                ResponderMensagemMenuItem.Enabled = True
                ExcluirMensagem.Enabled = True
                ExcluirMensagemMenuItem.Enabled = True

            ' A and E set the same values. Including an article is possible only with a
            ' Propriedades.Armazem value, and from the menu only when the LVArtigosEnt list has
            ' the focus.
            Case "A"

                Aprovar.Enabled = False
                Rejeitar.Enabled = True

                Me.Armazem.Enabled = False
                CodArmazem.Enabled = False

                Rubrica.Enabled = False
                CodRubrica.Enabled = False

                ' ControlFocusArtigos holds the name of the item list that last had focus, which
                ' decides whether the menu entry applies.
                If ControlFocusArtigos = LVArtigosReq.Name Then
                    IncluirArtigoMenuItem.Enabled = False
                ElseIf ControlFocusArtigos = LVArtigosEnt.Name And Not String.IsNullOrEmpty(Armazem) Then
                    IncluirArtigoMenuItem.Enabled = True
                Else
                    IncluirArtigoMenuItem.Enabled = False
                End If

                AbrirArtigoMenuItem.Enabled = True
                PedCompraMenuItem.Enabled = Not String.IsNullOrEmpty(Armazem)
                RemessaFinalMenuItem.Enabled = True

                IncluirArtigo.Enabled = Not String.IsNullOrEmpty(Armazem)
                AbrirArtigo.Enabled = True
                PedCompra.Enabled = Not String.IsNullOrEmpty(Armazem)

                IncluirMensagem.Enabled = True
                IncluirMensagemMenuItem.Enabled = True
                ResponderMensagem.Enabled = True
                ResponderMensagemMenuItem.Enabled = True
                ExcluirMensagem.Enabled = True
                ExcluirMensagemMenuItem.Enabled = True

            ' N closes every action; message actions follow PedConcluido and stay open only while
            ' the request is not concluded.
            Case "N"

                Aprovar.Enabled = False
                Rejeitar.Enabled = False

                Me.Armazem.Enabled = False
                CodArmazem.Enabled = False

                Rubrica.Enabled = False
                CodRubrica.Enabled = False

                IncluirArtigoMenuItem.Enabled = False
                AbrirArtigoMenuItem.Enabled = False
                PedCompraMenuItem.Enabled = False
                RemessaFinalMenuItem.Enabled = False

                IncluirArtigo.Enabled = False
                AbrirArtigo.Enabled = False
                PedCompra.Enabled = False

                IncluirMensagem.Enabled = Not PedConcluido
                IncluirMensagemMenuItem.Enabled = Not PedConcluido
                ResponderMensagem.Enabled = Not PedConcluido
                ResponderMensagemMenuItem.Enabled = Not PedConcluido
                ExcluirMensagem.Enabled = Not PedConcluido
                ExcluirMensagemMenuItem.Enabled = Not PedConcluido

            Case "E"

                Aprovar.Enabled = False
                Rejeitar.Enabled = False

                Me.Armazem.Enabled = False
                CodArmazem.Enabled = False

                Rubrica.Enabled = False
                CodRubrica.Enabled = False

                If ControlFocusArtigos = LVArtigosReq.Name Then
                    IncluirArtigoMenuItem.Enabled = False
                ElseIf ControlFocusArtigos = LVArtigosEnt.Name And Not String.IsNullOrEmpty(Armazem) Then
                    IncluirArtigoMenuItem.Enabled = True
                Else
                    IncluirArtigoMenuItem.Enabled = False
                End If

                AbrirArtigoMenuItem.Enabled = True
                PedCompraMenuItem.Enabled = Not String.IsNullOrEmpty(Armazem)
                RemessaFinalMenuItem.Enabled = True

                IncluirArtigo.Enabled = Not String.IsNullOrEmpty(Armazem)
                AbrirArtigo.Enabled = True
                PedCompra.Enabled = Not String.IsNullOrEmpty(Armazem)

                IncluirMensagem.Enabled = True
                IncluirMensagemMenuItem.Enabled = True
                ResponderMensagem.Enabled = True
                ResponderMensagemMenuItem.Enabled = True
                ExcluirMensagem.Enabled = True
                ExcluirMensagemMenuItem.Enabled = True

            ' T leaves only article opening and message actions open.
            Case "T"

                Aprovar.Enabled = False
                Rejeitar.Enabled = False

                Me.Armazem.Enabled = False
                CodArmazem.Enabled = False

                Rubrica.Enabled = False
                CodRubrica.Enabled = False

                IncluirArtigoMenuItem.Enabled = False
                AbrirArtigoMenuItem.Enabled = True
                PedCompraMenuItem.Enabled = False
                RemessaFinalMenuItem.Enabled = False

                IncluirArtigo.Enabled = False
                AbrirArtigo.Enabled = True
                PedCompra.Enabled = False

                IncluirMensagem.Enabled = True
                IncluirMensagemMenuItem.Enabled = True
                ResponderMensagem.Enabled = True
                ResponderMensagemMenuItem.Enabled = True
                ExcluirMensagem.Enabled = True
                ExcluirMensagemMenuItem.Enabled = True

            ' H closes everything except article opening, including all message actions.
            Case "H"

                Aprovar.Enabled = False
                Rejeitar.Enabled = False

                Me.Armazem.Enabled = False
                CodArmazem.Enabled = False

                Rubrica.Enabled = False
                CodRubrica.Enabled = False

                IncluirArtigoMenuItem.Enabled = False
                AbrirArtigoMenuItem.Enabled = True
                PedCompraMenuItem.Enabled = False
                RemessaFinalMenuItem.Enabled = False

                IncluirArtigo.Enabled = False
                AbrirArtigo.Enabled = True
                PedCompra.Enabled = False

                IncluirMensagem.Enabled = False
                IncluirMensagemMenuItem.Enabled = False
                ResponderMensagem.Enabled = False
                ResponderMensagemMenuItem.Enabled = False
                ExcluirMensagem.Enabled = False
                ExcluirMensagemMenuItem.Enabled = False

        End Select
    End Sub

    ''' <summary>
    ''' Tag CenCusto gives a 20-character code field and Tag Cliente a 10-character one; any other
    ''' tag leaves the label and the length unchanged.
    ''' </summary>
    Public Sub VerificarOrigem()

        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")
            CodCenCusto.MaxLength = 20
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")
            CodCenCusto.MaxLength = 10
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the request status from two queries, stores it with the conclusion date, then
    ''' refreshes controls and the change flag. Query errors are swallowed, leaving any partial
    ''' totals in place.
    ''' </summary>
    Public Sub VerificarRecepcaoPedido()

        Dim SQL As String
        Dim Param(1) As Functions.Param
        Dim TotalArtigos As Double = 0
        Dim ArtigosFechados As Double = 0
        Dim PedidoFechado As Boolean = False
        Dim Fechado As Boolean

        ' A nonzero count of linked purchase-request lines of type M sets PedidoFechado, which
        ' turns status A into E below.
        SQL = "SELECT COUNT(UltReqCmp) AS Total FROM ItReqCompra WHERE UltReqInt = " & CodIntPedido & " AND CodTipReg = 'M'"

        Using dtsBD As DataSet = Funções.BDSelect(SQL)
            If dtsBD.Tables.Count <> 0 AndAlso dtsBD.Tables(0).Rows.Count <> 0 Then
                Try
                    If Not dtsBD.Tables(0).Rows(0).IsNull("Total") AndAlso CInt(dtsBD.Tables(0).Rows(0).Item("Total")) <> 0 Then PedidoFechado = True
                Catch ex As Exception
                End Try
            End If
            dtsBD.Clear()
        End Using

        SQL = "SELECT QtdMovArt, QtdFornec, FlgArtFim FROM It_Req_Saida WHERE UltReqInt = " & CodIntPedido & " ORDER BY UltReqArt"

        Using dtsBD As DataSet = Funções.BDSelect(SQL)

            If dtsBD.Tables.Count <> 0 Then
                Try
                    For Each DtRow As DataRow In dtsBD.Tables(0).Rows
                        ' A null FlgArtFim counts as an open line.
                        Fechado = If(Not DtRow.IsNull("FlgArtFim"), DtRow.Item("FlgArtFim"), False)
                        If Not DtRow.IsNull("QtdMovArt") Then
                            TotalArtigos += DtRow.Item("QtdMovArt")
                            ' A closed line counts its full moved quantity as done.
                            If Fechado Then ArtigosFechados += DtRow.Item("QtdMovArt")
                        End If
                        ' An open line with a supplied quantity counts the smaller of QtdMovArt
                        ' and QtdFornec, or QtdFornec alone when QtdMovArt is null. For example,
                        ' 10 moved and 4 supplied adds 4, and 3 moved and 5 supplied adds 3.
                        If Not DtRow.IsNull("QtdFornec") And Not Fechado Then
                            If Not DtRow.IsNull("QtdMovArt") AndAlso DtRow.Item("QtdMovArt") < DtRow.Item("QtdFornec") _
                            Then ArtigosFechados += DtRow.Item("QtdMovArt") Else ArtigosFechados += DtRow.Item("QtdFornec")
                        End If
                    Next
                Catch Ex As Exception
                End Try
            End If
            dtsBD.Clear()
        End Using

        ' With total 10: 0 done gives A, or E when PedidoFechado; 6 done gives E; 10 or more gives
        ' T. A total of 0 leaves Estado unchanged.
        If TotalArtigos <> 0 And ArtigosFechados = 0 Then
            If PedidoFechado Then
                Estado.Tag = "E"
                Estado.Text = Funções.LoadString("F1671")

            Else
                Estado.Tag = "A"
                Estado.Text = Funções.LoadString("F1669")
            End If
        ElseIf TotalArtigos <> 0 And ArtigosFechados < TotalArtigos Then
            Estado.Tag = "E"
            Estado.Text = Funções.LoadString("F1671")
        ElseIf TotalArtigos <> 0 And ArtigosFechados >= TotalArtigos Then
            Estado.Tag = "T"
            Estado.Text = Funções.LoadString("F1672")
        End If

        ' The conclusion date and time are shown only once the status reaches T.
        If Estado.Tag = "T" Then
            DataConclusao.Text = Now.ToString(Propriedades.DateFormat)
            HoraConclusao.Text = Now.ToString("HH:mm")
        End If

        Param(0).Campo = "StaPedTrb"
        Param(0).Tipo = DbType.String
        Param(0).Valor = Estado.Tag
        Param(1).Campo = "DatConClu"
        Param(1).Tipo = DbType.DateTime
        ' DatConClu gets the current time for T and an empty string for any other status.
        Param(1).Valor = If(Estado.Tag = "T", Now, "")

        ' Controls are refreshed and the change flagged only when the Req_Saida update reports
        ' success.
        If Funções.BDActualizar("Req_Saida", Param, "UltReqInt = " & CodIntPedido) Then

            VerificarEstadoPedido()

            ' EstAlterado is only set to True here, never cleared.
            If EstadoOriginal.Estado <> Estado.Tag Then EstadoOriginal.EstAlterado = True

        End If
    End Sub

End Class
