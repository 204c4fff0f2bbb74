' Checks the user's choice in the LVParam list before this parameter dialog closes with OK, and
' the form's Tag decides which rule applies. Each Tag block runs in turn and can only clear
' Continuar, so any failed rule stops the close, and a Tag that matches none of the blocks goes
' straight to OK. Most blocks only require a selected row and show a localized message through
' Funções.LoadString when there is none. The Armazens block also checks a per-user access table.
' The Pedidos block works on checked items, queries their PTs and fills CodObjecto, CodSistema,
' CodCentroCusto and CodCliente on the form.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each block compares Tag to a different literal, so only one block can apply. Within it, a
    ''' failed first test clears Continuar before any later test runs, so each call shows at most
    ''' one message or question.
    ''' </summary>
    Public Sub VerificarVaiPara()
        Dim Sql As String = String.Empty
        Dim Continuar As Boolean = True
        If Me.Tag = "Armazens" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
            ' Runs only when an item is selected, so the user never gets two messages for one
            ' attempt. Only the first selected item is checked. The user code CYBEREN bypasses
            ' this check.
            If ValidarArmazem AndAlso LVParam.SelectedItems.Count <> 0 AndAlso Not Principal.Utilizador.CodFuncionario = "CYBEREN" Then
                ' Access is granted when AcessosArz has a row that pairs the user's code with the
                ' selected item's text after Funções.Encriptar. The stored code is matched in that
                ' encrypted form, and both values pass through Funções.FixString before they are
                ' placed inside the quotes.
                Sql = "SELECT CodRotAcs FROM AcessosArz WHERE CodUser__ = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' AND CodRotAcs = '" & Funções.FixString(Funções.Encriptar(LVParam.SelectedItems.Item(0).Text)) & "'"
                Using DsAcessos As Data.DataSet = Funções.BDSelect(Sql)
                    ' If the query returns no table, the access check is skipped and Continuar
                    ' keeps its value. Only a returned table with zero rows counts as denied.
                    If DsAcessos.Tables.Count <> 0 Then
                        If DsAcessos.Tables(0).Rows.Count = 0 Then
                            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            LVParam.Select()
                            Continuar = False
                        End If
                    End If
                    DsAcessos.Clear()
                End Using
            End If
        End If
        ' From here through Utilizadores, each Tag block repeats the same rule: with no selected
        ' row, show a message, put focus back on LVParam and clear Continuar. Only the message key
        ' changes between blocks, and ParamAuto and UndRef share the same key.
        If Me.Tag = "BiblioPlanManut" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2562"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "Causas" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F1623"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "CentrosCustoCaract" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2381"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "CondPagamento" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2676"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "Contratos" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F4373"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "Famílias" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0357"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "HorTrab" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F4487"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "LocaisEntrega" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2669"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "Lotes" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "Moedas" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F3436"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        ' MotivosRepro, TrabPendente and NotasAdc show the message and block the close, but they
        ' do not call LVParam.Select, so focus stays on whatever control had it.
        If Me.Tag = "MotivosRepro" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2331"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Continuar = False
            End If
        End If

        If Me.Tag = "TrabPendente" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2338"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Continuar = False
            End If
        End If

        If Me.Tag = "NotasAdc" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F4252"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Continuar = False
            End If
        End If

        If Me.Tag = "Orgaos" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F1641"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "ParamAuto" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F1228"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "ParamLeitura" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "Pedidos" Then
            ' Pedidos counts checkboxes rather than selection, so a highlighted but unchecked row
            ' does not satisfy it. FirstOrDefault yields Nothing when no item is checked.
            If LVParam.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X As ListViewItem) X.Checked) Is Nothing Then
                MsgBox(Funções.LoadString("F1674"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If

            ' The query runs only when at least one item is checked, so the IN list built below is
            ' never empty.
            If Continuar Then
                Dim Item As ListViewItem
                For Each Item In From X As ListViewItem In LVParam.Items.Cast(Of ListViewItem)() Where X.Checked

                    ' Sql starts empty here and grows into a comma-separated list of quoted item
                    ' texts. For example, checked items 10 and 12 give '10' after the first pass
                    ' and '10', '12' after the second.
                    Sql = Sql & If(Sql = "", "'", ", '") & Funções.FixString(Item.Text) & "'"
                Next
                ' --> Verificar se as PTs são todas do mesmo pedido.
                Sql = "SELECT CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte FROM PTs WHERE NroPedTrb IN (" & Sql & ")" & _
                      "GROUP BY CodObjeto, CodSistem, FlgTipEnt, CodCenCst, CodCliNte"
                ' Grouping on the five columns leaves one row only when every checked request
                ' shares the same object, system, entity type, cost centre and client. In that
                ' case those values can be copied to the form.
                Using DsPedidos As Data.DataSet = Funções.BDSelect(Sql)
                    If DsPedidos.Tables.Count <> 0 Then
                        If DsPedidos.Tables(0).Rows.Count = 1 Then
                            ' Null columns become empty strings, so the form fields always receive
                            ' a value in the single-row case.
                            CodObjecto = If(Not DsPedidos.Tables(0).Rows(0).IsNull("CodObjeto"), DsPedidos.Tables(0).Rows(0).Item("CodObjeto"), "")
                            CodSistema = If(Not DsPedidos.Tables(0).Rows(0).IsNull("CodSistem"), DsPedidos.Tables(0).Rows(0).Item("CodSistem"), "")
                            ' FlgTipEnt is compared in upper case, so "i" and "I" both pick the
                            ' cost centre and "e" and "E" both pick the client. Any other value,
                            ' or a null, leaves CodCentroCusto and CodCliente unchanged by this
                            ' call.
                            If Not DsPedidos.Tables(0).Rows(0).IsNull("FlgTipEnt") AndAlso DsPedidos.Tables(0).Rows(0).Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                CodCentroCusto = If(Not DsPedidos.Tables(0).Rows(0).IsNull("CodCenCst"), DsPedidos.Tables(0).Rows(0).Item("CodCenCst"), "")
                            ElseIf Not DsPedidos.Tables(0).Rows(0).IsNull("FlgTipEnt") AndAlso DsPedidos.Tables(0).Rows(0).Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                CodCliente = If(Not DsPedidos.Tables(0).Rows(0).IsNull("CodCliNte"), DsPedidos.Tables(0).Rows(0).Item("CodCliNte"), "")
                            End If
                        Else
                            ' This branch handles zero rows as well as several rows. The user is
                            ' asked whether to continue anyway, and No is the default button. The
                            ' message key depends on whether Principal.Produto equals either of
                            ' two product codes.
                            Dim Resposta As MsgBoxResult
                            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                Resposta = MsgBox(Funções.LoadString("F4430"), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                            Else
                                Resposta = MsgBox(Funções.LoadString("F4431"), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question, Funções.LoadString("F0020"))
                            End If
                            ' Closing the question box or answering No both keep the dialog open
                            ' with the list focused. Only Yes lets the checked requests through
                            ' despite their differing values.
                            If Resposta <> MsgBoxResult.Yes Then
                                LVParam.Select()
                                Continuar = False
                            End If
                        End If
                    End If
                    DsPedidos.Clear()
                End Using
            End If
        End If
        ' PedidosCompra goes by selected rows, unlike Pedidos, which goes by checked items.
        If Me.Tag = "PedidosCompra" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F3279"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "Pessoal" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0366"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "PontosLeituraObj" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2411"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "Projectos" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F3711"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "Sectores" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0367"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "Sintomas" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F1631"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "TiposDocumentos" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0368"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "TiposEncomenda" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2662"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "TiposObjectos" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "TiposOT" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F3054"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "TiposPreparacao" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F2507"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "TiposProjecto" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F3698"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        ' UndRef reuses the ParamAuto message key, so both tags show the same text.
        If Me.Tag = "UndRef" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F1228"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If
        If Me.Tag = "Utilizadores" Then
            If LVParam.SelectedItems.Count = 0 Then
                MsgBox(Funções.LoadString("F0370"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
                Continuar = False
            End If
        End If

        ' DS is cleared and DialogResult is set only when no rule failed. Setting DialogResult on
        ' a form shown with ShowDialog closes it and returns OK to the caller.
        If Continuar Then
            DS.Clear()
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
