' Shows the product's licensed workstation slots and lets authorised users free one. On load it
' translates the captions, builds four columns and calls CarregarPostos. CarregarPostos sizes the
' list from the licence and fills it from the LogPostos table. LimparPosto can be reached by
' Enter, double-click, the button or the context menu. It confirms through ApagarPosto, deletes
' the matching record and reloads the list. Produto and Funcionario must be set before the form
' loads: Load copies Produto into the helpers and uses Funcionario for the access check.
Imports ObsaRen.Parametros
Imports WindowsControl

Public Class LogPostos

    Private Funções As New Functions
    Private Licenciamento As New License
    Private Propriedades As New Properties
    Private RegUtilizador As New Parametros.Funcionario

    Public Produto As String
    Public Funcionario As String

    Private Sub LogPostos_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub
        ElseIf e.KeyCode = Keys.Enter AndAlso Me.LVPostos.SelectedItems.Count <> 0 And Me.Limpar.Visible = True Then
            Me.LimparPosto()
        End If

    End Sub

    Private Sub LogPostos_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The helpers need the product before any LoadString or licence call. An unmatched product
        ' leaves LBLogPostos1 with its designer text.
        Me.Funções.Produto = Me.Produto
        Me.Licenciamento.Produto = Me.Produto
        Me.Propriedades.Produto = Me.Produto

        With Me.Funções
            Me.Text = .LoadString("F1430")
            Select Case Me.Produto
                Case "AWW"
                    Me.LBLogPostos1.Text = .LoadString("F1519")
                Case "IWW"
                    Me.LBLogPostos1.Text = .LoadString("F1428")
                Case "MWW"
                    Me.LBLogPostos1.Text = .LoadString("F1750")
            End Select
            Me.LBLogPostos2.Text = .LoadString("F1429")
            Me.Limpar.Text = .LoadString("F1431")
            Me.LimparMenuItem.Text = .LoadString("F1431")
            Me.Fechar.Text = .LoadString("F0004")
        End With

        With Me.LVPostos
            .Clear()
            .View = View.Details
            .Columns.Add(Me.Funções.LoadString("F1432"), 50, HorizontalAlignment.Left)
            .Columns.Add(Me.Funções.LoadString("F0579"), 90, HorizontalAlignment.Left)
            .Columns.Add(Me.Funções.LoadString("F0104"), 120, HorizontalAlignment.Left)
            .Columns.Add(Me.Funções.LoadString("F1433"), 224, HorizontalAlignment.Left)
        End With
        ' The list is loaded before the rights check, so every user sees the slots; only the
        ' clearing controls depend on access.
        Me.CarregarPostos()

        'Verifica os direitos des utilizadores
        Me.RegUtilizador.CodFuncionario = Me.Funcionario

        ' Without WIZ001 access the button and context menu are removed, and double-click and
        ' Enter check Limpar.Visible, so no path to LimparPosto remains.
        If Me.Funções.VerificarAcesso(Me.RegUtilizador, "WIZ001", False) = False Then
            Me.Limpar.Visible = False
            Me.LVPostos.ContextMenuStrip = Nothing
        End If

        Me.ActiveControl = Me.LVPostos 'Atribui o focus

    End Sub

    Private Sub CMPostos_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CMPostos.Opening
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        Me.CMPostos.Show(MousePosition.X, MousePosition.Y) ' Posição do menu popup
        NoRato = False
    End Sub

    Private Sub Fechar_Click(sender As Object, e As EventArgs) Handles Fechar.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK 'Indica que a janela deve ser fechada

    End Sub

    Private Sub Limpar_Click(sender As Object, e As EventArgs) Handles Limpar.Click, LimparMenuItem.Click

        If Me.LVPostos.SelectedItems.Count <> 0 Then
            LimparPosto()
        Else
            MsgBox(Me.Funções.LoadString("F2616"), MsgBoxStyle.Information, Me.Funções.LoadString("F0020")) 'Por favor selecione um posto!
        End If

        ' Focus returns to the list whether or not a slot was cleared.
        Me.LVPostos.Select() 'Coloca o foco no LB das licenças
        Me.LVPostos.Focus()

    End Sub

    Private Sub LVPostos_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles LVPostos.MouseDoubleClick

        If Me.LVPostos.SelectedItems.Count <> 0 And Me.Limpar.Visible = True Then
            Me.LimparPosto()
        End If

    End Sub

    Sub CarregarPostos()

        Dim Sql As String = String.Empty
        Dim Item As Integer = 0
        Dim mListItem As ListViewItem
        Dim Postos As Integer = 0
        Dim PostosEmpresa As Integer = 0

        Dim Licenca As New License.PrdLicenciamento
        ' The slot count comes from the licence decoded from the stored key.
        Licenca = Me.Licenciamento.VerificarLicenciamento(Me.Licenciamento.ChaveLicenciamento)

        'Número de postos
        Postos = Licenca.Postos

        'Número de postos cedidos por algumas empresas
        If Licenca.PostosEmp <> 0 And Licenca.DataLicFimPosto >= Now.Date Then
            ' Company slots count only while their end date is today or later. For example, Postos
            ' 3 and a valid PostosEmp 2 give five rows, with rows 4 and 5 shown in gray.
            PostosEmpresa = Licenca.PostosEmp
        End If

        Me.LVPostos.Items.Clear()

        ' With no slots at all the loop runs from 0 to -1 and the list stays empty.
        For Item = 0 To (Postos + PostosEmpresa - 1)

            mListItem = New ListViewItem
            mListItem.Text = Item + 1 'Num do posto
            mListItem.SubItems.Add("") 'Utilizador
            mListItem.SubItems.Add("") 'Data
            mListItem.SubItems.Add("") 'Estação

            If Item >= Postos Then 'Se for um posto de empresa apresenta como desativado
                mListItem.ForeColor = Color.Gray
            End If

            Me.LVPostos.Items.Add(mListItem) 'Adiciona o item à listview dos tipos da movimentação

        Next

        ' Rows are sorted by LogData__, so the n-th oldest login fills slot n. The slot number is
        ' only its position, not stored data.
        Sql = "SELECT CodFunCnr, LogData__, LogURName FROM LogPostos WHERE PrdIDName = '" & Me.Funções.FixString(Me.Produto) & "'" _
            & "ORDER BY LogData__"

        Using DS As DataSet = Me.Funções.BDSelect(Sql)

            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                ' An exception while filling stops filling silently, leaving the rows already
                ' filled in place.
                Try 'Coloca os postos na listview

                    With DS.Tables(0)

                        For Item = 0 To .Rows.Count - 1
                            ' Records beyond the slot count are not shown. For example, with six
                            ' records and five slots, the newest record is dropped.
                            If Item <= (Postos + PostosEmpresa - 1) Then
                                Me.LVPostos.Items(Item).SubItems(1).Text = If(.Rows(Item).IsNull("CodFunCnr"), "", .Rows(Item).Item("CodFunCnr"))
                                Me.LVPostos.Items(Item).SubItems(2).Text = If(.Rows(Item).IsNull("LogData__"), "", CDate(.Rows(Item).Item("LogData__")).ToString(Me.Propriedades.DateFormat & " HH:mm"))
                                Me.LVPostos.Items(Item).SubItems(3).Text = If(.Rows(Item).IsNull("LogURName"), "", .Rows(Item).Item("LogURName"))
                            End If
                        Next

                    End With

                Catch Ex As Exception

                End Try

            End If

            DS.Clear()

        End Using

        With Me.LVPostos
            If .Items.Count <> 0 Then
                ' Selecting the first row lets Enter or the button act without a click.
                .Items(0).Selected = True  'Seleciona
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With

        Me.Funções.RedimListView(Me.LVPostos)

    End Sub

    Sub LimparPosto()

        Dim Sql As String = String.Empty

        Using Dlg As New ApagarPosto
        With Dlg

            ' An empty user cell marks an unused slot. Leaving here disposes the dialog without
            ' showing it.
            If String.IsNullOrEmpty(Me.LVPostos.SelectedItems(0).SubItems(1).Text) Then
                Exit Sub
            End If

            .Tag = "LimparPosto"
            .Produto = Me.Produto
            .Utilizador.Text = Me.Funcionario

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' The record is matched by product, user code and station name, not by date. All
                ' records sharing those three values are deleted together.
                Sql = "DELETE FROM LogPostos WHERE PrdIDName = '" & Me.Funções.FixString(Me.Produto) & "' AND CodFunCnr = '" & Me.Funções.FixString(Me.LVPostos.SelectedItems(0).SubItems(1).Text) & "' AND LogURName = '" & Me.Funções.FixString(Me.LVPostos.SelectedItems(0).SubItems(3).Text) & "'"
                ' The list reloads only when the delete succeeds. The remaining logins then shift
                ' up into lower slot numbers.
                If Me.Funções.BDDelete(Sql) = True Then
                    Me.CarregarPostos()
                End If

            End If

        End With
        End Using

    End Sub

End Class
