' Shows a confirmation dialog that lists the Cadap cost records for the document code in
' CodGastos, and decides whether the user may confirm it. On load the form translates its
' captions, checks four access codes to enable CBCusto, builds seven columns and fills them
' through CarregarItensCusto. One ListViewSorter instance is shared by load, column clicks and
' reloads, so the chosen column and direction carry over. Sim_Click repeats the access check, may
' count records registered by another employee, and then either refuses with a message or confirms
' (for some products through ApagarPosto) before returning OK. CodGastos must be assigned before
' the form loads, because loading reads it.
Imports ObsaRen

Public Class ExcluirDocCusto
    ''' <summary>
    ''' Single sorter shared by Load, LVDocCusto_ColumnClick and CarregarItensCusto; its SortColumn
    ''' and Order persist across reloads of the list.
    ''' </summary>
    Dim CSListagem As New ListViewSorter

    ''' <summary>
    ''' Both helpers take Principal.Produto when the form is constructed; Funções supplies captions,
    ''' access checks and queries, and Propriedades supplies only the date format for the date
    ''' column.
    ''' </summary>
    Dim Funções As New Functions With {.Produto = Principal.Produto}
    Dim Propriedades As New Properties With {.Produto = Principal.Produto}

    ''' <summary>
    ''' Document key matched against Cadap.CodGastos in both queries; the caller sets it before the
    ''' form loads, since Load immediately fills the list from it.
    ''' </summary>
    Public CodGastos As String

    Public Sub New()
        ' Esta chamada é requerida pelo Windows Form Designer.
        InitializeComponent()
        ' Adicione qualquer inicialização após a chamada InitializeComponent().
        With Me.ImageList
            ' Indices follow insertion order: CarregarItensCusto uses 1 and 2 for "M" records, 3
            ' for "H", 4 for "O", and 5 and 6 for "A", so reordering these lines changes the icon
            ' each record type gets.
            .Images.Add("0", My.Resources.RegAbast)
            .Images.Add("1", My.Resources.RegArtigo)
            .Images.Add("2", My.Resources.RegAbastBloq)

            .Images.Add("3", My.Resources.RegMaoObra)

            .Images.Add("4", My.Resources.RegOutro)

            ' Same bitmaps as indices 0 and 2, giving "A" records indices of their own: 5 when not
            ' stored, 6 when stored.
            .Images.Add("5", My.Resources.RegAbast)
            .Images.Add("6", My.Resources.RegAbastBloq)
        End With
    End Sub

    'Utilizado para fechar o formulario com a tecla escape
    Private Sub ExcluirDocCusto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Assigning DialogResult closes a modal form, so Escape behaves the same as the Nao
        ' button.
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub ExcluirDocCusto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Verificação Acessos
        Dim CSAcessos As New List(Of Functions.Acesso)
        ' Load never reads Resultado after the access check; only the per-code ResAcesso flags
        ' decide whether the check box is enabled.
        Dim Resultado As Boolean = False

        'Load Idioma
        With Funções
            Me.Text = .LoadString("F0020")

            Me.CBCusto.Text = .LoadString("F3623")
            Me.Sim.Text = .LoadString("F0067")
            Me.Nao.Text = .LoadString("F0068")
        End With

        'Verificações de Acessos
        CSAcessos.Add(New Functions.Acesso With {.CodAcesso = "CST004", .ResAcesso = False})  'Sim
        ' Sim_Click builds the same four codes and applies a parallel decision, so the two lists
        ' must stay in step; FirstOrDefault returns Nothing for any code not added here.
        CSAcessos.Add(New Functions.Acesso With {.CodAcesso = "CST006", .ResAcesso = False})  'Consulta utilizador
        CSAcessos.Add(New Functions.Acesso With {.CodAcesso = "CST008", .ResAcesso = False})
        CSAcessos.Add(New Functions.Acesso With {.CodAcesso = "CST003", .ResAcesso = False})

        ' The flags read below are the ResAcesso values held in this list after VerificarAcessos
        ' returns.
        Funções.VerificarAcessos(Principal.Utilizador, CSAcessos, Resultado)

        ' CBCusto is enabled only for CST004 plus CST006, or for CST004 plus CST008 plus CST003;
        ' every other combination disables it.
        If CSAcessos.FirstOrDefault(Function(X) X.CodAcesso = "CST004").ResAcesso Then
            If CSAcessos.FirstOrDefault(Function(X) X.CodAcesso = "CST006").ResAcesso Then
                Me.CBCusto.Enabled = True
            ElseIf CSAcessos.FirstOrDefault(Function(X) X.CodAcesso = "CST008").ResAcesso Then
                If CSAcessos.FirstOrDefault(Function(X) X.CodAcesso = "CST003").ResAcesso Then
                    Me.CBCusto.Enabled = True
                Else
                    Me.CBCusto.Enabled = False
                End If
            Else
                Me.CBCusto.Enabled = False
            End If
        Else
            Me.CBCusto.Enabled = False
        End If

        ' Seven columns follow, in the order CarregarItensCusto adds its text and six subitems:
        ' classification, amount, date, classification order, object, company, account.
        Dim LWCustos As WindowsControl.ListViewMWW = Me.LVDocCusto

        With LWCustos
            .Columns.Add(Funções.LoadString("F0102"), 237, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0103"), 70, HorizontalAlignment.Right)
            .Columns.Add(Funções.LoadString("F0104"), 75, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0050"), 70, HorizontalAlignment.Left)
            ' For AWW and AWWE only the header caption of the fifth column differs; its content is
            ' the same object code.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                .Columns.Add(Funções.LoadString("F0617"), 70, HorizontalAlignment.Left)
            Else
                .Columns.Add(Funções.LoadString("F0051"), 70, HorizontalAlignment.Left)
            End If
            .Columns.Add(Funções.LoadString("F0105"), 70, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0054"), 70, HorizontalAlignment.Left)

            ' Create an instance of a column sorter and assign it 
            ' to the ListView control.
            Me.CSListagem.SortColumn = 2 'Coluna de ordenação
            ' Initial sort is by column 2 (the date) compared as a date, ascending; sorting here
            ' runs on an empty list, and the real ordering happens when CarregarItensCusto
            ' reattaches this sorter.
            Me.CSListagem.Data = True
            Me.CSListagem.Numeric = False
            Me.CSListagem.Order = SortOrder.Ascending 'Order de apresentação

            .ListViewItemSorter = Me.CSListagem
            .Sort()

            'Apresenta a seta na coluna de ordenação
            .SetSortIcon(Me.CSListagem.SortColumn, CType(Me.CSListagem.Order, ListViewExtensions.SortOrder))
        End With

        ' Called after the sorter is configured, because CarregarItensCusto reattaches
        ' Me.CSListagem and redraws its sort icon once the items are in.
        Call CarregarItensCusto()

        ' Focus starts on Nao, so the cancelling button is the one active when the dialog opens.
        Me.Nao.Select()
    End Sub

    Private Sub LVDocCusto_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVDocCusto.ColumnClick
        ' Determine whether the column is the same as the last column clicked.

        Me.CSListagem.Data = False
        ' Both type flags are reset on every click, so only column 1 (amount) is compared
        ' numerically and column 2 as a date; every other column is compared as text.
        Me.CSListagem.Numeric = False
        If e.Column = 1 Then
            Me.CSListagem.Numeric = True
        End If

        If e.Column = 2 Then
            Me.CSListagem.Data = True
        End If

        ' Example: after load the sort is on column 2 ascending; clicking the date header flips it
        ' to descending, and then clicking column 1 switches to column 1, ascending, numeric.
        If e.Column = Me.CSListagem.SortColumn Then
            ' Reverse the current sort direction for this column.
            If Me.CSListagem.Order = SortOrder.Ascending Then
                Me.CSListagem.Order = SortOrder.Descending
            Else
                Me.CSListagem.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            Me.CSListagem.SortColumn = e.Column
            Me.CSListagem.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        Me.LVDocCusto.ListViewItemSorter = Me.CSListagem
        ' The sorter is reassigned before Sort so the new column, order and type flags take
        ' effect.
        Me.LVDocCusto.Sort()

        'Apresenta a seta na coluna de ordenação
        Me.LVDocCusto.SetSortIcon(Me.CSListagem.SortColumn, CType(Me.CSListagem.Order, ListViewExtensions.SortOrder))
    End Sub

    Private Sub Nao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nao.Click
        ' Cancel closes the dialog without any check or query.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Sim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sim.Click
        'Verificação Acessos
        Dim CSAcessos As New List(Of Functions.Acesso)
        Dim InSQL As String = String.Empty
        ' Created up front so it can be disposed at the end on every path, even when it is never
        ' shown.
        Dim ApagarPosto As New ApagarPosto
        Dim Resultado As Boolean = False
        ' True is the refusal state: it leads to the F1114 or F4194 message, and each permitted
        ' case below sets it to False.
        Dim ApagarCusto As Boolean = True
        Dim RegOutroFuncionario As Boolean = False

        'Verificações de Acessos
        CSAcessos.Add(New Functions.Acesso With {.CodAcesso = "CST004", .ResAcesso = False})  'Sim
        CSAcessos.Add(New Functions.Acesso With {.CodAcesso = "CST006", .ResAcesso = False})  'Consulta utilizador
        CSAcessos.Add(New Functions.Acesso With {.CodAcesso = "CST008", .ResAcesso = False})
        CSAcessos.Add(New Functions.Acesso With {.CodAcesso = "CST003", .ResAcesso = False})

        Funções.VerificarAcessos(Principal.Utilizador, CSAcessos, Resultado)

        ' When Resultado is False the user may open RenovarPosto, but ApagarCusto stays True, so
        ' the refusal message still follows.
        If Resultado Then
            ' With CST004: a non-empty list proceeds only if CST006 is also granted, and an empty
            ' list always proceeds; the CST008 branch is never reached when CST004 is granted.
            If CSAcessos.FirstOrDefault(Function(X) X.CodAcesso = "CST004").ResAcesso Then
                If Me.LVDocCusto.Items.Count <> 0 Then
                    If CSAcessos.FirstOrDefault(Function(X) X.CodAcesso = "CST006").ResAcesso Then
                        ApagarCusto = False
                    End If
                End If

                If Me.LVDocCusto.Items.Count = 0 Then
                    ApagarCusto = False
                End If
            ElseIf CSAcessos.FirstOrDefault(Function(X) X.CodAcesso = "CST008").ResAcesso Then
                If Me.LVDocCusto.Items.Count <> 0 Then
                    If CSAcessos.FirstOrDefault(Function(X) X.CodAcesso = "CST003").ResAcesso Then
                        ApagarCusto = False

                        ' verificar se existem apontamentos pertencentes ao documento que foram registados por outro utilizador
                        InSQL = "SELECT COUNT(UltAptReg) AS Total FROM Cadap WHERE CodGastos = '" & Funções.FixString(Me.CodGastos) & "'" &
                                " AND (NOT CodRegFun IS NULL AND CodRegFun <> '' AND CodRegFun <> '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "

                        Using Ds As DataSet = Funções.BDSelect(InSQL)
                            If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                                ' If reading or converting Total throws, the exception is
                                ' discarded and the permission granted above stands.
                                Try
                                    If Not Ds.Tables(0).Rows(0).IsNull("Total") Then
                                        If CInt(Ds.Tables(0).Rows(0)("Total")) <> 0 Then
                                            ApagarCusto = True
                                            RegOutroFuncionario = True
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            End If

                            ' Clears the DataSet contents before Using disposes it.
                            Ds.Clear()
                        End Using
                    End If
                End If

                ' Applies to every case that reaches the CST008 branch, whatever the CST003
                ' result.
                If Me.LVDocCusto.Items.Count = 0 Then
                    ApagarCusto = False
                End If
            End If
        Else
            If MsgBox(Funções.LoadString("F5089"), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                Dim RenovarPosto As New RenovarPosto With {.Produto = Principal.Produto, .Funcionario = Principal.Utilizador}
                RenovarPosto.ShowDialog()
            End If
        End If


        ' Permitted path: confirmation is optional, and the form returns OK directly or through
        ' ApagarPosto.
        If Not ApagarCusto Then
            Dim Resp As MsgBoxResult

            ' The extra F3624 question, with No as its default button, is asked only when CBCusto
            ' is checked and the list has items; otherwise the answer counts as Yes.
            If Me.CBCusto.Checked And Me.LVDocCusto.Items.Count <> 0 Then
                Resp = MsgBox(Funções.LoadString("F3624"), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Funções.LoadString("F0020"))
            Else
                Resp = MsgBoxResult.Yes
            End If

            If Resp = MsgBoxResult.Yes Then
                ' Only AWW, IWW and MWW go through ApagarPosto (AWWE does not); the Tag marks this
                ' form as the caller and the user field is prefilled with the current employee
                ' code.
                If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                    With ApagarPosto
                        .Tag = "ExcluirDocCusto"
                        .Produto = Principal.Produto
                        .Utilizador.Text = Principal.Utilizador.CodFuncionario
                        .ShowDialog()
                        ' DoEvents lets pending window messages run after the modal dialog closes
                        ' and before its result is read.
                        Application.DoEvents()

                        ' Any result other than OK leaves this form open with its DialogResult
                        ' unchanged.
                        If .DialogResult = Windows.Forms.DialogResult.OK Then
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        End If
                    End With
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        Else
            ' RegOutroFuncionario is set only by the count query, so every other refusal shows
            ' F1114.
            If RegOutroFuncionario Then
                MsgBox(Funções.LoadString("F4194"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Else
                MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
        End If

        ' Disposed on every path, because it is created at the start whether or not it is shown.
        ApagarPosto.Dispose()
    End Sub

    ''' <summary>
    ''' Load the cost items into the items list (itensCusto)
    ''' </summary>
    Public Sub CarregarItensCusto()
        ' Rebuilds LVDocCusto from Cadap for CodGastos, builds a summary text per record type,
        ' hides stored records with no net quantity, then reattaches the shared sorter and updates
        ' the item count label.
        Dim InSQL As String = String.Empty
        Dim ItensCusto As New List(Of ListViewItem) 'Lista de apontamentos a apresentar
        ' Reused across rows; only the "A" and "M" branches set it, and they set it before reading
        ' it.
        Dim Informacao As Double = 0
        ' Reset to True for each row; only the "A" and "M" branches can clear it.
        Dim ApresentarDados As Boolean = True
        Dim StrInfor As String = String.Empty

        Me.LVDocCusto.Items.Clear()
        ' The sorter is detached while filling and reattached at the end, which sorts all the new
        ' items in one pass under BeginUpdate/EndUpdate.
        Me.LVDocCusto.ListViewItemSorter = Nothing
        Me.LVDocCusto.BeginUpdate()

        ' LEFT JOIN keeps records with no matching Funcionario row, leaving NomFunCnr null; the
        ' ORDER BY only sets the insertion order, because the reattached sorter reorders the list
        ' afterwards.
        InSQL = "SELECT Cadap.UltAptReg, Cadap.CodTipReg, Cadap.DatAptReg, Cadap.CodAptReg, Cadap.DscAptReg, Cadap.CodArtigo, Cadap.DscArtigo, " &
                "Cadap.UndArtigo, Cadap.QtdArtigo, Cadap.QtdArtDev, Cadap.CodFunCnr, Funcionario.NomFunCnr, Cadap.TotMaobra, Cadap.CodFactor, " &
                "Cadap.ObjRegAtu, Cadap.ValAptReg, Cadap.FlgTipEnt, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodCenCst, Cadap.CodCliNte, " &
                "Cadap.CodConta_, Cadap.FlgArmaze " &
                "FROM (Cadap LEFT JOIN Funcionario ON Cadap.CodFunCnr = Funcionario.CodFunCnr) WHERE Cadap.CodGastos = '" & Funções.FixString(Me.CodGastos) & "' ORDER BY Cadap.DatAptReg"

        Using Ds As DataSet = Funções.BDSelect((InSQL))
            If Ds.Tables.Count <> 0 Then
                Try
                    For Each Dr As DataRow In Ds.Tables(0).Rows
                        ' Rows missing either part of the record key are skipped entirely.
                        If Not Dr.IsNull("CodTipReg") And Not Dr.IsNull("UltAptReg") Then
                            ApresentarDados = True

                            Dim Registo As New ListViewItem()
                            With Registo 'Registo
                                'Chave de apontamento
                                .Tag = Dr.Item("CodTipReg") & Dr.Item("UltAptReg")

                                'Classificação 
                                StrInfor = ""
                                ' Example "A" row: ObjRegAtu 12345, CodArtigo X1, DscArtigo Oil,
                                ' UndArtigo L, QtdArtigo 10, QtdArtDev 3 gives "12,345 - X1 - Oil
                                ' - L - 7.00", with the current culture's separators.
                                If .Tag.ToString.ToUpper.StartsWith("A") Then
                                    If Not Dr.IsNull("ObjRegAtu") Then
                                        StrInfor = CDbl(Dr.Item("ObjRegAtu")).ToString("#,##0")
                                    Else
                                        StrInfor = ""
                                    End If

                                    If Not Dr.IsNull("CodArtigo") Then
                                        If Dr.Item("CodArtigo") <> "" Then
                                            If StrInfor = "" Then
                                                StrInfor = Dr.Item("CodArtigo")
                                            Else
                                                StrInfor = StrInfor & " - " & Dr.Item("CodArtigo")
                                            End If

                                            If Not Dr.IsNull("DscArtigo") Then
                                                If Dr.Item("DscArtigo") <> "" Then
                                                    StrInfor = StrInfor & " - " & Dr.Item("DscArtigo")
                                                End If
                                            End If

                                            If Not Dr.IsNull("UndArtigo") Then
                                                If Dr.Item("UndArtigo") <> "" Then
                                                    StrInfor = StrInfor & " - " & Dr.Item("UndArtigo")
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' Net quantity is issued minus returned, floored at zero: 10
                                    ' issued and 12 returned gives 0, not -2; a null QtdArtigo
                                    ' counts as 0.
                                    Informacao = CType(If(Not Dr.IsNull("QtdArtigo"), Dr.Item("QtdArtigo"), 0), Double)
                                    If Not Dr.IsNull("QtdArtDev") Then
                                        If Informacao - CDbl(Dr.Item("QtdArtDev")) >= 0 Then
                                            Informacao = Informacao - CDbl(Dr.Item("QtdArtDev"))
                                        Else
                                            Informacao = 0
                                        End If
                                    End If

                                    If StrInfor = "" Then
                                        StrInfor = Informacao.ToString("#,##0.00")
                                    Else
                                        StrInfor = StrInfor & " - " & Informacao.ToString("#,##0.00")
                                    End If

                                    ' A null FlgArmaze counts as not stored; stored rows are drawn
                                    ' gray with image 6, others with image 5.
                                    Dim Armazenado As Boolean = CType(If(Not Dr.IsNull("FlgArmaze"), Dr.Item("FlgArmaze"), False), Boolean)
                                    If Armazenado Then
                                        .ForeColor = Drawing.Color.Gray
                                        .ImageIndex = 6
                                    Else
                                        .ForeColor = Drawing.SystemColors.ControlText
                                        .ImageIndex = 5
                                    End If

                                    ' A stored record with no net quantity is still built but
                                    ' never added to the list.
                                    If Armazenado And Informacao = 0 Then
                                        ApresentarDados = False
                                    End If
                                End If

                                ' "H" text is employee code and name, then TotMaobra with two
                                ' decimals, then CodFactor rounded to a whole number (1.6 shows as
                                ' "2"); parts that are missing are dropped without leaving a
                                ' separator.
                                If .Tag.ToString.ToUpper.StartsWith("H") Then
                                    'Classificação 
                                    If Not Dr.IsNull("CodFunCnr") Then
                                        If Dr.Item("CodFunCnr") <> "" Then
                                            StrInfor = Dr.Item("CodFunCnr")
                                            If Not Dr.IsNull("NomFunCnr") Then
                                                If Dr.Item("NomFunCnr") <> "" Then
                                                    StrInfor = StrInfor & " - " & Dr.Item("NomFunCnr")
                                                End If
                                            End If
                                        End If
                                    End If

                                    'Total maobra
                                    If Not Dr.IsNull("TotMaobra") Then
                                        If StrInfor = "" Then
                                            StrInfor = CDbl(Dr.Item("TotMaobra")).ToString("#,##0.00")
                                        Else
                                            StrInfor = StrInfor & " - " & CDbl(Dr.Item("TotMaobra")).ToString("#,##0.00")
                                        End If
                                    End If

                                    If Not Dr.IsNull("CodFactor") Then
                                        If StrInfor = "" Then
                                            StrInfor = CDbl(Dr.Item("CodFactor")).ToString("##0")
                                        Else
                                            StrInfor = StrInfor & " - " & CDbl(Dr.Item("CodFactor")).ToString("##0")
                                        End If
                                    End If

                                    .ImageIndex = 3
                                End If

                                ' Same layout and quantity rule as "A", but without the ObjRegAtu
                                ' prefix; images 2 (stored) and 1 (not stored).
                                If .Tag.ToString.ToUpper.StartsWith("M") Then
                                    'Classificação 
                                    If Not Dr.IsNull("CodArtigo") Then
                                        If Dr.Item("CodArtigo") <> "" Then
                                            StrInfor = Dr.Item("CodArtigo")
                                            If Not Dr.IsNull("DscArtigo") Then
                                                If Dr.Item("DscArtigo") <> "" Then
                                                    StrInfor = StrInfor & " - " & Dr.Item("DscArtigo")
                                                End If
                                            End If

                                            If Not Dr.IsNull("UndArtigo") Then
                                                If Dr.Item("UndArtigo") <> "" Then
                                                    StrInfor = StrInfor & " - " & Dr.Item("UndArtigo")
                                                End If
                                            End If
                                        End If
                                    End If

                                    ' Same clamping as for "A": the net never goes below zero.
                                    Informacao = CType(If(Not Dr.IsNull("QtdArtigo"), Dr.Item("QtdArtigo"), 0), Double)
                                    If Not Dr.IsNull("QtdArtDev") Then
                                        If Informacao - CDbl(Dr.Item("QtdArtDev")) >= 0 Then
                                            Informacao = Informacao - CDbl(Dr.Item("QtdArtDev"))
                                        Else
                                            Informacao = 0
                                        End If
                                    End If

                                    If StrInfor = "" Then
                                        StrInfor = Informacao.ToString("#,##0.00")
                                    Else
                                        StrInfor = StrInfor & " - " & Informacao.ToString("#,##0.00")
                                    End If

                                    Dim Armazenado As Boolean = CType(If(Not Dr.IsNull("FlgArmaze"), Dr.Item("FlgArmaze"), False), Boolean)
                                    If Armazenado Then
                                        .ForeColor = Drawing.Color.Gray
                                        .ImageIndex = 2
                                    Else
                                        .ForeColor = Drawing.SystemColors.ControlText
                                        .ImageIndex = 1
                                    End If

                                    ' As for "A", a stored "M" record with zero net quantity is
                                    ' left out of the list.
                                    If Armazenado And Informacao = 0 Then
                                        ApresentarDados = False
                                    End If
                                End If

                                ' "O" text is the record code, plus its description when one is
                                ' present; the image is 4.
                                If .Tag.ToString.ToUpper.StartsWith("O") Then
                                    'Classificação
                                    If Not Dr.IsNull("CodAptReg") Then
                                        If Dr.Item("CodAptReg") <> "" Then
                                            StrInfor = Dr.Item("CodAptReg")
                                            If Not Dr.IsNull("DscAptReg") Then
                                                If Dr.Item("DscAptReg") <> "" Then
                                                    StrInfor = StrInfor & " - " & Dr.Item("DscAptReg")
                                                End If
                                            End If
                                        End If
                                    End If

                                    .ImageIndex = 4
                                End If

                                'Classificação 
                                .Text = StrInfor

                                'Montante
                                If Not Dr.IsNull("ValAptReg") Then
                                    ' The subitem shows formatted text and keeps the raw value in
                                    ' its Tag; a null amount shows "0.00" with Tag 0.
                                    .SubItems.Add(CDbl(Dr.Item("ValAptReg")).ToString("#,##0.00"))
                                    .SubItems(1).Tag = Dr.Item("ValAptReg")
                                Else
                                    .SubItems.Add(CDbl(0).ToString("#,##0.00"))
                                    .SubItems(1).Tag = 0
                                End If

                                'Data
                                If Not Dr.IsNull("DatAptReg") Then
                                    ' Dates use the format from Propriedades; a null date leaves
                                    ' the cell empty.
                                    .SubItems.Add(CType(Dr.Item("DatAptReg"), Date).ToString(Me.Propriedades.DateFormat))
                                Else
                                    .SubItems.Add("")
                                End If

                                'Ordem de classificação
                                .SubItems.Add(If(Not Dr.IsNull("CodOrdClb"), Dr.Item("CodOrdClb"), ""))

                                'Objeto
                                .SubItems.Add(If(Not Dr.IsNull("CodObjeto"), Dr.Item("CodObjeto"), ""))

                                'Empresa
                                StrInfor = ""
                                ' FlgTipEnt "I" shows the cost centre and "E" the client code,
                                ' case-insensitively; null or any other flag leaves the company
                                ' cell empty.
                                If Not Dr.IsNull("FlgTipEnt") AndAlso Dr.Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                    'Centro de custos
                                    StrInfor = If(Not Dr.IsNull("CodCenCst"), Dr.Item("CodCenCst"), "")
                                ElseIf Not Dr.IsNull("FlgTipEnt") AndAlso Dr.Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                    StrInfor = If(Not Dr.IsNull("CodCliNte"), Dr.Item("CodCliNte"), "")
                                End If
                                .SubItems.Add(StrInfor)


                                'Conta
                                .SubItems.Add(If(Not Dr.IsNull("CodConta_"), Dr.Item("CodConta_"), ""))

                                ' Only rows that passed the stored and zero-quantity filter are
                                ' collected.
                                If ApresentarDados Then ItensCusto.Add(Registo)
                            End With
                        End If
                    Next

                    ' Items are added once after the loop; if any row throws, nothing is added and
                    ' the Erro form shows the exception message.
                    Me.LVDocCusto.Items.AddRange(ItensCusto.ToArray())
                Catch ex As Exception
                    With New Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            ' Clears the DataSet contents before Using disposes it.
            Ds.Clear()
        End Using

        'Contador itens
        If LVDocCusto.Items.Count <> 0 Then
            ' The label shows the count followed by the F0101 caption, and is blank when the list
            ' is empty.
            LBItensCusto.Text = LVDocCusto.Items.Count & " " & Funções.LoadString("F0101")
        Else
            LBItensCusto.Text = ""
        End If

        ' Reattaching the sorter sorts the new items by the column and direction kept from Load or
        ' the last header click.
        Me.LVDocCusto.ListViewItemSorter = Me.CSListagem
        Me.LVDocCusto.SetSortIcon(Me.CSListagem.SortColumn, CType(Me.CSListagem.Order, ListViewExtensions.SortOrder))

        ' EndUpdate closes the BeginUpdate from the start; RedimListView is called afterwards,
        ' once the items are in place.
        Me.LVDocCusto.EndUpdate()
        Funções.RedimListView(Me.LVDocCusto)
    End Sub

End Class
