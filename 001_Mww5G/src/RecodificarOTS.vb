' Shows a list of work orders, lets the user pick a series, and recodes every listed order into
' that series. The caller puts the orders in the public DS; on Load, CarregarTiposOT fills the
' series combo box and CarregarOT turns DS into list rows and then clears DS. Picking a series
' previews each row's new code in column 1. OK runs ValidarDados and then
' RecodificarOrdensTrabalho, which writes each new code to Calibra and then to the related tables,
' always matching on the old code.
Imports System.ComponentModel
Imports Microsoft.VisualBasic.Strings

Public Class RecodificarOTS

#Region " Declarações "

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sort settings are set in Load, but the sorter is only attached in CarregarOT after all rows
    ''' are added, so rows are not re-sorted on each insert.
    ''' </summary>
    Private ReadOnly CSOT As New ObsaRen.ListViewSorter
    Private ReadOnly DscParam As New ObsaRen.DscParametros
    ''' <summary>
    ''' Every helper gets the product from Principal.Produto, and the same value picks between
    ''' product-specific labels in Load.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    Private ReadOnly Trabalhos As New ObsaRen.Trabalhos With {.Produto = Principal.Produto}
    ''' <summary>
    ''' DS is read only by CarregarOT, which runs during Load, so it must hold the orders before the
    ''' form is shown; Cancel, Escape and a successful OK clear it as well.
    ''' </summary>
    Public DS As New DataSet

#End Region

#Region " Construtor "

    Public Sub New()
        InitializeComponent()

        ' Images are appended in key order, so their position is the ImageIndex used in
        ' CarregarOT: 0 green, 1 yellow, 2 red, 3 in progress, 4 past deadline, 5 finished, 6
        ' closed, 7 inactive object, 8 orange.
        Dim IL As ImageList = ImageList
        IL.Images.Add("0", My.Resources.OTVerde)
        IL.Images.Add("1", My.Resources.OTAmarela)
        IL.Images.Add("2", My.Resources.OTVermelha)
        IL.Images.Add("3", My.Resources.OTEmCurso)
        IL.Images.Add("4", My.Resources.OTDataLimite)
        IL.Images.Add("5", My.Resources.OTTerminada)
        IL.Images.Add("6", My.Resources.OTEncerrada)
        IL.Images.Add("7", My.Resources.ObjectoInactivo)
        IL.Images.Add("8", My.Resources.OTLaranja)
    End Sub

#End Region

#Region " Eventos "
#Region " Formulário "

    ''' <summary>
    ''' Escape gives the same result as the Cancel button: DS is emptied and the dialog closes with
    ''' Cancel.
    ''' </summary>
    Private Sub RecodificarOTS_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DS.Clear()
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub RecodificarOTS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Atribuição das Etiquetas a campos do Form
        With Funções
            Me.Text = .LoadString("F3675")
            ' The explanatory text depends on the product: "AWW" and "AWWE" get F3677, every other
            ' product gets F3676.
            Texto.Text = .LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F3677", "F3676"))
            LBSerie.Text = .LoadString("F3055")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        'Formata o ListView
        With LVOT
            ' Clear removes the columns as well as the items, so the eight columns are rebuilt
            ' here. Their order is fixed: 0 current code, 1 new code, 2 description, 3 object, 4
            ' status, 5 scheduled date, 6 start, 7 end. Later code addresses SubItems(1) by that
            ' index.
            .Clear()
            .View = View.Details
            .Columns.Add(Funções.LoadString("F3678"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F3679"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0137"), 205, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0105"), 110, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0095"), 90, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0417"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0123"), 80, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0124"), 80, HorizontalAlignment.Left)
        End With

        'Atribui informação ao ListViewSorter
        With CSOT
            .Data = True
            .Numeric = False
            ' Column 5 is the scheduled date, so the list first opens ordered by that date,
            ' ascending.
            .SortColumn = 5
            .Order = Windows.Forms.SortOrder.Ascending
        End With
        LVOT.SetSortIcon(CSOT.SortColumn, CSOT.Order)

        'Carrega Séries dos Tipos de OT e Ordens Trabalho
        CarregarTiposOT()
        ' Types must be loaded first. Column 1 stays blank after CarregarOT until a series is
        ' picked, because no combo item is selected yet.
        CarregarOT()
    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        DS.Clear()
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub CBSerie_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBSerie.SelectedIndexChanged
        ' Indice is the first free number of the chosen series, as returned by CalcularCódigoOT.
        ' It only advances for rows that receive a new number.
        Dim Indice As Integer = -1

        If CBSerie.SelectedIndex <> -1 Then
            Indice = Funções.CalcularCódigoOT(CBSerie.Text)
        End If

        ' Numbers are given in the current display order. For example, with series "MAN", Indice
        ' 42, and rows "MAN-000010", "X-7" and "Y-3", the new codes are "MAN-000010", "MAN-000042"
        ' and "MAN-000043". The "000000" format pads to six digits; larger numbers simply print
        ' more digits.
        For Each Item As ListViewItem In LVOT.Items
            If CBSerie.SelectedIndex <> -1 Then
                If Item.Text.StartsWith(CBSerie.Text & "-") Then
                    Item.SubItems(1).Text = Item.Text
                Else
                    Item.SubItems(1).Text = CBSerie.Text & "-" & Indice.ToString("000000")
                    Indice += 1
                End If
            Else
                ' Without a series, the new codes are blanked, so ValidarDados and the update
                ' never see stale codes.
                Item.SubItems(1).Text = ""
            End If
        Next
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        ' On failure the form stays open and DS is kept, so the user can pick another series and
        ' try again.
        If RecodificarOrdensTrabalho() = True Then
            DS.Clear()
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

#End Region
#End Region

#Region " Métodos "

    ''' <summary>
    ''' Carregar as Ordens Trabalho para o ListView
    ''' </summary>
    Public Sub CarregarOT()
        'Declara variaveis
        Dim OTAlarmes As New ObsaRen.OTAlarme
        Dim Data As DateTime = Nothing
        Dim EstadoOT As String = String.Empty
        Dim Idioma As Integer = Propriedades.Idioma
        Dim lista As New List(Of ListViewItem)
        Dim DscObjecto As String = String.Empty

        'Altera o Cursor para WAIT
        Me.Cursor = Cursors.WaitCursor
        'Limpa a ListViewPesquisa
        LVOT.Items.Clear()
        ' The sorter is detached while rows are built. It is put back, and the sort applied once,
        ' after AddRange.
        LVOT.ListViewItemSorter = Nothing
        LVOT.BeginUpdate()

        LBOT.Text = ""
        'Efectua refresh
        Application.DoEvents()
        ' If there are no tables, the list stays empty, but DS is still cleared and the sorter
        ' restored below.
        If DS.Tables.Count <> 0 Then
            Try
                'Verifica se Tabela possui dados
                If DS.Tables(0).Rows.Count <> 0 Then OTAlarmes = Propriedades.OTAlarmes

                For Each Reader As DataRow In DS.Tables(0).Rows
                    ' Column 0 keeps the current code. It is the key used in every WHERE clause
                    ' during recodification.
                    Dim Item As New ListViewItem With {.Text = If(Not Reader.IsNull("CodOrdClb"), Reader("CodOrdClb"), "")}
                    ' This is a placeholder for the new code, which CBSerie_SelectedIndexChanged
                    ' fills in.
                    Item.SubItems.Add("")
                    Item.SubItems.Add(If(Not Reader.IsNull("DscOrdClb"), Reader("DscOrdClb"), ""))

                    DscObjecto = ""
                    ' The object column is built as "code - description". An internal entity ("I")
                    ' then appends the cost centre, and an external one ("E") appends the client,
                    ' joined by " / ".
                    If Not Reader.IsNull("CodObjeto") AndAlso Reader("CodObjeto") <> "" Then
                        DscObjecto = Reader("CodObjeto") & If(Not Reader.IsNull("DscObjeto") AndAlso Reader("DscObjeto") <> "", " - " & Reader("DscObjeto"), "")
                    End If

                    If Not Reader.IsNull("FlgTipEnt") AndAlso Reader("FlgTipEnt").ToString.ToUpper = "I" Then
                        If Not Reader.IsNull("CodCenCst") AndAlso Reader("CodCenCst") <> "" Then
                            DscObjecto &= (If(DscObjecto <> "", " / ", "") & Reader("CodCenCst") & DscParam.DscCentroCusto(Reader, Idioma, True))
                        End If
                    ElseIf Not Reader.IsNull("FlgTipEnt") AndAlso Reader("FlgTipEnt").ToString.ToUpper = "E" Then
                        If Not Reader.IsNull("CodCliNte") AndAlso Reader("CodCliNte") <> "" Then
                            DscObjecto &= (If(DscObjecto <> "", " / ", "") & Reader("CodCliNte") & If(Not Reader.IsNull("NomeCliente") AndAlso Reader("NomeCliente") <> "", " - " & Reader("NomeCliente"), ""))
                        End If
                    End If
                    Item.SubItems.Add(DscObjecto)

                    ' The uppercased status drives the icons, the date columns and the Tag.
                    ' DscObjecto is then reused to hold the status label.
                    EstadoOT = If(Not Reader.IsNull("StaOrdClb"), Reader("StaOrdClb").ToString.ToUpper(), "")

                    DscObjecto = ""

                    'Estado da Ordem Trabalho
                    If Not Reader.IsNull("StaOrdClb") Then
                        ' A status code other than these five leaves the status column blank, but
                        ' its Tag still holds the code.
                        Select Case Reader("StaOrdClb").ToString.ToUpper
                            Case "PR"
                                DscObjecto = Funções.LoadString("F0417")
                            Case "EM"
                                DscObjecto = Funções.LoadString("F0418")
                            Case "HI"
                                DscObjecto = Funções.LoadString("F2943")
                            Case "TM"
                                DscObjecto = Funções.LoadString("F0419")
                            Case "NR"
                                DscObjecto = Funções.LoadString("F2349")
                        End Select
                    End If
                    Item.Tag = EstadoOT
                    Item.SubItems.Add(DscObjecto)

                    'Data Programada
                    Data = If(Not Reader.IsNull("DatProClb"), Reader("DatProClb"), Nothing)
                    Item.SubItems.Add(If(Data <> #12:00:00 AM#, Data.ToString(Propriedades.DateFormat), ""))

                    ' Only planned orders get an alarm icon. A colour other than these four leaves
                    ' ImageIndex at its default.
                    If EstadoOT = "PR" Then
                        Dim OTPeriodicidade As New ObsaRen.OTPeriodicidade With {
                            .DataProgramada = Data,
                            .DataUltima = If(Not Reader.IsNull("DatUltClb"), Reader("DatUltClb"), Nothing),
                            .Sistematica = If(Not Reader.IsNull("FlgPlando") AndAlso Reader("FlgPlando") AndAlso Not Reader.IsNull("FlgSistem") AndAlso Reader("FlgSistem"), True, False),
                            .UnidadeCalendario = If(Not Reader.IsNull("PrdOrdClb"), Reader("PrdOrdClb"), 0),
                            .PeriodicidadeCalendario = If(Not Reader.IsNull("NroPrdClb"), Reader("NroPrdClb"), 0),
                            .PeriodicidadeRegistos = If(Not Reader.IsNull("NroPrdReg"), Reader("NroPrdReg"), 0),
                            .FMD = If(Not Reader.IsNull("ObjFunDia"), Reader("ObjFunDia"), 0)
                        }
                        Dim Cor As Color = Trabalhos.VerificarOTAlarme(OTAlarmes, OTPeriodicidade)

                        If Cor = Color.Green Then
                            Item.ImageIndex = 0
                        ElseIf Cor = Color.Yellow Then
                            Item.ImageIndex = 1
                        ElseIf Cor = Color.Orange Then
                            Item.ImageIndex = 8
                        ElseIf Cor = Color.Red Then
                            Item.ImageIndex = 2
                        End If
                    End If

                    'Data Início
                    Data = #12:00:00 AM#
                    ' The start date is shown only for orders that have left planning, meaning
                    ' neither PR nor NR.
                    If EstadoOT <> "PR" And EstadoOT <> "NR" Then
                        Data = If(Not Reader.IsNull("DatIniClb"), Reader("DatIniClb"), Nothing)
                    End If
                    Item.SubItems.Add(If(Data <> #12:00:00 AM#, Data.ToString(Propriedades.DateFormat), ""))

                    'Data Fim
                    Data = #12:00:00 AM#
                    ' The end date is shown only for finished (TM) or closed (HI) orders.
                    If EstadoOT = "TM" Or EstadoOT = "HI" Then
                        Data = If(Not Reader.IsNull("DatFimClb"), Reader("DatFimClb"), Nothing)
                    End If
                    Item.SubItems.Add(If(Data <> #12:00:00 AM#, Data.ToString(Propriedades.DateFormat), ""))

                    ' PR is not listed here, so planned orders keep their alarm icon and default
                    ' colour. Any status not listed and not empty also keeps its defaults.
                    Select Case EstadoOT
                        Case "EM"
                            Item.ForeColor = SystemColors.WindowText
                            Data = If(Not Reader.IsNull("DatLimExe"), Reader("DatLimExe"), Nothing)
                            ' An in-progress order shows the deadline icon (4) only when a limit
                            ' date exists and has already passed. Otherwise it shows 3.
                            Item.ImageIndex = If(Data <> #12:00:00 AM# And Data <= Now, 4, 3)
                        Case "TM"
                            Item.ForeColor = SystemColors.WindowText
                            Item.ImageIndex = 5
                        Case "HI"
                            Item.ForeColor = Color.Gray
                            Item.ImageIndex = 6
                        Case "NR"
                            Item.ForeColor = SystemColors.WindowText
                            Item.ImageIndex = 7
                        Case ""
                            Item.ForeColor = SystemColors.WindowText
                            Item.ImageIndex = -1
                    End Select

                    lista.Add(Item)
                Next

                ' Rows are added in one call after the loop. If an exception occurs mid-loop, none
                ' of the rows built so far reach the list.
                LVOT.Items.AddRange(lista.ToArray)
            Catch ex As Exception
                ' Any read or conversion error is shown in the error dialog, and loading stops
                ' there.
                With New ObsaRen.Erro With {.Produto = Principal.Produto}
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        End If
        'Liberta o DataSet
        DS.Clear()

        'Atribui a propriedade ListViewItemSorter
        With LVOT
            .ListViewItemSorter = CSOT
            'Ordena o ListView
            .Sort()
            'Termina o processo de Update do ListView
            .EndUpdate()
            'Coloca o icon do sort
            .SetSortIcon(CSOT.SortColumn, CSOT.Order)
            'Apresenta o numero de Ordens Trabalho
            If .Items.Count <> 0 Then
                ' The count label stays empty when no orders were loaded.
                LBOT.Text = LVOT.Items.Count & " " & Funções.LoadString("F0432")
            End If
        End With

        'Redimensiona o colunas do Listview
        Funções.RedimListView(LVOT)
        'Altera o Cursor para DEFAULT
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Carregar Tipos de OT para a ComboBox
    ''' </summary>
    Public Sub CarregarTiposOT()
        'Popula a ComboBox
        CBSerie.Sorted = True
        ' With Sorted set, the combo box lists series alphabetically whatever order the query
        ' returns.
        CBSerie.Items.Clear()

        Dim strSQL As String
        ' The user code "CYBEREN" lists every OT type. Any other user lists only the types in
        ' their AcessosTiposOT rows.
        If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
            ' Each stored code is encrypted. Its decrypted value must begin with the user's code,
            ' and the rest is the series. For example, user "JS" and decrypted "JSMAN" give "MAN".
            strSQL = "SELECT CodTipClb FROM AcessosTiposOT WHERE CodUser__ = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "'"
            ' This local DS shadows the form's DS field, so the orders loaded for the list are not
            ' touched here.
            Using DS As DataSet = Funções.BDSelect(strSQL)
                If DS.Tables.Count <> 0 Then
                    ' Errors are swallowed, so the combo box may end up partly filled or empty
                    ' with no message.
                    Try
                        For Each CodOrdClb As DataRow In DS.Tables(0).Rows
                            If Not CodOrdClb.IsNull("CodTipClb") AndAlso CodOrdClb("CodTipClb") <> "" Then
                                Dim CodigoDesencriptado As String = Funções.Desencriptar(CodOrdClb("CodTipClb"))
                                If CodigoDesencriptado.StartsWith(Principal.Utilizador.CodFuncionario) Then
                                    CBSerie.Items.Add(CodigoDesencriptado.Substring(Principal.Utilizador.CodFuncionario.Length).ToString.ToUpper)
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using
        Else
            strSQL = "SELECT CodTipClb FROM TiposOT ORDER BY CodTipClb"
            Using DS As DataSet = Funções.BDSelect(strSQL)
                If DS.Tables.Count <> 0 Then
                    Try
                        For Each CodOrdClb As DataRow In DS.Tables(0).Rows
                            If Not CodOrdClb.IsNull("CodTipClb") AndAlso CodOrdClb("CodTipClb") <> "" Then _
                                CBSerie.Items.Add(CodOrdClb("CodTipClb").ToString.ToUpper)
                        Next
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Recodifica Ordens Trabalho
    ''' </summary>
    Public Function RecodificarOrdensTrabalho() As Boolean
        'Declaração de variáveis
        Dim Param(0) As ObsaRen.Functions.Param
        ' Parametros holds the three Calibra fields, and Param holds the single code field for
        ' related tables. Both arrays are refilled on every row.
        Dim Parametros(2) As ObsaRen.Functions.Param

        If ValidarDados() = True Then
            'Altera o Cursor para WAIT
            Me.Cursor = Cursors.WaitCursor

            OK.Enabled = False
            Application.DoEvents()

            'Processa o Array das Ordens Trabalho
            For Each ItemLV As ListViewItem In LVOT.Items
                'Actualiza Tabela Calibra
                Parametros(0).Campo = "UltOrdClb"
                Parametros(0).Tipo = DbType.Double
                ' The numeric part of the new code is stored as the last number. For example,
                ' "MAN-000042" minus "MAN-" is "000042", which is numeric. When what remains is
                ' not numeric, an empty string is passed instead.
                Parametros(0).Valor = If(IsNumeric(ItemLV.SubItems(1).Text.Replace(CBSerie.Text & "-", "")), ItemLV.SubItems(1).Text.Replace(CBSerie.Text & "-", ""), "")

                Parametros(1).Campo = "CodOrdClb"
                Parametros(1).Tipo = DbType.String
                Parametros(1).Valor = ItemLV.SubItems(1).Text

                Parametros(2).Campo = "CodTipClb"
                Parametros(2).Tipo = DbType.String
                Parametros(2).Valor = CBSerie.Text

                ' Calibra is updated first, matching on the current code in column 0. Only if that
                ' succeeds are the related tables moved from the old code to the new one; their
                ' results are not checked.
                If Funções.BDActualizar("Calibra", Parametros, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'") = True Then
                    'Tabelas Relacionadas

                    Param(0).Campo = "CodOrdClb"
                    Param(0).Tipo = DbType.String
                    ' Every related table receives the same new code and is filtered by the same
                    ' old code.
                    Param(0).Valor = ItemLV.SubItems(1).Text

                    'Actualiza Tabela CalibraFunc
                    Funções.BDActualizar("CalibraFunc", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela AuxRepro
                    Funções.BDActualizar("AuxRepro", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela Cadap
                    Funções.BDActualizar("Cadap", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela CalibraPTs
                    Funções.BDActualizar("CalibraPTs", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela Indisponibilidades
                    Funções.BDActualizar("Indisponibilidades", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela ItReqCompra
                    Funções.BDActualizar("ItReqCompra", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela Leituras
                    Funções.BDActualizar("Leituras", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela LinksOts
                    Funções.BDActualizar("LinksOts", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela PrevisaoPlan
                    Funções.BDActualizar("PrevisaoPlan", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela Req_Saida
                    Funções.BDActualizar("Req_Saida", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela ReqEncItem
                    Funções.BDActualizar("ReqEncItem", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela ReqEncItemConsul
                    Funções.BDActualizar("ReqEncItemConsul", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela TarefasOts
                    Funções.BDActualizar("TarefasOts", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela TempMO
                    Funções.BDActualizar("TempMO", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                    'Actualiza Tabela WebOt
                    Funções.BDActualizar("WebOt", Param, "CodOrdClb = '" & Funções.FixString(ItemLV.Text) & "'")

                Else
                    ' When a Calibra update fails, the loop stops and the UI is restored. Rows
                    ' already recoded earlier in the loop stay changed.
                    Me.Cursor = Cursors.Default
                    OK.Enabled = True
                    Return False
                End If
            Next

            'Altera o Cursor para DEFAULT
            Me.Cursor = Cursors.Default

            OK.Enabled = True

            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Validar dados para Recodificação
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim strSQL As String = String.Empty

        ' A series must be chosen; otherwise the user is told and focus returns to the combo box.
        If CBSerie.SelectedIndex = -1 Then
            MsgBox(Funções.LoadString("F3054"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CBSerie.Focus()
            Return False
        Else
            'Cria a lista de Ordens Trabalho
            For Each Item As ListViewItem In LVOT.Items
                ' This builds one OR condition over all new codes. For two rows it gives
                ' "CodOrdClb = 'MAN-000042' OR CodOrdClb = 'MAN-000043' ".
                strSQL &= (If(strSQL = "", "", "OR ") & "CodOrdClb = '" & Funções.FixString(Item.SubItems(1).Text) & "' ")
            Next

            ' With an empty list there is nothing to check, and validation passes.
            If strSQL <> "" Then
                'Pesquisa se já existem Ordens Trabalho com o mesmo Código
                strSQL = "SELECT CodOrdClb FROM Calibra WHERE (" & strSQL & ")"
                Using DS As DataSet = Funções.BDSelect(strSQL)
                    ' Any existing Calibra row with one of the new codes blocks the whole batch.
                    If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
                        'Apresenta mensagem
                        MsgBox(Funções.LoadString("F1019"),
                               MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        ' Clearing the selection raises CBSerie_SelectedIndexChanged, which blanks
                        ' every new code, so the user must pick a series again.
                        CBSerie.SelectedIndex = -1
                        Application.DoEvents()
                        CBSerie.Focus()
                        Return False
                    End If
                    DS.Clear()
                End Using
            End If
        End If
        Return True
    End Function

#End Region

End Class
