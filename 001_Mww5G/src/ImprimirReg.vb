' Defines a fixed-size dialog in which the user picks one of four report options, two dropdown
' groups, a detail flag, and whether to preview or print. Enter triggers OK and Escape triggers
' Cancelar, which closes the dialog with a Cancel result. Report numbers held in Relatorios are
' shared with the closing handler, which deletes their rows from RelCadapHH whenever the form
' closes.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ImprimirReg
    Inherits System.Windows.Forms.Form

#Region "Declaraçoes Internas"
    Private ReadOnly Funções As New Functions
    Private ReadOnly Propriedades As New Properties

    ''' <summary>
    ''' Report numbers whose RelCadapHH rows are removed on close; a duplicate number just repeats
    ''' the same delete.
    ''' </summary>
    Private ReadOnly Relatorios As New List(Of Integer)
    Private Alterar As Boolean = True

    ' -------- para imprimir a descrição no relatório ----------------'
    Private Descritivo As String = String.Empty
    Public Condição As String = String.Empty
#End Region

#Region "Declaraçoes Publicas"
    Public CondiçãoReg As String
    Public NRegistos As String
    Public OrdImprimir, OrdImprimir1 As Functions.OrdemImp
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if releasing the designer
        ' components throws.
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
        Me.GBRelatorio = New System.Windows.Forms.GroupBox()
        Me.CBGrupo3 = New System.Windows.Forms.ComboBox()
        Me.Opcao3 = New System.Windows.Forms.RadioButton()
        Me.CBGrupo4 = New System.Windows.Forms.ComboBox()
        Me.Opcao2 = New System.Windows.Forms.RadioButton()
        Me.Opcao4 = New System.Windows.Forms.RadioButton()
        Me.Opcao1 = New System.Windows.Forms.RadioButton()
        Me.Texto = New System.Windows.Forms.Button()
        Me.GBListagem = New System.Windows.Forms.GroupBox()
        Me.ParaImpressora = New System.Windows.Forms.RadioButton()
        Me.ParaEcra = New System.Windows.Forms.RadioButton()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.CBDetalhado = New System.Windows.Forms.CheckBox()
        Me.GBRelatorio.SuspendLayout()
        Me.GBListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBRelatorio
        '
        Me.GBRelatorio.Controls.Add(Me.CBDetalhado)
        Me.GBRelatorio.Controls.Add(Me.CBGrupo3)
        Me.GBRelatorio.Controls.Add(Me.Opcao3)
        Me.GBRelatorio.Controls.Add(Me.CBGrupo4)
        Me.GBRelatorio.Controls.Add(Me.Opcao2)
        Me.GBRelatorio.Controls.Add(Me.Opcao4)
        Me.GBRelatorio.Controls.Add(Me.Opcao1)
        Me.GBRelatorio.Location = New System.Drawing.Point(10, 10)
        Me.GBRelatorio.Name = "GBRelatorio"
        Me.GBRelatorio.Size = New System.Drawing.Size(400, 155)
        Me.GBRelatorio.TabIndex = 0
        Me.GBRelatorio.TabStop = False
        '
        'CBGrupo3
        '
        Me.CBGrupo3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBGrupo3.FormattingEnabled = True
        Me.CBGrupo3.Location = New System.Drawing.Point(168, 68)
        Me.CBGrupo3.Name = "CBGrupo3"
        Me.CBGrupo3.Size = New System.Drawing.Size(150, 21)
        Me.CBGrupo3.TabIndex = 3
        '
        'Opcao3
        '
        Me.Opcao3.AutoSize = True
        Me.Opcao3.Location = New System.Drawing.Point(18, 70)
        Me.Opcao3.Name = "Opcao3"
        Me.Opcao3.Size = New System.Drawing.Size(63, 17)
        Me.Opcao3.TabIndex = 2
        Me.Opcao3.TabStop = True
        Me.Opcao3.Text = "Opção3"
        Me.Opcao3.UseVisualStyleBackColor = True
        '
        'CBGrupo4
        '
        Me.CBGrupo4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBGrupo4.FormattingEnabled = True
        Me.CBGrupo4.Location = New System.Drawing.Point(168, 93)
        Me.CBGrupo4.Name = "CBGrupo4"
        Me.CBGrupo4.Size = New System.Drawing.Size(150, 21)
        Me.CBGrupo4.TabIndex = 5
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
        Me.Texto.Location = New System.Drawing.Point(10, 254)
        Me.Texto.Name = "Texto"
        Me.Texto.Size = New System.Drawing.Size(75, 23)
        Me.Texto.TabIndex = 2
        Me.Texto.Text = "Texto"
        Me.Texto.UseVisualStyleBackColor = True
        '
        'GBListagem
        '
        Me.GBListagem.Controls.Add(Me.ParaImpressora)
        Me.GBListagem.Controls.Add(Me.ParaEcra)
        Me.GBListagem.Location = New System.Drawing.Point(10, 176)
        Me.GBListagem.Name = "GBListagem"
        Me.GBListagem.Size = New System.Drawing.Size(400, 72)
        Me.GBListagem.TabIndex = 1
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
        Me.OK.Location = New System.Drawing.Point(254, 254)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(335, 254)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 4
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'CBDetalhado
        '
        Me.CBDetalhado.AutoSize = True
        Me.CBDetalhado.Location = New System.Drawing.Point(168, 121)
        Me.CBDetalhado.Name = "CBDetalhado"
        Me.CBDetalhado.Size = New System.Drawing.Size(75, 17)
        Me.CBDetalhado.TabIndex = 6
        Me.CBDetalhado.Text = "Detalhado"
        Me.CBDetalhado.UseVisualStyleBackColor = True
        '
        'ImprimirReg
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(422, 286)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Texto)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GBListagem)
        Me.Controls.Add(Me.GBRelatorio)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImprimirReg"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ImprimirReg"
        Me.GBRelatorio.ResumeLayout(False)
        Me.GBRelatorio.PerformLayout()
        Me.GBListagem.ResumeLayout(False)
        Me.GBListagem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBRelatorio As System.Windows.Forms.GroupBox
    Friend WithEvents Opcao4 As System.Windows.Forms.RadioButton
    Friend WithEvents Opcao1 As System.Windows.Forms.RadioButton
    Friend WithEvents GBListagem As System.Windows.Forms.GroupBox
    Friend WithEvents ParaImpressora As System.Windows.Forms.RadioButton
    Friend WithEvents ParaEcra As System.Windows.Forms.RadioButton
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Opcao2 As System.Windows.Forms.RadioButton
    Friend WithEvents Texto As System.Windows.Forms.Button
    Friend WithEvents CBGrupo4 As System.Windows.Forms.ComboBox
    Friend WithEvents Opcao3 As System.Windows.Forms.RadioButton
    Friend WithEvents CBGrupo3 As System.Windows.Forms.ComboBox
    Friend WithEvents CBDetalhado As System.Windows.Forms.CheckBox

#Region "Eventos"
    ''' <summary>
    ''' This runs on every close path (OK, Cancelar or the window's close box), so the cleanup
    ''' doesn't depend on which button ended the dialog.
    ''' </summary>
    Private Sub ImprimirReg_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The list is cleared afterwards, so a later close of this same instance sends no repeat
        ' deletes.
        For Each numR As Integer In Relatorios
            ' The Integer is turned into text and appended, so 42 gives "DELETE FROM RelCadapHH
            ' WHERE UltRegTrb = 42".
            Funções.BDDelete("DELETE FROM RelCadapHH WHERE UltRegTrb = " & numR)
        Next

        ' limpa
        Relatorios.Clear()
    End Sub
#End Region
End Class
