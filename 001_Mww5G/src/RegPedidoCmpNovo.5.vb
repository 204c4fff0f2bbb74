' Loads one request record, chosen by CodIntPedido, from ReqCompra with a left join to
' Funcionario, and copies its columns into the form's controls and into the DataPed, PedConcluido
' and NovoPedido fields. The one-letter status is kept in Estado.Tag, and the form's mode string
' is kept in Me.Tag. VerificarEstadoPedido uses both tags, plus PedConcluido, to decide which
' date, item, conclude and message controls are enabled. LerPedido must run first, because it
' fills those tags and then calls VerificarEstadoPedido itself. ValidarDados applies the date and
' time checks only while DataPedido is enabled, so the result of VerificarEstadoPedido decides
' which checks apply.
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegPedidoCmpNovo
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Controls"

#End Region

#Region "Class"

    ''' <summary>
    ''' Plain holder of two Integer properties, with no behaviour of its own.
    ''' </summary>
    Class Artigos
        Public Property CodIntPedido As Integer
        Public Property ItemArtigo As Integer

    End Class

#End Region

#Region "Procedimentos"

    ''' <summary>
    ''' Resets the lists and the message label, fills the header controls from the record, then
    ''' reloads items and messages and reapplies the control states.
    ''' </summary>
    Public Sub LerPedido()

        Dim Sql As String = String.Empty

        ' Alterar stays False for the whole load and is set back to True only at the end, so other
        ' code can tell programmatic filling apart from user edits.
        Alterar = False
        LVPedArtigos.Items.Clear()
        LVEncArtigos.Items.Clear()
        LVMensagens.Items.Clear()
        Mensagem.Text = ""
        Sql = "SELECT ReqCompra.DscPedTrb, ReqCompra.DatPedTrb, ReqCompra.DatNcsPed, ReqCompra.StaPedTrb," _
                & " ReqCompra.FlgStaPed, ReqCompra.DatConClu, ReqCompra.CodFunCnr, ReqCompra.AprUser__," _
                & " Funcionario.NomFunCnr, ReqCompra.FlgNovoPt, ReqCompra.ObsStaPed" _
                & " FROM (ReqCompra LEFT JOIN Funcionario ON ReqCompra.AprUser__ = Funcionario.CodFunCnr)" _
                & " WHERE ReqCompra.UltReqCmp = " & CodIntPedido
        ' If no table or no row comes back, the field-filling block is skipped, but the lists are
        ' still reloaded and the control states are still applied.
        DS = Funções.BDSelect(Sql)
        If DS.Tables.Count <> 0 Then
            If DS.Tables(0).Rows.Count <> 0 Then
                Try
                    With DS.Tables(0).Rows(0)
                        Titulo.Text = IIf(Not .IsNull("DscPedTrb"), .Item("DscPedTrb"), "")
                        NroPedido.Text = CodIntPedido.ToString("0000000")
                        DataPed = IIf(Not .IsNull("DatPedTrb"), .Item("DatPedTrb"), Date.MinValue)
                        If Not .IsNull("DatNcsPed") Then
                            ' DatNcsPed holds both the date and the time, so it is split into the
                            ' date box, formatted with Propriedades.DateFormat, and an HH:mm time
                            ' box.
                            DataPedido.DateValue = CDate(.Item("DatNcsPed")).ToString(Propriedades.DateFormat)
                            HoraPedido.Text = CDate(.Item("DatNcsPed")).ToString("HH:mm")
                        Else
                            DataPedido.DateValue = ""
                            HoraPedido.Text = ""
                        End If
                        ' The date and time boxes start disabled here, and only
                        ' VerificarEstadoPedido can enable them again.
                        DataPedido.Enabled = False
                        HoraPedido.Enabled = False

                        ' Estado.Tag is cleared first, so a null or unrecognised status leaves it
                        ' empty, and no status branch in VerificarEstadoPedido will then match.
                        Estado.Tag = ""
                        Estado.Text = ""
                        If Not .IsNull("StaPedTrb") Then
                            ' The status is upper-cased, so "p" and "P" both map to the P case;
                            ' each letter sets the tag, a localized caption, and the label for the
                            ' approver field.
                            Select Case .Item("StaPedTrb").ToString.ToUpper
                                Case "P"
                                    Estado.Tag = "P"
                                    Estado.Text = Funções.LoadString("F1668")
                                    LBAprovadoPor.Text = ""
                                Case "A"
                                    Estado.Tag = "A"
                                    Estado.Text = Funções.LoadString("F1669")
                                    LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                                Case "N"
                                    Estado.Tag = "N"
                                    Estado.Text = Funções.LoadString("F1670")
                                    LBAprovadoPor.Text = Funções.LoadString("F2468") & ":"
                                Case "E"
                                    Estado.Tag = "E"
                                    Estado.Text = Funções.LoadString("F1671")
                                    LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                                Case "T"
                                    Estado.Tag = "T"
                                    Estado.Text = Funções.LoadString("F1672")
                                    LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                                Case "H"
                                    Estado.Tag = "H"
                                    Estado.Text = Funções.LoadString("F1673")
                                    LBAprovadoPor.Text = Funções.LoadString("F2467") & ":"
                            End Select
                        End If
                        PedConcluido = False
                        ' PedConcluido takes the FlgStaPed value when one is present; when it is
                        ' null, the record counts as concluded only when the status is H.
                        If Not .IsNull("FlgStaPed") Then
                            PedConcluido = .Item("FlgStaPed")
                        Else
                            If Estado.Tag = "H" Then
                                PedConcluido = True
                            End If
                        End If
                        ' The conclusion date and time are shown only for status N or H, or for a
                        ' concluded record; in every other case both boxes stay blank even if
                        ' DatConClu has a value.
                        If Estado.Tag = "N" Or Estado.Tag = "H" Or PedConcluido Then
                            If Not .IsNull("DatConClu") Then
                                DataConclusao.Text = CDate(.Item("DatConClu")).ToString(Propriedades.DateFormat)
                                HoraConclusao.Text = CDate(.Item("DatConClu")).ToString("HH:mm")
                            Else
                                DataConclusao.Text = ""
                                HoraConclusao.Text = ""
                            End If
                        Else
                            DataConclusao.Text = ""
                            HoraConclusao.Text = ""
                        End If
                        ' The employee code is stored in Utilizador.Tag before CarregarFuncionario
                        ' runs, so that call can read it.
                        Utilizador.Tag = IIf(Not .IsNull("CodFunCnr"), .Item("CodFunCnr"), "")
                        CarregarFuncionario()
                        If Estado.Tag <> "P" Then
                            ' AndAlso keeps a DBNull value from reaching the string comparison. If
                            ' the code is present, the text becomes the code alone or "code -
                            ' name", depending on whether the joined name is non-empty.
                            If Not .IsNull("AprUser__") AndAlso .Item("AprUser__") <> "" Then
                                AprovadoPor.Text = .Item("AprUser__")
                                If Not .IsNull("NomFunCnr") Then
                                    If .Item("NomFunCnr") <> "" Then
                                        AprovadoPor.Text = AprovadoPor.Text & " - " & .Item("NomFunCnr")
                                    End If
                                End If
                            Else
                                ' When no approver is recorded, every status except N shows the
                                ' F3171 text, while N shows nothing.
                                If Estado.Tag <> "N" Then
                                    AprovadoPor.Text = Funções.LoadString("F3171")
                                Else
                                    AprovadoPor.Text = ""
                                End If
                            End If
                        Else
                            AprovadoPor.Text = ""
                        End If
                        Observacoes.Text = IIf(Not .IsNull("ObsStaPed"), .Item("ObsStaPed"), "")
                        ' In the open and select modes, NovoPedido comes from FlgNovoPt, with a
                        ' null treated as False; in any other mode it is forced to True.
                        If Me.Tag = "AbrirPedido" Or Me.Tag = "AbrirPedidoArtigos" Or Me.Tag = "SeleccionarPedido" Or Me.Tag = "SeleccionarPedidoPedidosMat" Then
                            NovoPedido = IIf(Not .IsNull("FlgNovoPt"), .Item("FlgNovoPt"), False)
                        Else
                            NovoPedido = True
                        End If
                    End With
                Catch ex As Exception
                    Dim Frm As New Erro
                    Frm.Produto = Principal.Produto
                    Frm.CodErro.Text = ex.Message
                    Frm.ShowDialog()
                End Try
            End If
        End If
        ' DS is cleared here so its rows are not carried over into the next query that reuses it.
        DS.Clear()
        LerItems()
        LerMensagens()
        VerificarEstadoPedido()
        Alterar = True

    End Sub

    ''' <summary>
    ''' Opens the reply dialog in the "ResponderMensagemPedCmpNovo" mode for the current request,
    ''' but only when a message is selected; otherwise it shows an information box.
    ''' </summary>
    Public Sub ResponderPedidoMensagem()

        Dim Frm As New MensagemPedido
        If LVMensagens.SelectedItems.Count <> 0 Then
            Frm.Tag = "ResponderMensagemPedCmpNovo"
            Frm.CodIntPedido = CodIntPedido
            Frm.ShowDialog()
        Else
            MsgBox(Funções.LoadString("F2243"), vbInformation, Funções.LoadString("F0020"))
        End If
        ' Whichever branch runs, focus goes back to the message list afterward.
        LVMensagens.Select()
        LVMensagens.Focus()

    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure, where it shows a message,
    ''' moves focus to the offending control and returns False.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        If String.IsNullOrEmpty(Titulo.Text.Trim) Then
            MsgBox(Funções.LoadString("F3284"), vbInformation, Funções.LoadString("F0020"))
            Titulo.Focus()
            Return False
        End If
        ' The date and time checks run only while DataPedido is enabled. In the other states the
        ' stored date is left as it is and is not checked.
        If DataPedido.Enabled = True Then
            If String.IsNullOrEmpty(DataPedido.DateValue.Trim) Then
                MsgBox(Funções.LoadString("F3285"), vbInformation, Funções.LoadString("F0020"))
                DataPedido.Focus()
                Return False
            Else
                ' IsDate and CDate read the text using the current culture, so the date format set
                ' by Propriedades.DateFormat must be one that culture can parse.
                If Not IsDate(DataPedido.DateValue) Then
                    MsgBox(Funções.LoadString("F3286"), vbExclamation, Funções.LoadString("F0020"))
                    DataPedido.Focus()
                    Return False
                Else
                    ' For today's date the time may be left empty. A time that is given may be up
                    ' to five minutes in the past: if now is 10:03, 10:00 passes because 10:05 is
                    ' not before 10:03, but if now is 10:06, 10:00 fails.
                    If CDate(DataPedido.DateValue) = Now.Date Then
                        If HoraPedido.Text = "" Then
                        Else
                            If Not IsDate(DataPedido.DateValue & " " & HoraPedido.Text) Then
                                MsgBox(Funções.LoadString("F3288"), vbExclamation, Funções.LoadString("F0020"))
                                HoraPedido.Focus()
                                Return False
                            Else
                                If CDate(DataPedido.DateValue & " " & HoraPedido.Text).AddMinutes(5) < Now Then
                                    MsgBox(Funções.LoadString("F3289"), vbExclamation, Funções.LoadString("F0020"))
                                    DataPedido.Focus()
                                    Return False
                                End If
                            End If
                        End If
                    Else
                        ' For any other date the time is required, and the combined date and time
                        ' must not be before the current moment, so a past date always fails here.
                        If String.IsNullOrEmpty(HoraPedido.Text.Trim) Then
                            MsgBox(Funções.LoadString("F3287"), vbInformation, Funções.LoadString("F0020"))
                            HoraPedido.Focus()
                            Return False
                        Else
                            If Not IsDate(DataPedido.DateValue & " " & HoraPedido.Text) Then
                                MsgBox(Funções.LoadString("F3288"), vbExclamation, Funções.LoadString("F0020"))
                                HoraPedido.Focus()
                                Return False
                            Else
                                If CDate(DataPedido.DateValue & " " & HoraPedido.Text) < Now Then
                                    MsgBox(Funções.LoadString("F3289"), vbExclamation, Funções.LoadString("F0020"))
                                    DataPedido.Focus()
                                    Return False
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' At least one item is required. The first tab is selected, and DoEvents lets it repaint
        ' before the modal box appears over it.
        If LVPedArtigos.Items.Count = 0 Then
            TBPedido.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F3352"), vbInformation, Funções.LoadString("F0020"))
            LVPedArtigos.Select()
            LVPedArtigos.Focus()
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' Each status letter has its own block, and at most one block can match. An empty or unknown
    ''' Estado.Tag matches none, so every control keeps its current state.
    ''' </summary>
    Public Sub VerificarEstadoPedido()

        If Estado.Tag = "P" Then
            ' The request date and time can be edited only while the status is P and the form is
            ' in one of the four Incluir modes.
            If Me.Tag = "IncluirPedido" Or Me.Tag = "IncluirPedidoPedidosMat" Or _
                Me.Tag = "IncluirPedidoReporStock" Or Me.Tag = "IncluirPedidoArtigos" Then
                DataPedido.Enabled = True
                HoraPedido.Enabled = True
            Else
                DataPedido.Enabled = False
                HoraPedido.Enabled = False
            End If
            Concluir.Enabled = False
            ' While the status is P, adding and removing items is blocked in the open, select and
            ' plain include modes, and allowed in every other mode, such as IncluirPedidoArtigos
            ' and IncluirPedidoReporStock.
            If Me.Tag = "AbrirPedido" Or Me.Tag = "IncluirPedido" Or Me.Tag = "IncluirPedidoPedidosMat" Or _
                Me.Tag = "SeleccionarPedido" Or Me.Tag = "SeleccionarPedidoPedidosMat" Then
                IncluirArtigo.Enabled = False
                ExcluirArtigo.Enabled = False
            Else
                IncluirArtigo.Enabled = True
                ExcluirArtigo.Enabled = True
            End If
            If Me.Tag = "AbrirPedido" Or Me.Tag = "IncluirPedido" Or Me.Tag = "IncluirPedidoPedidosMat" Or _
                Me.Tag = "SeleccionarPedido" Or Me.Tag = "SeleccionarPedidoPedidosMat" Then
                IncluirMenuItem.Enabled = False
                ExcluirMenuItem.Enabled = False
            Else
                IncluirMenuItem.Enabled = True
                ExcluirMenuItem.Enabled = True
            End If
            IncluirMensagem.Enabled = True
            IncluirMensagemMenuItem.Enabled = True
            ResponderMensagem.Enabled = True
            ResponderMensagemMenuItem.Enabled = True
            ExcluirMensagem.Enabled = True
            ExcluirMensagemMenuItem.Enabled = True
        End If
        ' Under status A, items and dates are locked and Concluir stays off, while all message
        ' actions remain available.
        If Estado.Tag = "A" Then
            DataPedido.Enabled = False
            HoraPedido.Enabled = False
            Concluir.Enabled = False
            IncluirArtigo.Enabled = False
            ExcluirArtigo.Enabled = False
            IncluirMenuItem.Enabled = False
            ExcluirMenuItem.Enabled = False
            IncluirMensagem.Enabled = True
            IncluirMensagemMenuItem.Enabled = True
            ResponderMensagem.Enabled = True
            ResponderMensagemMenuItem.Enabled = True
            ExcluirMensagem.Enabled = True
            ExcluirMensagemMenuItem.Enabled = True
        End If
        ' Status N turns Concluir on. Message actions stay available until PedConcluido becomes
        ' True, and then they are all turned off.
        If Estado.Tag = "N" Then
            DataPedido.Enabled = False
            HoraPedido.Enabled = False
            Concluir.Enabled = True
            IncluirArtigo.Enabled = False
            ExcluirArtigo.Enabled = False
            IncluirMenuItem.Enabled = False
            ExcluirMenuItem.Enabled = False
            If PedConcluido = False Then
                IncluirMensagem.Enabled = True
                IncluirMensagemMenuItem.Enabled = True
                ResponderMensagem.Enabled = True
                ResponderMensagemMenuItem.Enabled = True
                ExcluirMensagem.Enabled = True
                ExcluirMensagemMenuItem.Enabled = True
            Else
                IncluirMensagem.Enabled = False
                IncluirMensagemMenuItem.Enabled = False
                ResponderMensagem.Enabled = False
                ResponderMensagemMenuItem.Enabled = False
                ExcluirMensagem.Enabled = False
                ExcluirMensagemMenuItem.Enabled = False
            End If
        End If
        ' Status E locks items, dates and Concluir in the same way as status A, and keeps the
        ' message actions enabled.
        If Estado.Tag = "E" Then
            DataPedido.Enabled = False
            HoraPedido.Enabled = False
            Concluir.Enabled = False
            IncluirArtigo.Enabled = False
            ExcluirArtigo.Enabled = False
            IncluirMenuItem.Enabled = False
            ExcluirMenuItem.Enabled = False
            IncluirMensagem.Enabled = True
            IncluirMensagemMenuItem.Enabled = True
            ResponderMensagem.Enabled = True
            ResponderMensagemMenuItem.Enabled = True
            ExcluirMensagem.Enabled = True
            ExcluirMensagemMenuItem.Enabled = True
        End If
        ' Status T is like E, except that Concluir is enabled, as it is for status N.
        If Estado.Tag = "T" Then
            DataPedido.Enabled = False
            HoraPedido.Enabled = False
            Concluir.Enabled = True
            IncluirArtigo.Enabled = False
            ExcluirArtigo.Enabled = False
            IncluirMenuItem.Enabled = False
            ExcluirMenuItem.Enabled = False
            IncluirMensagem.Enabled = True
            IncluirMensagemMenuItem.Enabled = True
            ResponderMensagem.Enabled = True
            ResponderMensagemMenuItem.Enabled = True
            ExcluirMensagem.Enabled = True
            ExcluirMensagemMenuItem.Enabled = True
        End If
        ' Status H disables every control this method manages, including all message actions.
        If Estado.Tag = "H" Then
            DataPedido.Enabled = False
            HoraPedido.Enabled = False
            Concluir.Enabled = False
            IncluirArtigo.Enabled = False
            ExcluirArtigo.Enabled = False
            IncluirMenuItem.Enabled = False
            ExcluirMenuItem.Enabled = False
            IncluirMensagem.Enabled = False
            IncluirMensagemMenuItem.Enabled = False
            ResponderMensagem.Enabled = False
            ResponderMensagemMenuItem.Enabled = False
            ExcluirMensagem.Enabled = False
            ExcluirMensagemMenuItem.Enabled = False
        End If

    End Sub

#End Region

End Class
