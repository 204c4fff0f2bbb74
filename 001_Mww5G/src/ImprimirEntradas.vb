' Dialog that gathers report choices for printing entries: a scope pair (OpUm/OpTodos), four
' report-type options with two combo boxes, and a destination (preview or printer). On load,
' captions are filled through Funções.LoadString, and the form's Tag ("Entradas" or
' "EntradasArtigos") picks the caption set and the items of the grouping combo. Picking or opening
' a combo checks the radio option beside it and clears Descritivo. The Alterar flag mutes that
' reaction while the combos are refilled. On closing, rows in RelEntradaEtq keyed by each id held
' in Relatorios are deleted.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ImprimirEntradas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, since every control field is Nothing until it creates
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component container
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
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.OpTodos = New System.Windows.Forms.RadioButton
        Me.OpUm = New System.Windows.Forms.RadioButton
        Me.GBRelatorio = New System.Windows.Forms.GroupBox
        Me.CBGrupo = New System.Windows.Forms.ComboBox
        Me.CBEtiqueta = New System.Windows.Forms.ComboBox
        Me.Opcao4 = New System.Windows.Forms.RadioButton
        Me.Opcao2 = New System.Windows.Forms.RadioButton
        Me.Opcao3 = New System.Windows.Forms.RadioButton
        Me.Opcao1 = New System.Windows.Forms.RadioButton
        Me.Texto = New System.Windows.Forms.Button
        Me.GBListagem = New System.Windows.Forms.GroupBox
        Me.ParaImpressora = New System.Windows.Forms.RadioButton
        Me.ParaEcra = New System.Windows.Forms.RadioButton
        Me.OK = New System.Windows.Forms.Button
        Me.Cancelar = New System.Windows.Forms.Button
        Me.GB1.SuspendLayout()
        Me.GBRelatorio.SuspendLayout()
        Me.GBListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.BackColor = System.Drawing.SystemColors.Control
        Me.GB1.Controls.Add(Me.OpTodos)
        Me.GB1.Controls.Add(Me.OpUm)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(400, 72)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'OpTodos
        '
        Me.OpTodos.AutoEllipsis = True
        Me.OpTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpTodos.Location = New System.Drawing.Point(18, 40)
        Me.OpTodos.Name = "OpTodos"
        Me.OpTodos.Size = New System.Drawing.Size(370, 17)
        Me.OpTodos.TabIndex = 1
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
        Me.GBRelatorio.Controls.Add(Me.CBGrupo)
        Me.GBRelatorio.Controls.Add(Me.CBEtiqueta)
        Me.GBRelatorio.Controls.Add(Me.Opcao4)
        Me.GBRelatorio.Controls.Add(Me.Opcao2)
        Me.GBRelatorio.Controls.Add(Me.Opcao3)
        Me.GBRelatorio.Controls.Add(Me.Opcao1)
        Me.GBRelatorio.Location = New System.Drawing.Point(10, 92)
        Me.GBRelatorio.Name = "GBRelatorio"
        Me.GBRelatorio.Size = New System.Drawing.Size(400, 132)
        Me.GBRelatorio.TabIndex = 1
        Me.GBRelatorio.TabStop = False
        Me.GBRelatorio.Text = "Tipo Relatório"
        '
        'CBGrupo
        '
        Me.CBGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBGrupo.FormattingEnabled = True
        Me.CBGrupo.Location = New System.Drawing.Point(148, 93)
        Me.CBGrupo.MaxDropDownItems = 10
        Me.CBGrupo.Name = "CBGrupo"
        Me.CBGrupo.Size = New System.Drawing.Size(170, 21)
        Me.CBGrupo.TabIndex = 5
        '
        'CBEtiqueta
        '
        Me.CBEtiqueta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBEtiqueta.FormattingEnabled = True
        Me.CBEtiqueta.Location = New System.Drawing.Point(148, 43)
        Me.CBEtiqueta.MaxDropDownItems = 10
        Me.CBEtiqueta.Name = "CBEtiqueta"
        Me.CBEtiqueta.Size = New System.Drawing.Size(170, 21)
        Me.CBEtiqueta.TabIndex = 2
        '
        'Opcao4
        '
        Me.Opcao4.AutoSize = True
        Me.Opcao4.Location = New System.Drawing.Point(18, 95)
        Me.Opcao4.Name = "Opcao4"
        Me.Opcao4.Size = New System.Drawing.Size(63, 17)
        Me.Opcao4.TabIndex = 4
        Me.Opcao4.TabStop = True
        Me.Opcao4.Text = "Opção4"
        Me.Opcao4.UseVisualStyleBackColor = True
        '
        'Opcao2
        '
        Me.Opcao2.AutoSize = True
        Me.Opcao2.Location = New System.Drawing.Point(18, 45)
        Me.Opcao2.Name = "Opcao2"
        Me.Opcao2.Size = New System.Drawing.Size(63, 17)
        Me.Opcao2.TabIndex = 1
        Me.Opcao2.TabStop = True
        Me.Opcao2.Text = "Opção2"
        Me.Opcao2.UseVisualStyleBackColor = True
        '
        'Opcao3
        '
        Me.Opcao3.AutoSize = True
        Me.Opcao3.Location = New System.Drawing.Point(18, 70)
        Me.Opcao3.Name = "Opcao3"
        Me.Opcao3.Size = New System.Drawing.Size(63, 17)
        Me.Opcao3.TabIndex = 3
        Me.Opcao3.TabStop = True
        Me.Opcao3.Text = "Opção3"
        Me.Opcao3.UseVisualStyleBackColor = True
        '
        'Opcao1
        '
        Me.Opcao1.AutoSize = True
        Me.Opcao1.Location = New System.Drawing.Point(18, 20)
        Me.Opcao1.Name = "Opcao1"
        Me.Opcao1.Size = New System.Drawing.Size(63, 17)
        Me.Opcao1.TabIndex = 0
        Me.Opcao1.TabStop = True
        Me.Opcao1.Text = "Opção1"
        Me.Opcao1.UseVisualStyleBackColor = True
        '
        'Texto
        '
        Me.Texto.Location = New System.Drawing.Point(10, 312)
        Me.Texto.Name = "Texto"
        Me.Texto.Size = New System.Drawing.Size(75, 23)
        Me.Texto.TabIndex = 3
        Me.Texto.Text = "Texto"
        Me.Texto.UseVisualStyleBackColor = True
        '
        'GBListagem
        '
        Me.GBListagem.Controls.Add(Me.ParaImpressora)
        Me.GBListagem.Controls.Add(Me.ParaEcra)
        Me.GBListagem.Location = New System.Drawing.Point(10, 234)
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
        'ParaEcra
        '
        Me.ParaEcra.AutoSize = True
        Me.ParaEcra.Location = New System.Drawing.Point(18, 20)
        Me.ParaEcra.Name = "ParaEcra"
        Me.ParaEcra.Size = New System.Drawing.Size(88, 17)
        Me.ParaEcra.TabIndex = 0
        Me.ParaEcra.TabStop = True
        Me.ParaEcra.Text = "Pré-Visualizar"
        Me.ParaEcra.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(254, 312)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(335, 312)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 5
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'ImprimirEntradas
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(422, 344)
        Me.Controls.Add(Me.Texto)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GBListagem)
        Me.Controls.Add(Me.GBRelatorio)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImprimirEntradas"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ImprimirEntradas"
        Me.GB1.ResumeLayout(False)
        Me.GBRelatorio.ResumeLayout(False)
        Me.GBRelatorio.PerformLayout()
        Me.GBListagem.ResumeLayout(False)
        Me.GBListagem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below attach to these controls.
    ''' </summary>
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents OpUm As System.Windows.Forms.RadioButton
    Friend WithEvents OpTodos As System.Windows.Forms.RadioButton
    Friend WithEvents GBRelatorio As System.Windows.Forms.GroupBox
    Friend WithEvents Opcao3 As System.Windows.Forms.RadioButton
    Friend WithEvents Opcao1 As System.Windows.Forms.RadioButton
    Friend WithEvents GBListagem As System.Windows.Forms.GroupBox
    Friend WithEvents ParaImpressora As System.Windows.Forms.RadioButton
    Friend WithEvents ParaEcra As System.Windows.Forms.RadioButton
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Opcao2 As System.Windows.Forms.RadioButton
    Friend WithEvents Texto As System.Windows.Forms.Button
    Friend WithEvents Opcao4 As System.Windows.Forms.RadioButton
    Friend WithEvents CBEtiqueta As System.Windows.Forms.ComboBox
    Friend WithEvents CBGrupo As System.Windows.Forms.ComboBox

    ' Estruturas Diversas
    Private ReadOnly Funções As New ObsaRen.Functions
    ''' <summary>
    ''' Both helpers get their Produto from Principal in Load before any string lookup is made.
    ''' </summary>
    Private ReadOnly Propriedades As New ObsaRen.Properties

    ' Tabela temporaria com os Filtros
    Private ReadOnly Relatorios As New System.Collections.Generic.List(Of Integer)

    ' Variável de Trabalho Internas
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Cleared whenever a combo is opened or changed, so a stale description never outlives a new
    ''' report choice.
    ''' </summary>
    Private Descritivo As String = String.Empty

    ' Variável sobre os Registos
    Public Condicao As String = String.Empty
    Public CondRegistos As String
    Public Filtro As String

    ' Mapa de Ordem de Impressao
    Public OrdImprimir As ObsaRen.Functions.OrdemImp

#Region "EVENTOS DO FORM ImprimirEntradas"

    Private Sub ImprimirEntradas_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Apaga tabelas temporarias
        For Each Registo As Integer In Relatorios
            ' Each id is concatenated into the SQL as an integer, removing that run's rows from
            ' RelEntradaEtq.
            Funções.BDDelete("DELETE FROM RelEntradaEtq WHERE UltRegTrb = " & Registo)
        Next

        ' Emptying the list stops a second close from repeating the same deletes.
        Relatorios.Clear()

    End Sub

    Private Sub ImprimirEntradas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Holds the combo selection across the repopulation below.
        Dim Indice As Integer = 0

        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        Descritivo = ""

        With Funções
            Me.Text = .LoadString("F1971")
            Me.Texto.Text = .LoadString("F0071")
            Me.GBListagem.Text = .LoadString("F0072")
            Me.ParaEcra.Text = .LoadString("F0073")
            Me.ParaImpressora.Text = .LoadString("F0074")
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
        End With

        ' Strips every occurrence of the marker from the condition the caller set before showing
        ' the form.
        Condicao = Condicao.Replace("///<-->///", "")

        ' Only these two Tag values fill the grouping lists; any other Tag leaves the designer
        ' texts and empty combos.
        If Me.Tag = "Entradas" Then
            Me.Text &= " - " & Funções.LoadString("F3858")   ' TITULO DO FORM
            Me.GBRelatorio.Text = Funções.LoadString("F3858")   ' GROUPBOX DO FORM
            Me.Opcao1.Text = Funções.LoadString("F0078")
            Me.Opcao2.Text = Funções.LoadString("F1800") & ":"
            Me.Opcao3.Text = Funções.LoadString("F0079")
            Me.Opcao4.Text = Funções.LoadString("F0923") & ":"

            ' With Alterar False, the SelectedValueChanged fired by setting SelectedIndex neither
            ' checks Opcao2/Opcao4 nor clears Descritivo.
            Alterar = False
            With Me.CBEtiqueta
                ' On a fresh form the list is empty, so the index is 0 and the first item is
                ' selected; if the list was already filled with index 1 chosen, 1 is restored
                ' after refilling.
                Indice = IIf(.Items.Count <> 0, .SelectedIndex, 0)
                .Items.Clear()
                .Items.Add(Funções.LoadString("F3257"))
                .Items.Add(Funções.LoadString("F3923"))
                .SelectedIndex = Indice
            End With
            With Me.CBGrupo
                Indice = IIf(.Items.Count <> 0, .SelectedIndex, 0)
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0013"))
                .Items.Add(Funções.LoadString("F2688"))
                .Items.Add(Funções.LoadString("F0908"))
                .SelectedIndex = Indice
            End With
            Alterar = True
        End If

        ' Same steps as the Entradas branch, but the grouping combo gets seven entries instead of
        ' three.
        If Me.Tag = "EntradasArtigos" Then
            Me.Text &= " - " & Funções.LoadString("F3859")   ' TITULO DO FORM
            Me.GBRelatorio.Text = Funções.LoadString("F3859")   ' GROUPBOX DO FORM
            Me.Opcao1.Text = Funções.LoadString("F0078")
            Me.Opcao2.Text = Funções.LoadString("F1800") & ":"
            Me.Opcao3.Text = Funções.LoadString("F0079")
            Me.Opcao4.Text = Funções.LoadString("F0923") & ":"

            Alterar = False
            With Me.CBEtiqueta
                Indice = IIf(.Items.Count <> 0, .SelectedIndex, 0)
                .Items.Clear()
                .Items.Add(Funções.LoadString("F3257"))
                .Items.Add(Funções.LoadString("F3923"))
                .SelectedIndex = Indice
            End With
            With Me.CBGrupo
                Indice = IIf(.Items.Count <> 0, .SelectedIndex, 0)
                .Items.Clear()
                .Items.Add(Funções.LoadString("F3867"))
                .Items.Add(Funções.LoadString("F2688"))
                .Items.Add(Funções.LoadString("F0045"))
                .Items.Add(Funções.LoadString("F0013"))
                .Items.Add(Funções.LoadString("F0052"))
                .Items.Add(Funções.LoadString("F0053"))
                .Items.Add(Funções.LoadString("F0054"))
                .SelectedIndex = Indice
            End With
            Alterar = True
        End If

    End Sub

#End Region

#Region "EVENTOS DOS BOTOES"

    ''' <summary>
    ''' Setting DialogResult closes a modally shown dialog, which then runs the FormClosing cleanup.
    ''' </summary>
    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

#End Region

#Region "EVENTOS DE COMBOBOX"

    ''' <summary>
    ''' Opening the list implies the Opcao2 report type; the check only happens when it isn't
    ''' already selected, so Descritivo survives reopening.
    ''' </summary>
    Private Sub CBEtiqueta_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBEtiqueta.DropDown
        If Opcao2.Checked = False Then
            Descritivo = ""
            Opcao2.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Skipped while Load refills the list, so only user changes select Opcao2.
    ''' </summary>
    Private Sub CBEtiqueta_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBEtiqueta.SelectedValueChanged
        If Alterar = True Then
            Descritivo = ""
            Opcao2.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule as CBEtiqueta, tied to Opcao4.
    ''' </summary>
    Private Sub CBGrupo_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBGrupo.DropDown
        If Opcao4.Checked = False Then
            Descritivo = ""
            Opcao4.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Guarded by Alterar like the CBEtiqueta handler, so Load's refilling leaves Opcao4 and
    ''' Descritivo untouched.
    ''' </summary>
    Private Sub CBGrupo_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBGrupo.SelectedValueChanged
        If Alterar = True Then
            Descritivo = ""
            Opcao4.Checked = True
        End If
    End Sub

#End Region

End Class
