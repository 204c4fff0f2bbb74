' Part of a Windows Forms dialog for simple indicators. Its Load handler translates the captions,
' fills the period, result and applies-to lists, and prepares the list view. It then checks the
' form's Tag to open, calculate or create an indicator of kind E, O, P or T. The caller must set
' Tag before the form loads, because Tag picks both the window title and which Abrir, Calcular or
' Incluir routine runs. When the user closes a form opened to include an indicator,
' ApagarIndicador is tried, and the resulting DialogResult depends on whether it succeeds.
Imports ObsaRen
Imports ObsaRen.Functions

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Held False while Load refills CBAplica, then set back to True.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Load sets this to text ordering (Data and Numeric both False), ascending on column 0, yet
    ''' leaves LVIndicador with no ListViewItemSorter attached.
    ''' </summary>
    Private CSIndicador As New ListViewSorter
    Private DscParam As New DscParametros()
    ''' <summary>
    ''' Funções, Indicadores and Propriedades all receive Principal.Produto, so every one of them
    ''' works against the same product.
    ''' </summary>
    Private Funções As New Functions() With {.Produto = Principal.Produto}
    Private Indicadores As New ObsaRen.Indicadores() With {.Produto = Principal.Produto}
    Private Propriedades As New Properties() With {.Produto = Principal.Produto}
    Private CodTipoIndicador As String = String.Empty
    Private IncluirIndicador As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, so this fixed point replaces whatever position the
        ' designer gave PInicio.
        PInicio.Location = New System.Drawing.Point(790, 40)
    End Sub

    Private Sub RegIndSimples_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        ' When FechadoPeloUtilizador returns False, CloseReason.None is selected and Case Else
        ' does nothing, so only a close it accepts reaches the delete logic.
        Select Case If(FechadoPeloUtilizador(Me, e), e.CloseReason, CloseReason.None)
            Case CloseReason.UserClosing
                ' Matches IncluirIndE, IncluirIndO, IncluirIndP and IncluirIndT, which are the
                ' tags for a newly included indicator.
                If Me.Tag.ToString.StartsWith("IncluirInd") Then
                    ' A successful delete reports Cancel to the caller; a failed delete leaves
                    ' DialogResult at None instead.
                    If ApagarIndicador() Then
                        Me.DialogResult = DialogResult.Cancel
                    Else
                        Me.DialogResult = DialogResult.None
                    End If
                End If

            Case Else

        End Select
    End Sub

    Private Sub RegIndSimples_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        TIndManut.Stop()
        PBIndicador.Visible = False
        LBPBIndicador.Visible = False

        ' Copies the language from Propriedades into IdiomaFormula before any open or calculate
        ' routine runs.
        IdiomaFormula = Propriedades.Idioma

        ' Each caption comes from a LoadString key; labels get a trailing colon, while buttons and
        ' menu items do not.
        With Funções
            LBCodIndicador.Text = .LoadString("F0181") + ":"

            LBDscIndicador.Text = .LoadString("F0137") + ":"

            LBPeriodo.Text = .LoadString("F1902") + ":"

            LBFormula.Text = .LoadString("F1871") + ":"

            FormulaEditor.Text = .LoadString("F1871")

            LBResultado.Text = .LoadString("F1913") + ":"

            LBAplica.Text = .LoadString("F1313") + ":"

            Calcular.Text = .LoadString("F0989")

            Imprimir.Text = .LoadString("F0074")

            OK.Text = .LoadString("F0075")

            Cancelar.Text = .LoadString("F0076")

            Aplicar.Text = .LoadString("F0011")

            IncluirMenuItem.Text = .LoadString("F0047")

            ExcluirMenuItem.Text = .LoadString("F0089")

            AnalisesMenuItem.Text = .LoadString("F1115")

            CalcularMenuItem.Text = .LoadString("F0989")

            ImprimirMenuItem.Text = .LoadString("F0074")

        End With

        With CBPeriodo
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0556"))
            .Items.Add(Funções.LoadString("F1903"))
            .Items.Add(Funções.LoadString("F1904"))
            ' Tag is reset to -1 before the first item is selected.
            .Tag = -1
            .SelectedIndex = 0
        End With

        With CBResultado
            .Items.Clear()
            ' Index 0 joins the F0100 and F1905 texts with " + "; indexes 1 and 2 show each text
            ' alone, and index 3 shows F1450.
            .Items.Add(Funções.LoadString("F0100") + " + " + Funções.LoadString("F1905"))
            .Items.Add(Funções.LoadString("F0100"))
            .Items.Add(Funções.LoadString("F1905"))
            .Items.Add(Funções.LoadString("F1450"))
            .Tag = -1
            .SelectedIndex = 0
        End With

        With LVIndicador
            ' Clear also removes existing columns, so the two refresh routines start from a single
            ' 95-pixel column.
            .Clear()
            .View = View.Details
            .Columns.Add(Funções.LoadString("F1314"), 95, HorizontalAlignment.Left)

            CSIndicador.Data = False
            CSIndicador.Numeric = False
            CSIndicador.SortColumn = 0
            CSIndicador.Order = SortOrder.Ascending
            .ListViewItemSorter = Nothing

            ActualizarColunasListagem()
            ActualizarLinhasListagem()
        End With

        With CBAplica
            Alterar = False
            .Items.Clear()
            .Items.Add(Funções.LoadString("F1454"))
            .Items.Add(Funções.LoadString("F0236"))
            ' The third entry depends on the product: AWW or AWWE uses F1520, any other product
            ' uses F0196.
            .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")))
            .Items.Add(Funções.LoadString("F0220"))
            .Items.Add(Funções.LoadString("F0221"))
            .Items.Add(Funções.LoadString("F0322"))
            .Items.Add(Funções.LoadString("F0245"))
            .SelectedIndex = 0
            Alterar = True
        End With

        ' Tooltips 
        ToolTip.SetToolTip(Me.Analises, Funções.LoadString("F1115"))

        ' Print ordering is fixed to field CodAnlInd of table Analises, with order 1.
        OrdemImprimir.Tabela = "Analises"
        OrdemImprimir.Campo = "CodAnlInd"
        OrdemImprimir.Ordem = 1

        ' Each Tag test is a separate exact comparison and the values all differ, so at most one
        ' branch runs. Every branch disables Aplicar.
        If Me.Tag = "AbrirIndE" Then
            Text = Funções.LoadString("F1303")
            AbrirIndE()
            Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirIndO" Then
            Text = Funções.LoadString("F1304")
            AbrirIndO()
            Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirIndP" Then
            Text = Funções.LoadString("F1914")
            AbrirIndP()
            Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirIndT" Then
            Text = Funções.LoadString("F1305")
            AbrirIndT()
            Aplicar.Enabled = False
        End If

        ' Calculate modes first call the matching Abrir routine, so CalcularIndE works on an
        ' indicator that is already loaded.
        If Me.Tag = "CalcularIndE" Then
            Text = Funções.LoadString("F1303")
            AbrirIndE()
            Aplicar.Enabled = False
            CalcularIndE()
        End If

        If Me.Tag = "CalcularIndO" Then
            Text = Funções.LoadString("F1304")
            AbrirIndO()
            Aplicar.Enabled = False
            CalcularIndO()
        End If

        If Me.Tag = "CalcularIndP" Then
            Text = Funções.LoadString("F1914")
            AbrirIndP()
            Aplicar.Enabled = False
            CalcularIndP()
        End If

        If Me.Tag = "CalcularIndT" Then
            Text = Funções.LoadString("F1305")
            AbrirIndT()
            Aplicar.Enabled = False
            CalcularIndT()
        End If

        If Me.Tag = "IncluirIndE" Then
            Text = Funções.LoadString("F1381")
            ' A failed IncluirInd only sets DialogResult to Cancel; the defaults below are still
            ' applied.
            If Not IncluirInd() Then DialogResult = Windows.Forms.DialogResult.Cancel

            CodIndicador.Tag = ""
            CBPeriodo.SelectedIndex = 0

            ' The year defaults to the current one, and period index 0 is already selected, so
            ' CalcularPeriodoAnalise works from those two values.
            Ano.Text = Now.Year

            CalcularPeriodoAnalise()

            Formula.Tag = ""
            Formula.Text = ""
            CBResultado.SelectedIndex = 0

            ' Puts the cursor in the code field, since that is what the user fills in first for a
            ' new indicator.
            ActiveControl = CodIndicador

            Aplicar.Enabled = False
        End If

        ' Same defaults as IncluirIndE; only the title key differs.
        If Me.Tag = "IncluirIndO" Then
            Text = Funções.LoadString("F1382")
            If Not IncluirInd() Then DialogResult = Windows.Forms.DialogResult.Cancel

            CodIndicador.Tag = ""
            CBPeriodo.SelectedIndex = 0

            Ano.Text = Now.Year

            CalcularPeriodoAnalise()

            Formula.Tag = ""
            Formula.Text = ""
            CBResultado.SelectedIndex = 0

            ActiveControl = CodIndicador

            Aplicar.Enabled = False
        End If

        ' Same defaults as IncluirIndE, titled with F1915.
        If Me.Tag = "IncluirIndP" Then
            Text = Funções.LoadString("F1915")
            If Not IncluirInd() Then DialogResult = Windows.Forms.DialogResult.Cancel

            CodIndicador.Tag = ""
            CBPeriodo.SelectedIndex = 0

            Ano.Text = Now.Year

            CalcularPeriodoAnalise()

            Formula.Tag = ""
            Formula.Text = ""
            CBResultado.SelectedIndex = 0

            ActiveControl = CodIndicador

            Aplicar.Enabled = False
        End If

        ' Same defaults as IncluirIndE, titled with F1383.
        If Me.Tag = "IncluirIndT" Then
            Text = Funções.LoadString("F1383")
            If Not IncluirInd() Then DialogResult = Windows.Forms.DialogResult.Cancel

            CodIndicador.Tag = ""
            CBPeriodo.SelectedIndex = 0

            Ano.Text = Now.Year

            CalcularPeriodoAnalise()

            Formula.Tag = ""
            Formula.Text = ""
            CBResultado.SelectedIndex = 0

            ActiveControl = CodIndicador

            Aplicar.Enabled = False
        End If

    End Sub

End Class
