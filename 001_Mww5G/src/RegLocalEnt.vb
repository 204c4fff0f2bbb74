''' <summary>
''' Dialog that either updates the description of an existing LocaisEnt row or inserts a new code
''' and description row, with the mode chosen by the form's Tag string ("AlterarLocalEntrega" or
''' "IncluirLocalEntrega"). OK and Aplicar both check licensing and the WIZ702 access right, then
''' call GravarLocalEntrega or IncluirLocalEntrega. Each of those runs ValidarDados first and, after
''' a successful database write, mirrors the change into the LVParam list view on
''' Principal.SelLocaisEntrega. The Alterar flag lets code clear the text boxes without TextChanged
''' enabling Aplicar again.
''' </summary>
Public Class RegLocalEnt

    ''' <summary>
    ''' When False, text changes do not enable Aplicar; Aplicar_Click sets it False only while it
    ''' clears the boxes after an insert.
    ''' </summary>
    Private Alterar As Boolean = True
    Private Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private Licenciamento As New ObsaRen.License With {.Produto = Principal.Produto}

    Private Sub RegLocalEnt_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        With Funções
            'DEFINIÇÕES DE LINGUAGEM
            Me.Text = .LoadString("F2670")
            LBCodLocal.Text = .LoadString("F0181") & ":"
            LBDscLocal.Text = .LoadString("F0137") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        'Alterar informação existente
        If Me.Tag = "AlterarLocalEntrega" Then
            CodLocal.Enabled = False
            DscLocal.Focus()
            Aplicar.Enabled = False
        End If

        'Incluir informação nova
        If Me.Tag = "IncluirLocalEntrega" Then
            ' Replaces the title set above with the insert-mode caption.
            Me.Text = Funções.LoadString("F2671")
            CodLocal.Focus()
            Aplicar.Enabled = False
        End If

    End Sub

    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        ' AndAlso short-circuits, so the access check runs only if the licence check passes.
        ' Unlike OK, a successful save keeps the dialog open and disables Aplicar until the next
        ' edit.
        If Me.Tag = "AlterarLocalEntrega" AndAlso Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ702", True) Then
            If GravarLocalEntrega() Then
                Aplicar.Enabled = False
            End If
        End If
        ' After an insert the boxes are cleared for another entry; Alterar is False around the
        ' clearing so the two resulting TextChanged events leave Aplicar disabled.
        If Me.Tag = "IncluirLocalEntrega" AndAlso Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ702", True) Then
            If IncluirLocalEntrega() Then
                Alterar = False
                CodLocal.Text = ""
                DscLocal.Text = ""
                Aplicar.Enabled = False
                Alterar = True
            End If
        End If
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub CodLocal_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodLocal.GotFocus, DscLocal.GotFocus
        ' Both text boxes share this handler; selecting everything lets typing replace the current
        ' value.
        Dim txt As TextBox = TryCast(sender, TextBox)
        txt.SelectAll()
    End Sub

    Private Sub CodLocal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodLocal.TextChanged, DscLocal.TextChanged
        If Alterar Then
            Aplicar.Enabled = True
        End If
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' The dialog closes only when the save succeeds; on a failed validation or database write
        ' it stays open with no DialogResult set.
        If Me.Tag = "AlterarLocalEntrega" AndAlso Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ702", True) Then
            If GravarLocalEntrega() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        If Me.Tag = "IncluirLocalEntrega" AndAlso Licenciamento.VerificarENCS(Principal.Utilizador, True) AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ702", True) Then
            If IncluirLocalEntrega() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Function GravarLocalEntrega() As Boolean

        Dim Param(0 To 0) As ObsaRen.Functions.Param

        If ValidarDados() Then

            Param(0).Campo = "DscLclEnt"
            Param(0).Tipo = DbType.String
            Param(0).Valor = DscLocal.Text

            ' Only DscLclEnt is written, for the row whose CodLclEnt matches the code, which goes
            ' through FixString before being joined into the filter.
            If Funções.BDActualizar("LocaisEnt", Param, "CodLclEnt = '" & Funções.FixString(CodLocal.Text) & "'") Then
                With Principal.SelLocaisEntrega.LVParam
                    ' The row being edited is taken to be the first selected item in the list
                    ' view.
                    Dim Rs As ListViewItem = .SelectedItems.Item(0)
                    ' The list shows only the first line of a multi-line description, e.g. "North
                    ' dock" then a newline then "Gate 2" shows "North dock". Contains, IndexOf and
                    ' Substring all work on the same trimmed string, so the index lines up.
                    If DscLocal.Text.Trim.Contains(Environment.NewLine) Then
                        Rs.SubItems(1).Text = DscLocal.Text.Trim.Substring(0, DscLocal.Text.Trim.IndexOf(Environment.NewLine))
                    Else
                        Rs.SubItems(1).Text = DscLocal.Text.Trim
                    End If
                    Rs.Selected = True
                    Rs.Focused = True
                    Rs.EnsureVisible()
                    Rs = Nothing
                End With
                Return True
            End If
        End If

        Return False

    End Function

    Function IncluirLocalEntrega() As Boolean

        Dim Param(0 To 1) As ObsaRen.Functions.Param
        Dim Rs As ListViewItem

        If ValidarDados() Then

            Param(0).Campo = "CodLclEnt"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodLocal.Text

            Param(1).Campo = "DscLclEnt"
            Param(1).Tipo = DbType.String
            Param(1).Valor = DscLocal.Text

            ' The database gets the untrimmed text, while the new list item gets the trimmed text.
            If Funções.BDInserir("LocaisEnt", Param) Then
                Rs = New ListViewItem With {.Text = CodLocal.Text.Trim}
                If DscLocal.Text.Trim.Contains(Environment.NewLine) Then
                    Rs.SubItems.Add(DscLocal.Text.Trim.Substring(0, DscLocal.Text.Trim.IndexOf(Environment.NewLine)))
                Else
                    Rs.SubItems.Add(DscLocal.Text.Trim)
                End If
                With Principal.SelLocaisEntrega.LVParam
                    ' Items.Add returns the item it added, which is then selected, focused and
                    ' scrolled into view.
                    Rs = .Items.Add(Rs)
                    If Rs IsNot Nothing Then
                        Rs.Selected = True
                        Rs.Focused = True
                        Rs.EnsureVisible()
                    End If
                End With
                Return True
            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' On failure it shows a message, focuses the offending box and returns False. Empty code or
    ''' description is rejected in both modes; only when inserting does it also reject a code that
    ''' already exists.
    ''' </summary>
    Function ValidarDados() As Boolean

        Dim Consulta As String = String.Empty

        With Funções
            If CodLocal.Text.Trim = String.Empty Then
                MsgBox(.LoadString("F2672"), MsgBoxStyle.Information, .LoadString("F0020"))
                CodLocal.Focus()
                Return False
            ElseIf DscLocal.Text.Trim = String.Empty Then
                MsgBox(.LoadString("F2673"), MsgBoxStyle.Information, .LoadString("F0020"))
                DscLocal.Focus()
                Return False
            End If
        End With

        If Me.Tag = "IncluirLocalEntrega" Then
            Consulta = "SELECT CodLclEnt FROM LocaisEnt WHERE CodLclEnt = '" & Funções.FixString(CodLocal.Text) & "'"
            Using Ds As DataSet = Funções.BDSelect(Consulta)
                ' The counts act as Booleans here: any nonzero count is True, so a single matching
                ' row means the code is already taken.
                If Ds.Tables.Count Then
                    If Ds.Tables(0).Rows.Count Then
                        MsgBox(Funções.LoadString("F2674"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodLocal.Focus()
                        Ds.Clear()
                        Return False
                    End If
                End If
                Ds.Clear()
            End Using
        End If

        Return True

    End Function

End Class
