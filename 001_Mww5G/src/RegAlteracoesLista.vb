' Shows a fixed-size dialog that lists change records for a record in four sortable columns, with
' an optional read-only box for the change reason. The Load handler sets the captions from
' localized string codes, builds the columns, applies an initial ascending sort on the first
' column, and decides whether the reason box is shown. It then calls the loader that matches
' Tabela. Column clicks reuse the same sorter, so the sort state carries across clicks.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegAlteracoesLista
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One sorter instance holds the current column and direction between column clicks.
    ''' </summary>
    Private ReadOnly CSAlteracoes As New ListViewSorter
    Private ReadOnly Funcoes As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ''' <summary>
    ''' Replaced in Load by the instance from Propriedades, whose MotAlteracoes flag decides whether
    ''' the reason box is shown.
    ''' </summary>
    Private RegAlteracoes As New ObsaRen.RegAlteracoes
    Public CodRegisto As Integer
    ''' <summary>
    ''' The caller sets this before showing the form, and Load copies it into the reason box.
    ''' </summary>
    Public Observacoes As String
    ''' <summary>
    ''' Read in Load to choose which controls are hidden and which loader runs; a value matching no
    ''' Case loads no rows.
    ''' </summary>
    Public Tabela As String

    Public Sub New()
        InitializeComponent()
    End Sub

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
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.Motivo = New System.Windows.Forms.TextBox()
        Me.LBMotivo = New System.Windows.Forms.Label()
        Me.LVAlteracoes = New WindowsControl.ListViewMWW()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.Motivo)
        Me.GB1.Controls.Add(Me.LBMotivo)
        Me.GB1.Controls.Add(Me.LVAlteracoes)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(822, 552)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'Motivo
        '
        Me.Motivo.BackColor = System.Drawing.Color.White
        Me.Motivo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Motivo.Location = New System.Drawing.Point(18, 462)
        Me.Motivo.Multiline = True
        Me.Motivo.Name = "Motivo"
        Me.Motivo.ReadOnly = True
        Me.Motivo.Size = New System.Drawing.Size(788, 72)
        Me.Motivo.TabIndex = 2
        '
        'LBMotivo
        '
        Me.LBMotivo.AutoSize = True
        Me.LBMotivo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBMotivo.Location = New System.Drawing.Point(15, 446)
        Me.LBMotivo.Name = "LBMotivo"
        Me.LBMotivo.Size = New System.Drawing.Size(97, 13)
        Me.LBMotivo.TabIndex = 1
        Me.LBMotivo.Text = "Motivo Alteração:"
        '
        'LVAlteracoes
        '
        Me.LVAlteracoes.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVAlteracoes.FullRowSelect = True
        Me.LVAlteracoes.HideSelection = False
        Me.LVAlteracoes.Location = New System.Drawing.Point(18, 32)
        Me.LVAlteracoes.MultiSelect = False
        Me.LVAlteracoes.Name = "LVAlteracoes"
        Me.LVAlteracoes.ShowItemToolTips = True
        Me.LVAlteracoes.Size = New System.Drawing.Size(788, 400)
        Me.LVAlteracoes.TabIndex = 0
        Me.LVAlteracoes.UseCompatibleStateImageBehavior = False
        Me.LVAlteracoes.View = System.Windows.Forms.View.Details
        '
        'Fechar
        '
        Me.Fechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Fechar.Location = New System.Drawing.Point(757, 568)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 1
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'RegAlteracoesLista
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Fechar
        Me.ClientSize = New System.Drawing.Size(844, 601)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegAlteracoesLista"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Operação"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' WithEvents is needed for the Handles clauses below to attach to these controls.
    ''' </summary>
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents LVAlteracoes As WindowsControl.ListViewMWW
    Friend WithEvents Motivo As System.Windows.Forms.TextBox
    Friend WithEvents LBMotivo As System.Windows.Forms.Label

    Private Sub RegAlteracoesLista_Load(sender As Object, e As EventArgs) Handles Me.Load
        RegAlteracoes = Propriedades.RegAlteracoes
        Text = Funcoes.LoadString("F4209")
        LBMotivo.Text = Funcoes.LoadString("F5137") & ":"
        Motivo.Text = Observacoes
        Fechar.Text = Funcoes.LoadString("F0004")
        With LVAlteracoes
            .Columns.Add(Funcoes.LoadString("F5132"), 100, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F0137"), 280, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F5133"), 200, HorizontalAlignment.Left)
            .Columns.Add(Funcoes.LoadString("F5134"), 200, HorizontalAlignment.Left)
            CSAlteracoes.SortColumn = 0
            CSAlteracoes.Data = False
            CSAlteracoes.Numeric = False
            CSAlteracoes.Order = SortOrder.Ascending
            .ListViewItemSorter = CSAlteracoes
            .Sort()
            .SetSortIcon(CSAlteracoes.SortColumn, CSAlteracoes.Order)
            ' For these tables the reason is never shown. The list grows from 400 to 500 pixels
            ' tall, so from y=32 it reaches 532 and covers the space the label (446) and the box
            ' (462–534) used.
            If Tabela = "Objectos" Or Tabela = "OT" Or Tabela = "ParamLeitura" Or Tabela = "Sistemas" Or Tabela = "TipTrabalho" Or Tabela = "TipObjeto" Then
                LBMotivo.Visible = False
                Motivo.Visible = False
                .Size = New Size(.Width, .Height + 100)
            ElseIf RegAlteracoes.MotAlteracoes = False Then
                LBMotivo.Visible = False
                Motivo.Visible = False
                .Size = New Size(.Width, .Height + 100)
            End If
        End With

        Select Case Tabela
            Case "Biblioteca"
                CarregarDetalhesBiblioteca()
            Case "FMP"
                CarregarDetalhesFichas()
            Case "Objectos"
                CarregarDetalhesObjecto()
            Case "OT"
                CarregarDetalhesOT()
            Case "ParamLeitura"
                CarregarDetalhesParamLeitura()
            Case "Sistemas"
                CarregarDetalhesSistemas()
            Case "TipObjeto"
                CarregarDetalhesTiposObjectos()
            Case "TipTrabalho"
                CarregarDetalhesTiposTrabalho()
            Case "Utilizadores"
                CarregarDetalhesUtilizador()
        End Select
    End Sub

    Private Sub LVAlteracoes_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVAlteracoes.ColumnClick
        ' Clicking the current column flips its direction. Clicking another column starts it
        ' ascending, so two clicks on column 2 give ascending and then descending.
        If e.Column = CSAlteracoes.SortColumn Then
            CSAlteracoes.Order = If(CSAlteracoes.Order = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        Else
            CSAlteracoes.SortColumn = e.Column
            CSAlteracoes.Order = SortOrder.Ascending
        End If
        ' The sorter is assigned again before Sort so the new column and direction are used.
        LVAlteracoes.ListViewItemSorter = CSAlteracoes
        LVAlteracoes.Sort()
        LVAlteracoes.SetSortIcon(CSAlteracoes.SortColumn, CSAlteracoes.Order)
    End Sub
End Class
