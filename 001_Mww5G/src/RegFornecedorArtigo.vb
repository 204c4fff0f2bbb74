' Edits the links between articles and suppliers stored in the Art_Fcd table, in one of four modes
' chosen by the form's Tag string. The modes either open or insert, and each works from one of two
' lists: a supplier-per-article list (FornecedoresArtigo) or an article-per-supplier list
' (ArtigosFornecedor). Open modes load the selected list row through LerRegisto, step through that
' list with the Move buttons and save through GravarRegisto. Insert modes start from defaults and
' add rows through IncluirRegisto. The warehouse, article and supplier boxes each keep the
' resolved code in their Tag and a display text in Text, refreshed by the matching Carregar
' routine. Both save paths run ValidarDados first, then write the outcome back into the owning
' list view, and the Alterar flag stops field changes made by code from enabling Aplicar.
Imports Mww5G
Imports ObsaRen

Namespace Global.Mww5G
''' <summary>
''' Its state is the current list index, the cached warehouse, article and supplier records, and the
''' key part of the record as loaded. Load reads the form's Tag and the public fields CodArmaze and
''' ArtBloqueado, so all three have to be set before the form is shown.
''' </summary>
Public Class RegFornecedorArtigo

    ''' <summary>
    ''' All three helper objects carry the product from Principal.Produto. Funções supplies the
    ''' captions, database calls, access checks and record loaders used throughout the form.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' While False, the TextChanged handlers leave Aplicar alone and CarregarArmazem skips its
    ''' article-in-warehouse check. LerRegisto and the post-insert reset in Aplicar_Click set it to
    ''' False so they can fill fields without marking the form as edited.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Replaced in Load by the value from Propriedades. Its digit counts give the dot positions
    ''' that CodArtigo_KeyUp uses.
    ''' </summary>
    Private MateriaisParam As New MateriaisParam
    ''' <summary>
    ''' Caret positions after which CodArtigo_KeyUp appends a dot. All three stay 0 unless
    ''' PontosAutoCodArtigo is on.
    ''' </summary>
    Private NClasse As Integer = 0
    Private NFamilia As Integer = 0
    Private NSubFamilia As Integer = 0
    ''' <summary>
    ''' Zero-based index of the current row in the mode's list view, with TotalReg as that list's
    ''' row count. Registo shows them as Reg + 1 / TotalReg, so index 1 of seven rows reads 2 / 7.
    ''' </summary>
    Private Reg As Integer
    Private TotalReg As Integer
    ''' <summary>
    ''' Cached records for the three key boxes. Each Carregar routine reloads its record only when
    ''' the cached code is empty or differs from the box's Tag.
    ''' </summary>
    Private RegArmazem As New Parametros.Armazem
    Private RegArtigo As Functions.Artigo
    Private RegFornecedor As Functions.Fornecedor
    ''' <summary>
    ''' Key part as last loaded or saved: the supplier code in AbrirFornecedorArtigo, the article
    ''' code in AbrirArtigoFornecedor, and empty in the insert modes. In AbrirFornecedorArtigo,
    ''' GravarRegisto uses it as the supplier in its WHERE clause, and ValidarDados compares against
    ''' it to decide whether to run the duplicate check.
    ''' </summary>
    Private CodigoAnterior As String = String.Empty

    ''' <summary>
    ''' UltMovMto of the loaded row, or -1 when that column is null or nothing has been loaded. Only
    ''' a value other than -1 makes ActualizarEntrada write to Movimentos.
    ''' </summary>
    Private CodIntMovimento As Integer = -1
    ''' <summary>
    ''' When True, the article label and box are disabled in IncluirFornecedorArtigo, and in both
    ''' open modes for rows without a movement.
    ''' </summary>
    Public ArtBloqueado As Boolean = False
    ''' <summary>
    ''' Warehouse code given to the form. In the FornecedorArtigo modes, '&lt;--&gt;' hides the
    ''' warehouse row; any other value becomes the fixed warehouse in IncluirFornecedorArtigo. The
    ''' FornecedorArtigo duplicate check and print condition also read this field.
    ''' </summary>
    Public CodArmaze As String
    ''' <summary>
    ''' Sets the captions, computes the dot positions and lays out the warehouse row, then
    ''' configures the fields for the mode named by Tag. The four Tag tests are exclusive, and a Tag
    ''' matching none of them leaves the fields as designed.
    ''' </summary>
    Private Sub RegFornecedorArtigo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MateriaisParam = Propriedades.MateriaisParam

        With Funções
            ' Captions are read from Funções.LoadString by key; the detail labels get a trailing
            ' colon.
            Armazem.Text = .LoadString("F1943")
            Artigo.Text = .LoadString("F0045")
            Fornecedor.Text = .LoadString("F0013")
            LBCodArtigoFornecedor.Text = .LoadString("F2183") & ":"
            LBDscArtigoFornecedor.Text = .LoadString("F5077") & ":"
            LBUltCompra.Text = .LoadString("F2184") & ":"
            LBUltPreco.Text = .LoadString("F2185") & ":"
            LBPrazoEntrega.Text = .LoadString("F2186") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        ' Each later position adds one for the dot already typed. With 2 class, 3 family and 2
        ' subfamily digits, NClasse is 2, NFamilia is 2 + 1 + 3 = 6 and NSubFamilia is 6 + 1 + 2 =
        ' 9, so codes take the shape 12.345.67.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' Runs before the mode branches because it moves controls and resizes the form according
        ' to Tag and CodArmaze.
        VerificarArmazem()

        ' The open modes require a selected row in the owning list view, since AbrirFornecedor and
        ' AbrirArtigo read SelectedItems(0). Aplicar starts disabled so that only a user edit
        ' enables it.
        If Me.Tag = "AbrirFornecedorArtigo" Then
            Me.Text = Funções.LoadString("F2188") 'Abrir Fornecedor Artigo
            AbrirFornecedor()
            Aplicar.Enabled = False
        End If


        If Me.Tag = "AbrirArtigoFornecedor" Then
            Me.Text = Funções.LoadString("F2199") 'Abrir Artigo Fornecedor
            AbrirArtigo()
            Aplicar.Enabled = False
        End If

        ' Insert from the article side. Navigation is hidden because there is no list position,
        ' the warehouse is fixed to CodArmaze when one is given, and the article loads from
        ' whatever code CodArtigo.Tag already holds.
        If Me.Tag = "IncluirFornecedorArtigo" Then
            Me.Text = Funções.LoadString("F2189") 'Incluir Fornecedor Artigo
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CodIntMovimento = -1
            ' With '<-->' the warehouse Tag is left untouched and VerificarArmazem has already
            ' hidden the box.
            If CodArmaze <> "<-->" Then
                CodArmazem.Tag = CodArmaze
                CarregarArmazem()
            End If
            Armazem.Enabled = False
            CodArmazem.Enabled = False
            CodigoAnterior = ""
            CarregarArtigo()
            Artigo.Enabled = Not ArtBloqueado
            CodArtigo.Enabled = Not ArtBloqueado
            ' The defaults are today's date in the configured format, the current time, a zero
            ' price with three decimals and a lead time of 00. Setting them fires TextChanged,
            ' which is why Aplicar is disabled again right after.
            DataUltCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            HoraUltCompra.Text = Now.ToString("HH:mm")
            UltPreco.Text = CDbl(0).ToString("#,##0.000")
            PrazoEntrega.Text = CDbl(0).ToString("00")
            Aplicar.Enabled = False
            ' Focus starts on the article box unless ArtBloqueado disabled it, in which case the
            ' supplier box gets it.
            Me.ActiveControl = If(CodArtigo.Enabled, CodArtigo, CodFornecedor)
        End If


        ' Insert from the supplier side. The supplier box is locked, so the supplier loads from
        ' the code CodFornecedor.Tag already holds and the user picks the article and warehouse.
        If Me.Tag = "IncluirArtigoFornecedor" Then
            Me.Text = Funções.LoadString("F2200") 'Incluir Artigo Fornecedor
            Fornecedor.Enabled = False
            CodFornecedor.Enabled = False
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            CodigoAnterior = ""
            CodIntMovimento = -1
            CarregarFornecedor()
            DataUltCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            HoraUltCompra.Text = Now.ToString("HH:mm")
            UltPreco.Text = CDbl(0).ToString("#,##0.000")
            PrazoEntrega.Text = CDbl(0).ToString("00")
            Aplicar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Saves without closing the form. Each mode is gated by VerificarAcesso with its own right
    ''' code, and in the open modes a successful GravarRegisto disables Aplicar until the next edit.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aplicar.Click
        If Me.Tag = "AbrirFornecedorArtigo" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT010", True) Then
            If GravarRegisto() Then Aplicar.Enabled = False
        End If
        If Me.Tag = "AbrirArtigoFornecedor" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
            If GravarRegisto() Then Aplicar.Enabled = False
        End If

        ' After a successful insert the form resets for another entry. The supplier is cleared
        ' while the article and warehouse stay, CodigoAnterior is emptied again, and Alterar is
        ' held False during the reset so clearing the fields does not re-enable Aplicar.
        If Me.Tag = "IncluirFornecedorArtigo" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT010", True) Then
            If IncluirRegisto() Then
                Alterar = False
                CodIntMovimento = -1
                CodigoAnterior = ""
                CodFornecedor.Tag = ""
                CarregarFornecedor()
                CodArtigoFornecedor.Text = ""
                DscArtigoFornecedor.Text = ""
                UltPreco.Text = CDbl(0).ToString("#,##0.000")
                PrazoEntrega.Text = CDbl(0).ToString("00")
                Aplicar.Enabled = False
                Alterar = True
            End If
        End If
        ' Mirror of the branch above for the supplier side: the article is cleared and the
        ' supplier is kept for the next insert.
        If Me.Tag = "IncluirArtigoFornecedor" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
            If IncluirRegisto() Then
                Alterar = False
                CodIntMovimento = -1
                CodigoAnterior = ""
                CodArtigo.Tag = ""
                CarregarArtigo()
                CodArtigoFornecedor.Text = ""
                DscArtigoFornecedor.Text = ""
                UltPreco.Text = CDbl(0).ToString("#,##0.000")
                PrazoEntrega.Text = CDbl(0).ToString("00")
                Aplicar.Enabled = False
                Alterar = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' A click on the label opens the warehouse picker, then returns focus to the code box.
    ''' </summary>
    Private Sub Armazem_Click(sender As Object, e As System.EventArgs) Handles Armazem.Click
        SeleccionarArmazem()
        CodArmazem.Focus()
    End Sub

    Private Sub Artigo_Click(sender As Object, e As System.EventArgs) Handles Artigo.Click
        SeleccionarArtigo()
        CodArtigo.Focus()
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Selecting the whole code on entry lets typing replace it. Because the new text no longer
    ''' starts with the old Tag, TextChanged then clears the Tag.
    ''' </summary>
    Private Sub CodArmazem_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.GotFocus, CodFornecedor.GotFocus, CodArtigo.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' F4 opens the same picker as a click on the label.
    ''' </summary>
    Private Sub CodArmazem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArmazem.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarArmazem()
    End Sub

    ''' <summary>
    ''' Resolves the typed text to a code before loading. Empty text clears the code, text that no
    ''' longer starts with the kept code becomes the new code, and otherwise the kept code stays.
    ''' With Tag 'A1', Text 'A1 X' keeps 'A1', while Text 'B2' sets the Tag to 'B2'.
    ''' </summary>
    Private Sub CodArmazem_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.LostFocus
        If CodArmazem.Text = "" Then
            CodArmazem.Tag = ""
        ElseIf CodArmazem.Tag <> "" Then
            If Not CodArmazem.Text.StartsWith(CodArmazem.Tag) Then CodArmazem.Tag = CodArmazem.Text
        Else
            CodArmazem.Tag = CodArmazem.Text
        End If
        CarregarArmazem()
    End Sub

    ''' <summary>
    ''' Shared by the three code boxes. Once the text stops starting with the Tag, the Tag is
    ''' cleared, so LostFocus takes the typed text as the new code. With Tag 'ABC' and the text
    ''' edited to 'ABD', the Tag becomes empty and LostFocus then sets it to 'ABD'.
    ''' </summary>
    Private Sub CodArmazem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArmazem.TextChanged, CodFornecedor.TextChanged, CodArtigo.TextChanged
        If Alterar Then Aplicar.Enabled = True
        With CType(sender, TextBox)
            If .Tag IsNot Nothing AndAlso Not .Text.StartsWith(.Tag) Then .Tag = ""
        End With
    End Sub

    ''' <summary>
    ''' F4 opens the article picker, the same as a click on the label.
    ''' </summary>
    Private Sub CodArtigo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarArtigo()
    End Sub

    ''' <summary>
    ''' A dot typed by hand clears the Tag, so the article is resolved from the typed text when the
    ''' box loses focus.
    ''' </summary>
    Private Sub CodArtigo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodArtigo.KeyPress
        If e.KeyChar = "." Then CodArtigo.Tag = ""
    End Sub

    ''' <summary>
    ''' Appends the separator automatically when the caret reaches the end of a class, family or
    ''' subfamily segment. Backspace and the arrow keys are excluded, so deleting a dot does not
    ''' immediately add it back. The length test limits this to typing at the end of the text.
    ''' </summary>
    Private Sub CodArtigo_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodArtigo.KeyUp

        If Propriedades.PontosAutoCodArtigo AndAlso Not e.KeyCode = Keys.Back And Not e.KeyCode = Keys.Left And Not e.KeyCode = Keys.Right Then

            ' With NClasse 2, typing '12' leaves the caret at 2 with a text length of 2, so a dot
            ' is appended and the caret moves past it. Exit Sub keeps the later tests from running
            ' after the text has changed.
            If CodArtigo.SelectionStart = NClasse And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                CodArtigo.Text = CodArtigo.Text & "."
                CodArtigo.SelectionStart = CodArtigo.Text.Length
                Exit Sub
            End If

            If CodArtigo.SelectionStart = NFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                CodArtigo.Text = CodArtigo.Text & "."
                CodArtigo.SelectionStart = CodArtigo.Text.Length
                Exit Sub
            End If

            If CodArtigo.SelectionStart = NSubFamilia And CodArtigo.Text.Length = CodArtigo.SelectionStart Then
                CodArtigo.Text = CodArtigo.Text & "."
                CodArtigo.SelectionStart = CodArtigo.Text.Length
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same resolution rule as the warehouse box, applied to the article code before
    ''' CarregarArtigo.
    ''' </summary>
    Private Sub CodArtigo_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodArtigo.LostFocus
        If CodArtigo.Text = "" Then
            CodArtigo.Tag = ""
        ElseIf CodArtigo.Tag <> "" Then
            If Not CodArtigo.Text.StartsWith(CodArtigo.Tag) Then CodArtigo.Tag = CodArtigo.Text
        Else
            CodArtigo.Tag = CodArtigo.Text
        End If
        CarregarArtigo()
    End Sub

    Private Sub CodFornecedor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodFornecedor.KeyDown
        If e.KeyCode = Keys.F4 Then SeleccionarFornecedor()
    End Sub

    ''' <summary>
    ''' Same resolution rule for the supplier code before CarregarFornecedor.
    ''' </summary>
    Private Sub CodFornecedor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodFornecedor.LostFocus
        If CodFornecedor.Text = "" Then
            CodFornecedor.Tag = ""
        ElseIf CodFornecedor.Tag <> "" Then
            If Not CodFornecedor.Text.StartsWith(CodFornecedor.Tag) Then CodFornecedor.Tag = CodFornecedor.Text
        Else
            CodFornecedor.Tag = CodFornecedor.Text
        End If
        CarregarFornecedor()
    End Sub

    ''' <summary>
    ''' Shared by the four detail boxes. The whole contents are selected on entry, and any text
    ''' change marks the form as edited while Alterar is True.
    ''' </summary>
    Private Sub CodArtigoFornecedor_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigoFornecedor.GotFocus, DscArtigoFornecedor.GotFocus, PrazoEntrega.GotFocus, UltPreco.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodArtigoFornecedor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CodArtigoFornecedor.TextChanged, DscArtigoFornecedor.TextChanged, PrazoEntrega.TextChanged, UltPreco.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' The date and time controls mark the form as edited in the same way, subject to Alterar.
    ''' </summary>
    Private Sub DataUltCompra_DateValueChanged() Handles DataUltCompra.DateValueChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    Private Sub Fornecedor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fornecedor.Click
        SeleccionarFornecedor()
        CodFornecedor.Focus()
    End Sub

    Private Sub HoraUltCompra_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HoraUltCompra.TextChanged
        If Alterar Then Aplicar.Enabled = True
    End Sub

    ''' <summary>
    ''' Jumps to the first row of the mode's list, and only beeps when already there.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click

        Dim Output As Boolean = True

        If Reg = 0 Then
            Beep()
            Exit Sub
        End If

        ' With pending edits the user is asked first. Cancel keeps the position, No discards the
        ' edits and moves, and Yes saves through the mode's access check and GravarRegisto, moving
        ' only if that succeeds. A failed validation therefore keeps the user on the current
        ' record.
        If Aplicar.Enabled = True Then
            Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Output = False
                Case MsgBoxResult.No
                    Output = True
                    Aplicar.Enabled = False
                Case MsgBoxResult.Yes
                    Output = False
                    If Me.Tag = "AbrirFornecedorArtigo" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT010", True) Then
                        If GravarRegisto() Then
                            Output = True
                            Aplicar.Enabled = False
                        End If
                    End If
                    If Me.Tag = "AbrirArtigoFornecedor" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                        If GravarRegisto() Then
                            Output = True
                            Aplicar.Enabled = False
                        End If
                    End If
            End Select
        End If

        ' Output is False when the user cancelled or the save failed, and the list position then
        ' stays unchanged.
        If Not Output Then Exit Sub
        Reg = 0

        ' Selecting the row keeps the owning list in step with the form. In this list the article
        ' is column 0, the warehouse column 1 and the supplier column 2, which matches
        ' LerRegisto's parameter order.
        If Me.Tag = "AbrirFornecedorArtigo" Then
            With FornecedoresArtigo.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()
                LerRegisto(.SelectedItems(0).Text, .SelectedItems(0).SubItems(1).Text, .SelectedItems(0).SubItems(2).Text)
            End With
        End If

        ' In the ArtigosFornecedor list the supplier is column 0 and the article is column 2, so
        ' these two arguments are read in reverse order.
        If Me.Tag = "AbrirArtigoFornecedor" Then
            With ArtigosFornecedor.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()
                LerRegisto(.Items.Item(Reg).SubItems(2).Text, .Items.Item(Reg).SubItems(1).Text, .Items.Item(Reg).Text)
            End With
        End If
        ' Reg 0 in a list of 5 rows shows '1 / 5'.
        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)


    End Sub

    ''' <summary>
    ''' Same flow as MoveFirst, targeting index TotalReg - 1. It beeps when already there, such as
    ''' at Reg 4 of 5.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click

        Dim Output As Boolean = True

        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled = True Then
            Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Output = False
                Case MsgBoxResult.No
                    Output = True
                    Aplicar.Enabled = False
                Case MsgBoxResult.Yes
                    Output = False
                    If Me.Tag = "AbrirFornecedorArtigo" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT010", True) Then
                        If GravarRegisto() Then
                            Output = True
                            Aplicar.Enabled = False
                        End If
                    End If
                    If Me.Tag = "AbrirArtigoFornecedor" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                        If GravarRegisto() Then
                            Output = True
                            Aplicar.Enabled = False
                        End If
                    End If
            End Select
        End If

        If Not Output Then Exit Sub
        Reg = TotalReg - 1

        If Me.Tag = "AbrirFornecedorArtigo" Then
            With FornecedoresArtigo.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()
                LerRegisto(.SelectedItems(0).Text, .SelectedItems(0).SubItems(1).Text, .SelectedItems(0).SubItems(2).Text)
            End With
        End If

        If Me.Tag = "AbrirArtigoFornecedor" Then
            With ArtigosFornecedor.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()
                LerRegisto(.Items.Item(Reg).SubItems(2).Text, .Items.Item(Reg).SubItems(1).Text, .Items.Item(Reg).Text)
            End With
        End If
        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

    End Sub

    ''' <summary>
    ''' Same flow, stepping to Reg + 1. The beep at TotalReg - 1 keeps the index inside the list, so
    ''' from Reg 3 of 5 it moves to index 4 and shows '5 / 5'.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click

        Dim Output As Boolean = True

        If Reg = TotalReg - 1 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled = True Then
            Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Output = False
                Case MsgBoxResult.No
                    Output = True
                    Aplicar.Enabled = False
                Case MsgBoxResult.Yes
                    Output = False
                    If Me.Tag = "AbrirFornecedorArtigo" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT010", True) Then
                        If GravarRegisto() Then
                            Output = True
                            Aplicar.Enabled = False
                        End If
                    End If
                    If Me.Tag = "AbrirArtigoFornecedor" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                        If GravarRegisto() Then
                            Output = True
                            Aplicar.Enabled = False
                        End If
                    End If
            End Select
        End If

        If Not Output Then Exit Sub
        Reg += 1

        If Me.Tag = "AbrirFornecedorArtigo" Then
            With FornecedoresArtigo.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()
                LerRegisto(.SelectedItems(0).Text, .SelectedItems(0).SubItems(1).Text, .SelectedItems(0).SubItems(2).Text)
            End With
        End If

        If Me.Tag = "AbrirArtigoFornecedor" Then
            With ArtigosFornecedor.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()
                LerRegisto(.Items.Item(Reg).SubItems(2).Text, .Items.Item(Reg).SubItems(1).Text, .Items.Item(Reg).Text)
            End With
        End If
        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

    End Sub

    ''' <summary>
    ''' Same flow, stepping to Reg - 1. The beep at index 0 keeps the index from going negative.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click

        Dim Output As Boolean = True

        If Reg = 0 Then
            Beep()
            Exit Sub
        End If

        If Aplicar.Enabled = True Then
            Select Case MsgBox(Funções.LoadString("F0091"), MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, Funções.LoadString("F0020"))
                Case MsgBoxResult.Cancel
                    Output = False
                Case MsgBoxResult.No
                    Output = True
                    Aplicar.Enabled = False
                Case MsgBoxResult.Yes
                    Output = False
                    If Me.Tag = "AbrirFornecedorArtigo" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT010", True) Then
                        If GravarRegisto() Then
                            Output = True
                            Aplicar.Enabled = False
                        End If
                    End If
                    If Me.Tag = "AbrirArtigoFornecedor" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
                        If GravarRegisto() Then
                            Output = True
                            Aplicar.Enabled = False
                        End If
                    End If
            End Select
        End If

        If Not Output Then Exit Sub
        Reg -= 1

        If Me.Tag = "AbrirFornecedorArtigo" Then
            With FornecedoresArtigo.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()
                LerRegisto(.SelectedItems(0).Text, .SelectedItems(0).SubItems(1).Text, .SelectedItems(0).SubItems(2).Text)
            End With
        End If

        If Me.Tag = "AbrirArtigoFornecedor" Then
            With ArtigosFornecedor.ListView
                .Items.Item(Reg).Selected = True
                .Items.Item(Reg).Focused = True
                .Items.Item(Reg).EnsureVisible()
                LerRegisto(.Items.Item(Reg).SubItems(2).Text, .Items.Item(Reg).SubItems(1).Text, .Items.Item(Reg).Text)
            End With
        End If
        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)

    End Sub

    ''' <summary>
    ''' Closes with OK. In the open modes it saves first only when Aplicar shows pending edits, and
    ''' a failed validation or save keeps the form open. The insert modes always insert before
    ''' closing. When the access check fails, nothing happens.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If Me.Tag = "AbrirFornecedorArtigo" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT010", True) Then
            If Aplicar.Enabled Then
                If GravarRegisto() Then Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
        If Me.Tag = "AbrirArtigoFornecedor" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
            If Aplicar.Enabled Then
                If GravarRegisto() Then Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

        If Me.Tag = "IncluirFornecedorArtigo" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "MAT010", True) Then
            If IncluirRegisto() Then Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
        If Me.Tag = "IncluirArtigoFornecedor" AndAlso Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) Then
            If IncluirRegisto() Then Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Each typed character is passed through ValidarNumeroInteiro and replaced by the character it
    ''' returns.
    ''' </summary>
    Private Sub PrazoEntrega_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PrazoEntrega.KeyPress
        e.KeyChar = Funções.ValidarNumeroInteiro(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Pads to at least two digits, so '7' becomes '07' and '123' stays '123'. Text that is not
    ''' numeric is left as it is for ValidarDados to report.
    ''' </summary>
    Private Sub PrazoEntrega_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrazoEntrega.LostFocus
        If IsNumeric(PrazoEntrega.Text) Then PrazoEntrega.Text = CDbl(PrazoEntrega.Text).ToString("00")
    End Sub

    ''' <summary>
    ''' Each typed character is passed through ValidarNumero and replaced by the character it
    ''' returns.
    ''' </summary>
    Private Sub UltPreco_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles UltPreco.KeyPress
        e.KeyChar = Funções.ValidarNumero(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Reformats with digit grouping and three decimals, so 1234.5 becomes 1,234.500 under an
    ''' English culture. The separators follow the current culture.
    ''' </summary>
    Private Sub UltPreco_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UltPreco.LostFocus
        If IsNumeric(UltPreco.Text) Then UltPreco.Text = CDbl(UltPreco.Text).ToString("#,##0.000")
    End Sub

    ''' <summary>
    ''' Sets up navigation from the row selected in the ArtigosFornecedor list and loads it, reading
    ''' the article, warehouse and supplier from columns 2, 1 and 0.
    ''' </summary>
    Public Sub AbrirArtigo()

        Dim LVParam As ListView = ArtigosFornecedor.ListView

        'Determinar a posição do registo seleccionado 
        Reg = LVParam.SelectedItems(0).Index

        'Numero total de registos
        TotalReg = LVParam.Items.Count


        'Mostrar no rodapé o registo actual e o total de registos 
        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        LerRegisto(LVParam.SelectedItems(0).SubItems(2).Text, LVParam.SelectedItems(0).SubItems(1).Text, LVParam.SelectedItems(0).Text)

    End Sub


    ''' <summary>
    ''' Sets up navigation from the row selected in the FornecedoresArtigo list, whose columns 0, 1
    ''' and 2 hold the article, warehouse and supplier.
    ''' </summary>
    Public Sub AbrirFornecedor()

        Dim LVParam As ListView = FornecedoresArtigo.ListView

        'Determinar a posição do registo seleccionado 
        Reg = LVParam.SelectedItems(0).Index

        'Numero total de registos
        TotalReg = LVParam.Items.Count


        'Mostrar no rodapé o registo actual e o total de registos 
        Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
        LerRegisto(LVParam.SelectedItems(0).Text, LVParam.SelectedItems(0).SubItems(1).Text, LVParam.SelectedItems(0).SubItems(2).Text)

    End Sub

    ''' <summary>
    ''' Called after a successful update. When the loaded record is tied to a movement, it copies
    ''' the supplier article code into the Movimentos rows whose UltMovMto equals CodIntMovimento.
    ''' With -1 it does nothing.
    ''' </summary>
    Public Sub ActualizarEntrada()
        Dim Params(0) As Functions.Param

        If CodIntMovimento <> -1 Then
            Params(0).Campo = "CodArtFcd"
            Params(0).Tipo = DbType.String
            Params(0).Valor = CodArtigoFornecedor.Text
            Funções.BDActualizar("Movimentos", Params, "UltMovMto = " & CodIntMovimento)
        End If
    End Sub


    ''' <summary>
    ''' Loads the warehouse named by CodArmazem.Tag into RegArmazem, reusing the cache while the
    ''' code is unchanged, and shows its code and upper-cased text. It then clears the article if
    ''' that article has no row for the chosen warehouse in Artigos.
    ''' </summary>
    Public Sub CarregarArmazem()

        Dim CmdSQL As String = ""

        With RegArmazem
            If String.IsNullOrEmpty(.CodArmazem) OrElse .CodArmazem <> CodArmazem.Tag Then
                .CodArmazem = CodArmazem.Tag
                Parametros.CarregarArmazem(RegArmazem, Principal.Utilizador, True)
            End If
            CodArmazem.Tag = .CodArmazem
            CodArmazem.Text = .Texto.ToUpper

            'Verificar se o Artigo existe no Armazém
            If Alterar AndAlso CodArmazem.Tag <> "" Then
                CmdSQL = "SELECT CodArtigo " & _
                "FROM Artigos WHERE " & _
                "CodArtigo = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "' AND " & _
                "CodArmaze = '" & Funções.FixString(CStr(CodArmazem.Tag)) & "'"

                Using ds As DataSet = Funções.BDSelect(CmdSQL)
                    If ds.Tables.Count <> 0 Then
                        If ds.Tables(0).Rows.Count = 0 Then
                            CodArtigo.Tag = ""
                            CodArtigo.Text = ""
                        End If
                    End If
                    ds.Clear()
                End Using
            End If
        End With

    End Sub


    ''' <summary>
    ''' Uses the warehouse-specific loader when a warehouse is chosen and the general loader
    ''' otherwise, so the warehouse Tag has to be set first for a warehouse-bound lookup, as
    ''' LerRegisto does. Inactive articles are shown in gray, and an empty code never is.
    ''' </summary>
    Public Sub CarregarArtigo()

        With RegArtigo
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodArtigo.Tag Then
                .CodArtigo = CodArtigo.Tag
                If Not String.IsNullOrEmpty(CodArmazem.Tag) Then
                    Funções.CarregarArtigoArmazem(RegArtigo, CodArmazem.Tag, Principal.Utilizador)
                Else
                    Funções.CarregarArtigo(RegArtigo, Principal.Utilizador)
                End If
            End If
            CodArtigo.Tag = .CodArtigo
            CodArtigo.Text = .Texto.ToUpper
            CodArtigo.ForeColor = If(.CodArtigo <> "" And .Inactivo, Color.Gray, SystemColors.WindowText)
        End With

    End Sub

    ''' <summary>
    ''' Same caching pattern for the supplier: it reloads only when the cached code is empty or
    ''' differs from the Tag, then rewrites the Tag and the upper-cased text.
    ''' </summary>
    Public Sub CarregarFornecedor()

        With RegFornecedor
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CodFornecedor.Tag
                Funções.CarregarFornecedor(RegFornecedor)
            End If
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
        End With

    End Sub

    ''' <summary>
    ''' Validates, then updates the Art_Fcd row identified by the key as it was loaded, so the key
    ''' fields themselves can be changed. On success it updates any linked movement, rewrites the
    ''' list row and stores the new key part in CodigoAnterior. It returns False when validation or
    ''' the update fails.
    ''' </summary>
    Public Function GravarRegisto() As Boolean

        Dim CmdSQL As String = String.Empty
        ' Eight columns, indexes 0 to 7. An empty warehouse Tag is written as '<-->'.
        Dim Params(7) As Functions.Param

        If ValidarDados() Then


            Params(0).Campo = "CodArtigo"
            Params(0).Tipo = DbType.String
            Params(0).Valor = CodArtigo.Tag

            Params(1).Campo = "CodArmaze"
            Params(1).Tipo = DbType.String
            Params(1).Valor = If(CodArmazem.Tag <> "", CodArmazem.Tag, "<-->")

            Params(2).Campo = "CodForNcd"
            Params(2).Tipo = DbType.String
            Params(2).Valor = CodFornecedor.Tag

            Params(3).Campo = "CodArtFcd"
            Params(3).Tipo = DbType.String
            Params(3).Valor = CodArtigoFornecedor.Text

            Params(4).Campo = "DscArtFcd"
            Params(4).Tipo = DbType.String
            Params(4).Valor = DscArtigoFornecedor.Text

            Params(5).Campo = "UltCmpArt"
            Params(5).Tipo = DbType.DateTime
            ' The date and time go as one string, the date text followed by a space and the time
            ' such as '14:30'. The price and lead time are passed as their displayed text.
            Params(5).Valor = DataUltCompra.DateValue & " " & HoraUltCompra.Text

            Params(6).Campo = "UltCstArt"
            Params(6).Tipo = DbType.Double
            Params(6).Valor = UltPreco.Text

            Params(7).Campo = "PzoEntrga"
            Params(7).Tipo = DbType.Double
            Params(7).Valor = PrazoEntrega.Text

            ' The WHERE clause takes the article and warehouse from the list row at Reg, which
            ' still holds the values of the last load or save, and the supplier from
            ' CodigoAnterior. An empty warehouse cell is matched as '<-->'.
            If Me.Tag = "AbrirFornecedorArtigo" Then
                CmdSQL = "CodArtigo = '" & Funções.FixString(FornecedoresArtigo.ListView.Items.Item(Reg).Text) & "' AND " & _
                    "CodArmaze = '" & Funções.FixString(If(FornecedoresArtigo.ListView.Items.Item(Reg).SubItems(1).Text <> "", FornecedoresArtigo.ListView.Items.Item(Reg).SubItems(1).Text, "<-->")) & "' AND CodForNcd = '" & Funções.FixString(CodigoAnterior) & "'"
            ElseIf Me.Tag = "AbrirArtigoFornecedor" Then
                ' In this mode the list row supplies all three old key parts: the article from
                ' column 2, the warehouse from column 1 and the supplier from column 0.
                CmdSQL = "CodArtigo = '" & Funções.FixString(ArtigosFornecedor.ListView.Items.Item(Reg).SubItems(2).Text) & "' AND " & _
                    "CodArmaze = '" & Funções.FixString(If(ArtigosFornecedor.ListView.Items.Item(Reg).SubItems(1).Text <> "", ArtigosFornecedor.ListView.Items.Item(Reg).SubItems(1).Text, "<-->")) & "' AND CodForNcd = '" & Funções.FixString(ArtigosFornecedor.ListView.Items.Item(Reg).Text) & "'"
            End If

            If Funções.BDActualizar("Art_Fcd", Params, CmdSQL) Then

                ActualizarEntrada()

                ' Rewriting the row keeps the list in step and also moves the old key that the
                ' next save's WHERE clause and ValidarDados read. Column 1 is not rewritten in
                ' this mode, where LerRegisto always disables the warehouse box.
                If Me.Tag = "AbrirFornecedorArtigo" Then

                    With FornecedoresArtigo.ListView.Items.Item(Reg)
                        .Text = CStr(CodArtigo.Tag)
                        .SubItems(2).Text = CStr(CodFornecedor.Tag)
                        .SubItems(3).Text = RegFornecedor.DscFornecedor
                        .SubItems(4).Text = CodArtigoFornecedor.Text.Trim
                        .SubItems(5).Text = CDate(DataUltCompra.DateValue & " " & HoraUltCompra.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        .SubItems(6).Text = CDbl(UltPreco.Text).ToString("#,##0.000")
                        .SubItems(7).Text = CDbl(PrazoEntrega.Text).ToString("00")
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodigoAnterior = CodFornecedor.Tag
                    End With
                End If

                ' Here the warehouse can be edited, so column 1 is rewritten with the warehouse
                ' Tag, and CodigoAnterior takes the article code.
                If Me.Tag = "AbrirArtigoFornecedor" Then
                    With ArtigosFornecedor.ListView.Items.Item(Reg)
                        .Text = CStr(CodFornecedor.Tag)
                        .SubItems(1).Text = CodArmazem.Tag
                        .SubItems(2).Text = CodArtigo.Tag
                        .SubItems(3).Text = RegArtigo.DscArtigo
                        .SubItems(4).Text = CodArtigoFornecedor.Text.Trim
                        .SubItems(5).Text = CDate(DataUltCompra.DateValue & " " & HoraUltCompra.Text).ToString(Propriedades.DateFormat & " HH:mm")
                        .SubItems(6).Text = CDbl(UltPreco.Text).ToString("#,##0.000")
                        .SubItems(7).Text = CDbl(PrazoEntrega.Text).ToString("00")
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                        CodigoAnterior = CodArtigo.Tag
                    End With
                End If
                Return True
            End If


        End If

        Return False

    End Function

    ''' <summary>
    ''' Validates and inserts a new Art_Fcd row, then appends it to the owning list view and extends
    ''' that list's CondImprimir and filter text. It returns False when validation or the insert
    ''' fails.
    ''' </summary>
    Public Function IncluirRegisto() As Boolean

        Dim Params(7) As Functions.Param

        If ValidarDados() Then

            Params(0).Campo = "CodArtigo"
            Params(0).Tipo = DbType.String
            Params(0).Valor = CodArtigo.Tag

            Params(1).Campo = "CodArmaze"
            Params(1).Tipo = DbType.String
            ' Unlike GravarRegisto, a hidden warehouse box also yields '<-->', whatever its Tag
            ' holds.
            Params(1).Valor = If(CodArmazem.Visible And CodArmazem.Tag <> "", CodArmazem.Tag, "<-->")

            Params(2).Campo = "CodForNcd"
            Params(2).Tipo = DbType.String
            Params(2).Valor = CodFornecedor.Tag

            Params(3).Campo = "CodArtFcd"
            Params(3).Tipo = DbType.String
            Params(3).Valor = CodArtigoFornecedor.Text

            Params(4).Campo = "DscArtFcd"
            Params(4).Tipo = DbType.String
            Params(4).Valor = DscArtigoFornecedor.Text

            Params(5).Campo = "UltCmpArt"
            Params(5).Tipo = DbType.DateTime
            Params(5).Valor = DataUltCompra.DateValue & " " & HoraUltCompra.Text

            Params(6).Campo = "UltCstArt"
            Params(6).Tipo = DbType.Double
            Params(6).Valor = UltPreco.Text

            Params(7).Campo = "PzoEntrga"
            Params(7).Tipo = DbType.Double
            Params(7).Valor = PrazoEntrega.Text


            If Funções.BDInserir("Art_Fcd", Params) Then
                If Me.Tag = "IncluirFornecedorArtigo" Then
                    With FornecedoresArtigo.ListView
                        Dim li As ListViewItem = New ListViewItem
                        li.Text = CodArtigo.Tag
                        li.SubItems.Add(If(Not String.IsNullOrEmpty(CodArmazem.Tag), CodArmazem.Tag, ""))
                        li.SubItems.Add(CodFornecedor.Tag)
                        li.SubItems.Add(RegFornecedor.DscFornecedor)
                        li.SubItems.Add(CodArtigoFornecedor.Text.Trim)
                        li.SubItems.Add(CDate(DataUltCompra.DateValue & " " & HoraUltCompra.Text).ToString(Propriedades.DateFormat & " HH:mm"))
                        li.SubItems.Add(CDbl(UltPreco.Text).ToString("#,##0.000"))
                        li.SubItems.Add(CDbl(PrazoEntrega.Text).ToString("00"))
                        ' Items.Add returns the added item, which is then selected, focused and
                        ' scrolled into view.
                        li = .Items.Add(li)
                        If li IsNot Nothing Then
                            li.Selected = True
                            li.Focused = True
                            li.EnsureVisible()
                        End If
                    End With

                    ' Each insert appends one clause, joined by OR: the first gives '(...) ' and
                    ' the second '(...) OR (...) '. The warehouse part comes from the CodArmaze
                    ' field in this mode.
                    FornecedoresArtigo.CondImprimir = FornecedoresArtigo.CondImprimir & If(FornecedoresArtigo.CondImprimir = "", "", "OR ") & "({Art_Fcd.CodArtigo} = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "' AND {Art_Fcd.CodArmaze} = '" & Funções.FixString(CodArmaze) & "' AND {Art_Fcd.CodForNcd} = '" & Funções.FixString(CStr(CodFornecedor.Tag)) & "') "

                    ' The filter text gains one line per insert, separated by Environment.NewLine
                    ' and built from the displayed article and supplier texts.
                    FornecedoresArtigo.FiltroFornecedorArtigo = FornecedoresArtigo.FiltroFornecedorArtigo & _
                        If(FornecedoresArtigo.FiltroFornecedorArtigo = "", "", Environment.NewLine) & _
                        Funções.LoadString("F0178") & " " & CodArtigo.Text & " " & Funções.LoadString("F2195") & " " & CodFornecedor.Text
                End If

                If Me.Tag = "IncluirArtigoFornecedor" Then
                    With ArtigosFornecedor.ListView
                        Dim li As ListViewItem = New ListViewItem
                        li.Text = CodFornecedor.Tag
                        li.SubItems.Add(If(Not String.IsNullOrEmpty(CodArmazem.Tag), CodArmazem.Tag, ""))
                        li.SubItems.Add(CodArtigo.Tag)
                        li.SubItems.Add(RegArtigo.DscArtigo)
                        li.SubItems.Add(CodArtigoFornecedor.Text.Trim)
                        li.SubItems.Add(CDate(DataUltCompra.DateValue & " " & HoraUltCompra.Text).ToString(Propriedades.DateFormat & " HH:mm"))
                        li.SubItems.Add(CDbl(UltPreco.Text).ToString("#,##0.000"))
                        li.SubItems.Add(CDbl(PrazoEntrega.Text).ToString("00"))
                        li = .Items.Add(li)
                        If li IsNot Nothing Then
                            li.Selected = True
                            li.Focused = True
                            li.EnsureVisible()
                        End If
                    End With

                    ' Same OR-joined clause, but here the warehouse part is the warehouse Tag, or
                    ' '<-->' when that is empty.
                    ArtigosFornecedor.CondImprimir = ArtigosFornecedor.CondImprimir & If(ArtigosFornecedor.CondImprimir = "", "", "OR ") & "({Art_Fcd.CodArtigo} = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "' AND {Art_Fcd.CodArmaze} = '" & Funções.FixString(CStr(If(CodArmazem.Tag <> "", CodArmazem.Tag, "<-->"))) & "' AND {Art_Fcd.CodForNcd} = '" & Funções.FixString(CStr(CodFornecedor.Tag)) & "') "

                    ArtigosFornecedor.FiltroArtigoFornecedor = ArtigosFornecedor.FiltroArtigoFornecedor & _
                        If(ArtigosFornecedor.FiltroArtigoFornecedor = "", "", Environment.NewLine) & _
                        Funções.LoadString("F0031") & " " & CodFornecedor.Text & " " & Funções.LoadString("F1788") & " " & CodArtigo.Text
                End If

                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Fills the form from the Art_Fcd row with the given key, treating an empty warehouse as
    ''' '&lt;--&gt;'. Alterar stays False throughout, so field changes neither enable Aplicar nor
    ''' run CarregarArmazem's article check. When no row matches, the fields keep their previous
    ''' values.
    ''' </summary>
    Public Sub LerRegisto(ByVal CodigoArtigo As String, ByVal CodigoArmazem As String, ByVal CodigoFornecedor As String)

        Dim CmdSQL As String = String.Empty

        Alterar = False

        CmdSQL = "SELECT CodArmaze, CodArtFcd, DscArtFcd, UltCmpArt, UltCstArt, PzoEntrga, UltMovMto " & _
            "FROM Art_Fcd WHERE " & _
            "CodArtigo = '" & Funções.FixString(CodigoArtigo) & "' AND " & _
            "CodArmaze = '" & Funções.FixString(If(CodigoArmazem = "", "<-->", CodigoArmazem)) & "' AND " & _
            "CodForNcd = '" & Funções.FixString(CodigoFornecedor) & "'"

        Using ds As DataSet = Funções.BDSelect(CmdSQL)
            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then

                Try

                    With ds.Tables(0).Rows(0)
                        ' The order matters: the warehouse Tag is set first so CarregarArtigo
                        ' picks the warehouse-specific loader.
                        CodArmazem.Tag = CodigoArmazem
                        CarregarArmazem()

                        ' Tag here is the form's Tag. CodigoAnterior keeps the key part that this
                        ' mode lets the user change.
                        If Tag = "AbrirFornecedorArtigo" Then
                            CodigoAnterior = CodigoFornecedor
                        ElseIf Tag = "AbrirArtigoFornecedor" Then
                            CodigoAnterior = CodigoArtigo
                        End If

                        CodArtigo.Tag = CodigoArtigo
                        CarregarArtigo()

                        CodFornecedor.Tag = CodigoFornecedor
                        CarregarFornecedor()

                        ' Null columns become empty text, or zero for the price and lead time, so
                        ' a null UltCstArt shows as 0.000.
                        CodArtigoFornecedor.Text = If(Not .IsNull("CodArtFcd"), .Item("CodArtFcd"), "")

                        DscArtigoFornecedor.Text = If(Not .IsNull("DscArtFcd"), .Item("DscArtFcd"), "")

                        ' Both the date and the time come from UltCmpArt, formatted with the date
                        ' format and HH:mm. A null gives an empty date and time, which
                        ' ValidarDados reports on save.
                        DataUltCompra.DateValue = If(Not .IsNull("UltCmpArt"), CDate(.Item("UltCmpArt")).ToString(Propriedades.DateFormat), "")
                        HoraUltCompra.Text = If(Not .IsNull("UltCmpArt"), CDate(.Item("UltCmpArt")).ToString("HH:mm"), "")

                        UltPreco.Text = CDbl(If(Not .IsNull("UltCstArt"), .Item("UltCstArt"), 0)).ToString("#,##0.000")

                        PrazoEntrega.Text = CDbl(If(Not .IsNull("PzoEntrga"), .Item("PzoEntrga"), 0)).ToString("00")

                        ' A row with a movement number has its key, date, time and price locked.
                        ' Only the supplier article code, the description and the lead time stay
                        ' editable.
                        If Not .IsNull("UltMovMto") Then
                            CodIntMovimento = CInt(.Item("UltMovMto"))
                            Armazem.Enabled = False
                            CodArmazem.Enabled = False
                            Fornecedor.Enabled = False
                            CodFornecedor.Enabled = False
                            Artigo.Enabled = False
                            CodArtigo.Enabled = False
                            DataUltCompra.Enabled = False
                            HoraUltCompra.Enabled = False
                            UltPreco.Enabled = False
                        Else
                            ' Without a movement, each mode unlocks one side. The FornecedorArtigo
                            ' view allows the supplier and, unless ArtBloqueado, the article to
                            ' change; the ArtigoFornecedor view allows the warehouse and, unless
                            ' ArtBloqueado, the article.
                            CodIntMovimento = -1
                            If Tag = "AbrirFornecedorArtigo" Then
                                Armazem.Enabled = False
                                CodArmazem.Enabled = False
                                Artigo.Enabled = Not ArtBloqueado
                                CodArtigo.Enabled = Not ArtBloqueado
                                Fornecedor.Enabled = True
                                CodFornecedor.Enabled = True
                            ElseIf Tag = "AbrirArtigoFornecedor" Then
                                Armazem.Enabled = True
                                CodArmazem.Enabled = True
                                Artigo.Enabled = Not ArtBloqueado
                                CodArtigo.Enabled = Not ArtBloqueado
                                Fornecedor.Enabled = False
                                CodFornecedor.Enabled = False
                            End If
                            DataUltCompra.Enabled = True
                            HoraUltCompra.Enabled = True
                            UltPreco.Enabled = True
                        End If
                    End With

                Catch ex As Exception
                    ' An error while filling shows the exception message in the Erro dialog
                    ' instead of propagating.
                    Dim erro As New Erro With {.Produto = Principal.Produto}
                    erro.CodErro.Text = ex.Message
                    erro.ShowDialog()
                End Try
            End If
            ds.Clear()
        End Using
        ' Restored whether or not a row was found and whether or not an error was shown.
        Alterar = True
    End Sub

    ''' <summary>
    ''' Opens the shared warehouse dialog from Principal, passing the current code as its Item. On
    ''' OK, the text of the chosen row becomes the code and is loaded; any other result leaves the
    ''' box unchanged.
    ''' </summary>
    Public Sub SeleccionarArmazem()

        Dim SelArmazem As Param2 = Principal.SelArmazens

        SelArmazem.Parametrização = False
        SelArmazem.ValidarArmazem = False
        If CodArmazem.Tag <> "" Then SelArmazem.Item = CodArmazem.Tag
        If SelArmazem.ShowDialog = Windows.Forms.DialogResult.OK Then
            CodArmazem.Tag = SelArmazem.LVParam.SelectedItems(0).Text
            CarregarArmazem()
        End If
        ' Setting the local to Nothing only drops this reference; Principal still holds the
        ' dialog.
        SelArmazem = Nothing

    End Sub

    ''' <summary>
    ''' With a warehouse chosen, it uses the warehouse-bound picker set to that warehouse and to a
    ''' single article. Otherwise it uses the general picker with its object code cleared. On OK the
    ''' chosen code goes into the article Tag and CarregarArtigo loads it.
    ''' </summary>
    Public Sub SeleccionarArtigo()

        If Not String.IsNullOrEmpty(CodArmazem.Tag) Then
            Dim SelArtigo As Param4 = Principal.SelArtigosArmazem
            SelArtigo.Armazem = CodArmazem.Tag
            SelArtigo.SelArmazem = False
            SelArtigo.MultiArtigos = False
            SelArtigo.CodigoOT = ""
            SelArtigo.CódigoObjecto = ""
            If SelArtigo.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' ObjPrincipal holds the name of a picker list. The main list gives the code from
                ' the item's Tag, and the substitutes list gives it from the item's text.
                If SelArtigo.ObjPrincipal = SelArtigo.LVParam.Name Then
                    CodArtigo.Tag = SelArtigo.LVParam.SelectedItems(0).Tag
                ElseIf SelArtigo.ObjPrincipal = SelArtigo.LVSubstitutos.Name Then
                    CodArtigo.Tag = SelArtigo.LVSubstitutos.SelectedItems(0).Text
                End If
                CarregarArtigo()
            End If
            SelArtigo = Nothing
        Else
            Dim SelArtigo As Param4 = Principal.SelArtigos
            SelArtigo.MultiArtigos = False
            SelArtigo.CodigoOT = ""
            SelArtigo.CodObjecto.Tag = ""
            SelArtigo.CodObjecto.Text = ""
            If SelArtigo.ShowDialog = Windows.Forms.DialogResult.OK Then
                CodArtigo.Tag = SelArtigo.LVParam.SelectedItems(0).Tag
                CarregarArtigo()
            End If
            SelArtigo = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Opens the shared supplier dialog for a single choice, passing the current code as its Item.
    ''' On OK, the text of the chosen row becomes the supplier code and is loaded.
    ''' </summary>
    Public Sub SeleccionarFornecedor()

        Dim SelFornecedor As Param3 = Principal.SelFornecedor

        SelFornecedor.MultiFornecedor = False
        SelFornecedor.Parametrização = False
        If CodFornecedor.Tag <> "" Then SelFornecedor.Item = CodFornecedor.Tag
        If SelFornecedor.ShowDialog = Windows.Forms.DialogResult.OK Then
            CodFornecedor.Tag = SelFornecedor.LVParam.SelectedItems(0).Text
            CarregarFornecedor()
        End If
        SelFornecedor = Nothing

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order, and the first failure shows its message, focuses the control
    ''' concerned and returns False. The order is warehouse, then the mode's key and duplicate
    ''' checks, then article in warehouse, then date, time, price and lead time.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        Dim CmdSQL As String = String.Empty

        ' The warehouse is checked only when its box is visible and its text colour is Brown. An
        ' empty code, empty text or '<-->' then fails.
        If CodArmazem.Visible And CodArmazem.ForeColor = Color.Brown AndAlso _
            (CodArmazem.Tag = "" Or CodArmazem.Text.Trim = "" Or CodArmazem.Text.Trim = "<-->") Then
            MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodArmazem.Focus()
            Return False
        End If


        ' A Tag ending in FornecedorArtigo covers AbrirFornecedorArtigo and
        ' IncluirFornecedorArtigo.
        If Me.Tag.ToString.EndsWith("FornecedorArtigo") Then

            ' A key counts as missing when the Tag is empty or the text is blank or '<-->'.
            If CodArtigo.Tag = "" Or CodArtigo.Text.Trim = "" Or CodArtigo.Text.Trim = "<-->" Then
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodArtigo.Focus()
                Return False
            End If

            ' An inactive article blocks only the insert modes; the open modes do not test
            ' Inactivo.
            If Me.Tag.ToString.StartsWith("Incluir") And RegArtigo.Inactivo Then
                MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodArtigo.Focus()
                Return False
            End If

            If CodFornecedor.Tag = "" Or CodFornecedor.Text.Trim = "" Or CodFornecedor.Text.Trim = "<-->" Then
                MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodFornecedor.Focus()
                Return False
            End If

            ' CodigoAnterior holds the supplier as loaded, so an unchanged record skips the
            ' duplicate check and is not reported as a duplicate of itself. A changed article runs
            ' it too. In insert modes it is empty, so the check always runs.
            If CodigoAnterior <> CodFornecedor.Tag OrElse CodArtigo.Tag <> FornecedoresArtigo.ListView.Items.Item(Reg).Text Then
                ' The supplier Tag is known to be non-empty at this point, so an empty
                ' CodigoAnterior makes OrElse stop before the list row at Reg is read. The query
                ' uses the CodArmaze field rather than the warehouse box, and any matching row is
                ' reported as a duplicate.
                CmdSQL = "SELECT CodForNcd FROM Art_Fcd WHERE " & _
                    "CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND " & _
                    "CodArmaze = '" & Funções.FixString(CodArmaze) & "' AND " & _
                    "CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "'"


                Using ds As DataSet = Funções.BDSelect(CmdSQL)
                    If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2190"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodFornecedor.Focus()
                        ds.Clear()
                        Return False
                    End If
                    ds.Clear()
                End Using
            End If
        End If

        ' A Tag ending in ArtigoFornecedor covers the two article-side modes, which check the
        ' supplier first and then the article.
        If Me.Tag.ToString.EndsWith("ArtigoFornecedor") Then

            If CodFornecedor.Tag = "" Or CodFornecedor.Text.Trim = "" Or CodFornecedor.Text.Trim = "<-->" Then
                MsgBox(Funções.LoadString("F0398"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodFornecedor.Focus()
                Return False
            End If

            If CodArtigo.Tag = "" Or CodArtigo.Text.Trim = "" Or CodArtigo.Text.Trim = "<-->" Then
                MsgBox(Funções.LoadString("F0427"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                CodArtigo.Focus()
                Return False
            End If

            If Me.Tag.ToString.StartsWith("Incluir") And RegArtigo.Inactivo Then
                MsgBox(Funções.LoadString("F3064"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                CodArtigo.Focus()
                Return False
            End If

            ' Same rule as the other mode, keyed on the article: the duplicate check runs only
            ' when the article or the warehouse differs from the one loaded.
            If CodigoAnterior <> CodArtigo.Tag OrElse _
                CStr(If(CodArmazem.Tag <> "", CodArmazem.Tag, "<-->")) <> If(ArtigosFornecedor.ListView.Items.Item(Reg).SubItems(1).Text <> "", ArtigosFornecedor.ListView.Items.Item(Reg).SubItems(1).Text, "<-->") Then
                ' Both sides of the warehouse test map empty to '<-->', so an empty box against an
                ' empty list cell counts as unchanged. The query uses the warehouse box, with
                ' '<-->' when it is empty.
                CmdSQL = "SELECT CodArtigo FROM Art_Fcd WHERE " & _
                    "CodArtigo = '" & Funções.FixString(CodArtigo.Tag) & "' AND " & _
                    "CodArmaze = '" & Funções.FixString(If(CodArmazem.Tag <> "", CodArmazem.Tag, "<-->")) & "' AND " & _
                    "CodForNcd = '" & Funções.FixString(CodFornecedor.Tag) & "'"

                Using ds As DataSet = Funções.BDSelect(CmdSQL)
                    If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2201"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodFornecedor.Focus()
                        ds.Clear()
                        Return False
                    End If
                    ds.Clear()
                End Using
            End If
        End If

        ' Repeats the stock test from CarregarArmazem, which LerRegisto runs with the test
        ' disabled and which does not run again when only the article changes. Here a missing row
        ' blocks the save with a message instead of clearing the article.
        If CodArmazem.Tag <> "" Then

            'Verificar se o Artigo existe no Armazém
            CmdSQL = "SELECT CodArtigo " & _
            "FROM Artigos WHERE " & _
            "CodArtigo = '" & Funções.FixString(CStr(CodArtigo.Tag)) & "' AND " & _
            "CodArmaze = '" & Funções.FixString(CStr(CodArmazem.Tag)) & "'"

            Using ds = Funções.BDSelect(CmdSQL)
                If ds.Tables.Count <> 0 Then
                    If ds.Tables(0).Rows.Count = 0 Then
                        MsgBox(Funções.LoadString("F2761") & " " & CodArtigo.Text & " " & Funções.LoadString("F2762") & " " & CodArmazem.Text & ".", MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodArtigo.Focus()
                        ds.Clear()
                        Return False
                    End If
                End If
                ds.Clear()
            End Using
        End If

        ' The date must be present and parse on its own. The time must then be present and parse
        ' together with the date, so '25:00' fails the combined test.
        If String.IsNullOrEmpty(DataUltCompra.DateValue) Then
            MsgBox(Funções.LoadString("F0775"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DataUltCompra.Focus()
            Return False
        End If

        If Not IsDate(DataUltCompra.DateValue) Then
            MsgBox(Funções.LoadString("F0776"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataUltCompra.Focus()
            Return False
        End If

        If String.IsNullOrEmpty(HoraUltCompra.Text) Then
            MsgBox(Funções.LoadString("F0777"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            HoraUltCompra.Focus()
            Return False
        End If

        If Not IsDate(DataUltCompra.DateValue & " " & HoraUltCompra.Text) Then
            MsgBox(Funções.LoadString("F0778"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            HoraUltCompra.Focus()
            Return False
        End If

        ' The price and the lead time only need to be present and numeric; the earlier checks do
        ' not look at their range.
        If String.IsNullOrEmpty(UltPreco.Text) Then
            MsgBox(Funções.LoadString("F2191"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            UltPreco.Focus()
            Return False
        End If

        If Not IsNumeric(UltPreco.Text) Then
            MsgBox(Funções.LoadString("F2192"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            UltPreco.Focus()
            Return False
        End If

        If String.IsNullOrEmpty(PrazoEntrega.Text) Then
            MsgBox(Funções.LoadString("F2193"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            PrazoEntrega.Focus()
            Return False
        End If

        If Not IsNumeric(PrazoEntrega.Text) Then
            MsgBox(Funções.LoadString("F2194"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            PrazoEntrega.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Adjusts the layout for the mode before any data is loaded, and runs only from Load, so the
    ''' shifts are applied once.
    ''' </summary>
    Public Sub VerificarArmazem()
        If Me.Tag = "AbrirFornecedorArtigo" Or Me.Tag = "IncluirFornecedorArtigo" Then

            ' With CodArmaze '<-->' the warehouse row is hidden, and every control below it moves
            ' up by 40 pixels while the group box and the form shrink by 40. A control at Y 150
            ' moves to 110. With any other value every offset is 0.
            Armazem.Visible = CodArmaze <> "<-->"
            CodArmazem.Visible = CodArmaze <> "<-->"
            Artigo.Location = New Point(Artigo.Location.X, Artigo.Location.Y - If(CodArmaze = "<-->", 40, 0))
            CodArtigo.Location = New Point(CodArtigo.Location.X, CodArtigo.Location.Y - If(CodArmaze = "<-->", 40, 0))
            Fornecedor.Location = New Point(Fornecedor.Location.X, Fornecedor.Location.Y - If(CodArmaze = "<-->", 40, 0))
            CodFornecedor.Location = New Point(CodFornecedor.Location.X, CodFornecedor.Location.Y - If(CodArmaze = "<-->", 40, 0))
            LBCodArtigoFornecedor.Location = New Point(LBCodArtigoFornecedor.Location.X, LBCodArtigoFornecedor.Location.Y - If(CodArmaze = "<-->", 40, 0))
            CodArtigoFornecedor.Location = New Point(CodArtigoFornecedor.Location.X, CodArtigoFornecedor.Location.Y - If(CodArmaze = "<-->", 40, 0))
            LBDscArtigoFornecedor.Location = New Point(LBDscArtigoFornecedor.Location.X, LBDscArtigoFornecedor.Location.Y - If(CodArmaze = "<-->", 40, 0))
            DscArtigoFornecedor.Location = New Point(DscArtigoFornecedor.Location.X, DscArtigoFornecedor.Location.Y - If(CodArmaze = "<-->", 40, 0))
            LBUltCompra.Location = New Point(LBUltCompra.Location.X, LBUltCompra.Location.Y - If(CodArmaze = "<-->", 40, 0))
            DataUltCompra.Location = New Point(DataUltCompra.Location.X, DataUltCompra.Location.Y - If(CodArmaze = "<-->", 40, 0))
            HoraUltCompra.Location = New Point(HoraUltCompra.Location.X, HoraUltCompra.Location.Y - If(CodArmaze = "<-->", 40, 0))
            LBUltPreco.Location = New Point(LBUltPreco.Location.X, LBUltPreco.Location.Y - If(CodArmaze = "<-->", 40, 0))
            UltPreco.Location = New Point(UltPreco.Location.X, UltPreco.Location.Y - If(CodArmaze = "<-->", 40, 0))
            LBPrazoEntrega.Location = New Point(LBPrazoEntrega.Location.X, LBPrazoEntrega.Location.Y - If(CodArmaze = "<-->", 40, 0))
            PrazoEntrega.Location = New Point(PrazoEntrega.Location.X, PrazoEntrega.Location.Y - If(CodArmaze = "<-->", 40, 0))
            GB1.Size = New Size(GB1.Width, GB1.Height - If(CodArmaze = "<-->", 40, 0))

            MoveFirst.Location = New Point(MoveFirst.Location.X, MoveFirst.Location.Y - If(CodArmaze = "<-->", 40, 0))
            MovePrevious.Location = New Point(MovePrevious.Location.X, MovePrevious.Location.Y - If(CodArmaze = "<-->", 40, 0))
            Registo.Location = New Point(Registo.Location.X, Registo.Location.Y - If(CodArmaze = "<-->", 40, 0))
            MoveNext.Location = New Point(MoveNext.Location.X, MoveNext.Location.Y - If(CodArmaze = "<-->", 40, 0))
            MoveLast.Location = New Point(MoveLast.Location.X, MoveLast.Location.Y - If(CodArmaze = "<-->", 40, 0))
            OK.Location = New Point(OK.Location.X, OK.Location.Y - If(CodArmaze = "<-->", 40, 0))
            Cancelar.Location = New Point(Cancelar.Location.X, Cancelar.Location.Y - If(CodArmaze = "<-->", 40, 0))
            Aplicar.Location = New Point(Aplicar.Location.X, Aplicar.Location.Y - If(CodArmaze = "<-->", 40, 0))

            Me.Size = New Size(Me.Width, Me.Height - If(CodArmaze = "<-->", 40, 0))
            ' Recentres the form after the height change.
            Me.CenterToScreen()

        ElseIf Me.Tag = "AbrirArtigoFornecedor" Or Me.Tag = "IncluirArtigoFornecedor" Then

            ' The article-side modes show the warehouse label in a regular style instead, and move
            ' the supplier to the upper row with tab indexes 2 and 3, placing the article below it
            ' with 4 and 5.
            Armazem.Font = New Font(Armazem.Font.Name, Armazem.Font.Size, FontStyle.Regular)
            Armazem.ForeColor = SystemColors.ControlText


            Fornecedor.Location = New Point(12, 70)
            Fornecedor.TabIndex = 2
            CodFornecedor.Location = New Point(108, 72)
            CodFornecedor.TabIndex = 3

            Artigo.Location = New Point(12, 110)
            Artigo.TabIndex = 4
            CodArtigo.Location = New Point(108, 112)
            CodArtigo.TabIndex = 5

        End If
    End Sub
End Class
End Namespace
