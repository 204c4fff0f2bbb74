' Defines a fixed-size print dialog with three option buttons, a grouping drop-down, a
' preview-or-print choice and OK, Texto and Cancelar buttons. Public fields such as Condição,
' Filtro1, OrdImprimir, the entity fields and Ano can be set before the form is shown. When the
' form closes, its Tag picks the cleanup: "HistUtilizacao" deletes RelMoviObj rows for the ids
' held in CodIntHistorico, and "Utilizadores" blanks one field in each of two tables through
' Funções.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

#Region " Variáveis Globais "

    ReadOnly Funções As New Functions
    ReadOnly Indicadores As New Indicadores

    ReadOnly Propriedades As New ObsaRen.Properties

    ''' <summary>
    ''' Ids used by the closing handler; each one becomes a RelMoviObj delete when Tag is
    ''' "HistUtilizacao".
    ''' </summary>
    ReadOnly CodIntHistorico As New List(Of Integer)
    Private Descritivo As String = String.Empty

    Public Condição As String = String.Empty
    Public Condição1 As String
    Public Filtro1 As String

    Public OrdImprimir As Functions.OrdemImp

    Public TipoEntidade As String
    Public CodEntidade As String
    Public DscEntidade As String

    Public Ano As Integer
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit dispose, not during finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Cancelar = New System.Windows.Forms.Button
        Me.GB1 = New System.Windows.Forms.GroupBox
        Me.CBAgrupado = New System.Windows.Forms.ComboBox
        Me.Opção3 = New System.Windows.Forms.RadioButton
        Me.LB1 = New System.Windows.Forms.Label
        Me.Opção2 = New System.Windows.Forms.RadioButton
        Me.Opção1 = New System.Windows.Forms.RadioButton
        Me.Texto = New System.Windows.Forms.Button
        Me.GBListagem = New System.Windows.Forms.GroupBox
        Me.ParaImpressora = New System.Windows.Forms.RadioButton
        Me.ParaEcrã = New System.Windows.Forms.RadioButton
        Me.OK = New System.Windows.Forms.Button
        Me.GB1.SuspendLayout()
        Me.GBListagem.SuspendLayout()
        Me.SuspendLayout()
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(231, 166)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 4
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.CBAgrupado)
        Me.GB1.Controls.Add(Me.Opção3)
        Me.GB1.Controls.Add(Me.LB1)
        Me.GB1.Controls.Add(Me.Opção2)
        Me.GB1.Controls.Add(Me.Opção1)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(296, 72)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'CBAgrupado
        '
        Me.CBAgrupado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBAgrupado.FormattingEnabled = True
        Me.CBAgrupado.Location = New System.Drawing.Point(166, 44)
        Me.CBAgrupado.Name = "CBAgrupado"
        Me.CBAgrupado.Size = New System.Drawing.Size(100, 21)
        Me.CBAgrupado.TabIndex = 3
        '
        'Opção3
        '
        Me.Opção3.AutoSize = True
        Me.Opção3.Location = New System.Drawing.Point(100, 40)
        Me.Opção3.Name = "Opção3"
        Me.Opção3.Size = New System.Drawing.Size(63, 17)
        Me.Opção3.TabIndex = 2
        Me.Opção3.TabStop = True
        Me.Opção3.Text = "Opção3"
        Me.Opção3.UseVisualStyleBackColor = True
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(90, 20)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(26, 13)
        Me.LB1.TabIndex = 4
        Me.LB1.Text = "LB1"
        '
        'Opção2
        '
        Me.Opção2.AutoSize = True
        Me.Opção2.Location = New System.Drawing.Point(18, 40)
        Me.Opção2.Name = "Opção2"
        Me.Opção2.Size = New System.Drawing.Size(63, 17)
        Me.Opção2.TabIndex = 1
        Me.Opção2.TabStop = True
        Me.Opção2.Text = "Opção2"
        Me.Opção2.UseVisualStyleBackColor = True
        '
        'Opção1
        '
        Me.Opção1.AutoSize = True
        Me.Opção1.Checked = True
        Me.Opção1.Location = New System.Drawing.Point(18, 20)
        Me.Opção1.Name = "Opção1"
        Me.Opção1.Size = New System.Drawing.Size(63, 17)
        Me.Opção1.TabIndex = 0
        Me.Opção1.TabStop = True
        Me.Opção1.Text = "Opção1"
        Me.Opção1.UseVisualStyleBackColor = True
        '
        'Texto
        '
        Me.Texto.Location = New System.Drawing.Point(10, 166)
        Me.Texto.Name = "Texto"
        Me.Texto.Size = New System.Drawing.Size(75, 23)
        Me.Texto.TabIndex = 2
        Me.Texto.Text = "Texto"
        Me.Texto.UseVisualStyleBackColor = True
        '
        'GBListagem
        '
        Me.GBListagem.Controls.Add(Me.ParaImpressora)
        Me.GBListagem.Controls.Add(Me.ParaEcrã)
        Me.GBListagem.Location = New System.Drawing.Point(10, 88)
        Me.GBListagem.Name = "GBListagem"
        Me.GBListagem.Size = New System.Drawing.Size(296, 72)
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
        Me.OK.Location = New System.Drawing.Point(150, 166)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Imprimir
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(318, 199)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Texto)
        Me.Controls.Add(Me.GBListagem)
        Me.Controls.Add(Me.GB1)
        Me.Controls.Add(Me.Cancelar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Imprimir"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Imprimir"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.GBListagem.ResumeLayout(False)
        Me.GBListagem.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents GBListagem As System.Windows.Forms.GroupBox
    Friend WithEvents Opção2 As System.Windows.Forms.RadioButton
    Friend WithEvents Opção1 As System.Windows.Forms.RadioButton
    Friend WithEvents ParaImpressora As System.Windows.Forms.RadioButton
    Friend WithEvents ParaEcrã As System.Windows.Forms.RadioButton
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents Opção3 As System.Windows.Forms.RadioButton
    Friend WithEvents Texto As System.Windows.Forms.Button
    Friend WithEvents CBAgrupado As System.Windows.Forms.ComboBox

#Region " Form "

    ''' <summary>
    ''' The two Tag checks are independent, and any other Tag value leaves the database untouched.
    ''' </summary>
    Private Sub Imprimir_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' This single-element parameter array is reused, and its fields are overwritten before
        ' each update call.
        Dim Parametros(0) As Functions.Param

        If Me.Tag = "HistUtilizacao" Then
            For Each CodInternoHist As Integer In CodIntHistorico
                ' The integer is concatenated straight into the SQL, so id 57 yields "DELETE FROM
                ' RelMoviObj WHERE UltMovObj = 57".
                Funções.BDDelete("DELETE FROM RelMoviObj " _
                              & "WHERE UltMovObj = " & CodInternoHist)
            Next

            ' Emptying the list stops a second pass through this handler from repeating the
            ' deletes.
            CodIntHistorico.Clear()
        End If

        If Me.Tag = "Utilizadores" Then
            Parametros(0).Campo = "CodRotArz"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = ""
            ' Sets CodRotArz to an empty string in AcessosArz, then the same array is reused for
            ' DscTipClb in AcessosTiposOT.
            Funções.BDActualizar("AcessosArz", Parametros, "")

            Parametros(0).Campo = "DscTipClb"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = ""
            Funções.BDActualizar("AcessosTiposOT", Parametros, "")
        End If
    End Sub

#End Region

End Class
