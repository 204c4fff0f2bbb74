''' <summary>
''' Dialog for creating or editing one transport guide: a header row in GuiasTransporte plus object
''' and article lines in GuiasTransporteItems, with the mode chosen by the form's Tag
''' ("AbrirGuiaTransporte" or "IncluirGuiaTransporte"). In create mode a header row is inserted as
''' soon as the form loads, so lines can be attached to its key, and Cancel or closing deletes it
''' again through ApagarGuiaTransporte. LerGuiaTransporte fills the header controls and
''' CarregarItems fills the two lists; header edits reach the database only through
''' GravarGuiaTransporte, while new object lines and every line deletion are written immediately.
''' The enabled state of Aplicar doubles as the unsaved-changes flag, and Alterar keeps it from
''' being raised while code itself fills the controls. The party on the guide is either a client or
''' a supplier, chosen by Entidade.Tag, and both records are held side by side so switching between
''' them keeps each one's data.
''' </summary>
Public Class RegGuiaTransporte

    ''' <summary>
    ''' Shared, so it is reachable without an instance; this form sets it to False before opening
    ''' each line dialog and reads it only after that dialog returns OK, to decide whether to mark
    ''' the guide as changed.
    ''' </summary>
    Public Shared RegAlterado As Boolean = False
    ''' <summary>
    ''' Both shared lists are replaced in Load by this form's own object and article lists, so
    ''' whatever reads them through the class sees the lists of the most recently loaded instance.
    ''' </summary>
    Public Shared LV1 As New System.Windows.Forms.ListView
    Public Shared LV2 As New System.Windows.Forms.ListView

    ''' <summary>
    ''' One sorter per list, so each list remembers its own sort column, order and numeric/text mode
    ''' across header clicks and reloads.
    ''' </summary>
    Private ReadOnly CSArtigos As New ObsaRen.ListViewSorter
    Private ReadOnly CSObjectos As New ObsaRen.ListViewSorter

    ''' <summary>
    ''' Supplies the article-description part of the line query in CarregarItems and the description
    ''' appended to article text, both depending on Idioma.
    ''' </summary>
    Private ReadOnly DscParam As New ObsaRen.DscParametros

    ''' <summary>
    ''' All three helper objects are bound to the running product at construction, so string
    ''' lookups, database calls and properties resolve against Principal.Produto.
    ''' </summary>
    Private ReadOnly Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parametros As New ObsaRen.Parametros With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Reg is the zero-based index of the current guide in the selection list of
    ''' Principal.SelGuiasTransporte, and TotalReg is that list's item count captured on open; the
    ''' Move buttons stay inside 0 to TotalReg - 1.
    ''' </summary>
    Private Reg As Integer
    Private TotalReg As Integer
    ''' <summary>
    ''' While False, the TextChanged handlers neither enable Aplicar nor copy text into the client
    ''' or supplier record; it is set False around every programmatic fill of the controls and set
    ''' back to True afterwards.
    ''' </summary>
    Private Alterar As Boolean = True

    ''' <summary>
    ''' Database key (UltGuiTrm) of the guide being edited; -1 until a guide is opened or created.
    ''' Every query, insert, delete and update in this form filters on it, and GravarGuiaTransporte
    ''' changes it when the user renumbers the guide.
    ''' </summary>
    Private CodIntGuiaTransporte As Integer = -1
    ''' <summary>
    ''' Language index used for article descriptions; the default is replaced by Propriedades.Idioma
    ''' at the start of Load, before any query runs.
    ''' </summary>
    Private Idioma As Integer = 2

    ''' <summary>
    ''' Held in parallel: the address fields write into whichever record Entidade.Tag selects, and
    ''' VerificarTipoEntidade copies the selected record back into the controls, so switching type
    ''' keeps both sets of values.
    ''' </summary>
    Private RegCliente As New ObsaRen.Functions.Cliente
    Private RegFornecedor As New ObsaRen.Functions.Fornecedor
    ''' <summary>
    ''' Loading place of the guide; its code lives in CodLocalCarga.Tag and its address text in
    ''' Morada.
    ''' </summary>
    Private RegLocalCarga As New ObsaRen.Parametros.LocalEntrega

    '*************************************************************************************************************
    Private Sub RegGuiaTransporte_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '---------------------------------------------------------------------------------------------------------
        If FechadoPeloUtilizador(Me, e) Then
            ' Only a new guide needs cleanup: its header row already exists, so closing runs the
            ' same delete-and-confirm path as Cancelar, and a declined confirmation sets
            ' DialogResult to None.
            If Me.Tag = "IncluirGuiaTransporte" Then
                If ApagarGuiaTransporte() Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.None
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads localized captions, builds the two list views and their sorters, then branches on the
    ''' form's Tag: open reads the selected guide, create inserts a new header row and stamps the
    ''' current date and time.
    ''' </summary>
    Private Sub RegGuiaTransporte_Load(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) Handles MyBase.Load
        '---------------------------------------------------------------------------------------------------------
        'nome dos separadores
        Idioma = Propriedades.Idioma

        With Funcoes
            Me.LBNroGuiaTransporte.Text = .LoadString("F4264") & ":"
            Me.LBReferencia01.Text = .LoadString("F0544") & ":"
            Me.LBReferencia02.Text = .LoadString("F0545") & ":"
            Me.LBData.Text = .LoadString("F0984") & ":"
            Me.LBMatricula.Text = .LoadString("F0709") & ":"

            Me.TBLocal.Text = .LoadString("F4265")
            Me.GBLocalCarga.Text = .LoadString("F4266")
            Me.LocalCarga.Text = .LoadString("F0191")
            Me.LBMorada.Text = .LoadString("F0264") & ":"

            Me.GBLocalDescarga.Text = .LoadString("F4267")

            Me.Entidade.Tag = "Fornecedor"
            Me.Entidade.Text = .LoadString("F0013")
            Me.LBMoradaEntidade.Text = .LoadString("F0264") & ":"
            Me.LBCodPostalEntidade.Text = .LoadString("F0265") & ":"
            Me.LBLocalidadeEntidade.Text = .LoadString("F0266") & ":"
            Me.LBCidadeEntidade.Text = .LoadString("F0267") & ":"
            Me.LBPaisEntidade.Text = .LoadString("F0268") & ":"

            ' The products "AWW" and "AWWE" use a different resource key for the objects caption;
            ' the same product test picks alternate keys wherever objects are named in this form.
            Me.TBObjectos.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196"))
            Me.TBArtigos.Text = .LoadString("F0431")
            Me.TBObservacoes.Text = .LoadString("F0134")

            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
            Me.Aplicar.Text = .LoadString("F0011")

            Me.CMFornecedor.Text = .LoadString("F0013")
            Me.CMCliente.Text = .LoadString("F0053")

            Me.Incluir.Text = .LoadString("F0047")
            Me.Abrir.Text = .LoadString("F0086")
            Me.Excluir.Text = .LoadString("F0089")
        End With

        With ToolTip
            .SetToolTip(Me.IncluirArtigo, Funcoes.LoadString("F0047"))
            .SetToolTip(Me.IncluirObjecto, Funcoes.LoadString("F0047"))
            .SetToolTip(Me.AbrirArtigo, Funcoes.LoadString("F0086"))
            .SetToolTip(Me.AbrirObjecto, Funcoes.LoadString("F0086"))
            .SetToolTip(Me.ExcluirArtigo, Funcoes.LoadString("F0089"))
            .SetToolTip(Me.ExcluirObjecto, Funcoes.LoadString("F0089"))
        End With

        ' From here on the shared LV1 refers to this form's object list; LV2 is set to the article
        ' list the same way below.
        LV1 = Me.LVObjectos

        ' Clear also removes the columns, so both columns are rebuilt on each load: a left-aligned
        ' 440-pixel description column and a right-aligned 100-pixel quantity column, sorted
        ' ascending as text on column 0.
        With Me.LVObjectos
            .Clear()
            .Columns.Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")), 440, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0192"), 100, HorizontalAlignment.Right)
            CSObjectos.Data = False
            CSObjectos.Numeric = False
            CSObjectos.SortColumn = 0
            CSObjectos.Order = Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = CSObjectos
            .Sort()
        End With

        Funcoes.RedimListView(Me.LVObjectos)

        LV2 = Me.LVArtigos

        With Me.LVArtigos
            .Clear()
            .Columns.Add(Funcoes.LoadString("F0431"), 440, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0192"), 100, HorizontalAlignment.Right)
            CSArtigos.Data = False
            CSArtigos.Numeric = False
            CSArtigos.SortColumn = 0
            CSArtigos.Order = Windows.Forms.SortOrder.Ascending
            .ListViewItemSorter = CSArtigos
            .Sort()
        End With

        Funcoes.RedimListView(Me.LVArtigos)

        ' Open mode: the guide to show comes from the current selection of the guide list in
        ' Principal.SelGuiasTransporte.
        If Me.Tag = "AbrirGuiaTransporte" Then
            Me.Text = Funcoes.LoadString("F4268")
            AbrirGuiaTransporte()
            Me.ActiveControl = Me.Referencia01
            ' Filling the controls may have raised change events, so Aplicar is disabled last to
            ' start with no unsaved changes.
            Me.Aplicar.Enabled = False
        End If

        ' Create mode hides record navigation, since the new guide is not in the selection list
        ' that Reg and TotalReg index.
        If Me.Tag = "IncluirGuiaTransporte" Then
            Me.Text = Funcoes.LoadString("F4269")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            ' If the header insert fails, there is no row to attach lines to, so the dialog result
            ' becomes Cancel.
            If IncluirGuiaTransporte() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            Hora.Text = Now.ToString("HH:mm")
            Me.ActiveControl = Me.Referencia01
            ' The date and time assignments above run while Alterar is True and may enable Aplicar
            ' through Data_DateValueChanged; disabling it afterwards makes the untouched new guide
            ' count as unchanged.
            Me.Aplicar.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Dispatches on focus: objects if their list has focus, articles if theirs does, otherwise
    ''' nothing. The tab change handler moves focus into the matching list so this works after a tab
    ''' switch.
    ''' </summary>
    Private Sub Abrir_Click(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles Abrir.Click
        '---------------------------------------------------------------------------------------------------------
        If Me.LVObjectos.Focused Then
            AbrirRegObjecto()
        ElseIf Me.LVArtigos.Focused Then
            AbrirRegArtigo()
        End If
    End Sub
    Private Sub AbrirArtigo_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles AbrirArtigo.Click
        '---------------------------------------------------------------------------------------------------------
        AbrirRegArtigo()
    End Sub
    Private Sub AbrirObjecto_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles AbrirObjecto.Click
        '---------------------------------------------------------------------------------------------------------
        AbrirRegObjecto()
    End Sub
    ''' <summary>
    ''' Saves without closing. In open mode a successful save just clears the dirty flag; in create
    ''' mode the saved guide is kept and the form is reset to start another new guide.
    ''' </summary>
    Private Sub Aplicar_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles Aplicar.Click
        '---------------------------------------------------------------------------------------------------------
        If Me.Tag = "AbrirGuiaTransporte" Then
            If GravarGuiaTransporte() Then Me.Aplicar.Enabled = False
        End If

        If Me.Tag = "IncluirGuiaTransporte" Then
            If GravarGuiaTransporte() Then
                ' Alterar is False during the reset so clearing the controls does not mark the
                ' next guide dirty or copy blanks into the party records.
                Alterar = False
                Me.Referencia01.Text = "" : Me.Referencia02.Text = "" : Me.Matricula.Text = ""
                ' Clearing the tag before each load makes CarregarCliente and CarregarFornecedor
                ' reload from an empty code, so neither record keeps the party of the guide just
                ' saved.
                Me.CodEntidade.Tag = "" : CarregarCliente() : Me.CodEntidade.Tag = "" : CarregarFornecedor()
                Me.LVObjectos.Items.Clear() : Me.LVArtigos.Items.Clear()
                Me.Observacoes.Text = ""
                ' A fresh header row with a newly computed key is inserted for the next guide; on
                ' failure the dialog closes with Cancel.
                If IncluirGuiaTransporte() = False Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Alterar = True
                Me.Aplicar.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' In open mode nothing is undone: header edits were never written, but line inserts and
    ''' deletions already in the database stay. In create mode the provisional header row must be
    ''' removed first.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles Cancelar.Click
        '---------------------------------------------------------------------------------------------------------
        If Me.Tag = "AbrirGuiaTransporte" Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        If Me.Tag = "IncluirGuiaTransporte" Then
            ' ApagarGuiaTransporte returns False when the user declines deleting existing lines;
            ' DialogResult None then keeps the dialog open.
            If ApagarGuiaTransporte() Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Else
                Me.DialogResult = Windows.Forms.DialogResult.None
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selecting all text on focus lets typing replace the whole field.
    ''' </summary>
    Private Sub CidadeEntidade_GotFocus(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles PaisEntidade.GotFocus, _
                                                                             LocalidadeEntidade.GotFocus, _
                                                                             MoradaEntidade.GotFocus, _
                                                                             CodPostalEntidade.GotFocus, _
                                                                             CidadeEntidade.GotFocus
        '---------------------------------------------------------------------------------------------------------
        CType(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' Edits are copied into the record of the current type, so VerificarTipoEntidade shows them
    ''' again after switching between client and supplier.
    ''' </summary>
    Private Sub CidadeEntidade_TextChanged(ByVal sender As Object, _
                                           ByVal e As System.EventArgs) Handles CidadeEntidade.TextChanged
        '---------------------------------------------------------------------------------------------------------
        If Alterar Then
            Me.Aplicar.Enabled = True
            If Entidade.Tag = "Cliente" Then
                RegCliente.Cidade = CidadeEntidade.Text
            ElseIf Entidade.Tag = "Fornecedor" Then
                RegFornecedor.Cidade = CidadeEntidade.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switching type only changes which held record is shown; no database read happens here.
    ''' </summary>
    Private Sub CMCliente_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles CMCliente.Click
        '---------------------------------------------------------------------------------------------------------
        Me.Entidade.Tag = "Cliente"
        VerificarTipoEntidade()
    End Sub
    Private Sub CMFornecedor_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) Handles CMFornecedor.Click
        '---------------------------------------------------------------------------------------------------------
        Me.Entidade.Tag = "Fornecedor"
        VerificarTipoEntidade()
    End Sub
    Private Sub CMListagem_Opening(ByVal sender As System.Object, _
                                   ByVal e As System.ComponentModel.CancelEventArgs) Handles CMListagem.Opening
        '---------------------------------------------------------------------------------------------------------
        ' Show raises Opening again; that inner call only lets the menu open.
        Static NoRato As Boolean
        If NoRato Then Exit Sub
        NoRato = True
        ' Re-shows the menu at the mouse position in screen coordinates, with NoRato set so the
        ' nested Opening raised by Show returns at once.
        Me.CMListagem.Show(Control.MousePosition.X, Control.MousePosition.Y)
        NoRato = False
    End Sub
    Private Sub CodEntidade_GotFocus(ByVal sender As Object, _
                                     ByVal e As System.EventArgs) Handles CodEntidade.GotFocus, _
                                                                          CodLocalCarga.GotFocus
        '---------------------------------------------------------------------------------------------------------
        CType(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' F4 opens the selection dialog matching the current party type.
    ''' </summary>
    Private Sub CodEntidade_KeyDown(ByVal sender As Object, _
                                    ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodEntidade.KeyDown
        '---------------------------------------------------------------------------------------------------------
        If e.KeyCode = Keys.F4 Then
            If Entidade.Tag = "Cliente" Then SeleccionarCliente()
            If Entidade.Tag = "Fornecedor" Then SeleccionarFornecedor()
        End If
    End Sub
    ''' <summary>
    ''' Commits the typed code into Tag before loading. Example: Tag "C01" and Text "C01 - NAME"
    ''' keeps Tag "C01"; typing "C02" clears Tag in TextChanged, so here Tag becomes "C02" and the
    ''' load below fetches that party.
    ''' </summary>
    Private Sub CodEntidade_LostFocus(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles CodEntidade.LostFocus
        '---------------------------------------------------------------------------------------------------------
        If CodEntidade.Text = "" Then
            CodEntidade.Tag = ""
        Else
            If CodEntidade.Tag <> "" Then
                If CodEntidade.Text.StartsWith(CodEntidade.Tag) = False Then CodEntidade.Tag = CodEntidade.Text
            Else
                CodEntidade.Tag = CodEntidade.Text
            End If
        End If
        ' Each load compares Tag with the held record's code and reloads only when they differ or
        ' the Tag is empty.
        If Entidade.Tag = "Cliente" Then CarregarCliente() : Exit Sub
        If Entidade.Tag = "Fornecedor" Then CarregarFornecedor() : Exit Sub
    End Sub
    ''' <summary>
    ''' Shared by the party code and loading place boxes. Once the text stops starting with the
    ''' stored code, the Tag is cleared, so a loaded "CODE - DESCRIPTION" can be edited without
    ''' leaving a stale code behind.
    ''' </summary>
    Private Sub CodEntidade_TextChanged(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles CodEntidade.TextChanged, _
                                                                             CodLocalCarga.TextChanged
        '---------------------------------------------------------------------------------------------------------
        If Alterar Then
            Me.Aplicar.Enabled = True
            Dim T As TextBox = CType(sender, TextBox)
            If T.Tag IsNot Nothing AndAlso T.Text.StartsWith(CStr(T.Tag)) = False Then T.Tag = ""
        End If
    End Sub
    Private Sub CodLocalCarga_KeyDown(ByVal sender As System.Object, _
                                      ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodLocalCarga.KeyDown
        '---------------------------------------------------------------------------------------------------------
        If e.KeyCode = Keys.F4 Then SeleccionarLocalCarga()
    End Sub
    ''' <summary>
    ''' Same Tag commit as CodEntidade_LostFocus, followed by a loading place reload when the code
    ''' changed.
    ''' </summary>
    Private Sub CodLocalCarga_LostFocus(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) Handles CodLocalCarga.LostFocus
        '---------------------------------------------------------------------------------------------------------
        If CodLocalCarga.Text = "" Then
            CodLocalCarga.Tag = ""
        Else
            If CodLocalCarga.Tag <> "" Then
                If CodLocalCarga.Text.StartsWith(CStr(CodLocalCarga.Tag)) = False Then CodLocalCarga.Tag = CodLocalCarga.Text
            Else
                CodLocalCarga.Tag = CodLocalCarga.Text
            End If
        End If
        CarregarLocalCarga()
    End Sub
    ''' <summary>
    ''' Same write-back as the other address fields, for the postal code.
    ''' </summary>
    Private Sub CodPostalEntidade_TextChanged(ByVal sender As Object, _
                                              ByVal e As System.EventArgs) Handles CodPostalEntidade.TextChanged
        '---------------------------------------------------------------------------------------------------------
        If Alterar Then
            Me.Aplicar.Enabled = True
            If Entidade.Tag = "Cliente" Then
                RegCliente.CodPostal = CodPostalEntidade.Text
            ElseIf Entidade.Tag = "Fornecedor" Then
                RegFornecedor.CodPostal = CodPostalEntidade.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shared by the date and time controls; they only need to raise the dirty flag.
    ''' </summary>
    Private Sub Data_DateValueChanged() Handles Data.DateValueChanged, _
                                                Hora.TextChanged
        '---------------------------------------------------------------------------------------------------------
        If Alterar Then Me.Aplicar.Enabled = True
    End Sub
    ''' <summary>
    ''' Clicking the type label opens the chooser for the current type, then returns focus to the
    ''' code box.
    ''' </summary>
    Private Sub Entidade_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles Entidade.Click
        '---------------------------------------------------------------------------------------------------------
        If Entidade.Tag = "Cliente" Then
            SeleccionarCliente()
        ElseIf Entidade.Tag = "Fornecedor" Then
            SeleccionarFornecedor()
        End If
        Me.CodEntidade.Focus()
    End Sub
    Private Sub Excluir_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles Excluir.Click
        '---------------------------------------------------------------------------------------------------------
        If Me.LVObjectos.Focused Then
            ExcluirRegObjecto()
        ElseIf Me.LVArtigos.Focused Then
            ExcluirRegArtigo()
        End If
    End Sub
    Private Sub ExcluirArtigo_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles ExcluirArtigo.Click
        '---------------------------------------------------------------------------------------------------------
        ExcluirRegArtigo()
    End Sub
    Private Sub ExcluirObjecto_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles ExcluirObjecto.Click
        '---------------------------------------------------------------------------------------------------------
        ExcluirRegObjecto()
    End Sub
    Private Sub Incluir_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs) Handles Incluir.Click
        '---------------------------------------------------------------------------------------------------------
        If Me.LVObjectos.Focused Then
            IncluirRegObjecto()
        ElseIf Me.LVArtigos.Focused Then
            IncluirRegArtigo()
        End If
    End Sub
    Private Sub IncluirArtigo_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles IncluirArtigo.Click
        '---------------------------------------------------------------------------------------------------------
        IncluirRegArtigo()
    End Sub
    Private Sub IncluirObjecto_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) Handles IncluirObjecto.Click
        '---------------------------------------------------------------------------------------------------------
        IncluirRegObjecto()
    End Sub
    Private Sub LocalCarga_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles LocalCarga.Click
        '---------------------------------------------------------------------------------------------------------
        SeleccionarLocalCarga()
        Me.CodLocalCarga.Focus()
    End Sub
    Private Sub LocalidadeEntidade_TextChanged(ByVal sender As Object, _
                                               ByVal e As System.EventArgs) Handles LocalidadeEntidade.TextChanged
        '---------------------------------------------------------------------------------------------------------
        If Alterar Then
            Me.Aplicar.Enabled = True
            If Entidade.Tag = "Cliente" Then
                RegCliente.Localidade = LocalidadeEntidade.Text
            ElseIf Entidade.Tag = "Fornecedor" Then
                RegFornecedor.Localidade = LocalidadeEntidade.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Column 0 sorts as text and column 1 (quantity) numerically; no column beyond these two
    ''' exists.
    ''' </summary>
    Private Sub LVArtigos_ColumnClick(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVArtigos.ColumnClick
        '---------------------------------------------------------------------------------------------------------
        Select Case e.Column
            Case 0
                CSArtigos.Data = False
                CSArtigos.Numeric = False
            Case 1
                CSArtigos.Data = False
                CSArtigos.Numeric = True
        End Select

        ' Clicking the same column again flips the order; a different column starts ascending.
        ' Example: column 1 clicked twice sorts ascending, then descending.
        If e.Column = CSArtigos.SortColumn Then
            CSArtigos.Order = If(CSArtigos.Order = Windows.Forms.SortOrder.Ascending, Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSArtigos.SortColumn = e.Column
            CSArtigos.Order = Windows.Forms.SortOrder.Ascending
        End If

        ' The sorter is reassigned before Sort so the list picks up the changed settings.
        Me.LVArtigos.ListViewItemSorter = CSArtigos
        Me.LVArtigos.Sort()

    End Sub
    ''' <summary>
    ''' Ignores double-clicks that leave nothing selected, which AbrirRegArtigo would otherwise
    ''' report with a message.
    ''' </summary>
    Private Sub LVArtigos_DoubleClick(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles LVArtigos.DoubleClick
        '---------------------------------------------------------------------------------------------------------
        If LVArtigos.SelectedItems.Count = 0 Then Exit Sub
        AbrirRegArtigo()
    End Sub
    Private Sub LVObjectos_ColumnClick(ByVal sender As Object, _
                                       ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVObjectos.ColumnClick
        '---------------------------------------------------------------------------------------------------------
        Select Case e.Column
            Case 0
                CSObjectos.Data = False
                CSObjectos.Numeric = False
            Case 1
                CSObjectos.Data = False
                CSObjectos.Numeric = True
        End Select

        If e.Column = CSObjectos.SortColumn Then
            CSObjectos.Order = If(CSObjectos.Order = Windows.Forms.SortOrder.Ascending, Windows.Forms.SortOrder.Descending, Windows.Forms.SortOrder.Ascending)
        Else
            CSObjectos.SortColumn = e.Column
            CSObjectos.Order = Windows.Forms.SortOrder.Ascending
        End If

        Me.LVObjectos.ListViewItemSorter = CSObjectos
        Me.LVObjectos.Sort()
    End Sub
    Private Sub LVObjectos_DoubleClick(ByVal sender As Object, _
                                       ByVal e As System.EventArgs) Handles LVObjectos.DoubleClick
        '---------------------------------------------------------------------------------------------------------
        If LVObjectos.SelectedItems.Count = 0 Then Exit Sub
        AbrirRegObjecto()
    End Sub
    Private Sub MoradaEntidade_TextChanged(ByVal sender As Object, _
                                           ByVal e As System.EventArgs) Handles MoradaEntidade.TextChanged
        '---------------------------------------------------------------------------------------------------------
        If Alterar Then
            Me.Aplicar.Enabled = True
            If Entidade.Tag = "Cliente" Then
                RegCliente.Morada = MoradaEntidade.Text
            ElseIf Entidade.Tag = "Fornecedor" Then
                RegFornecedor.Morada = MoradaEntidade.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Moves to the first guide of the selection list, asking first about unsaved changes.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles MoveFirst.Click
        '---------------------------------------------------------------------------------------------------------
        Dim Ok As Boolean = True

        ' Already on the first guide: just beep.
        If Reg = 0 Then Beep() : Exit Sub

        If Aplicar.Enabled = True Then
            ' OkCancel (1) plus AbortRetryIgnore (2) adds up to YesNoCancel (3), so the box
            ' answers Yes, No or Cancel, which the branches below test.
            Dim Mb As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
            If Mb = MsgBoxResult.Cancel Then
                Ok = False
            ElseIf Mb = MsgBoxResult.No Then
                ' No discards the changes by clearing the dirty flag; the reload below overwrites
                ' the controls.
                Aplicar.Enabled = False : Ok = True
            ElseIf Mb = MsgBoxResult.Yes Then
                ' Yes saves first and moves only if the save succeeds; a failed validation leaves
                ' the user on the current guide.
                Ok = False : If GravarGuiaTransporte() Then Ok = True : Aplicar.Enabled = False
            End If
        End If

        If Ok Then
            ' The new index is also selected in the guide list so that list follows the dialog.
            Reg = 0

            With Principal.SelGuiasTransporte.LVGuiasTransporte.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                ' Shown one-based. Example: Reg 0 of 12 guides displays "1 / 12".
                Me.Registo.Text = Reg + 1 & " / " & TotalReg
                ' The list item's Tag holds the guide key that LerGuiaTransporte filters on.
                CodIntGuiaTransporte = .Tag
                LerGuiaTransporte()
            End With

        End If
    End Sub
    ''' <summary>
    ''' Same flow as MoveFirst, targeting index TotalReg - 1.
    ''' </summary>
    Private Sub MoveLast_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles MoveLast.Click
        '---------------------------------------------------------------------------------------------------------
        Dim Ok As Boolean = True

        ' Already on the last guide: just beep.
        If Reg = TotalReg - 1 Then Beep() : Exit Sub

        If Aplicar.Enabled = True Then
            Dim Mb As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
            If Mb = MsgBoxResult.Cancel Then
                Ok = False
            ElseIf Mb = MsgBoxResult.No Then
                Aplicar.Enabled = False : Ok = True
            ElseIf Mb = MsgBoxResult.Yes Then
                Ok = False : If GravarGuiaTransporte() Then Ok = True : Aplicar.Enabled = False
            End If
        End If

        If Ok Then
            Reg = TotalReg - 1

            With Principal.SelGuiasTransporte.LVGuiasTransporte.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                Me.Registo.Text = Reg + 1 & " / " & TotalReg
                CodIntGuiaTransporte = .Tag
                LerGuiaTransporte()
            End With

        End If
    End Sub
    ''' <summary>
    ''' Same flow as MoveFirst, one position forward.
    ''' </summary>
    Private Sub MoveNext_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles MoveNext.Click
        '---------------------------------------------------------------------------------------------------------
        Dim Ok As Boolean = True

        ' The last guide has no next one, so this beeps instead of indexing past the end.
        If Reg = TotalReg - 1 Then Beep() : Exit Sub

        If Aplicar.Enabled = True Then
            Dim Mb As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
            If Mb = MsgBoxResult.Cancel Then
                Ok = False
            ElseIf Mb = MsgBoxResult.No Then
                Aplicar.Enabled = False : Ok = True
            ElseIf Mb = MsgBoxResult.Yes Then
                Ok = False : If GravarGuiaTransporte() Then Ok = True : Aplicar.Enabled = False
            End If
        End If

        If Ok Then
            ' Example: Reg 4 of 12 becomes 5 and the counter shows "6 / 12".
            Reg += 1

            With Principal.SelGuiasTransporte.LVGuiasTransporte.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                Me.Registo.Text = Reg + 1 & " / " & TotalReg
                CodIntGuiaTransporte = .Tag
                LerGuiaTransporte()
            End With

        End If
    End Sub
    ''' <summary>
    ''' Same flow as MoveFirst, one position back.
    ''' </summary>
    Private Sub MovePrevious_Click(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) Handles MovePrevious.Click
        '---------------------------------------------------------------------------------------------------------
        Dim Ok As Boolean = True

        If Reg = 0 Then Beep() : Exit Sub

        If Aplicar.Enabled = True Then
            Dim Mb As MsgBoxResult = MsgBox(Funcoes.LoadString("F0091"), MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, Funcoes.LoadString("F0020"))
            If Mb = MsgBoxResult.Cancel Then
                Ok = False
            ElseIf Mb = MsgBoxResult.No Then
                Aplicar.Enabled = False : Ok = True
            ElseIf Mb = MsgBoxResult.Yes Then
                Ok = False : If GravarGuiaTransporte() Then Ok = True : Aplicar.Enabled = False
            End If
        End If

        If Ok Then
            ' Example: Reg 5 becomes 4 and the counter shows "5 / 12".
            Reg -= 1

            With Principal.SelGuiasTransporte.LVGuiasTransporte.Items(Reg)
                .Selected = True
                .Focused = True
                .EnsureVisible()
                Me.Registo.Text = Reg + 1 & " / " & TotalReg
                CodIntGuiaTransporte = .Tag
                LerGuiaTransporte()
            End With

        End If
    End Sub
    ''' <summary>
    ''' Same select-all-on-focus behaviour for the number, references, plate, loading address and
    ''' notes boxes.
    ''' </summary>
    Private Sub NroGuiaTransporte_GotFocus(ByVal sender As Object, _
                                           ByVal e As System.EventArgs) Handles NroGuiaTransporte.GotFocus, _
                                                                                Referencia01.GotFocus, _
                                                                                Referencia02.GotFocus, _
                                                                                Matricula.GotFocus, _
                                                                                Morada.GotFocus, _
                                                                                Observacoes.GotFocus
        '---------------------------------------------------------------------------------------------------------
        CType(sender, TextBox).SelectAll()
    End Sub
    ''' <summary>
    ''' Each key is replaced by what Funcoes.ValidarNumeroInteiro returns for it, so the number box
    ''' accepts the characters that helper lets through.
    ''' </summary>
    Private Sub NroGuiaTransporte_KeyPress(ByVal sender As Object, _
                                           ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NroGuiaTransporte.KeyPress
        '---------------------------------------------------------------------------------------------------------
        e.KeyChar = Funcoes.ValidarNumeroInteiro(e.KeyChar)
    End Sub
    ''' <summary>
    ''' Pads to six digits when numeric. Example: "57" becomes "000057"; non-numeric text is left
    ''' for ValidarDados to reject.
    ''' </summary>
    Private Sub NroGuiaTransporte_LostFocus(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) Handles NroGuiaTransporte.LostFocus
        '---------------------------------------------------------------------------------------------------------
        If IsNumeric(NroGuiaTransporte.Text) Then NroGuiaTransporte.Text = CInt(NroGuiaTransporte.Text).ToString("000000")
    End Sub
    ''' <summary>
    ''' These fields are saved only as form text, so a change only has to raise the dirty flag.
    ''' </summary>
    Private Sub NroGuiaTransporte_TextChanged(ByVal sender As Object, _
                                              ByVal e As System.EventArgs) Handles NroGuiaTransporte.TextChanged, _
                                                                                   Referencia01.TextChanged, _
                                                                                   Referencia02.TextChanged, _
                                                                                   Matricula.TextChanged, _
                                                                                   Morada.TextChanged, _
                                                                                   Observacoes.TextChanged
        '---------------------------------------------------------------------------------------------------------
        If Alterar Then Me.Aplicar.Enabled = True
    End Sub
    ''' <summary>
    ''' While a line list has focus, OK opens the selected line instead of closing the guide.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As Object, _
                         ByVal e As System.EventArgs) Handles OK.Click
        '---------------------------------------------------------------------------------------------------------
        If Me.LVObjectos.Focused() Then AbrirRegObjecto() : Exit Sub
        If Me.LVArtigos.Focused() Then AbrirRegArtigo() : Exit Sub

        ' Open mode saves only when something changed; with Aplicar disabled it closes with OK
        ' straight away.
        If Me.Tag = "AbrirGuiaTransporte" Then
            If Aplicar.Enabled Then
                If GravarGuiaTransporte() Then Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.OK
            End If
        End If

        ' Create mode saves unconditionally, since the header row so far holds only its key.
        If Me.Tag = "IncluirGuiaTransporte" Then
            If GravarGuiaTransporte() Then Me.DialogResult = DialogResult.OK
        End If
    End Sub
    Private Sub PaisEntidade_TextChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles PaisEntidade.TextChanged
        '---------------------------------------------------------------------------------------------------------
        If Alterar Then
            Me.Aplicar.Enabled = True
            If Entidade.Tag = "Cliente" Then
                RegCliente.Pais = PaisEntidade.Text
            ElseIf Entidade.Tag = "Fornecedor" Then
                RegFornecedor.Pais = PaisEntidade.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Index 1 is the objects tab, 2 the articles tab and 3 the notes tab; focusing the list makes
    ''' the Incluir, Abrir, Excluir and OK handlers act on that list.
    ''' </summary>
    Private Sub TBGuiaTransporte_SelectedIndexChanged(ByVal sender As Object, _
                                                      ByVal e As System.EventArgs) Handles TBGuiaTransporte.SelectedIndexChanged
        '---------------------------------------------------------------------------------------------------------
        If Me.TBGuiaTransporte.SelectedIndex = 1 Then
            Me.LVObjectos.Select() : Me.LVObjectos.Focus() : Exit Sub
        End If

        If Me.TBGuiaTransporte.SelectedIndex = 2 Then
            Me.LVArtigos.Select() : Me.LVArtigos.Focus() : Exit Sub
        End If

        If Me.TBGuiaTransporte.SelectedIndex = 3 Then
            Me.Observacoes.Focus()
        End If
    End Sub

    '*************************************************************************************************************
    Public Sub AbrirGuiaTransporte()
        '---------------------------------------------------------------------------------------------------------

        Dim OLVGuiasTransporte As WindowsControl.ListViewMWW = Principal.SelGuiasTransporte.LVGuiasTransporte

        ' Requires a selected guide in the selection list; that item's position becomes Reg and
        ' the list size becomes TotalReg for the Move buttons.
        Reg = OLVGuiasTransporte.SelectedItems(0).Index
        TotalReg = OLVGuiasTransporte.Items.Count

        Me.Registo.Text = Reg + 1 & " / " & TotalReg
        ' The selected item's Tag is the guide key read by LerGuiaTransporte.
        CodIntGuiaTransporte = OLVGuiasTransporte.SelectedItems(0).Tag

        LerGuiaTransporte()

        OLVGuiasTransporte = Nothing

    End Sub
    ''' <summary>
    ''' Opens the line dialog for an article, passing the guide key; the guide becomes dirty only
    ''' when the dialog returns OK and RegAlterado was set.
    ''' </summary>
    Public Sub AbrirRegArtigo()
        '--------------------------------------------------------------------------------------------------

        If Me.LVArtigos.SelectedItems.Count <> 0 Then
            ' Reset before showing, so a value left over from an earlier dialog cannot mark this
            ' guide as changed.
            RegAlterado = False
            Dim RegG As New RegGuiaTransporteItem With {.Tag = "AbrirArtigo", .CodIntGuiaTransporte = CodIntGuiaTransporte}
            If RegG.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso RegAlterado Then Me.Aplicar.Enabled = True
        Else
            MsgBox(Funcoes.LoadString("F0427"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        End If

        Me.LVArtigos.Select()
        Me.LVArtigos.Focus()
    End Sub
    ''' <summary>
    ''' Same as AbrirRegArtigo for object lines, with the product-specific message when nothing is
    ''' selected.
    ''' </summary>
    Public Sub AbrirRegObjecto()
        '--------------------------------------------------------------------------------------------------

        If Me.LVObjectos.SelectedItems.Count <> 0 Then
            RegAlterado = False
            Dim RegG As New RegGuiaTransporteItem With {.Tag = "AbrirObjecto", .CodIntGuiaTransporte = CodIntGuiaTransporte}
            If RegG.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso RegAlterado Then Me.Aplicar.Enabled = True
        Else
            MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        End If

        Me.LVObjectos.Select()
        Me.LVObjectos.Focus()
    End Sub
    ''' <summary>
    ''' Removes the provisional guide in create mode. With lines present the user is asked first and
    ''' the lines are deleted before the header; with no lines the header is deleted without asking.
    ''' </summary>
    Public Function ApagarGuiaTransporte() As Boolean
        '-------------------------------------------------------------------------------------------

        If Me.LVObjectos.Items.Count <> 0 Or Me.LVArtigos.Items.Count <> 0 Then
            If MsgBox(Funcoes.LoadString("F4270"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then
                Funcoes.BDDelete("DELETE FROM GuiasTransporteItems" & " WHERE UltGuiTrm = " & CodIntGuiaTransporte)
            Else
                ' Declining leaves both the lines and the header in place, and the callers keep
                ' the dialog open.
                Return False
            End If
        End If

        Funcoes.BDDelete("DELETE FROM GuiasTransporte" & " WHERE UltGuiTrm = " & CodIntGuiaTransporte)

        Return True

    End Function
    ''' <summary>
    ''' Loads the client whose code is in CodEntidade.Tag into RegCliente, but only when the Tag is
    ''' empty or differs from the code already held; address fields are overwritten only after such
    ''' a reload, so manual address edits survive a focus change when the code is unchanged.
    ''' </summary>
    Public Sub CarregarCliente()
        '-------------------------------------------------------------------------------------------
        Dim Carregar As Boolean = False

        With RegCliente
            If String.IsNullOrEmpty(CodEntidade.Tag) OrElse CodEntidade.Tag <> .CodCliente Then
                .CodCliente = CodEntidade.Tag
                ' The second argument comes from LoginEntidade.CodeText when it is set, otherwise
                ' from Principal.Utilizador.
                If Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarCliente(RegCliente, Principal.Utilizador)
                End If
                Carregar = True
            End If

            ' Tag and text are taken back from the loaded record, so the box shows the record's
            ' uppercased Texto and the Tag holds the code that load left in the record.
            CodEntidade.Tag = RegCliente.CodCliente
            CodEntidade.Text = .Texto.ToUpper

            If Carregar Then
                Me.MoradaEntidade.Text = .Morada
                Me.CodPostalEntidade.Text = .CodPostal
                Me.LocalidadeEntidade.Text = .Localidade
                Me.CidadeEntidade.Text = .Cidade
                Me.PaisEntidade.Text = .Pais
            End If
        End With

    End Sub
    ''' <summary>
    ''' Same flow as CarregarClient for the supplier in RegFornecedor, with no login argument to the
    ''' load.
    ''' </summary>
    Public Sub CarregarFornecedor()
        '-------------------------------------------------------------------------------------------
        Dim Carregar As Boolean = False

        With RegFornecedor
            If String.IsNullOrEmpty(CodEntidade.Tag) OrElse CodEntidade.Tag <> .CodFornecedor Then
                .CodFornecedor = CodEntidade.Tag
                Funcoes.CarregarFornecedor(RegFornecedor)
                Carregar = True
            End If

            CodEntidade.Tag = RegFornecedor.CodFornecedor
            CodEntidade.Text = .Texto.ToUpper

            If Carregar Then
                Me.MoradaEntidade.Text = .Morada
                Me.CodPostalEntidade.Text = .CodPostal
                Me.LocalidadeEntidade.Text = .Localidade
                Me.CidadeEntidade.Text = .Cidade
                Me.PaisEntidade.Text = .Pais
            End If
        End With

    End Sub
    ''' <summary>
    ''' Rebuilds both line lists from GuiasTransporteItems for the current guide: rows typed "O" go
    ''' to the objects list and rows typed "M" to the articles list; rows of any other type or
    ''' without a line key are skipped.
    ''' </summary>
    Public Sub CarregarItems()
        ' ------------------------------------------------------------
        Dim Comando As String = String.Empty
        Dim ListViewItems As New List(Of ListViewItem)
        Dim ListViewItems2 As New List(Of ListViewItem)
        Dim Item As ListViewItem

        Me.LVObjectos.Items.Clear()
        ' Detaching the sorter and suspending drawing lets the rows be added in bulk without
        ' resorting on every insert; both are restored at the end.
        Me.LVObjectos.ListViewItemSorter = Nothing
        Me.LVObjectos.BeginUpdate()

        Me.LVArtigos.Items.Clear()
        Me.LVArtigos.ListViewItemSorter = Nothing
        Me.LVArtigos.BeginUpdate()

        ' Left joins keep lines whose object or article no longer exists in its master table;
        ' their text then falls back to the bare code.
        Comando = "SELECT GuiasTransporteItems.UltGuiItm, GuiasTransporteItems.CodTipEnt, GuiasTransporteItems.CodObjeto, Objectos.DscObjeto, GuiasTransporteItems.CodArtigo, " _
                & DscParam.DscMestreArtigos(Idioma) & ", GuiasTransporteItems.QtdGuiItm " _
                & "FROM ((GuiasTransporteItems LEFT JOIN Objectos ON GuiasTransporteItems.CodObjeto = Objectos.CodObjeto) LEFT JOIN MestreArtigos ON GuiasTransporteItems.CodArtigo = MestreArtigos.CodArtigo) " _
                & "WHERE GuiasTransporteItems.UltGuiTrm = " & Me.CodIntGuiaTransporte

        Using ds As DataSet = Funcoes.BDSelect(Comando)
            If ds.Tables.Count <> 0 Then
                Try
                    For Each Data As DataRow In ds.Tables(0).Rows
                        ' The type letter is compared in upper case, so "o" and "O" both count as
                        ' an object line.
                        If Not Data.IsNull("CodTipEnt") AndAlso Data("CodTipEnt").ToString.ToUpper = "O" Then
                            If Not Data.IsNull("UltGuiItm") Then
                                Item = New ListViewItem With {.Tag = Data("UltGuiItm")}

                                ' Object text is "code - description", or just the code when the
                                ' description is null or empty. Example: code "X1" with
                                ' description "BOX" gives "X1 - BOX".
                                If Not Data.IsNull("CodObjeto") AndAlso Data("CodObjeto") <> "" Then Item.Text = Data("CodObjeto") & If(Not Data.IsNull("DscObjeto") AndAlso Data("DscObjeto") <> "", " - " & Data("DscObjeto"), "")
                                ' Quantity is formatted by Funcoes.FormatarNumero; a null quantity
                                ' shows as 0.
                                Item.SubItems.Add(If(Not Data.IsNull("QtdGuiItm"), Funcoes.FormatarNumero(Data("QtdGuiItm")), 0))

                                ListViewItems2.Add(Item)
                            End If
                        ElseIf Not Data.IsNull("CodTipEnt") AndAlso Data("CodTipEnt").ToString.ToUpper = "M" Then
                            If Not Data.IsNull("UltGuiItm") Then
                                Item = New ListViewItem With {.Tag = Data("UltGuiItm")}

                                ' Article text is the code followed by whatever
                                ' DscParam.DscMestreArtigos builds from the same row for the
                                ' current language.
                                If Not Data.IsNull("CodArtigo") AndAlso Data("CodArtigo") <> "" Then Item.Text = Data("CodArtigo") & DscParam.DscMestreArtigos(Data, Idioma, True)
                                Item.SubItems.Add(If(Not Data.IsNull("QtdGuiItm"), Funcoes.FormatarNumero(Data("QtdGuiItm")), 0))

                                ListViewItems.Add(Item)
                            End If
                        End If
                    Next
                    ' The lists are filled only after the whole loop succeeds, so an exception
                    ' part-way through leaves both lists empty instead of half filled.
                    Me.LVObjectos.Items.AddRange(ListViewItems2.ToArray)
                    Me.LVArtigos.Items.AddRange(ListViewItems.ToArray)

                Catch ex As Exception
                    With New ObsaRen.Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message : .ShowDialog()
                    End With
                End Try
            End If
            ds.Clear()
        End Using

        ListViewItems.Clear()
        ListViewItems2.Clear()

        ' Restoring the sorter and sorting puts the rows in the order last chosen by the user,
        ' then the first row is selected so the line commands have a target.
        With Me.LVObjectos
            .ListViewItemSorter = CSObjectos
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then .Items(0).Selected = True : .Items(0).Focused = True : .Items(0).EnsureVisible()
        End With

        Funcoes.RedimListView(Me.LVObjectos)

        With Me.LVArtigos
            .ListViewItemSorter = CSArtigos
            .Sort()
            .EndUpdate()
            If .Items.Count <> 0 Then .Items(0).Selected = True : .Items(0).Focused = True : .Items(0).EnsureVisible()
        End With

        Funcoes.RedimListView(Me.LVArtigos)

    End Sub
    ''' <summary>
    ''' Same reload-if-code-changed logic as CarregarCliente, for the loading place; only the
    ''' address box is refreshed after a reload.
    ''' </summary>
    Public Sub CarregarLocalCarga()
        '-------------------------------------------------------------------------------------------
        Dim Carregar As Boolean = False

        With RegLocalCarga
            If String.IsNullOrEmpty(CodLocalCarga.Tag) OrElse CodLocalCarga.Tag <> .CodLocalEntrega Then
                .CodLocalEntrega = CodLocalCarga.Tag
                Parametros.CarregarLocalEntrega(RegLocalCarga)
                Carregar = True
            End If

            CodLocalCarga.Tag = .CodLocalEntrega
            CodLocalCarga.Text = .Texto.ToUpper

            If Carregar Then Me.Morada.Text = .Morada
        End With

    End Sub
    ''' <summary>
    ''' Deletes the selected article line from the database at once, after confirmation, then
    ''' removes it from the list and selects a neighbour.
    ''' </summary>
    Public Sub ExcluirRegArtigo()
        '---------------------------------------------------------------------------------------------------
        Dim OLVArtigos As WindowsControl.ListViewMWW = Me.LVArtigos

        If OLVArtigos.SelectedItems.Count = 0 Then
            MsgBox(Funcoes.LoadString("F0427"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        Else
            If MsgBox(Funcoes.LoadString("F4277") & Environment.NewLine & Environment.NewLine & " - " & OLVArtigos.SelectedItems(0).Text, _
                    MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then
                ' The line key is the list item's Tag; the list is touched only when the delete
                ' reports success.
                If Funcoes.BDDelete("DELETE FROM GuiasTransporteItems" & " WHERE UltGuiItm = " & OLVArtigos.SelectedItems(0).Tag) Then
                    ' The freed index is reused, clamped to the new end. Example: deleting index 4
                    ' of 5 rows leaves 4 rows, so Position becomes 3.
                    Dim Position As Integer = OLVArtigos.SelectedItems(0).Index
                    OLVArtigos.Items.Remove(OLVArtigos.SelectedItems(0))
                    If OLVArtigos.Items.Count <> 0 Then
                        If OLVArtigos.Items.Count <= Position Then Position = OLVArtigos.Items.Count - 1
                        OLVArtigos.Items(Position).Selected = True
                        OLVArtigos.Items(Position).Focused = True
                        OLVArtigos.Items(Position).EnsureVisible()
                    End If
                    ' The row is already gone from the database, but the guide is still marked
                    ' changed so OK in open mode goes through a save.
                    Me.Aplicar.Enabled = True
                End If
            End If
        End If

        OLVArtigos.Select()
        OLVArtigos.Focus()

        OLVArtigos = Nothing

    End Sub
    ''' <summary>
    ''' Same flow as ExcluirRegArtigo for object lines, with product-specific prompt texts.
    ''' </summary>
    Public Sub ExcluirRegObjecto()
        '---------------------------------------------------------------------------------------------------
        Dim OLVObjectos As WindowsControl.ListViewMWW = Me.LVObjectos

        If OLVObjectos.SelectedItems.Count = 0 Then
            MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
        Else
            If MsgBox(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F4276", "F4275")) & Environment.NewLine & Environment.NewLine & " - " & OLVObjectos.SelectedItems(0).Text, _
                    MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then
                If Funcoes.BDDelete("DELETE FROM GuiasTransporteItems" & " WHERE UltGuiItm = " & OLVObjectos.SelectedItems(0).Tag) Then
                    Dim Position As Integer = OLVObjectos.SelectedItems(0).Index
                    OLVObjectos.Items.Remove(OLVObjectos.SelectedItems(0))
                    If OLVObjectos.Items.Count <> 0 Then
                        If OLVObjectos.Items.Count <= Position Then Position = OLVObjectos.Items.Count - 1
                        OLVObjectos.Items(Position).Selected = True
                        OLVObjectos.Items(Position).Focused = True
                        OLVObjectos.Items(Position).EnsureVisible()
                    End If
                    Me.Aplicar.Enabled = True
                End If
            End If
        End If

        OLVObjectos.Select()
        OLVObjectos.Focus()

        OLVObjectos = Nothing

    End Sub
    ''' <summary>
    ''' Validates, then writes every header field into the row keyed by the current
    ''' CodIntGuiaTransporte, re-keys the lines when the number changed, and mirrors the result into
    ''' the guide list (open mode) or adds a row to GuiasTransporte.ListView (create mode).
    ''' </summary>
    Public Function GravarGuiaTransporte() As Boolean
        '---------------------------------------------------------------------------------------------------
        Dim Param(14) As ObsaRen.Functions.Param
        Dim ParamEm(0) As ObsaRen.Functions.Param

        ' On validation failure nothing is written and callers treat False as "stay on this
        ' guide".
        If Me.ValidarDados() = False Then Return False

        ' UltGuiTrm is written from the number box, so an update can change the guide's key; the
        ' WHERE clause below still uses the old key.
        Param(0).Campo = "UltGuiTrm" : Param(0).Tipo = DbType.Double : Param(0).Valor = Me.NroGuiaTransporte.Text
        Param(1).Campo = "RefGuiTrm" : Param(1).Tipo = DbType.String : Param(1).Valor = Me.Referencia01.Text
        Param(2).Campo = "RefGuiTrm2" : Param(2).Tipo = DbType.String : Param(2).Valor = Me.Referencia02.Text
        ' Date and time are joined into one value, the same string that ValidarDados checked with
        ' IsDate.
        Param(3).Campo = "DatGuiTrm" : Param(3).Tipo = DbType.DateTime : Param(3).Valor = Data.DateValue & " " & Hora.Text
        Param(4).Campo = "MatricObj" : Param(4).Tipo = DbType.String : Param(4).Valor = Me.Matricula.Text
        ' The confirmed codes come from the Tags, not from the displayed "CODE - DESCRIPTION"
        ' text.
        Param(5).Campo = "CodLclEnt" : Param(5).Tipo = DbType.String : Param(5).Valor = CodLocalCarga.Tag
        Param(6).Campo = "DscLclEnt" : Param(6).Tipo = DbType.String : Param(6).Valor = Me.Morada.Text
        Param(7).Campo = "CodTipEnt" : Param(7).Tipo = DbType.String
        ' "C" marks a client and "F" a supplier; LerGuiaTransporte reads these letters back into
        ' Entidade.Tag.
        If Entidade.Tag = "Cliente" Then
            Param(7).Valor = "C"
        ElseIf Entidade.Tag = "Fornecedor" Then
            Param(7).Valor = "F"
        End If
        Param(8).Campo = "CodForNcd" : Param(8).Tipo = DbType.String : Param(8).Valor = CodEntidade.Tag
        Param(9).Campo = "EndForNcd" : Param(9).Tipo = DbType.String : Param(9).Valor = Me.MoradaEntidade.Text
        Param(10).Campo = "CodPstFcd" : Param(10).Tipo = DbType.String : Param(10).Valor = Me.CodPostalEntidade.Text
        Param(11).Campo = "LclForNcd" : Param(11).Tipo = DbType.String : Param(11).Valor = Me.LocalidadeEntidade.Text
        Param(12).Campo = "CidForNcd" : Param(12).Tipo = DbType.String : Param(12).Valor = Me.CidadeEntidade.Text
        Param(13).Campo = "PasForNcd" : Param(13).Tipo = DbType.String : Param(13).Valor = Me.PaisEntidade.Text
        Param(14).Campo = "ObsGuiTrm" : Param(14).Tipo = DbType.String : Param(14).Valor = Me.Observacoes.Text

        ' BDActualizar is given the parameter array and the filter on the current key.
        If Funcoes.BDActualizar("GuiasTransporte", Param, "UltGuiTrm = " & Me.CodIntGuiaTransporte) Then
            ' Renumbering moves the lines too. Example: key 42 and box "57" updates the lines from
            ' UltGuiTrm 42 to 57, and CodIntGuiaTransporte becomes 57 for later saves.
            If CodIntGuiaTransporte <> CInt(NroGuiaTransporte.Text) Then
                ParamEm(0).Campo = "UltGuiTrm" : ParamEm(0).Tipo = DbType.Double : ParamEm(0).Valor = Me.NroGuiaTransporte.Text
                Funcoes.BDActualizar("GuiasTransporteItems", ParamEm, "UltGuiTrm = " & Me.CodIntGuiaTransporte)
                CodIntGuiaTransporte = CInt(NroGuiaTransporte.Text)
            End If
            ' Open mode updates the selection list row at Reg in place: number padded to six
            ' digits, date and time, party text and plate.
            If Me.Tag = "AbrirGuiaTransporte" Then
                With Principal.SelGuiasTransporte.LVGuiasTransporte.Items(Reg)
                    .Tag = CInt(Me.NroGuiaTransporte.Text)
                    .Text = CInt(Me.NroGuiaTransporte.Text).ToString("000000")
                    .SubItems(1).Text = CDate(Me.Data.DateValue & " " & Me.Hora.Text).ToString(Propriedades.DateFormat & " HH:mm")
                    If Entidade.Tag = "Cliente" Then
                        .SubItems(2).Text = RegCliente.Texto
                    ElseIf Entidade.Tag = "Fornecedor" Then
                        .SubItems(2).Text = RegFornecedor.Texto
                    End If
                    .SubItems(3).Text = Me.Matricula.Text
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
            End If
            ' Create mode appends a new row with the same columns to GuiasTransporte.ListView and
            ' selects it if the add returned an item.
            If Me.Tag = "IncluirGuiaTransporte" Then
                Dim ListViewItem As New ListViewItem With {.Tag = CInt(Me.NroGuiaTransporte.Text), .Text = CInt(Me.NroGuiaTransporte.Text).ToString("000000")}
                ListViewItem.SubItems.Add(CDate(Me.Data.DateValue & " " & Me.Hora.Text).ToString(Propriedades.DateFormat & " HH:mm"))
                If Entidade.Tag = "Cliente" Then
                    ListViewItem.SubItems.Add(RegCliente.Texto)
                ElseIf Entidade.Tag = "Fornecedor" Then
                    ListViewItem.SubItems.Add(RegFornecedor.Texto)
                End If
                ListViewItem.SubItems.Add(Me.Matricula.Text)
                ListViewItem = GuiasTransporte.ListView.Items.Add(ListViewItem)
                If ListViewItem IsNot Nothing Then
                    ListViewItem.Selected = True
                    ListViewItem.Focused = True
                    ListViewItem.EnsureVisible()
                End If
            End If
            Return True
        End If

        Return False

    End Function
    Public Function IncluirGuiaTransporte() As Boolean
        'Inclui registo de Guia Transporte na tabela GuiasTransporte 
        'Recebe : ---- 
        'Devolve : True ou False
        '-------------------------------------------------------------------------------------------------------------------------------
        Dim Param(0) As ObsaRen.Functions.Param

        ' The key comes from Funcoes.CalcularCódigoGuiaTransporte and only the key column is
        ' inserted; all other fields are filled by the first save.
        CodIntGuiaTransporte = Funcoes.CalcularCódigoGuiaTransporte()

        Param(0).Campo = "UltGuiTrm" : Param(0).Tipo = DbType.Double : Param(0).Valor = Me.CodIntGuiaTransporte

        ' The six-digit number is shown only after the insert succeeds.
        If Funcoes.BDInserir("GuiasTransporte", Param) Then
            NroGuiaTransporte.Text = Me.CodIntGuiaTransporte.ToString("000000")
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Article lines are created inside the line dialog, which receives the guide key.
    ''' </summary>
    Public Sub IncluirRegArtigo()
        '-----------------------------------------------------------------------------------------------------------
        Dim RegG As New RegGuiaTransporteItem With {.Tag = "IncluirArtigo", .CodIntGuiaTransporte = CodIntGuiaTransporte}
        RegAlterado = False
        If RegG.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso RegAlterado Then Me.Aplicar.Enabled = True

        Me.LVArtigos.Select()
        Me.LVArtigos.Focus()
    End Sub
    ''' <summary>
    ''' Lets the user pick several objects and adds one line per object, quantity 1, inserted at
    ''' once. Objects that already have a line on this guide are not inserted again, and the last
    ''' object processed is selected afterwards.
    ''' </summary>
    Public Sub IncluirRegObjecto()
        '-----------------------------------------------------------------------------------------------------------
        Dim CodigoObjecto As Integer = 0
        Dim Comando As String = String.Empty
        Dim Params(4) As ObsaRen.Functions.Param
        Dim Existe As Boolean = False
        Dim Item As ListViewItem

        With Principal.SelObjectos
            .MultiObjectos = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.LVObjectos.BeginUpdate()

                ' Existing object lines are read once, before the loop, and each selected object
                ' is looked up in this snapshot.
                Comando = "SELECT UltGuiItm, CodObjeto FROM GuiasTransporteItems WHERE UltGuiTrm = " & CodIntGuiaTransporte & " AND CodTipEnt = 'O'"

                Using ds As DataSet = Funcoes.BDSelect(Comando)
                    For Each Item In .LVParam.SelectedItems
                        CodigoObjecto = 0
                        Existe = False
                        If ds.Tables.Count <> 0 Then
                            Try
                                ' The object code is passed through Funcoes.FixString before being
                                ' placed in the DataTable filter. If the lookup throws, the
                                ' exception is ignored and the object counts as not yet present.
                                Dim ListaRegistosObjecto As Data.DataRow() = ds.Tables(0).Select("CodObjeto = '" & Funcoes.FixString(Item.Text) & "'")
                                If ListaRegistosObjecto.Length <> 0 Then
                                    CodigoObjecto = ListaRegistosObjecto(0)("UltGuiItm")
                                    Existe = True
                                End If
                            Catch ex As Exception
                            End Try
                        End If
                        ' A new line key is computed for each object that is not already on the
                        ' guide.
                        If Not Existe Then
                            CodigoObjecto = Funcoes.CalcularCódigoGuiaTransporteItem
                            Params(0).Campo = "UltGuiItm" : Params(0).Tipo = DbType.Double : Params(0).Valor = CodigoObjecto
                            Params(1).Campo = "UltGuiTrm" : Params(1).Tipo = DbType.Double : Params(1).Valor = CodIntGuiaTransporte
                            Params(2).Campo = "CodTipEnt" : Params(2).Tipo = DbType.String : Params(2).Valor = "O"
                            Params(3).Campo = "CodObjeto" : Params(3).Tipo = DbType.String : Params(3).Valor = Item.Text
                            Params(4).Campo = "QtdGuiItm" : Params(4).Tipo = DbType.Double : Params(4).Valor = 1

                            If Funcoes.BDInserir("GuiasTransporteItems", Params) Then
                                ' Row text is the code plus the picker row's second column,
                                ' matching the "code - description" text that CarregarItems
                                ' builds.
                                Dim Item1 As New ListViewItem With {.Tag = CodigoObjecto, .Text = Item.Text + " - " + Item.SubItems(1).Text}
                                Item1.SubItems.Add(1)
                                Me.LVObjectos.Items.Add(Item1)
                                Me.Aplicar.Enabled = True
                            End If
                        End If
                    Next

                    If CodigoObjecto <> 0 Then
                        Dim LvObjecto As ListViewItem = Me.LVObjectos.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = CodigoObjecto)
                        If LvObjecto IsNot Nothing Then
                            LvObjecto.Selected = True
                            LvObjecto.Focused = True
                            LvObjecto.EnsureVisible()
                        End If
                    End If

                    ds.Clear()
                End Using

                Me.LVObjectos.EndUpdate()
            End If
        End With

        Me.LVObjectos.Select()
        Me.LVObjectos.Focus()

    End Sub
    ''' <summary>
    ''' Fills every header control from the guide row of CodIntGuiaTransporte, then reloads the
    ''' lines; Alterar stays False throughout so nothing is marked changed.
    ''' </summary>
    Public Sub LerGuiaTransporte()
        '-----------------------------------------------------------------------------------------------------------
        Dim Comando As String = String.Empty

        Alterar = False

        ' The party name comes from the Forneced join, matched on both the type letter and the
        ' code; the stored addresses come from the guide row itself, not from the party's master
        ' data.
        Comando = "SELECT GuiasTransporte.RefGuiTrm, GuiasTransporte.RefGuiTrm2, GuiasTransporte.DatGuiTrm, GuiasTransporte.MatricObj, GuiasTransporte.CodLclEnt, LocaisEnt.DscLclEnt, " _
                & "GuiasTransporte.DscLclEnt AS Morada, GuiasTransporte.CodTipEnt, GuiasTransporte.CodForNcd, Forneced.NomCmlFcd, GuiasTransporte.EndForNcd, " _
                & "GuiasTransporte.CodPstFcd, GuiasTransporte.LclForNcd, GuiasTransporte.CidForNcd, GuiasTransporte.PasForNcd, GuiasTransporte.ObsGuiTrm " _
                & "FROM ((GuiasTransporte LEFT JOIN Forneced ON GuiasTransporte.CodTipEnt = Forneced.CodTipEnt AND GuiasTransporte.CodForNcd = Forneced.CodForncd) LEFT JOIN LocaisEnt ON GuiasTransporte.CodLclEnt = LocaisEnt.CodLclEnt) " _
                & "WHERE GuiasTransporte.UltGuiTrm = " & Me.CodIntGuiaTransporte

        Using ds As DataSet = Funcoes.BDSelect(Comando)
            ' When no row matches, the controls keep their previous values and only the lines are
            ' reloaded.
            If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                Try
                    With ds.Tables.Item(0).Rows(0)
                        NroGuiaTransporte.Text = CodIntGuiaTransporte.ToString("000000")
                        Me.Referencia01.Text = If(Not .IsNull("RefGuiTrm"), .Item("RefGuiTrm"), "")
                        Me.Referencia02.Text = If(Not .IsNull("RefGuiTrm2"), .Item("RefGuiTrm2"), "")
                        Me.Data.DateValue = If(Not .IsNull("DatGuiTrm"), CDate(.Item("DatGuiTrm")).ToString(Propriedades.DateFormat), "")
                        Me.Hora.Text = If(Not .IsNull("DatGuiTrm"), CDate(.Item("DatGuiTrm")).ToString("HH:mm"), "")
                        Me.Matricula.Text = If(Not .IsNull("MatricObj"), .Item("MatricObj"), "")
                        RegLocalCarga.CodLocalEntrega = If(Not .IsNull("CodLclEnt"), .Item("CodLclEnt"), "")
                        RegLocalCarga.DscLocalEntrega = If(Not .IsNull("DscLclEnt"), .Item("DscLclEnt"), "")
                        ' Only the first line of the place description is kept. Example: "A" +
                        ' newline + "B" becomes "A".
                        If RegLocalCarga.DscLocalEntrega.Contains(Environment.NewLine) Then
                            RegLocalCarga.DscLocalEntrega = RegLocalCarga.DscLocalEntrega.Substring(0, RegLocalCarga.DscLocalEntrega.IndexOf(Environment.NewLine))
                        End If
                        If RegLocalCarga.CodLocalEntrega <> "" Then RegLocalCarga.Texto = RegLocalCarga.CodLocalEntrega & If(RegLocalCarga.DscLocalEntrega <> "", " - " & RegLocalCarga.DscLocalEntrega, "")
                        CodLocalCarga.Tag = RegLocalCarga.CodLocalEntrega
                        CodLocalCarga.Text = RegLocalCarga.Texto
                        Me.Morada.Text = If(Not .IsNull("Morada"), .Item("Morada"), "")
                        ' "C" selects the client; "F", any other letter or a null falls back to
                        ' supplier.
                        If Not .IsNull("CodTipEnt") AndAlso .Item("CodTipEnt").ToString.ToUpper = "C" Then
                            Entidade.Tag = "Cliente"
                        ElseIf Not .IsNull("CodTipEnt") AndAlso .Item("CodTipEnt").ToString.ToUpper = "F" Then
                            Entidade.Tag = "Fornecedor"
                        Else
                            Entidade.Tag = "Fornecedor"
                        End If

                        ' Switches the label and shows the held record of that type before both
                        ' records are reset below.
                        VerificarTipoEntidade()

                        ' Both records are reloaded from an empty code so nothing from the
                        ' previously shown guide remains in either of them.
                        CodEntidade.Tag = ""
                        CarregarCliente()
                        CodEntidade.Tag = ""
                        CarregarFornecedor()

                        ' Only the record of the guide's type gets its code, name and display text
                        ' from the row; its Texto is "code - name", or empty when the code is
                        ' empty.
                        If Entidade.Tag = "Cliente" Then
                            RegCliente.CodCliente = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                            RegCliente.DscCliente = If(Not .IsNull("NomCmlFcd"), .Item("NomCmlFcd"), "")
                            If RegCliente.CodCliente <> "" Then RegCliente.Texto = RegCliente.CodCliente & If(RegCliente.DscCliente <> "", " - " & RegCliente.DscCliente, "")

                            CodEntidade.Tag = RegCliente.CodCliente
                            CodEntidade.Text = RegCliente.Texto
                        ElseIf Entidade.Tag = "Fornecedor" Then
                            RegFornecedor.CodFornecedor = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")
                            RegFornecedor.DscFornecedor = If(Not .IsNull("NomCmlFcd"), .Item("NomCmlFcd"), "")
                            If RegFornecedor.CodFornecedor <> "" Then RegFornecedor.Texto = RegFornecedor.CodFornecedor & If(RegFornecedor.DscFornecedor <> "", " - " & RegFornecedor.DscFornecedor, "")

                            CodEntidade.Tag = RegFornecedor.CodFornecedor
                            CodEntidade.Text = RegFornecedor.Texto
                        End If
                        ' Address fields are set last from the guide row, overriding whatever the
                        ' resets above left in the controls.
                        Me.MoradaEntidade.Text = If(Not .IsNull("EndForNcd"), .Item("EndForNcd"), "")
                        Me.CodPostalEntidade.Text = If(Not .IsNull("CodPstFcd"), .Item("CodPstFcd"), "")
                        Me.CidadeEntidade.Text = If(Not .IsNull("CidForNcd"), .Item("CidForNcd"), "")
                        Me.LocalidadeEntidade.Text = If(Not .IsNull("LclForNcd"), .Item("LclForNcd"), "")
                        Me.PaisEntidade.Text = If(Not .IsNull("PasForNcd"), .Item("PasForNcd"), "")

                        Me.Observacoes.Text = If(Not .IsNull("ObsGuiTrm"), .Item("ObsGuiTrm"), "")
                    End With

                Catch ex As Exception
                    With New ObsaRen.Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message : .ShowDialog()
                    End With
                End Try

            End If
            ds.Clear()
        End Using

        ' Lines are loaded after the header, using the same key.
        Me.CarregarItems()

        Alterar = True

    End Sub
    ''' <summary>
    ''' Opens the client chooser preselected on the current code; on OK the first selected row's
    ''' text becomes the code and the client is loaded.
    ''' </summary>
    Public Sub SeleccionarCliente()
        '-----------------------------------------------------------------------------------------------------------
        Dim FrmP As Param3 = Principal.SelCliente
        With FrmP
            .Filtro = True : .MultiCliente = False : .Parametrização = False
            If CodEntidade.Tag <> "" Then .Item = CodEntidade.Tag
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodEntidade.Tag = .LVParam.SelectedItems(0).Text
                CarregarCliente()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same as SeleccionarCliente, using the supplier chooser.
    ''' </summary>
    Public Sub SeleccionarFornecedor()
        '-----------------------------------------------------------------------------------------------------------
        Dim FrmP As Param3 = Principal.SelFornecedor
        With FrmP
            .MultiFornecedor = False : .Parametrização = False
            If CodEntidade.Tag <> "" Then .Item = CodEntidade.Tag
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodEntidade.Tag = .LVParam.SelectedItems(0).Text
                CarregarFornecedor()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same pattern for the loading place chooser.
    ''' </summary>
    Public Sub SeleccionarLocalCarga()
        '-----------------------------------------------------------------------------------------------------------

        With Principal.SelLocaisEntrega
            .Parametrização = False
            If CodLocalCarga.Tag <> "" Then .Item = CodLocalCarga.Tag
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                CodLocalCarga.Tag = .LVParam.SelectedItems(0).Text
                CarregarLocalCarga()
            End If
        End With

    End Sub
    ''' <summary>
    ''' Checks in order: number present, numeric, unique when changed, date present and valid, time
    ''' present, date plus time valid, party code present. The first failure shows its message,
    ''' focuses the field and returns False.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        '----------------------------------------------------------------------------------------------

        If String.IsNullOrEmpty(Me.NroGuiaTransporte.Text) Then
            MsgBox(Funcoes.LoadString("F4287"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            NroGuiaTransporte.Focus()
            Return False
        End If

        If Not IsNumeric(Me.NroGuiaTransporte.Text) Then
            MsgBox(Funcoes.LoadString("F4288"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            NroGuiaTransporte.Focus()
            Return False
        End If

        ' Uniqueness is checked only against a different number, so saving a guide under its own
        ' key does not collide with itself.
        If CodIntGuiaTransporte <> CInt(NroGuiaTransporte.Text) Then
            Dim Comando As String = "SELECT UltGuiTrm " _
                                  & "FROM GuiasTransporte WHERE UltGuiTrm = " & CInt(NroGuiaTransporte.Text)

            Using ds As DataSet = Funcoes.BDSelect(Comando)
                If ds.Tables.Count <> 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
                    MsgBox(Funcoes.LoadString("F4289"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
                    NroGuiaTransporte.Focus()
                    ds.Clear()
                    Return False
                End If
                ds.Clear()
            End Using
        End If

        If String.IsNullOrEmpty(Me.Data.DateValue) Then
            MsgBox(Funcoes.LoadString("F4271"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            Me.Data.Focus()
            Return False
        End If

        If Not IsDate(Data.DateValue) Then
            MsgBox(Funcoes.LoadString("F4272"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            Me.Data.Focus()
            Return False
        End If

        If String.IsNullOrEmpty(Me.Hora.Text.Trim) Then
            MsgBox(Funcoes.LoadString("F4273"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            Me.Hora.Focus()
            Return False
        End If

        ' The time is checked in combination with the date, as the value GravarGuiaTransporte
        ' stores.
        If Not IsDate(Data.DateValue & " " & Me.Hora.Text) Then
            MsgBox(Funcoes.LoadString("F4274"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            Me.Hora.Focus()
            Return False
        End If

        ' An empty code box and the literal text "<-->" are both treated as no party chosen.
        If String.IsNullOrEmpty(Me.CodEntidade.Text.Trim) Or Me.CodEntidade.Text.Trim = "<-->" Then
            Me.TBGuiaTransporte.SelectedIndex = 0
            ' Switches to the first tab and lets it repaint before the message box appears.
            System.Windows.Forms.Application.DoEvents()
            If Entidade.Tag = "Cliente" Then
                MsgBox(Funcoes.LoadString("F0397"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            ElseIf Entidade.Tag = "Fornecedor" Then
                MsgBox(Funcoes.LoadString("F0398"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            End If
            Me.CodEntidade.Focus()
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Shows the held record of the type in Entidade.Tag: label, code Tag, uppercased Texto (empty
    ''' when Texto is empty) and address fields. Any other Tag value changes nothing.
    ''' </summary>
    Public Sub VerificarTipoEntidade()
        '-----------------------------------------------------------------------------------------------------------

        If Entidade.Tag = "Fornecedor" Then
            Entidade.Text = Funcoes.LoadString("F0013")
            CodEntidade.Tag = RegFornecedor.CodFornecedor
            CodEntidade.Text = If(Not String.IsNullOrEmpty(RegFornecedor.Texto), RegFornecedor.Texto.ToUpper, "")
            Me.MoradaEntidade.Text = RegFornecedor.Morada
            Me.CodPostalEntidade.Text = RegFornecedor.CodPostal
            Me.LocalidadeEntidade.Text = RegFornecedor.Localidade
            Me.CidadeEntidade.Text = RegFornecedor.Cidade
            Me.PaisEntidade.Text = RegFornecedor.Pais
        ElseIf Entidade.Tag = "Cliente" Then
            Entidade.Text = Funcoes.LoadString("F0053")
            CodEntidade.Tag = RegCliente.CodCliente
            CodEntidade.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            Me.MoradaEntidade.Text = RegCliente.Morada
            Me.CodPostalEntidade.Text = RegCliente.CodPostal
            Me.LocalidadeEntidade.Text = RegCliente.Localidade
            Me.CidadeEntidade.Text = RegCliente.Cidade
            Me.PaisEntidade.Text = RegCliente.Pais
        End If

    End Sub
End Class
