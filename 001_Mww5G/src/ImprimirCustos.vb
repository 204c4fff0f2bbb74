' Dialog that lets the user pick a costs report, its layout and its output, then runs the matching
' print routine. The caller sets Tag to "DocumentosCusto" or "ItensCusto" before showing the form,
' and Load uses it to label the three report options. OK_Click uses the same Tag, the checked
' option and, for item listings, the Grupo index to pick a routine. Descritivo holds free text
' from the Texto button and is cleared whenever the report choice changes. On closing, RelCadap
' rows keyed by the ids in CodIntRelatorio are deleted.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ImprimirCustos
    Inherits System.Windows.Forms.Form

    ReadOnly Funções As New ObsaRen.Functions
    ReadOnly Propriedades As New ObsaRen.Properties
    ''' <summary>
    ''' Ids matched against RelCadap.UltRegTrb; FormClosing deletes those rows and empties the list.
    ''' </summary>
    ReadOnly CodIntRelatorio As New List(Of Integer)
    ReadOnly Resultado As New List(Of ObjRubrica)
    ''' <summary>
    ''' Guard that stops Grupo_SelectedValueChanged from reacting while Load refills the combo.
    ''' </summary>
    Dim Alterar As Boolean = True
    ''' <summary>
    ''' Free text typed through Texto_Click; reset to empty by any change of report option or
    ''' grouping.
    ''' </summary>
    Dim Descritivo As String = String.Empty
    ''' <summary>
    ''' Public so the caller can set it before Load; Load removes every "///&lt;--&gt;///" marker
    ''' from it.
    ''' </summary>
    Public Condição As String = String.Empty
    Public Filtro As String
    Public OrdImprimir As ObsaRen.Functions.OrdemImp

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.OpSel = New System.Windows.Forms.RadioButton
        Me.OpTodos = New System.Windows.Forms.RadioButton
        Me.OpUm = New System.Windows.Forms.RadioButton
        Me.GBRelatorio = New System.Windows.Forms.GroupBox
        Me.CBDetalhado = New System.Windows.Forms.CheckBox
        Me.Grupo = New System.Windows.Forms.ComboBox
        Me.Opcao4 = New System.Windows.Forms.RadioButton
        Me.Opcao5 = New System.Windows.Forms.RadioButton
        Me.Opcao3 = New System.Windows.Forms.RadioButton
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
        Me.GB1.Controls.Add(Me.OpSel)
        Me.GB1.Controls.Add(Me.OpTodos)
        Me.GB1.Controls.Add(Me.OpUm)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(400, 92)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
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
        Me.GBRelatorio.Controls.Add(Me.CBDetalhado)
        Me.GBRelatorio.Controls.Add(Me.Grupo)
        Me.GBRelatorio.Controls.Add(Me.Opcao4)
        Me.GBRelatorio.Controls.Add(Me.Opcao5)
        Me.GBRelatorio.Controls.Add(Me.Opcao3)
        Me.GBRelatorio.Location = New System.Drawing.Point(10, 110)
        Me.GBRelatorio.Name = "GBRelatorio"
        Me.GBRelatorio.Size = New System.Drawing.Size(400, 92)
        Me.GBRelatorio.TabIndex = 1
        Me.GBRelatorio.TabStop = False
        Me.GBRelatorio.Text = "Tipo Relatório"
        '
        'CBDetalhado
        '
        Me.CBDetalhado.AutoSize = True
        Me.CBDetalhado.Location = New System.Drawing.Point(268, 60)
        Me.CBDetalhado.Name = "CBDetalhado"
        Me.CBDetalhado.Size = New System.Drawing.Size(75, 17)
        Me.CBDetalhado.TabIndex = 4
        Me.CBDetalhado.Text = "Detalhado"
        Me.CBDetalhado.UseVisualStyleBackColor = True
        '
        'Grupo
        '
        Me.Grupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Grupo.FormattingEnabled = True
        Me.Grupo.Location = New System.Drawing.Point(128, 58)
        Me.Grupo.Name = "Grupo"
        Me.Grupo.Size = New System.Drawing.Size(120, 21)
        Me.Grupo.TabIndex = 3
        '
        'Opcao4
        '
        Me.Opcao4.AutoSize = True
        Me.Opcao4.Location = New System.Drawing.Point(18, 40)
        Me.Opcao4.Name = "Opcao4"
        Me.Opcao4.Size = New System.Drawing.Size(63, 17)
        Me.Opcao4.TabIndex = 1
        Me.Opcao4.TabStop = True
        Me.Opcao4.Text = "Opção4"
        Me.Opcao4.UseVisualStyleBackColor = True
        '
        'Opcao5
        '
        Me.Opcao5.AutoSize = True
        Me.Opcao5.Location = New System.Drawing.Point(18, 60)
        Me.Opcao5.Name = "Opcao5"
        Me.Opcao5.Size = New System.Drawing.Size(63, 17)
        Me.Opcao5.TabIndex = 2
        Me.Opcao5.TabStop = True
        Me.Opcao5.Text = "Opção5"
        Me.Opcao5.UseVisualStyleBackColor = True
        '
        'Opcao3
        '
        Me.Opcao3.AutoSize = True
        Me.Opcao3.Location = New System.Drawing.Point(18, 20)
        Me.Opcao3.Name = "Opcao3"
        Me.Opcao3.Size = New System.Drawing.Size(63, 17)
        Me.Opcao3.TabIndex = 0
        Me.Opcao3.TabStop = True
        Me.Opcao3.Text = "Opção3"
        Me.Opcao3.UseVisualStyleBackColor = True
        '
        'Texto
        '
        Me.Texto.Location = New System.Drawing.Point(10, 288)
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
        Me.GBListagem.Location = New System.Drawing.Point(10, 210)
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
        Me.OK.Location = New System.Drawing.Point(254, 288)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(335, 288)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 5
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'ImprimirCustos
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(424, 320)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Texto)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GBListagem)
        Me.Controls.Add(Me.GBRelatorio)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImprimirCustos"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ImprimirCustos"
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
    Friend WithEvents Opcao5 As System.Windows.Forms.RadioButton
    Friend WithEvents Opcao3 As System.Windows.Forms.RadioButton
    Friend WithEvents GBListagem As System.Windows.Forms.GroupBox
    Friend WithEvents ParaImpressora As System.Windows.Forms.RadioButton
    Friend WithEvents ParaEcra As System.Windows.Forms.RadioButton
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Opcao4 As System.Windows.Forms.RadioButton
    Friend WithEvents Texto As System.Windows.Forms.Button
    Friend WithEvents Grupo As System.Windows.Forms.ComboBox
    Friend WithEvents CBDetalhado As System.Windows.Forms.CheckBox
    Friend WithEvents OpSel As System.Windows.Forms.RadioButton

    Public Sub New()
        InitializeComponent()
        ' Handlers declared with Handles are already attached here, so this raises
        ' CBDetalhado_CheckedChanged, which checks Opcao5; the form therefore opens with Opcao5
        ' selected.
        CBDetalhado.Checked = True
    End Sub

    ''' <summary>
    ''' Builds one comma-separated id list, so ids 5 and 9 give "DELETE ... IN (5, 9)", and runs a
    ''' single statement.
    ''' </summary>
    Private Sub ImprimirCustos_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Apagar todos os registos do RelCadap que tenham sido criados neste procedimento (assim não se acumulam)
        Dim CodInts As String = String.Empty
        ' Count is used as a Boolean, so any nonzero count is True and an empty list skips the
        ' DELETE.
        If CodIntRelatorio.Count Then
            For Each Ln As Integer In CodIntRelatorio
                CodInts &= If(String.IsNullOrEmpty(CodInts), "", ", ") & Ln
            Next
            Funções.BDSelect("DELETE FROM RelCadap WHERE UltRegTrb IN (" & CodInts & ")")
        End If
        ' Emptying the list keeps a later close from deleting the same ids again.
        CodIntRelatorio.Clear()
    End Sub

    ''' <summary>
    ''' Replaces the designer placeholder texts with LoadString texts and, for item reports, fills
    ''' the grouping combo.
    ''' </summary>
    Private Sub ImprimirCustos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim IndexTemp As Integer = 0
        ' Definir o Produto
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto
        With Funções
            Me.GBRelatorio.Text = .LoadString("F0070")
            Me.Texto.Text = .LoadString("F0071")
            Me.GBListagem.Text = .LoadString("F0072")
            Me.ParaEcra.Text = .LoadString("F0073")
            Me.ParaImpressora.Text = .LoadString("F0074")
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
        End With
        Condição = Condição.Replace("///<-->///", "")
        ' Tag is compared as text; any other value leaves the designer captions on the options.
        If Me.Tag = "DocumentosCusto" Then
            Me.Text = Funções.LoadString("F0077")
            Me.Opcao3.Text = Funções.LoadString("F0078")
            Me.Opcao4.Text = Funções.LoadString("F0079")
            Me.Opcao5.Text = Funções.LoadString("F0080")
            Me.Grupo.Visible = False
            Me.CBDetalhado.Visible = False
        End If
        If Me.Tag = "ItensCusto" Then
            Me.Text = Funções.LoadString("F0081")
            Me.Opcao3.Text = Funções.LoadString("F0078")
            Me.Opcao4.Text = Funções.LoadString("F0079")
            Me.Opcao5.Text = Funções.LoadString("F0082") & ":"
            ' Carregar a COMBOBOX c/ os critérios de Agrupamento
            Alterar = False
            With Grupo
                ' On the first load the combo is empty, so the count is zero and index 0 is used;
                ' on a later load the previous selection is kept.
                IndexTemp = If(.Items.Count, .SelectedIndex, 0)
                .Items.Clear()
                .Items.Add(Funções.LoadString("F0069"))
                .Items.Add(Funções.LoadString("F0013"))
                .Items.Add(Funções.LoadString("F0054"))
                .Items.Add(Funções.LoadString("F0050"))
                .Items.Add(Funções.LoadString("F0276"))
                ' Only the text of this entry varies with the product. The item order must stay in
                ' step with the Select Case indices in OK_Click.
                .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")))
                .Items.Add(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F0617", "F0051")) & " / " & Funções.LoadString("F0054"))
                .Items.Add(Funções.LoadString("F0052"))
                .Items.Add(Funções.LoadString("F0052") & " / " & Funções.LoadString("F0054"))
                .Items.Add(Funções.LoadString("F0053"))
                .SelectedIndex = IndexTemp
            End With
            Me.CBDetalhado.Text = Funções.LoadString("F2503")
            Alterar = True
        End If
        Descritivo = ""
        Me.OK.Select()
    End Sub

    Private Sub Cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' The detail checkbox and the grouping combo apply only to Opcao5, so using either one selects
    ''' that option.
    ''' </summary>
    Private Sub CBDetalhado_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBDetalhado.CheckedChanged
        Opcao5.Checked = True
    End Sub
    Private Sub Grupo_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grupo.DropDown
        Opcao5.Checked = True
    End Sub
    ''' <summary>
    ''' Checking Alterar lets Load fill the combo without changing the selected option.
    ''' </summary>
    Private Sub Grupo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grupo.SelectedValueChanged
        If Alterar Then
            Descritivo = ""
            Opcao5.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' OK is disabled and a wait cursor is shown while the report runs, so a second click cannot
    ''' start it twice.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Me.Cursor = Cursors.WaitCursor
        OK.Enabled = False
        If Me.Tag = "DocumentosCusto" Then
            If Opcao3.Checked Then
                ImprimirFichasDocumentosCusto()
            ElseIf Opcao4.Checked Then
                ImprimirListSimplesDocCusto()
            ElseIf Opcao5.Checked Then
                ImprimirListDetalhadaDocCusto()
            End If
        End If
        If Me.Tag = "ItensCusto" Then
            If Opcao3.Checked Then
                ImprimirFichasItensCusto()
            ElseIf Opcao4.Checked Then
                ImprimirListSimplesItemCusto()
            ElseIf Opcao5.Checked Then
                ' Indices 0 to 9 follow the order in which Load adds the combo items; any other
                ' index prints nothing.
                Select Case Grupo.SelectedIndex
                    Case 0 : ImprimirListDetalhadaItemDocCusto()
                    Case 1 : ImprimirListDetalhadaItemFornecedor()
                    Case 2 : ImprimirListDetalhadaItemRubricas()
                    Case 3 : ImprimirListDetalhadaItemOT()
                    Case 4 : ImprimirListDetalhadaItemTipoTrabalho()
                    Case 5 : ImprimirListDetalhadaItemObjecto()
                    Case 6 : ImprimirListDetalhadaItemObjectoRubrica()
                    Case 7 : ImprimirListDetalhadaItemCenCusto()
                    Case 8 : ImprimirListDetalhadaItemCenCustoRubrica()
                    Case 9 : ImprimirListDetalhadaItemCliente()
                End Select
            End If
        End If
        OK.Enabled = True
        Me.Cursor = Cursors.Default
        ' When Propriedades.FecharRelatorios is set, the dialog closes with Cancel after printing;
        ' otherwise it stays open for another report.
        If Propriedades.FecharRelatorios Then DialogResult = DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' All three option buttons share this handler. Unchecking one option and checking another both
    ''' fire it.
    ''' </summary>
    Private Sub Opcao3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Opcao3.CheckedChanged, Opcao4.CheckedChanged, Opcao5.CheckedChanged
        'se mudar alguma opcao entao  o descritivo fica vazio
        Descritivo = ""
    End Sub
    ''' <summary>
    ''' The prompt is the text of the selected option. For item reports grouped under Opcao5, whose
    ''' text Load ends with a colon, the current group name is appended.
    ''' </summary>
    Private Sub Texto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Texto.Click
        Dim Descr As String = String.Empty
        If Me.Tag = "DocumentosCusto" Then
            If Opcao3.Checked Then
                Descr = Opcao3.Text
            ElseIf Opcao4.Checked Then
                Descr = Opcao4.Text
            ElseIf Opcao5.Checked Then
                Descr = Opcao5.Text
            End If
        End If
        If Me.Tag = "ItensCusto" Then
            If Opcao3.Checked Then
                Descr = Opcao3.Text
            ElseIf Opcao4.Checked Then
                Descr = Opcao4.Text
            ElseIf Opcao5.Checked Then
                Descr = Opcao5.Text & " " & Grupo.Text
            End If
        End If
        ' InputBox returns an empty string when the user cancels, so cancelling also clears
        ' Descritivo.
        Descritivo = InputBox(Descr, Funções.LoadString("F0083"))
    End Sub
End Class
