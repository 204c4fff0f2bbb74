' Part of the main form: loads the current location into two location controls and fills the main
' list view with object rows from a query. The list view is either rebuilt or merged into. In
' merge mode, rows that are already listed are selected, new rows are added already selected, and
' the shared filter strings CondiçãoObjecto and CondiçãoImpObjecto are extended for listing and
' printing. Every load ends the same way: SaveListView is called, the list is re-sorted with
' CSObjectos and resized, and the status bar shows the item count.
Imports ObsaRen
Imports WindowsControl

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Carregar Informação"

    ''' <summary>
    ''' Fills RegLocalizacao through Parametros.CarregarLocalObjecto, then copies its code into both
    ''' the parque and login location controls so the two always match.
    ''' </summary>
    Public Sub CarregarLocalizacao()

        Parametros.CarregarLocalObjecto(RegLocalizacao)

        ParqueLocalizacao.CodeText = RegLocalizacao.CodLocalizacao
        LoginLocalizacao.CodeText = RegLocalizacao.CodLocalizacao

        ' With an empty code the value text is blanked even if Texto holds something, so no stale
        ' description stays on screen.
        If RegLocalizacao.CodLocalizacao <> "" Then
            ParqueLocalizacao.ValueText = RegLocalizacao.Texto.ToUpper
            LoginLocalizacao.ValueText = RegLocalizacao.Texto.ToUpper
        Else
            ParqueLocalizacao.ValueText = ""
            LoginLocalizacao.ValueText = ""
        End If

    End Sub

    ''' <summary>
    ''' Command is the query given to Funções.BDSelect. When ApagarListagem is True the list is
    ''' cleared and every row is added. When it is False the existing items are kept, rows already
    ''' listed are selected, and new rows are added and selected.
    ''' </summary>
    Public Sub CarregarObjectosListView(ByVal Command As String, ByVal ApagarListagem As Boolean)

        Dim CondWhere As String = String.Empty
        Dim CondImpWhere As String = String.Empty
        Dim Idioma As Integer = Propriedades.Idioma
        Dim ListItem As ListViewItem
        Dim ListItems As New List(Of ListViewItem)
        Dim ExisteItem As Boolean = False
        Dim Valor As String = String.Empty

        '@@@ Stock Cursor ---------------------------------------------------------------------
        Cursor = Cursors.WaitCursor

        '@@@ Limpar ---------------------------------------------------------------------------
        If ApagarListagem Then
            LVPrincipal.Items.Clear()
        Else
            ' In merge mode only the selection is reset, so afterwards the selection shows exactly
            ' the rows returned by this query.
            LVPrincipal.SelectedItems.Clear()
        End If

        '@@@ Begin Update ---------------------------------------------------------------------
        LVPrincipal.ListViewItemSorter = Nothing
        ' The sorter is removed while items are added and is put back before the single Sort call
        ' further down.
        LVPrincipal.BeginUpdate()

        '@@@ Limpar Mensagem ------------------------------------------------------------------
        StatusItem.Text = ""

        '@@@ Repaint --------------------------------------------------------------------------
        Windows.Forms.Application.DoEvents()

        '@@@ Carrega Registos -----------------------------------------------------------------
        Using DsObjectos As DataSet = Funções.BDSelect(Command)

            ' If there are no tables, nothing is added, but the sorting and status steps below
            ' still run.
            If DsObjectos.Tables.Count <> 0 Then
                Try

                    For Each dr As DataRow In DsObjectos.Tables(0).Rows
                        ' Rows with a null or empty CodObjeto are skipped.
                        If Not dr.IsNull("CodObjeto") AndAlso dr("CodObjeto") <> "" Then

                            '@@@ ListItem  ----------------------------------------------------------------------
                            ListItem = New ListViewItem
                            ExisteItem = False

                            If ApagarListagem = False Then
                                ' This is an exact, non-prefix search on item text from index 0.
                                ' On an empty list the search is skipped and ListItem becomes
                                ' Nothing.
                                ListItem = If(LVPrincipal.Items.Count = 0, Nothing, LVPrincipal.FindItemWithText(dr("CodObjeto"), False, 0, False))
                                If ListItem IsNot Nothing Then
                                    ListItem.Selected = True
                                    ListItem.Focused = True
                                    ExisteItem = True
                                End If
                            End If

                            If Not ExisteItem Then

                                ' Columns are code, description, the EQ text and the CC or client
                                ' text.
                                ListItem = New ListViewItem With {.Text = dr("CodObjeto")}

                                ListItem.SubItems.Add(If(Not dr.IsNull("DscObjeto"), dr("DscObjeto"), ""))

                                '  @@@ EQ @@@
                                Valor = ""
                                If Not dr.IsNull("CodFunCnr") AndAlso dr("CodFunCnr") <> "" Then
                                    ' For example, CodFunCnr "A1" with NomFunCnr "X" gives "A1 -
                                    ' X"; with no name the column shows just "A1".
                                    Valor = dr("CodFunCnr") & If(Not dr.IsNull("NomFunCnr") AndAlso dr("NomFunCnr") <> "", " - " & dr("NomFunCnr"), "")
                                End If
                                ListItem.SubItems.Add(Valor)

                                '  @@@ CC \ Cliente @@@
                                Valor = ""
                                ' FlgTipEnt is compared without regard to case: "I" shows the cost
                                ' centre plus its DscParam description, "E" shows the client code
                                ' plus name, and any other value leaves the column empty.
                                If Not dr.IsNull("FlgTipEnt") AndAlso dr("FlgTipEnt").ToString.ToUpper = "I" Then
                                    If Not dr.IsNull("CodCenCst") AndAlso dr("CodCenCst") <> "" Then ' Interno
                                        Valor = dr("CodCenCst") & DscParam.DscCentroCusto(dr, Idioma, True)
                                    End If
                                ElseIf Not dr.IsNull("FlgTipEnt") AndAlso dr("FlgTipEnt").ToString.ToUpper = "E" Then
                                    If Not dr.IsNull("CodCliNte") AndAlso dr("CodCliNte") <> "" Then
                                        Valor = dr("CodCliNte") & If(Not dr.IsNull("NomFtsFcd") AndAlso dr("NomFtsFcd") <> "", " - " & dr("NomFtsFcd"), "")
                                    End If
                                End If
                                ListItem.SubItems.Add(Valor)

                                ' For an active row, IndObjeto and FlgManute together pick the
                                ' image: for example, IndObjeto True and FlgManute False gives 10.
                                ' Inactive rows are grey with image 11.
                                If Not dr.IsNull("FlgActivo") AndAlso dr("FlgActivo") Then
                                    ListItem.ForeColor = SystemColors.WindowText
                                    '  Item Normal
                                    If Not dr.IsNull("IndObjeto") AndAlso dr("IndObjeto") Then
                                        '  Com Manutenção
                                        If Not dr.IsNull("FlgManute") AndAlso dr("FlgManute") Then
                                            ListItem.ImageIndex = 45
                                        Else
                                            ListItem.ImageIndex = 10
                                        End If
                                    Else
                                        '  Com Manutenção
                                        If Not dr.IsNull("FlgManute") AndAlso dr("FlgManute") Then
                                            ListItem.ImageIndex = 44
                                        Else
                                            ListItem.ImageIndex = 9
                                        End If
                                    End If
                                Else
                                    '  Item Inactivo
                                    ListItem.ForeColor = Color.Gray
                                    ListItem.ImageIndex = 11
                                End If

                                If ApagarListagem Then
                                    ListItems.Add(ListItem)
                                Else
                                    ListItem.Selected = True
                                    ListItem.Focused = True
                                    ListItems.Add(ListItem)
                                    If CondWhere = "" Then
                                        ' The first clause opens with "AND (" when CondiçãoObjecto
                                        ' is empty, otherwise with "OR (". For codes A and B on an
                                        ' empty condition the clause becomes "AND
                                        ' (Objectos.CodObjeto = 'A' OR Objectos.CodObjeto = 'B') "
                                        ' once it is closed below.
                                        CondWhere = If(CondiçãoObjecto = "", "AND (", "OR (")
                                    Else
                                        CondWhere = CondWhere & "OR "
                                    End If
                                    ' The code goes through Funções.FixString before it is placed
                                    ' between the quotes.
                                    CondWhere = CondWhere & "Objectos.CodObjeto = '" & Funções.FixString(dr("CodObjeto")) & "' "
                                End If
                            End If
                        End If
                    Next
                    ' New items are added in one AddRange call; if an exception is raised earlier
                    ' in the loop, none of the collected items are added.
                    If ListItems.Count <> 0 Then LVPrincipal.Items.AddRange(ListItems.ToArray)
                    '@@@ Condição de Where da Listagem e Impressão ----------------------------------------
                    '@@@ Listview

                    If Not ApagarListagem Then
                        If CondWhere <> "" Then
                            CondWhere = CondWhere.Trim & ") "
                            If CondiçãoObjecto = "" Then
                                ' On the first merge the clause is prefixed with the login filter
                                ' from FiltroLogin.FiltroLoginObjectos(False); later merges append
                                ' to the existing condition.
                                CondiçãoObjecto = FiltroLogin.FiltroLoginObjectos(False) & CondWhere
                            Else
                                CondiçãoObjecto = CondiçãoObjecto & CondWhere
                            End If
                        End If
                        '@@ Listview Impressão
                        For Each it As ListViewItem In LVPrincipal.Items
                            ' The print condition is rebuilt from every item now in the list, not
                            ' only the new ones, and uses the braced field form
                            ' {Objectos.CodObjeto}.
                            CondImpWhere = CondImpWhere & If(CondImpWhere = "", "AND (", "OR ") & "{Objectos.CodObjeto} = '" & Funções.FixString(it.Text) & "' "
                        Next
                        ' This is only assigned when the list has items; otherwise
                        ' CondiçãoImpObjecto keeps its previous value.
                        If CondImpWhere <> "" Then CondiçãoImpObjecto = CondImpWhere & "///<-->///) "
                    End If

                Catch ex As Exception
                    ' Any error while processing rows is shown in the Erro dialog with the
                    ' exception message, and loading then carries on to sorting and the status
                    ' update.
                    With New Erro()
                        .Produto = Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DsObjectos.Clear()
        End Using

        '@@@ Gravar Coordenadas ---------------------------------------------------------------
        SaveListView()

        '@@@ Listview -------------------------------------------------------------------------
        LVPrincipal.ListViewItemSorter = CSObjectos
        ' The sort runs once here, after the sorter is restored, instead of on every insertion.
        LVPrincipal.Sort()
        Funções.RedimListView(LVPrincipal)

        '@@@ End Update -----------------------------------------------------------------------
        LVPrincipal.EndUpdate()

        '@@@ Listview - msg count -------------------------------------------------------------
        If LVPrincipal.Items.Count <> 0 Then
            ' Tag holds the numeric count, and Text shows the count with a label.
            StatusItem.Tag = LVPrincipal.Items.Count
            ' The label key depends on Produto: "AWW" and "AWWE" use F1520, and every other
            ' product uses F0196.
            StatusItem.Text = LVPrincipal.Items.Count & " " & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196"))
            LBLVLimpar.Enabled = True
        Else
            StatusItem.Tag = 0
            StatusItem.Text = ""
            LBLVLimpar.Enabled = False
            ' An empty list disables the clear button and shows an information message; this also
            ' happens in merge mode if the list ends up empty.
            MsgBox(Funções.LoadString("F1090"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        '@@@ Default Cursor -------------------------------------------------------------------
        Cursor = Cursors.Default

    End Sub

#End Region


End Class
