' A modal dialog for printing orders: it picks a report type (Opção3 to Opção6, with CBResumo and
' CBGrupo choosing the grouping) and a destination (preview or printer), then OK_Click calls the
' matching print routine. On load, all captions come from Funções.LoadString and both combos are
' refilled while Alterar is False, so their change handlers do not fire. Descritivo holds free
' text typed through the Texto button and is cleared whenever the report choice changes.
' FiltroEncomendasSeleccionadas turns the rows selected in Principal.ListView into an OR filter on
' order numbers.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ImprimirEncomenda
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the components container
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.OpTodos = New System.Windows.Forms.RadioButton()
        Me.OpUm = New System.Windows.Forms.RadioButton()
        Me.GBRelatorio = New System.Windows.Forms.GroupBox()
        Me.CBResumo = New System.Windows.Forms.ComboBox()
        Me.Opção4 = New System.Windows.Forms.RadioButton()
        Me.CBGrupo = New System.Windows.Forms.ComboBox()
        Me.Opção5 = New System.Windows.Forms.RadioButton()
        Me.Opção6 = New System.Windows.Forms.RadioButton()
        Me.Opção3 = New System.Windows.Forms.RadioButton()
        Me.Texto = New System.Windows.Forms.Button()
        Me.GBListagem = New System.Windows.Forms.GroupBox()
        Me.ParaImpressora = New System.Windows.Forms.RadioButton()
        Me.ParaEcrã = New System.Windows.Forms.RadioButton()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.OpSel = New System.Windows.Forms.RadioButton()
        Me.GB1.SuspendLayout()
        Me.GBRelatorio.SuspendLayout()
        Me.GBListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.BackColor = System.Drawing.SystemColors.Control
        Me.GB1.Controls.Add(Me.OpSel)
        Me.GB1.Controls.Add(Me.OpTodos)
        Me.GB1.Controls.Add(Me.OpUm)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(400, 92)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'OpTodos
        '
        Me.OpTodos.AutoEllipsis = True
        Me.OpTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpTodos.Location = New System.Drawing.Point(18, 60)
        Me.OpTodos.Name = "OpTodos"
        Me.OpTodos.Size = New System.Drawing.Size(370, 17)
        Me.OpTodos.TabIndex = 2
        Me.OpTodos.TabStop = True
        Me.OpTodos.Text = "OpTodos"
        Me.OpTodos.UseVisualStyleBackColor = True
        '
        'OpUm
        '
        Me.OpUm.AutoEllipsis = True
        Me.OpUm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpUm.ForeColor = System.Drawing.Color.DarkBlue
        Me.OpUm.Location = New System.Drawing.Point(18, 20)
        Me.OpUm.Name = "OpUm"
        Me.OpUm.Size = New System.Drawing.Size(370, 17)
        Me.OpUm.TabIndex = 0
        Me.OpUm.TabStop = True
        Me.OpUm.Text = "OpUm"
        Me.OpUm.UseVisualStyleBackColor = True
        '
        'GBRelatorio
        '
        Me.GBRelatorio.Controls.Add(Me.CBResumo)
        Me.GBRelatorio.Controls.Add(Me.Opção4)
        Me.GBRelatorio.Controls.Add(Me.CBGrupo)
        Me.GBRelatorio.Controls.Add(Me.Opção5)
        Me.GBRelatorio.Controls.Add(Me.Opção6)
        Me.GBRelatorio.Controls.Add(Me.Opção3)
        Me.GBRelatorio.Location = New System.Drawing.Point(12, 112)
        Me.GBRelatorio.Name = "GBRelatorio"
        Me.GBRelatorio.Size = New System.Drawing.Size(400, 130)
        Me.GBRelatorio.TabIndex = 1
        Me.GBRelatorio.TabStop = False
        Me.GBRelatorio.Text = "Tipo Relatório"
        '
        'CBResumo
        '
        Me.CBResumo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBResumo.FormattingEnabled = True
        Me.CBResumo.Location = New System.Drawing.Point(128, 43)
        Me.CBResumo.Name = "CBResumo"
        Me.CBResumo.Size = New System.Drawing.Size(160, 21)
        Me.CBResumo.TabIndex = 2
        '
        'Opção4
        '
        Me.Opção4.AutoSize = True
        Me.Opção4.Location = New System.Drawing.Point(18, 45)
        Me.Opção4.Name = "Opção4"
        Me.Opção4.Size = New System.Drawing.Size(63, 17)
        Me.Opção4.TabIndex = 1
        Me.Opção4.TabStop = True
        Me.Opção4.Text = "Opção4"
        Me.Opção4.UseVisualStyleBackColor = True
        '
        'CBGrupo
        '
        Me.CBGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBGrupo.FormattingEnabled = True
        Me.CBGrupo.Location = New System.Drawing.Point(128, 93)
        Me.CBGrupo.Name = "CBGrupo"
        Me.CBGrupo.Size = New System.Drawing.Size(160, 21)
        Me.CBGrupo.TabIndex = 5
        '
        'Opção5
        '
        Me.Opção5.AutoSize = True
        Me.Opção5.Location = New System.Drawing.Point(18, 70)
        Me.Opção5.Name = "Opção5"
        Me.Opção5.Size = New System.Drawing.Size(63, 17)
        Me.Opção5.TabIndex = 3
        Me.Opção5.TabStop = True
        Me.Opção5.Text = "Opção5"
        Me.Opção5.UseVisualStyleBackColor = True
        '
        'Opção6
        '
        Me.Opção6.AutoSize = True
        Me.Opção6.Location = New System.Drawing.Point(18, 95)
        Me.Opção6.Name = "Opção6"
        Me.Opção6.Size = New System.Drawing.Size(63, 17)
        Me.Opção6.TabIndex = 4
        Me.Opção6.TabStop = True
        Me.Opção6.Text = "Opção6"
        Me.Opção6.UseVisualStyleBackColor = True
        '
        'Opção3
        '
        Me.Opção3.AutoSize = True
        Me.Opção3.Location = New System.Drawing.Point(18, 20)
        Me.Opção3.Name = "Opção3"
        Me.Opção3.Size = New System.Drawing.Size(63, 17)
        Me.Opção3.TabIndex = 0
        Me.Opção3.TabStop = True
        Me.Opção3.Text = "Opção3"
        Me.Opção3.UseVisualStyleBackColor = True
        '
        'Texto
        '
        Me.Texto.Location = New System.Drawing.Point(10, 330)
        Me.Texto.Name = "Texto"
        Me.Texto.Size = New System.Drawing.Size(75, 23)
        Me.Texto.TabIndex = 3
        Me.Texto.Text = "Texto"
        Me.Texto.UseVisualStyleBackColor = True
        '
        'GBListagem
        '
        Me.GBListagem.Controls.Add(Me.ParaImpressora)
        Me.GBListagem.Controls.Add(Me.ParaEcrã)
        Me.GBListagem.Location = New System.Drawing.Point(12, 252)
        Me.GBListagem.Name = "GBListagem"
        Me.GBListagem.Size = New System.Drawing.Size(400, 72)
        Me.GBListagem.TabIndex = 2
        Me.GBListagem.TabStop = False
        Me.GBListagem.Text = "Destino Listagem"
        '
        'ParaImpressora
        '
        Me.ParaImpressora.AutoSize = True
        Me.ParaImpressora.Location = New System.Drawing.Point(18, 40)
        Me.ParaImpressora.Name = "ParaImpressora"
        Me.ParaImpressora.Size = New System.Drawing.Size(60, 17)
        Me.ParaImpressora.TabIndex = 1
        Me.ParaImpressora.TabStop = True
        Me.ParaImpressora.Text = "Imprimir"
        Me.ParaImpressora.UseVisualStyleBackColor = True
        '
        'ParaEcrã
        '
        Me.ParaEcrã.AutoSize = True
        Me.ParaEcrã.Location = New System.Drawing.Point(18, 20)
        Me.ParaEcrã.Name = "ParaEcrã"
        Me.ParaEcrã.Size = New System.Drawing.Size(88, 17)
        Me.ParaEcrã.TabIndex = 0
        Me.ParaEcrã.TabStop = True
        Me.ParaEcrã.Text = "Pré-Visualizar"
        Me.ParaEcrã.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(256, 330)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(337, 330)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 5
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'OpSel
        '
        Me.OpSel.AutoEllipsis = True
        Me.OpSel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpSel.ForeColor = System.Drawing.Color.RoyalBlue
        Me.OpSel.Location = New System.Drawing.Point(18, 40)
        Me.OpSel.Name = "OpSel"
        Me.OpSel.Size = New System.Drawing.Size(370, 17)
        Me.OpSel.TabIndex = 1
        Me.OpSel.TabStop = True
        Me.OpSel.Text = "OpSel"
        Me.OpSel.UseVisualStyleBackColor = True
        '
        'ImprimirEncomenda
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(424, 362)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.Texto)
        Me.Controls.Add(Me.GBListagem)
        Me.Controls.Add(Me.GBRelatorio)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImprimirEncomenda"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Imprimir Encomenda"
        Me.GB1.ResumeLayout(False)
        Me.GBRelatorio.ResumeLayout(False)
        Me.GBRelatorio.PerformLayout()
        Me.GBListagem.ResumeLayout(False)
        Me.GBListagem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents OpUm As System.Windows.Forms.RadioButton
    Friend WithEvents OpTodos As System.Windows.Forms.RadioButton
    Friend WithEvents GBRelatorio As System.Windows.Forms.GroupBox
    Friend WithEvents Opção3 As System.Windows.Forms.RadioButton
    Friend WithEvents Opção5 As System.Windows.Forms.RadioButton
    Friend WithEvents Opção6 As System.Windows.Forms.RadioButton
    Friend WithEvents GBListagem As System.Windows.Forms.GroupBox
    Friend WithEvents ParaImpressora As System.Windows.Forms.RadioButton
    Friend WithEvents ParaEcrã As System.Windows.Forms.RadioButton
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Texto As System.Windows.Forms.Button
    Friend WithEvents CBGrupo As System.Windows.Forms.ComboBox
    Friend WithEvents Opção4 As System.Windows.Forms.RadioButton
    Friend WithEvents CBResumo As System.Windows.Forms.ComboBox
    Friend WithEvents OpSel As System.Windows.Forms.RadioButton

#Region "Atributos"

    ''' <summary>
    ''' Funções turns the code keys passed to LoadString into the text shown on every caption and
    ''' combo item.
    ''' </summary>
    Private ReadOnly Funções As New ObsaRen.Functions
    Private ReadOnly Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' Stays False while Load refills the combos, so their SelectedValueChanged handlers do not
    ''' force Opção4 or Opção6 on and do not clear Descritivo.
    ''' </summary>
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Free text from the Texto prompt; the option and combo handlers reset it to empty.
    ''' </summary>
    Private Descritivo As String = String.Empty

    ''' <summary>
    ''' Set by the caller before the form loads; Load strips every "///&lt;--&gt;///" marker from
    ''' it.
    ''' </summary>
    Public Condição As String = String.Empty
    Public Filtro As String

    Public OrdImprimir As ObsaRen.Functions.OrdemImp

#End Region

#Region "Forms"

    Private Sub ImprimirEncomenda_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Both helpers get the same Produto before any caption is loaded below.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        With Funções
            Text = .LoadString("F2815")

            GBRelatorio.Text = .LoadString("F0070")
            Opção3.Text = .LoadString("F2816")
            Opção4.Text = .LoadString("F2817") + ":"
            Opção5.Text = .LoadString("F0079")
            Opção6.Text = .LoadString("F0082") + ":"
            Texto.Text = .LoadString("F0071")

            GBListagem.Text = .LoadString("F0072")
            ParaEcrã.Text = .LoadString("F0073")
            ParaImpressora.Text = .LoadString("F0074")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        Condição = Condição.Replace("///<-->///", "")

        Alterar = False

        With Me.CBResumo
            ' Keeps the current selection across a reload: the first time Items is empty, so index
            ' 0 is used; later a chosen index, for example 3, is stored in Tag and selected again
            ' after the refill.
            .Tag = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0095"))
            .Items.Add(Funções.LoadString("F0013"))
            .Items.Add(Funções.LoadString("F0908"))
            .Items.Add(Funções.LoadString("F2663"))
            .Items.Add(Funções.LoadString("F0141"))
            .Items.Add(Funções.LoadString("F0054"))
            .SelectedIndex = CInt(.Tag)
        End With

        With Me.CBGrupo
            ' The seven items added here match Case 0 to 6 of the grouping switch in OK_Click, so
            ' their order must stay in step with it.
            .Tag = If(.Items.Count <> 0, .SelectedIndex, 0)
            .Items.Clear()
            .Items.Add(Funções.LoadString("F0095"))
            .Items.Add(Funções.LoadString("F0013"))
            .Items.Add(Funções.LoadString("F0908"))
            .Items.Add(Funções.LoadString("F2663"))
            .Items.Add(Funções.LoadString("F2670"))
            .Items.Add(Funções.LoadString("F2677"))
            .Items.Add(Funções.LoadString("F3437"))
            .SelectedIndex = CInt(.Tag)
        End With

        Alterar = True

        Descritivo = ""

        Me.OK.Select()
    End Sub

#End Region

#Region "Controlos"

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Opening the list implies a grouped detail report, so Opção6 is checked; Descritivo is
    ''' cleared only if it was not checked already.
    ''' </summary>
    Private Sub CBGrupo_DropDown(sender As Object, e As EventArgs) Handles CBGrupo.DropDown
        If Not Opção6.Checked Then
            Descritivo = ""
            Opção6.Checked = True
        End If
    End Sub

    Private Sub CBGrupo_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBGrupo.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            Opção6.Checked = True
        End If
    End Sub

    Private Sub CBResumo_DropDown(sender As Object, e As EventArgs) Handles CBResumo.DropDown
        If Not Opção4.Checked Then
            Descritivo = ""
            Opção4.Checked = True
        End If
    End Sub

    Private Sub CBResumo_SelectedValueChanged(sender As Object, e As EventArgs) Handles CBResumo.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            Opção4.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' OK is disabled and a wait cursor shown while printing, so a second click cannot start
    ''' another run. The four options share one group box, so at most one block below runs; a combo
    ''' index outside its cases prints nothing.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.OK.Enabled = False

        If Me.Opção3.Checked Then ImprimirNotaEncomenda()

        If Me.Opção4.Checked Then
            Select Case CBResumo.SelectedIndex
                Case 0 : ImprimirResumoEstado()
                Case 1 : ImprimirResumoFornecedor()
                Case 2 : ImprimirResumoResponsavel()
                Case 3 : ImprimirResumoTipoEncomenda()
                Case 4 : ImprimirResumoCentroCusto()
                Case 5 : ImprimirResumoRubrica()
            End Select
        End If

        If Me.Opção5.Checked Then ImprimirListSimples()

        If Me.Opção6.Checked Then
            Select Case CBGrupo.SelectedIndex
                Case 0 : ImprimirListDetEstado()
                Case 1 : ImprimirListDetFornecedor()
                Case 2 : ImprimirListDetResponsavel()
                Case 3 : ImprimirListDetTipoEncomenda()
                Case 4 : ImprimirListDetLocalEntrega()
                Case 5 : ImprimirListDetCondPagamento()
                Case 6 : ImprimirListDetMoeda()
            End Select
        End If

        Me.OK.Enabled = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' When FecharRelatorios is set the dialog closes after printing; otherwise it stays open
        ' for another report.
        If Propriedades.FecharRelatorios Then Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Fires for both the button being unchecked and the one being checked, so any change of report
    ''' type drops the typed text.
    ''' </summary>
    Private Sub Opção3_CheckedChanged(sender As Object, e As EventArgs) Handles Opção3.CheckedChanged, Opção4.CheckedChanged, Opção5.CheckedChanged, Opção6.CheckedChanged
        Descritivo = ""
    End Sub

    ''' <summary>
    ''' The prompt is the checked option's caption, plus the combo text for the grouped options, for
    ''' example Opção4's caption followed by the chosen summary. A cancelled InputBox returns an
    ''' empty string, so Descritivo ends up empty.
    ''' </summary>
    Private Sub Texto_Click(sender As Object, e As EventArgs) Handles Texto.Click
        'º Pesquisar a Linha Pretendida
        Dim StrProcura As String = String.Empty

        If Opção3.Checked Then StrProcura = Opção3.Text
        If Opção4.Checked Then StrProcura = Opção4.Text + " " + CBResumo.Text
        If Opção5.Checked Then StrProcura = Opção5.Text
        If Opção6.Checked Then StrProcura = Opção6.Text + " " + CBGrupo.Text

        'º Pedir a Informação
        Descritivo = InputBox(StrProcura, Funções.LoadString("F0083"))
    End Sub

#End Region

#Region "Funções"

    ''' <summary>
    ''' The filter is built from the list rows selected at call time. With tags 5 and 7 the loop
    ''' gives "AND ({ReqEnc.UltRqcEnc} = 5 OR {ReqEnc.UltRqcEnc} = 7) ".
    ''' </summary>
    Private Function FiltroEncomendasSeleccionadas() As String
        Dim StrFiltro As String = "AND ("

        For Each Item As ListViewItem In Principal.ListView.SelectedItems()
            ' The first term is told apart by the string still equalling "AND ("; every later term
            ' gets an "OR " prefix.
            StrFiltro = StrFiltro + If(StrFiltro = "AND (", "", "OR ") + "{ReqEnc.UltRqcEnc} = " & Item.Tag & " "
        Next

        ' Trim drops the trailing space left by the last term before the parenthesis is closed.
        Return StrFiltro.Trim + ") "
    End Function

#End Region

End Class
