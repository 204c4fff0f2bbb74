Imports Mww5G.Janelas.Mensagem
Imports ObsaRen
Imports ObsaRen.PrincipalModule

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Variáveis"
#End Region

#Region "Propriedades"

#End Region

#Region "Globais"

    ''' <summary>
    ''' Acts only on the first selected item, even when several are selected. Any Produto value
    ''' other than the six listed leaves Autorizacao False, so nothing is unarchived.
    ''' </summary>
    Public Sub DesarquivarDocumentosCusto()
        'Variaveis
        Dim Query As String = String.Empty
        Dim DsArquivar As New DataSet
        Dim paramArquivar(0) As Functions.Param
        Dim Autorizacao As Boolean = False

        'Verifica se tem itens selecionados
        If LVPrincipal.SelectedIndices.Count <> 0 Then

            ' The No button is the default, so pressing Enter does not unarchive.
            If MsgBox(Funções.LoadString("F4077") & System.Environment.NewLine & System.Environment.NewLine & " - " & LVPrincipal.SelectedItems(0).Text & " - " & LVPrincipal.SelectedItems(0).SubItems(3).Text, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                'Verifica Produto
                If Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
                    ' Products ending in E need no extra authorization.
                    Autorizacao = True
                ElseIf Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW" Then
                    Autorizacao = False
                    'Verifica se tem autorização com permissão
                    Dim Dialogo As New ApagarPosto With {
                        .Tag = "DesarquivarDocCusto",
                        .Produto = Produto
                    }
                    ' The current user's code is prefilled. Only an OK result from this dialog
                    ' grants authorization.
                    Dialogo.Utilizador.Text = Utilizador.CodFuncionario
                    Dialogo.ShowDialog()
                    ' Lets pending window messages run, so the main window repaints after the
                    ' dialog closes and before the database work starts.
                    Application.DoEvents()

                    'Verifica resultado
                    If Dialogo.DialogResult = Windows.Forms.DialogResult.OK Then
                        Autorizacao = True
                    End If
                End If

                'Desarquiva documento
                If Autorizacao Then

                    'Atualiza expressão
                    paramArquivar(0).Campo = "FlgActivo"
                    paramArquivar(0).Tipo = DbType.Boolean
                    paramArquivar(0).Valor = True

                    ' Setting FlgActivo to True makes the document active again. If the update
                    ' fails, the list, the print condition and the menus stay unchanged.
                    If Funções.BDActualizar("Gastos", paramArquivar, "CodGastos = '" & Funções.FixString(LVPrincipal.SelectedItems(0).Tag) & "'") = True Then

                        ' The status is read back only after a successful update, to restore the
                        ' item's normal icon and colour.
                        Query = "SELECT StaDocCst FROM Gastos WHERE CodGastos = '" & Funções.FixString(LVPrincipal.SelectedItems(0).Tag) & "'"

                        'Executa query
                        DsArquivar = Funções.BDSelect(Query)
                        If DsArquivar.Tables.Count <> 0 AndAlso DsArquivar.Tables(0).Rows.Count <> 0 Then

                            Try
                                With DsArquivar.Tables(0).Rows(0)
                                    If .IsNull("StaDocCst") = False Then
                                        ' Upper-casing lets lower-case status codes match too. A
                                        ' null or unknown code leaves the item's colour and icon
                                        ' as they were, and any error here is ignored because the
                                        ' database update has already succeeded.
                                        Select Case .Item("StaDocCst").ToString.ToUpper
                                            Case "I" : LVPrincipal.SelectedItems(0).ForeColor = SystemColors.WindowText : LVPrincipal.SelectedItems(0).ImageIndex = 18
                                            Case "P" : LVPrincipal.SelectedItems(0).ForeColor = SystemColors.WindowText : LVPrincipal.SelectedItems(0).ImageIndex = 19
                                            Case "N" : LVPrincipal.SelectedItems(0).ForeColor = SystemColors.WindowText : LVPrincipal.SelectedItems(0).ImageIndex = 17
                                            Case "S" : LVPrincipal.SelectedItems(0).ForeColor = SystemColors.WindowText : LVPrincipal.SelectedItems(0).ImageIndex = 20
                                        End Select
                                    End If
                                End With
                            Catch ex As Exception
                                'Não faz nada
                            End Try

                        End If

                        'Limpa Dataset
                        DsArquivar.Clear()

                        'Atualiza Condição
                        If CondiçãoImpDocCusto = "" Then
                            ' Builds up a Crystal Reports selection formula: the first document
                            ' starts the clause with AND and later ones join with OR. Two
                            ' documents A and B give "AND {Gastos.CodGastos} = 'A' OR
                            ' {Gastos.CodGastos} = 'B' ". The trailing space keeps the next
                            ' appended clause separate.
                            CondiçãoImpDocCusto = "AND {Gastos.CodGastos} = '" & LVPrincipal.SelectedItems(0).Tag & "' "
                        Else
                            CondiçãoImpDocCusto = CondiçãoImpDocCusto & "OR {Gastos.CodGastos} = '" & LVPrincipal.SelectedItems(0).Tag & "' "
                        End If

                        'Atualiza botões
                        BFFerramentasArquivarDocCustoMenuItem.Visible = True
                        BFFerramentasDesarquivarDocCustoMenuItem.Visible = False
                    End If
                End If
            End If
        Else
            'Não tem itens selecionados
            MsgBox(Funções.LoadString("F0428"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        'Sends the focus
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub
    Public Sub Devolucoes()
        'Verifica se tem armazem seleccionado
        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then

            'Abre ecrã de Devoluções para o armazem seleccionado
            Dim Dialogo As New MovArmazem
            ' Tag carries the warehouse code and Text carries its display value.
            Dialogo.Armazem.Tag = MateriaisArmazem.CodeText
            Dialogo.Armazem.Text = MateriaisArmazem.ValueText
            Dialogo.Tag = "Devolucoes"
            ' Both warehouse movement dialogs open at this fixed size.
            Dialogo.Size = New Size(980, 545)
            Dialogo.ShowDialog()

        Else
            MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        'Sends the focus
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub
    Public Sub DocumentosArtigo()

        'Carrega documentos artigo
        Dim Dialogo As New Documentos With {
            .Tag = "DocumentosArtigo",
            .Armazem = MateriaisArmazem.CodeText
        }
        Dialogo.ShowDialog()

        'Sends the focus
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub
    Public Sub DocumentosObjecto()
        'Param
        Dim Dialogo As Documentos

        'Carrega documentos objectos
        Dialogo = New Documentos With {
            .Tag = "DocumentosObjecto"
        }
        Dialogo.ShowDialog()
        ' Focus goes to the control for the current view mode. Any other mode value leaves focus
        ' where the dialog returned it.
        If ModoVisualizacaoObjectos = "Lista" Then

            'Sends the focus
            LVPrincipal.Select()
            LVPrincipal.Focus()
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then

            'Sends the focus
            TVObjectos.Select()
            TVObjectos.Focus()
        End If
    End Sub
    Public Sub EmitirEncomenda()

        'Verifica acessos
        If Funções.VerificarAcesso(Utilizador, "ENC002", True) Then

            'Abre o Registo de Encomendas
            Dim Dialogo As New RegEncomenda With {
                  .Tag = "AbrirEncomenda",
                  .Accao = "Emitir"
             }
            Dialogo.ShowDialog()

            'Actualiza lista de encomendas
            ActualizarNumeroEncomendas()

            'Selecciona tipo de encomendas pedidas
            If LVPrincipal.SelectedItems.Count = 1 Then
                SeleccionarTipoEncomenda()
            End If
        End If

        'Sends the focus
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub

    Public Sub EmitirOT()

        'Verifica o utilizador para a entidade e se tem acesso a alterar documentos
        If Funções.VerificarUtilizadorOT(Utilizador, CType(LVPrincipalOT.SelectedObjects(0), PrincipalOTObjListView).Codigo, True) Then
            If Funções.VerificarAcesso(Utilizador, "MAN006", True) Then

                'Verifica se é uma OT de Projecto
                If Not Trabalhos.VerificarOTProjecto(CType(LVPrincipalOT.SelectedObjects(0), PrincipalOTObjListView).Codigo) Then
                    Dim Dialogo As New RegOT With {
                      .Tag = "AbrirOT",
                      .Accao = "Emitir"
                 }
                    ' The counts and selection are refreshed whatever result the dialog returns.
                    Dialogo.ShowDialog()

                    'Actualiza lista de trabalhos
                    ActualizarNumeroOT()

                    'Seleciona o tipo de trabalho
                    SeleccionarTipoTrabalho()

                Else
                    MsgBox(Funções.LoadString("F3852"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            End If
        End If

        'Sends the focus
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub
    Public Sub EmitirOTSeleccionadas()

        If Funções.VerificarAcesso(Utilizador, "MAN006", True) Then
            Dim Dialogo As New EstadoOTMulti With {
                .Tag = "EmitirOT"
            }

            'Chama ecrã
            If Dialogo.ShowDialog() = DialogResult.OK Then

                'Actualiza lista de trabalhos
                ActualizarNumeroOT()

                'Seleciona o tipo de trabalho
                SeleccionarTipoTrabalho()
            End If
        End If

        'Sends the focus
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub

    Public Sub EncerrarOT()

        'Verifica o utilizador para a entidade e se tem acesso a alterar documentos
        If Funções.VerificarUtilizadorOT(Utilizador, CType(LVPrincipalOT.SelectedObjects(0), PrincipalOTObjListView).Codigo, True) Then
            If Funções.VerificarAcesso(Utilizador, "MAN011", True) Then

                'Verifica se é uma OT de Projecto
                If Not Trabalhos.VerificarOTProjecto(CType(LVPrincipalOT.SelectedObjects(0), PrincipalOTObjListView).Codigo) Then

                    Dim Dialogo As New RegOT With {
                          .Tag = "AbrirOT",
                          .Accao = "Encerrar"
                     }
                    Dialogo.ShowDialog()

                    'Actualiza lista de trabalhos
                    ActualizarNumeroOT()

                    'Seleciona o tipo de trabalho
                    SeleccionarTipoTrabalho()

                Else
                    MsgBox(Funções.LoadString("F3854"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                End If
            End If
        End If

        'Sends the focus
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub
    Public Sub EncerrarOTSeleccionadas()
        'Verifica se tem acesso a alterar documentos
        If Funções.VerificarAcesso(Utilizador, "MAN011", True) Then

            Dim Dialogo As New EstadoOTMulti With {
                .Tag = "EncerrarOT"
            }

            'Chama ecrã
            If Dialogo.ShowDialog() = DialogResult.OK Then

                'Actualiza lista de trabalhos
                ActualizarNumeroOT()

                'Seleciona o tipo de trabalho
                SeleccionarTipoTrabalho()
            End If
        End If

        'Sends the focus
        LVPrincipalOT.Select()
        LVPrincipalOT.Focus()
    End Sub

    Public Sub EntradasArmazem()

        'Verifica se tem armazem seleccionado
        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then


            'Abre ecrã de Entradas para o armazem seleccionado
            Dim Dialogo As New MovArmazem
            Dialogo.Armazem.Tag = MateriaisArmazem.CodeText
            Dialogo.Armazem.Text = MateriaisArmazem.ValueText
            Dialogo.Tag = "EntradasArmazem"
            Dialogo.Size = New Size(980, 545)
            Dialogo.ShowDialog()
            Application.DoEvents()

        Else
            MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        'Sends the focus
        LVPrincipal.Select()
        LVPrincipal.Focus()
    End Sub
    Public Sub EstatisticasArtigo()

        'Verifica o Artigo
        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then

            'Carrega ecrã Estudos Estatísticos para os Artigos Seleccionados
            Dim Dialogo As New EstatisticasArtigo With {
                .Tag = "Principal"
            }
            Dialogo.ShowDialog()
        Else
            'Não tem Artigo Seleccionado - Escolha uma Familia
            MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        'Sends the focus
        LVPrincipal.Select()
        LVPrincipal.Focus()

    End Sub

#End Region

End Class
