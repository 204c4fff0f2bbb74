' Lets the user pick maintenance plans of the object whose code sits in Objecto.Tag and repeat
' them, through Parque.RepetirPlanManut, on a list of destination objects. On load the plan list
' is filled from the Fichas table, and each row is mirrored in LFMPObjecto with its internal code
' and next-plan code. Checking a plan also checks the plans that follow it, recounts NroFMP and
' recomputes RegBiblioteca, which decides whether destinations of another object type are greyed
' out. Destinations come from the shared Principal.SelObjectos dialog; Repetir validates, runs the
' repeat for each non-grey destination, then relinks the copied plans' next codes.
Option Explicit On

Imports ObsaRen
Imports WindowsControl
Imports ObsaRen.Functions
Imports ObsaRen.Parque

Public Class RepetirPlanManut

    'objecto identificar tipo de ordenação das colunas da listView
    Private ReadOnly CSObjectos As New ListViewSorter
    ''' <summary>
    ''' Sort state for the plan list; it persists between column clicks so that a second click on
    ''' the same column can flip the order.
    ''' </summary>
    Private ReadOnly CSPlanosManutencao As New ListViewSorter
    Private ReadOnly DscParam As New DscParametros
    ''' <summary>
    ''' The helpers are created with the current product code; Principal.Produto is also tested
    ''' throughout the form, where AWW or AWWE selects an alternative resource key for many texts.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Parque As New Parque With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Holds one FMP per loaded plan row, filled by CarregarFMP in query order. CodIntFMP equals
    ''' the row's Tag, which is how LVPlanosManutencao_ItemChecked follows next-plan chains and
    ''' RepetirPlanos finds the codes of checked rows.
    ''' </summary>
    Private ReadOnly LFMPObjecto As New List(Of FMP)
    ''' <summary>
    ''' Replaced on load by Propriedades.Idioma before CarregarFMP runs, since the query and the
    ''' description column both depend on it.
    ''' </summary>
    Private Idioma As Integer = 2
    ''' <summary>
    ''' Number of checked plans, recomputed on every check change; shown in destination column 3,
    ''' and ValidarDados requires it to be non-zero.
    ''' </summary>
    Private NroFMP As Integer = 0
    ''' <summary>
    ''' True when at least one checked plan passes the tests in VerificarRegBiblioteca. While it is
    ''' true, destinations whose object type differs from the source are greyed, left without a plan
    ''' count and skipped by RepetirPlanos.
    ''' </summary>
    Private RegBiblioteca As Boolean = False
    ''' <summary>
    ''' Rebuilt at each RepetirPlanos run from the checked plans and handed to
    ''' Parque.RepetirPlanManut; the relinking step after each call reads CodDestinoFich from these
    ''' same entries.
    ''' </summary>
    Private RepFMP As New List(Of RepetirFMP)

    ''' <summary>
    ''' The images are added in this order so that image index 0 marks a destination that was
    ''' repeated and index 1 one that failed or was skipped, as RepetirPlanos sets them.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        With ImageList
            .Images.Add("0", My.Resources.OK)
            .Images.Add("1", My.Resources.ObjectoInactivo)
        End With
    End Sub

    Private Sub RepetirPlanManut_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Actualizar o idioma:
        Idioma = Propriedades.Idioma

        With Funções
            Me.Text = .LoadString("F2300")

            ' Label texts and tooltips pick one of two resource keys depending on whether the
            ' product is AWW or AWWE.
            LBObjecto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2302", "F2301")) & ":"
            LBObjDestino.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2304", "F2303")) & ":"
            Repetir.Text = .LoadString("F0361")
            Fechar.Text = .LoadString("F0004")

            IncluirMenuItem.Text = .LoadString("F0047")
            ExcluirMenuItem.Text = .LoadString("F0089")

        End With

        ' Concepção da listview:
        With LVPlanosManutencao
            .View = View.Details

            ' Column order must match the sub-items CarregarFMP adds (code, description, time,
            ' recurrence, man-hours, cost) and the column indexes in
            ' LVPlanosManutencao_ColumnClick.
            .Columns.Add(Funções.LoadString("F0181"), 75, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 275, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0296"), 75, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0297"), 130, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0286"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0128"), 100, HorizontalAlignment.Right)

            ' CONCEPÇÃO da ListView (ordem inicial):
            CSPlanosManutencao.SortColumn = 0
            CSPlanosManutencao.Data = False
            CSPlanosManutencao.Numeric = False
            CSPlanosManutencao.Order = SortOrder.Ascending
            ' The list is still empty here, so this only installs the sorter, with column 0
            ' ascending as the starting state that later column clicks change.
            .ListViewItemSorter = CSPlanosManutencao
            .Sort()
        End With

        ' Concepção da listview:
        With LVObjectos
            .View = View.Details

            ' Columns are code, description, plans the destination already has, plans to be added
            ' (NroFMP) and the total after repeating; Incluir_Click fills them in this order, and
            ' RepetirPlanos writes column 4 from columns 2 and 3.
            .Columns.Add(Funções.LoadString("F0181"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 440, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F2305"), 75, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F2894"), 120, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0100"), 75, HorizontalAlignment.Right)

            ' CONCEPÇÃO da ListView (ordem inicial):
            CSObjectos.SortColumn = 0
            CSObjectos.Data = False
            CSObjectos.Numeric = False
            CSObjectos.Order = SortOrder.Ascending
            .ListViewItemSorter = CSObjectos
            .Sort()
        End With

        With ToolTip
            .SetToolTip(Incluir, Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0870", "F0869")))
            .SetToolTip(Excluir, Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1881", "F1882")))
        End With

        ' Plans are loaded before the destination labels are refreshed; the destination list is
        ' empty at this point, so both counter labels end up blank.
        CarregarFMP()

        ActualizarObjectosDestino()

    End Sub

    ''' <summary>
    ''' Removes only the first selected destination, after a Yes/No confirmation that defaults to
    ''' No, then moves the selection to the row that took its place.
    ''' </summary>
    Private Sub Excluir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Excluir.Click, ExcluirMenuItem.Click
        ' Eliminar o elemento seleccionado.

        With LVObjectos
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1886", "F1182")) & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(1).Text & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    Dim indice As Integer = .SelectedItems(0).Index

                    .Items.RemoveAt(indice)

                    If .Items.Count <> 0 Then
                        ' When the removed row was the last one, selection falls back to the new
                        ' last row: removing index 4 from 5 rows leaves 4 rows, 4 <= 4, so index 3
                        ' is selected.
                        If .Items.Count <= indice Then
                            indice = .Items.Count - 1
                        End If

                        .Items(indice).Selected = True
                        .Items(indice).Focused = True
                        .Items(indice).EnsureVisible()
                    End If

                    ActualizarObjectosDestino()

                    ' The destination list has changed, so a repeat that earlier left Repetir
                    ' disabled can be run again.
                    Repetir.Enabled = True
                End If
            Else
                MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If

            ' Focus returns to the destination list whether or not anything was removed.
            .Select()
            .Focus()
        End With

    End Sub

    Private Sub Fechar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Fechar.Click
        ' Setting DialogResult on a form shown modally closes it; the result is OK whatever was
        ' done.
        DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Shows the shared object selection dialog in multi-select mode and, on OK, appends each
    ''' chosen object as a destination row, querying the database for its plan count and, when
    ''' needed, its object type.
    ''' </summary>
    Private Sub Incluir_Click(sender As Object, e As EventArgs) Handles Incluir.Click, IncluirMenuItem.Click
        Dim TipoObjectoOBJ As String = String.Empty
        Dim TipoObjectoSEL As String = String.Empty
        Dim listItem As New ListViewItem
        Dim TotalFicSerie As Integer = 0

        With Principal.SelObjectos
            .MultiObjectos = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' The buttons stay disabled while the per-object queries run and are re-enabled
                ' only on the OK path.
                Me.Cursor = Cursors.WaitCursor
                Incluir.Enabled = False
                IncluirMenuItem.Enabled = False
                Excluir.Enabled = False
                ExcluirMenuItem.Enabled = False

                If RegBiblioteca Then
                    ' The source type is fetched only when RegBiblioteca is set; otherwise every
                    ' new row is drawn normally and no type query is made.
                    TipoObjectoOBJ = TipoObjecto(CStr(Me.Objecto.Tag))
                End If

                For Each ITEM In .LVParam.SelectedItems
                    Dim Codigo As ListViewItem = CType(ITEM, ListViewItem)

                    ' The source object itself is never added as its own destination.
                    If Codigo.Text <> Objecto.Tag Then
                        listItem = Nothing
                        If LVObjectos.Items.Count <> 0 Then
                            ' An exact, non-prefix search on the item text only, so an object
                            ' already in the list is skipped rather than added twice.
                            listItem = Me.LVObjectos.FindItemWithText(Codigo.Text, False, 0, False)
                        End If
                        If listItem Is Nothing Then
                            listItem = New ListViewItem With {.Text = Codigo.Text}
                            listItem.SubItems.Add(CType(Codigo.SubItems(1).Text, String))

                            TotalFicSerie = 0
                            ' Column 2 gets the number of Fichas rows the destination already has;
                            ' it is 0 when the query returns no table or no rows.
                            Using FICOBJ As DataSet = Funções.BDSelect("SELECT UltAptFic FROM Fichas " & "WHERE Fichas.CodObjeto = '" & Funções.FixString(Codigo.Text) & "'")
                                If FICOBJ.Tables.Count <> 0 Then
                                    If FICOBJ.Tables(0).Rows.Count <> 0 Then
                                        TotalFicSerie = FICOBJ.Tables(0).Rows.Count
                                    End If
                                End If
                                FICOBJ.Clear()
                            End Using

                            listItem.SubItems.Add(CStr(TotalFicSerie))

                            If RegBiblioteca Then
                                TipoObjectoSEL = TipoObjecto(Codigo.Text)
                                ' Type codes are compared case-insensitively; with RegBiblioteca
                                ' set, a differing type greys the row.
                                If TipoObjectoOBJ.ToUpper = TipoObjectoSEL.ToUpper Then
                                    listItem.ForeColor = SystemColors.WindowText
                                Else
                                    listItem.ForeColor = System.Drawing.Color.Gray
                                End If
                            Else
                                listItem.ForeColor = SystemColors.WindowText
                            End If

                            ' Grey rows get an empty plan count so they show nothing to add; the
                            ' others show the current NroFMP.
                            listItem.SubItems.Add(If(listItem.ForeColor = Color.Gray, "", CType(NroFMP, String)))

                            ' Column 4 and the status icon stay empty until RepetirPlanos
                            ' processes the row.
                            listItem.SubItems.Add("")
                            listItem.ImageIndex = -1
                            Me.LVObjectos.Items.Add(listItem)
                        End If
                    End If
                Next

                ActualizarObjectosDestino()

                Repetir.Enabled = True

                Me.Cursor = Cursors.Default
                Incluir.Enabled = True
                IncluirMenuItem.Enabled = True
                Excluir.Enabled = True
                ExcluirMenuItem.Enabled = True
            End If
        End With

    End Sub

    ''' <summary>
    ''' Columns 2 to 4 hold counts and are compared as numbers, while columns 0 and 1 are compared
    ''' as text; date comparison is off for every column.
    ''' </summary>
    Private Sub LVObjectos_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVObjectos.ColumnClick
        ' Determinar tipo de dados e de ordenação a aplicar de acordo com a coluna seleccionada:
        Select Case e.Column
            Case 0 ' Código
                CSObjectos.Data = False
                CSObjectos.Numeric = False
            Case 1 ' Descrição
                CSObjectos.Data = False
                CSObjectos.Numeric = False
            Case 2 ' Nro. Fichas
                CSObjectos.Data = False
                CSObjectos.Numeric = True
            Case 3 ' Nro. Fichas
                CSObjectos.Data = False
                CSObjectos.Numeric = True
            Case 4 ' Planos de manut
                CSObjectos.Data = False
                CSObjectos.Numeric = True
        End Select

        ' SortColumn still holds the last sorted column, so equality tells a repeated click, which
        ' flips the order, from a new column, which starts ascending.
        If e.Column = CSObjectos.SortColumn Then
            ' Inverter a ordem de ordenação atual: 
            CSObjectos.Order = If(CSObjectos.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Nova coluna: ordenar ascendentemente:
            CSObjectos.SortColumn = e.Column
            CSObjectos.Order = SortOrder.Ascending
        End If

        ' Proceder à ordenação:
        LVObjectos.ListViewItemSorter = CSObjectos
        LVObjectos.Sort()
    End Sub

    ''' <summary>
    ''' Follows the same toggle rule as the destination list; column 3 is sorted as text because the
    ''' recurrence is a composed string of counts and resource texts.
    ''' </summary>
    Private Sub LVPlanosManutencao_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles LVPlanosManutencao.ColumnClick
        ' Determinar tipo de dados e de ordenação a aplicar de acordo com a coluna seleccionada:
        Select Case e.Column
            Case 0 ' Código
                CSPlanosManutencao.Data = False
                CSPlanosManutencao.Numeric = False
            Case 1 ' Descrição
                CSPlanosManutencao.Data = False
                CSPlanosManutencao.Numeric = False
            Case 2 ' Tempo
                CSPlanosManutencao.Data = False
                CSPlanosManutencao.Numeric = True
            Case 3 ' Recorrência
                CSPlanosManutencao.Data = False
                CSPlanosManutencao.Numeric = False
            Case 4 ' Nro. H.H.
                CSPlanosManutencao.Data = False
                CSPlanosManutencao.Numeric = True
            Case 5 ' Custo
                CSPlanosManutencao.Data = False
                CSPlanosManutencao.Numeric = True
        End Select

        If e.Column = CSPlanosManutencao.SortColumn Then
            ' Inverter a ordem de ordenação atual: 
            CSPlanosManutencao.Order = If(CSPlanosManutencao.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            ' Nova coluna: ordenar ascendentemente:
            CSPlanosManutencao.SortColumn = e.Column
            CSPlanosManutencao.Order = SortOrder.Ascending
        End If

        ' Proceder à ordenação:
        LVPlanosManutencao.ListViewItemSorter = CSPlanosManutencao
        LVPlanosManutencao.Sort()
    End Sub

    ''' <summary>
    ''' Cancels a check change unless the mouse pointer is within 20 pixels of the list's left edge,
    ''' where the check boxes are drawn, so clicking elsewhere on a row does not toggle it. The
    ''' pointer is read even for keyboard or code changes; the chain checks made in
    ''' LVPlanosManutencao_ItemChecked pass while the pointer still rests over the check box.
    ''' </summary>
    Private Sub LVPlanosManutencao_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles LVPlanosManutencao.ItemCheck
        ' Verificar se foi alterado o estado do CheckBox 
        If CType(sender, ListView).PointToClient(Cursor.Position).X > 20 Then
            e.NewValue = e.CurrentValue
        End If
    End Sub

    ''' <summary>
    ''' Follows the next-plan chain from the toggled plan: each step finds the current code in
    ''' LFMPObjecto and moves to its PróximaFMP. The walk ends when the code is not in LFMPObjecto,
    ''' the plan has no next code, or the next code was already visited, which stops loops. Example:
    ''' with A→B, B→C and C having no next plan, checking A checks A, B and C; with A→B and B→A it
    ''' collects A and B and stops. Plans earlier in a chain are not touched, so checking C alone
    ''' checks only C.
    ''' </summary>
    Private Sub LVPlanosManutencao_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles LVPlanosManutencao.ItemChecked
        ' Actualizar o Nro. de FMP Selecionadas
        Dim CodigosTratados As New List(Of String)
        Dim Encontrada As Boolean = False
        Dim CodFMP As String = e.Item.Text
        Dim TipoObjectoOBJ As String

        While Not Encontrada
            CodigosTratados.Add(CodFMP)
            Encontrada = True

            For Each Ficha In LFMPObjecto
                If Ficha.CodFMP = CodFMP Then
                    If Not String.IsNullOrEmpty(Ficha.PróximaFMP) And CodigosTratados.IndexOf(Ficha.PróximaFMP) = -1 Then
                        CodFMP = Ficha.PróximaFMP
                        Encontrada = False
                    End If
                    Exit For
                End If
            Next
        End While

        ' Every plan in the collected chain takes the toggled plan's new state.
        For Each ITEM In LVPlanosManutencao.Items
            Dim Codigo As ListViewItem = CType(ITEM, ListViewItem)

            If CodigosTratados.IndexOf(Codigo.Text) <> -1 Then
                Codigo.Checked = e.Item.Checked
            End If

        Next

        ' Recounted over all rows rather than adjusted by one, since the chain may have changed
        ' several rows at once.
        NroFMP = 0
        For Each ITEM In LVPlanosManutencao.Items
            Dim Codigo As ListViewItem = CType(ITEM, ListViewItem)

            If Codigo.Checked Then
                NroFMP += 1
            End If
        Next

        ' RegBiblioteca must be refreshed before the destination rows are recoloured below.
        VerificarRegBiblioteca()

        ' The source type is read once; each destination row below queries its own type.
        TipoObjectoOBJ = TipoObjecto(CStr(Me.Objecto.Tag))

        For Each ITEM In LVObjectos.Items
            Dim Codigo As ListViewItem = CType(ITEM, ListViewItem)
            Dim TipoObjectoSEL As String = TipoObjecto(Codigo.Text)

            If RegBiblioteca Then

                ' Applies the same rule as Incluir_Click: with RegBiblioteca set, a type mismatch
                ' greys the row and blanks its plan count; otherwise the row shows NroFMP.
                Codigo.ForeColor = If(TipoObjectoOBJ.ToUpper = TipoObjectoSEL.ToUpper, SystemColors.WindowText, Color.Gray)
                Codigo.SubItems(3).Text = CStr(If(TipoObjectoOBJ.ToUpper = TipoObjectoSEL.ToUpper, NroFMP, ""))

            Else
                Codigo.ForeColor = SystemColors.WindowText
                Codigo.SubItems(3).Text = CStr(NroFMP)
            End If

            ' Actualizar a listview com o Nro. de Objectos Seleccionados
            ActualizarObjectosDestino()

        Next

    End Sub

    Private Sub Objecto_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Objecto.Paint
        ' desenhar a caixa rectangular à volta da label:
        Dim quadranteRetangulo As New Rectangle(0, 0, CType(sender.width - 1, Integer), CType(sender.height - 1, Integer))
        e.Graphics.DrawRectangle(Pens.CadetBlue, quadranteRetangulo)
    End Sub

    ''' <summary>
    ''' Runs the repeat only for users granted operation PAR002. Repetir stays disabled after a run
    ''' that passed validation, until Incluir_Click or Excluir_Click enables it again, and is
    ''' re-enabled when validation refused.
    ''' </summary>
    Private Sub Repetir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Repetir.Click
        ' Verificar se o utilizador tem acesso para a operação:
        If Funções.VerificarAcesso(Principal.Utilizador, "PAR002", True) Then
            Me.Cursor = Cursors.WaitCursor

            ' Disabled before the run because RepetirPlanos calls Application.DoEvents, which
            ' would otherwise let a second click start a nested run.
            Repetir.Enabled = False

            If RepetirPlanos() Then
                Repetir.Enabled = False
            Else
                Repetir.Enabled = True
            End If

            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Resizes the destination columns and sets two labels: the row count and the count of grey
    ''' rows, each blank when zero. For example, 5 rows with 2 of them grey show 5 and 2, each
    ''' followed by its product-specific resource text.
    ''' </summary>
    Public Sub ActualizarObjectosDestino()
        Dim NumObjectos As Integer = 0
        Dim NumObjInvalidos As Integer = 0

        Funções.RedimListView(LVObjectos)

        For Each item As ListViewItem In LVObjectos.Items
            NumObjectos += 1
            If item.ForeColor = Color.Gray Then
                NumObjInvalidos += 1
            End If
        Next

        LBObjTotal.Text = CStr(If(NumObjectos <> 0, NumObjectos & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")), ""))
        LBObjInvalidos.Text = CStr(If(NumObjInvalidos <> 0, NumObjInvalidos & " " & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2308", "F2307")), ""))
    End Sub

    ''' <summary>
    ''' Loads every plan of the source object in CodFicha_ order and builds one list row and one
    ''' LFMPObjecto entry per plan. Rows with a null UltAptFic or CodFicha_, or an empty code, are
    ''' skipped. Items are collected first and added in one AddRange between BeginUpdate and
    ''' EndUpdate; an exception in the loop skips the AddRange, so no row is shown, and the message
    ''' goes to the Erro dialog.
    ''' </summary>
    Public Sub CarregarFMP()


        Dim Campos As String
        Dim TipoItem As Integer = 0
        Dim ListViewItems As New List(Of ListViewItem)
        Dim DscNroHoras As String = String.Empty

        With LVPlanosManutencao

            ' Fichas de Manutenção (FMP)

            .BeginUpdate()

            ' The LEFT JOIN to Objectos supplies the register unit ObjRegUnd, and
            ' DscParam.DscFMP(Idioma) supplies the description field for the current language.
            Campos = "SELECT Fichas.UltAptFic, Fichas.CodFicha_, " & DscParam.DscFMP(Idioma) & ", Fichas.Tempo_Fic, Fichas.PrdFicha_, Fichas.NroPrdReg, Objectos.ObjRegUnd, Fichas.NroPrdFic, Fichas.NroHH_Fic, Fichas.CstTotFic, Fichas.CodFicPrx FROM (Fichas LEFT JOIN Objectos ON Fichas.CodObjeto = Objectos.CodObjeto) " & "WHERE Fichas.CodObjeto = '" & Funções.FixString(CStr(Objecto.Tag)) & "' ORDER BY Fichas.CodFicha_"

            Using MPS As DataSet = Funções.BDSelect(Campos)
                If MPS.Tables.Count <> 0 Then
                    Try

                        For Each Registo As DataRow In MPS.Tables(0).Rows

                            If Not Registo.IsNull("UltAptFic") And Not Registo.IsNull("CodFicha_") Then
                                If Registo("CodFicha_") <> "" Then

                                    ' Tag keeps the internal code UltAptFic; RepetirPlanos and
                                    ' VerificarRegBiblioteca identify plans by it, not by the
                                    ' visible code.
                                    Dim itemFMP As New ListViewItem With {.Tag = Registo("UltAptFic"), .Text = Registo("CodFicha_")}

                                    Dim ItemFichas As New FMP

                                    ItemFichas.CodIntFMP = CType(Registo("UltAptFic"), Integer)
                                    ItemFichas.CodFMP = CStr(Registo("CodFicha_"))


                                    ' Item 1 - DscFMP:
                                    itemFMP.SubItems.Add(DscParam.DscFMP(Registo, Idioma, False))

                                    ' Item 2 - Tempo Fic:
                                    itemFMP.SubItems.Add(CDbl(If(Not Registo.IsNull("Tempo_Fic"), Registo("Tempo_Fic"), 0)).ToDecimal)

                                    ' Item 3 - Recorrência:
                                    TipoItem = 0
                                    ' For the recurrence text, a missing PrdFicha_ counts as type
                                    ' 0. Types 3 and above start with NroPrdReg and the unit;
                                    ' types other than 6 and -1 then add NroPrdFic and a resource
                                    ' text, where 0 and 3 share one key, 1 and 4 another, and 2
                                    ' and 5 a third. Example: type 1 with NroPrdFic 6 gives "6 "
                                    ' plus the text of F0687; type 6 shows only the register part;
                                    ' type -1 shows nothing.
                                    If Not Registo.IsNull("PrdFicha_") Then
                                        TipoItem = CType(Registo("PrdFicha_"), Integer)
                                    End If

                                    DscNroHoras = ""

                                    If TipoItem >= 3 Then
                                        DscNroHoras = CDbl(If(Not Registo.IsNull("NroPrdReg"), Registo("NroPrdReg"), 0)).ToString("### ### ###")
                                        DscNroHoras = DscNroHoras & If(Not Registo.IsNull("ObjRegUnd") AndAlso Registo("ObjRegUnd") <> "", " " & Registo("ObjRegUnd"), "")
                                    End If

                                    If TipoItem <> 6 And TipoItem <> -1 Then
                                        If Not Registo.IsNull("NroPrdFic") Then
                                            ' The " / " separator is added only when a register
                                            ' part already exists, so types 0 to 2 start directly
                                            ' with NroPrdFic.
                                            DscNroHoras = CStr(DscNroHoras & If(DscNroHoras <> "", " / ", "") & Registo("NroPrdFic"))
                                        End If

                                        Select Case TipoItem
                                            Case 0
                                                DscNroHoras = DscNroHoras & " " & Funções.LoadString("F0686")
                                            Case 1
                                                DscNroHoras = DscNroHoras & " " & Funções.LoadString("F0687")
                                            Case 2
                                                DscNroHoras = DscNroHoras & " " & Funções.LoadString("F0688")
                                            Case 3
                                                DscNroHoras = DscNroHoras & " " & Funções.LoadString("F0686")
                                            Case 4
                                                DscNroHoras = DscNroHoras & " " & Funções.LoadString("F0687")
                                            Case 5
                                                DscNroHoras = DscNroHoras & " " & Funções.LoadString("F0688")
                                        End Select

                                    End If
                                    itemFMP.SubItems.Add(DscNroHoras)

                                    ' Item 4 - All Nro H.H. Fic.:
                                    itemFMP.SubItems.Add(CDbl(If(Not Registo.IsNull("NroHH_Fic"), Registo("NroHH_Fic"), 0)).ToDecimal)

                                    ' Item 4.5 - Custo:
                                    itemFMP.SubItems.Add(CDbl(If(Not Registo.IsNull("CstTotFic"), Registo("CstTotFic"), 0)).ToDecimal)

                                    ' Plans of type -1 get no next code, so chain walks and
                                    ' relinking stop at them.
                                    ItemFichas.PróximaFMP = CStr(If(TipoItem <> -1, If(Not Registo.IsNull("CodFicPrx"), Registo("CodFicPrx"), ""), ""))

                                    ListViewItems.Add(itemFMP)
                                    LFMPObjecto.Add(ItemFichas)

                                End If
                            End If

                        Next

                        LVPlanosManutencao.Items.AddRange(ListViewItems.ToArray)

                    Catch Exc As Exception
                        With New Erro With {.Produto = Principal.Produto}
                            .CodErro.Text = Exc.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
                MPS.Clear()
            End Using
            .EndUpdate()

            LBFMP.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0425"), "")
            ' Keeps the counter label's right edge at x 748 on the fixed row y 276.
            LBFMP.Location = New System.Drawing.Point(748 - LBFMP.Width, 276)


            ' Column widths are adjusted after the rows are in.
            Funções.RedimListView(LVPlanosManutencao)

        End With
    End Sub

    ''' <summary>
    ''' Returns False only when ValidarDados refuses; once the run starts it returns True even if
    ''' every destination failed.
    ''' </summary>
    Public Function RepetirPlanos() As Boolean
        Dim PlanosRepetidos As Integer = 0
        Dim PlanosNãoRepetidos As Integer = 0

        Dim objParam(0) As Param 'objecto para ligação à BD tipo Parâmetro
        Dim DscInvál As String = String.Empty

        If ValidarDados() Then
            ' RepFMP is built in plan-list order by matching each checked row's Tag to CodIntFMP;
            ' each entry carries the source code and its next code.
            RepFMP.Clear()


            For Each ITEM1 In LVPlanosManutencao.Items
                Dim FMPArray As ListViewItem = CType(ITEM1, ListViewItem)

                If FMPArray.Checked Then
                    For Each Ficha In LFMPObjecto
                        If Ficha.CodIntFMP = CInt(FMPArray.Tag) Then
                            RepFMP.Add(New RepetirFMP With {.CodOrigemFich = Ficha.CodFMP, .CodOrigemFichProxima = Ficha.PróximaFMP})
                            Exit For
                        End If
                    Next
                End If
            Next

            ' Each row is selected and scrolled into view, and DoEvents lets the form repaint, so
            ' the user sees which destination is being processed.
            For Each Item As ListViewItem In LVObjectos.Items
                With Item
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                    Application.DoEvents()
                    ' Grey rows are not sent to Parque and count as not repeated.
                    If .ForeColor <> Color.Gray Then

                        If Parque.RepetirPlanManut(CStr(Objecto.Tag), Item.Text, RepFMP, Principal.Utilizador) Then

                            ' Relinks next-plan codes among the destination's copies. For each
                            ' pair where FMPs1's source next code is FMPs's source code, and
                            ' FMPs's own next code is also in RepFMP, the Fichas row holding
                            ' FMPs1's copy for this destination gets CodFicPrx set to FMPs's copy.
                            ' With A→B→C all checked, A's copy is pointed at B's copy; B is not
                            ' updated here because C has no next plan in RepFMP.
                            For Each FMPs1 In RepFMP

                                For Each FMPs In RepFMP


                                    If (FMPs1.CodOrigemFichProxima = FMPs.CodOrigemFich) Then

                                        For Each FMPs2 In RepFMP

                                            If (FMPs.CodOrigemFichProxima = FMPs2.CodOrigemFich) Then
                                                objParam(0).Campo = "CodFicPrx"
                                                objParam(0).Tipo = DbType.String
                                                objParam(0).Valor = FMPs.CodDestinoFich
                                                Funções.BDActualizar("Fichas", objParam, "CodFicha_ = '" & Funções.FixString(FMPs1.CodDestinoFich) & "' AND CodObjeto = '" & Funções.FixString(Item.Text) & "'")
                                            End If
                                        Next

                                    End If
                                Next
                            Next


                            .ImageIndex = 0
                            ' The total after repeating is column 2 plus column 3, so 4 existing
                            ' plans and 3 added give 7; it is blank when either value is not
                            ' numeric.
                            .SubItems(4).Text = If(IsNumeric(.SubItems(2).Text) And IsNumeric(.SubItems(3).Text), CStr(CInt(.SubItems(2).Text) + CInt(.SubItems(3).Text)), "")
                            PlanosRepetidos += 1
                        Else
                            .ImageIndex = 1
                            PlanosNãoRepetidos += 1
                        End If

                        ' A 400 ms pause follows each Parque call, whether it succeeded or not;
                        ' grey rows are not delayed.
                        Threading.Thread.Sleep(400)

                    Else
                        .ImageIndex = 1
                        PlanosNãoRepetidos += 1
                    End If

                    Application.DoEvents()

                End With
            Next

            ' ValidarDados guarantees at least one row and each row adds to one counter, so the
            ' summary is always shown; each line appears only for a non-zero count.
            If PlanosRepetidos <> 0 Or PlanosNãoRepetidos <> 0 Then
                DscInvál = Funções.LoadString("F1908") & ":" & Environment.NewLine _
                & If(PlanosRepetidos <> 0, Environment.NewLine & " - " & PlanosRepetidos & " " & Funções.LoadString("F2315"), "") _
                & If(PlanosNãoRepetidos <> 0, Environment.NewLine & " - " & PlanosNãoRepetidos & " " & Funções.LoadString("F2316"), "")

                MsgBox(DscInvál, MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the CodTipObj of an object, or an empty string when the object is missing, the field
    ''' is null or reading it throws. Two objects without a type therefore compare equal in the
    ''' callers' type checks.
    ''' </summary>
    Public Function TipoObjecto(ByVal CodObjecto As String) As String
        Dim Tipo As String = ""

        Using OBJ As DataSet = Funções.BDSelect("SELECT CodTipObj FROM Objectos WHERE CodObjeto = '" & Funções.FixString(CodObjecto) & "'")
            If OBJ.Tables.Count <> 0 Then
                If OBJ.Tables(0).Rows.Count <> 0 Then
                    Try
                        Tipo = CStr(If(Not OBJ.Tables(0).Rows.Item(0).IsNull("CodTipObj"), OBJ.Tables(0).Rows.Item(0)("CodTipObj"), ""))
                    Catch Exc As Exception
                    End Try
                End If
            End If
            OBJ.Clear()
        End Using
        Return Tipo
    End Function

    ''' <summary>
    ''' Checks run in this order: at least one plan checked, at least one destination row, then a
    ''' Yes/No confirmation that defaults to No. Grey destinations are not looked at, so a list made
    ''' only of grey rows still passes.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        If NroFMP = 0 Then
            MsgBox(Funções.LoadString("F2895"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Return False
        End If

        If LVObjectos.Items.Count = 0 Then
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2310", "F2309")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Return False
        End If

        If MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F2897", "F2896")), MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) <> MsgBoxResult.Yes Then
            Return False
        End If

        Return True

    End Function

    Public Sub VerificarRegBiblioteca()
        ' The flag is reset first and set as soon as one checked plan qualifies; the Not
        ' RegBiblioteca guard then stops further queries for the remaining rows.
        RegBiblioteca = False
        Dim CodigosFMP As String

        For Each ITEM1 In LVPlanosManutencao.Items
            Dim FMPArray As ListViewItem = CType(ITEM1, ListViewItem)

            If FMPArray.Checked And Not RegBiblioteca Then

                ' The first test looks for a non-empty CodPlnMan on the plan's Fichas row; Tag is
                ' concatenated unquoted, as a number.
                CodigosFMP = "SELECT CodPlnMan FROM Fichas WHERE UltAptFic = " & FMPArray.Tag & " " _
                                    & "AND NOT CodPlnMan IS NULL AND CodPlnMan <> ''"

                Using FMPs As DataSet = Funções.BDSelect(CodigosFMP)
                    If FMPs.Tables.Count <> 0 Then
                        If FMPs.Tables(0).Rows.Count <> 0 Then
                            RegBiblioteca = True
                        End If
                    End If

                    FMPs.Clear()
                End Using

                If Not RegBiblioteca Then
                    ' The second test runs only when the first failed: it looks for a task of the
                    ' plan with CodTipPrp 'B' whose Biblioteca entry has a non-empty CodTipObj.
                    CodigosFMP = "SELECT Biblioteca.CodTipObj FROM (TarefasFicha LEFT JOIN Biblioteca ON TarefasFicha.CodPlnMan = Biblioteca.CodPlnMan) " _
                                & "WHERE TarefasFicha.UltAptFic = " & FMPArray.Tag & " " _
                                & "AND TarefasFicha.CodTipPrp = 'B' " _
                                & "AND NOT Biblioteca.CodTipObj IS NULL AND Biblioteca.CodTipObj <> ''"

                    Using FMPs As DataSet = Funções.BDSelect(CodigosFMP)
                        If FMPs.Tables(0).Rows.Count <> 0 AndAlso FMPs.Tables.Count <> 0 Then
                            RegBiblioteca = True
                        End If

                        FMPs.Clear()
                    End Using

                End If
            End If
        Next
    End Sub

End Class
