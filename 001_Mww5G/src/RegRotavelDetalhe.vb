''' <summary>
''' A dialog that lists the objects recorded against one calibration order (CodOT), sorting them
''' into an "added" tab and a "removed" tab by movement code. The caller sets CodOT before the form
''' loads. Load localises the captions, adds one product-dependent column to each list, then calls
''' CarregarObjectos, which queries CalibraRot joined to Objectos and fills both ListViews. Each
''' item's icon is picked from the ImageList filled in the constructor, using the object's
''' FlgActivo, IndObjeto and FlgManute flags. Escape and the close button both close it with OK.
''' </summary>
Public Class RegRotavelDetalhe

    Private Funcoes As New ObsaRen.Functions
    ''' <summary>
    ''' Order code matched against CalibraRot.CodOrdClb; it must be set before Load, since
    ''' CarregarObjectos reads it there, and it passes through FixString before going into the SQL
    ''' text.
    ''' </summary>
    Public CodOT As String

    Public Sub New()

        ' Esta chamada é requerida pelo designer.
        InitializeComponent()

        ' Adicione qualquer inicialização após a chamada InitializeComponent().
        Me.ImageList.Images.Add("0", My.Resources.Resources.Objecto)             'OBJs Normais
        ' The order of these calls fixes image indexes 0 to 4, which CarregarObjectos assigns by
        ' number; reordering them changes the icon shown for each state.
        Me.ImageList.Images.Add("1", My.Resources.Resources.ObjectoIndisp)          'OBJs Indisponíveis
        Me.ImageList.Images.Add("2", My.Resources.Resources.ObjectoInactivo)        'OBJs Desactivados
        Me.ImageList.Images.Add("3", My.Resources.Resources.ObjectoManut)            'OBJs em Manutenção
        Me.ImageList.Images.Add("4", My.Resources.Resources.ObjectoIndispManut)     'OBJs em Manutenção Indisp

    End Sub

    ''' <summary>
    ''' Escape returns OK, not Cancel, so callers see the same result as from the close button.
    ''' </summary>
    Private Sub RegRotavelDetalhe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

    Private Sub RegRotavelDetalhe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Funcoes.Produto = Principal.Produto

        With Funcoes

            Me.Text = .LoadString("F1112")

            Me.Fechar.Text = .LoadString("F0004")                  'Mensagem padrão ("Fechar") de um Botão

            Me.TBAdicionados.Text = .LoadString("F4297")           'Mensagem padrão ("Adicionados") de um TAB
            Me.TBRemovidos.Text = .LoadString("F4298")              'Mensagem padrão ("Removidos") de um TAB

        End With

        ' AWW and AWWE take header key F1520 and other products F0196; both lists get one
        ' 575-pixel column.
        If (Principal.Produto = "AWW") Or (Principal.Produto = "AWWE") Then

            Me.LVAdicionados.Columns.Add(Funcoes.LoadString("F1520"), 575, HorizontalAlignment.Left)
            Me.LVRemovidos.Columns.Add(Funcoes.LoadString("F1520"), 575, HorizontalAlignment.Left)

        Else

            Me.LVAdicionados.Columns.Add(Funcoes.LoadString("F0196"), 575, HorizontalAlignment.Left)
            Me.LVRemovidos.Columns.Add(Funcoes.LoadString("F0196"), 575, HorizontalAlignment.Left)

        End If

        ' Runs only here; a second call would append rows, since CarregarObjectos never clears the
        ' lists.
        Me.CarregarObjectos()

    End Sub

    Private Sub Fechar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fechar.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    ''' <summary>
    ''' Handles SelectedIndexChanged and, as its name says, TabIndexChanged, moving focus to the list on the tab shown.
    ''' </summary>
    Private Sub TBObjectos_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TBObjectos.SelectedIndexChanged, TBObjectos.TabIndexChanged

        ' Index 0 is the added tab and 1 the removed tab; any other index leaves focus where it
        ' is.
        If Me.TBObjectos.SelectedIndex = 0 Then

            Me.LVAdicionados.Select()
            Me.LVAdicionados.Focus()

        ElseIf Me.TBObjectos.SelectedIndex = 1 Then

            Me.LVRemovidos.Select()
            Me.LVRemovidos.Focus()

        End If

    End Sub

    Public Sub CarregarObjectos()

        Dim Cmd As String = String.Empty

        Dim ListaOBJIns As New List(Of ListViewItem)
        Dim ListaOBJRem As New List(Of ListViewItem)

        ' Redraw stays suspended until the matching EndUpdate calls after the loop, which run even
        ' when the query returns no tables.
        Me.LVAdicionados.BeginUpdate()
        Me.LVRemovidos.BeginUpdate()

        ' The LEFT JOIN keeps calibration rows with no matching Objectos row; their description
        ' and flags are null, so they show the bare code with image 2.
        Cmd = "SELECT CalibraRot.CodMovMto, CalibraRot.CodObjeto, Objectos.DscObjeto, Objectos.FlgActivo, Objectos.IndObjeto, Objectos.FlgManute " & _
              "FROM (CalibraRot LEFT JOIN Objectos ON CalibraRot.CodObjeto = Objectos.CodObjeto) " & _
              "WHERE CalibraRot.CodOrdClb = '" & Funcoes.FixString(Me.CodOT) & "' " & _
              "ORDER BY CalibraRot.CodObjeto"
        Using Dst As DataSet = Funcoes.BDSelect(Cmd)

            If Dst.Tables.Count <> 0 Then

                Try

                    For Each oDataRow As DataRow In Dst.Tables(0).Rows


                        ' Rows with a null or empty CodObjeto are skipped entirely.
                        If Not oDataRow.IsNull("CodObjeto") AndAlso oDataRow.Item("CodObjeto") <> "" Then

                            Dim _ListViewItem As New ListViewItem With {.Text = oDataRow.Item("CodObjeto")}

                            If Not oDataRow.IsNull("DscObjeto") AndAlso oDataRow.Item("DscObjeto") <> "" Then

                                _ListViewItem.Text = _ListViewItem.Text & " - " & oDataRow.Item("DscObjeto")

                            End If

                            ' Trace: inactive or null FlgActivo gives 2; active with IndObjeto
                            ' true gives 4 if FlgManute is true, else 1; active with IndObjeto
                            ' false gives 3 if FlgManute is true, else 0.
                            If (Not oDataRow.IsNull("FlgActivo")) AndAlso CBool(oDataRow.Item("FlgActivo")) Then      'Estado Activo

                                If (Not oDataRow.IsNull("IndObjeto")) AndAlso CBool(oDataRow.Item("IndObjeto")) Then   'Estado Disponível

                                    If (Not oDataRow.IsNull("FlgManute")) AndAlso CBool(oDataRow.Item("FlgManute")) Then 'Estado Em Manutenção

                                        _ListViewItem.ImageIndex = 4

                                    Else

                                        _ListViewItem.ImageIndex = 1

                                    End If

                                ElseIf (Not oDataRow.IsNull("FlgManute")) AndAlso CBool(oDataRow.Item("FlgManute")) Then  'Estado Em Manutenção

                                    _ListViewItem.ImageIndex = 3

                                Else

                                    _ListViewItem.ImageIndex = 0

                                End If

                            Else                                                                                       'Estado desActivo

                                _ListViewItem.ImageIndex = 2

                            End If

                            ' The comparison ignores case, so "e" and "s" also match; a null or
                            ' any other code drops the item from both lists.
                            If Not oDataRow.IsNull("CodMovMto") AndAlso oDataRow.Item("CodMovMto").ToString.ToUpper = "E" Then
                                ListaOBJIns.Add(_ListViewItem)
                            ElseIf Not oDataRow.IsNull("CodMovMto") AndAlso oDataRow.Item("CodMovMto").ToString.ToUpper = "S" Then
                                ListaOBJRem.Add(_ListViewItem)
                            End If

                        End If

                    Next oDataRow

                Catch ex As Exception
                    ' An exception ends the loop, but items collected before it are still added
                    ' below once the message dialog closes.
                    Dim newErro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    newErro.CodErro.Text = ex.Message
                    newErro.ShowDialog()
                End Try

            End If

            Dst.Clear()

        End Using

        ' Each list is filled in one AddRange while updates are suspended, then resized by
        ' RedimListView.
        Me.LVAdicionados.Items.AddRange(ListaOBJIns.ToArray)
        Me.LVAdicionados.EndUpdate()
        Funcoes.RedimListView(Me.LVAdicionados)

        Me.LVRemovidos.Items.AddRange(ListaOBJRem.ToArray)
        Me.LVRemovidos.EndUpdate()
        Funcoes.RedimListView(Me.LVRemovidos)

        ' This only empties the temporary lists; the items stay in the ListViews.
        ListaOBJIns.Clear()
        ListaOBJRem.Clear()

    End Sub

End Class
