' Reg1 is one code-and-description dialog reused for many kinds of record. The caller sets the
' form's Tag to a mode string before showing it, and Load branches on that string. Each branch
' sets the title from a localized key, the field lengths and which inputs are shown or editable.
' "Alterar" modes lock the code and call a matching Abrir routine to fill the fields. "Incluir"
' modes leave both inputs editable, except IncluirCaracteristica, which runs its insert routine
' during Load and has FormClosing call ApagarCaracteristica when the user closes the dialog.
Imports System.Windows.Forms
Imports ObsaRen
Imports PluginAcessos.DB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Reg1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer added no container-owned components, so the
        ' check avoids a null call; nothing is released here when disposing is False.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base release runs in every case, whatever the outcome of the check above.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.Descricao = New System.Windows.Forms.TextBox()
        Me.LBDescricao = New System.Windows.Forms.Label()
        Me.Codigo = New System.Windows.Forms.TextBox()
        Me.LBCodigo = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.Descricao)
        Me.GB1.Controls.Add(Me.LBDescricao)
        Me.GB1.Controls.Add(Me.Codigo)
        Me.GB1.Controls.Add(Me.LBCodigo)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(362, 72)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'Descricao
        '
        Me.Descricao.Location = New System.Drawing.Point(98, 32)
        Me.Descricao.MaxLength = 30
        Me.Descricao.Name = "Descricao"
        Me.Descricao.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Descricao.Size = New System.Drawing.Size(250, 20)
        Me.Descricao.TabIndex = 3
        '
        'LBDescricao
        '
        Me.LBDescricao.AutoSize = True
        Me.LBDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDescricao.ForeColor = System.Drawing.Color.Brown
        Me.LBDescricao.Location = New System.Drawing.Point(95, 16)
        Me.LBDescricao.Name = "LBDescricao"
        Me.LBDescricao.Size = New System.Drawing.Size(68, 13)
        Me.LBDescricao.TabIndex = 2
        Me.LBDescricao.Text = "Descrição:"
        Me.LBDescricao.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Codigo
        '
        Me.Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Codigo.Location = New System.Drawing.Point(18, 32)
        Me.Codigo.MaxLength = 5
        Me.Codigo.Name = "Codigo"
        Me.Codigo.Size = New System.Drawing.Size(70, 20)
        Me.Codigo.TabIndex = 1
        '
        'LBCodigo
        '
        Me.LBCodigo.AutoSize = True
        Me.LBCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCodigo.Location = New System.Drawing.Point(15, 16)
        Me.LBCodigo.Name = "LBCodigo"
        Me.LBCodigo.Size = New System.Drawing.Size(50, 13)
        Me.LBCodigo.TabIndex = 0
        Me.LBCodigo.Text = "Código:"
        Me.LBCodigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OK
        '
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(135, 88)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 1
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.Location = New System.Drawing.Point(216, 88)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 2
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'Aplicar
        '
        Me.Aplicar.Location = New System.Drawing.Point(297, 88)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 3
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'Reg1
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(384, 120)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Reg1"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reg1"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses bind these controls' events.
    ''' </summary>
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Descricao As System.Windows.Forms.TextBox
    Friend WithEvents LBDescricao As System.Windows.Forms.Label
    Friend WithEvents Codigo As System.Windows.Forms.TextBox
    Friend WithEvents LBCodigo As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button

    ''' <summary>
    ''' These initializers run during construction, before the New body, so Principal.Produto must
    ''' already hold its value when the form is created.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Licenciamento As New License With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}
    Private Alterar As Boolean = True
    ''' <summary>
    ''' Idioma starts at 2 but Load overwrites it with Propriedades.Idioma before any mode setup.
    ''' </summary>
    Private DscParam As New DscIdioma()
    Private Idioma As Integer = 2
    ''' <summary>
    ''' The default instance is replaced by Propriedades.MateriaisParam only in the Classe and
    ''' Familia modes, which take their code lengths from it.
    ''' </summary>
    Private MateriaisParam As New MateriaisParam

    ''' <summary>
    ''' Node keeps the tree node that was selected when Load ran, and only the Classe and Familia
    ''' modes set it.
    ''' </summary>
    Private Node As TreeNode

    Public CodClasse As String
    Public CodFamilia As String
    Public DscOrgao As New List(Of DscTipoObjecto)
    Public NroOrgao As Integer

    ''' <summary>
    ''' FechadoPeloUtilizador decides whether this close counts. Only then does
    ''' IncluirCaracteristica mode try to remove what its Load step created: success reports Cancel,
    ''' failure reports None.
    ''' </summary>
    Private Sub Reg1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            ' Tag is an Object, so this is a late-bound string comparison; a Tag of Nothing
            ' matches no mode.
            If Me.Tag = "IncluirCaracteristica" Then
                If ApagarCaracteristica() = True Then
                    Me.DialogResult = DialogResult.Cancel
                Else
                    Me.DialogResult = DialogResult.None
                End If
            End If
        End If
    End Sub

    Private Sub Reg1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Idioma = Propriedades.Idioma


        ' The connection string is set here, before any mode branch below calls its Abrir or
        ' Incluir routine.
        TorneLinContext.ConnectionString = Propriedades.Conexão

        ' These are default captions. The single-field modes further down overwrite LBCodigo with
        ' the description caption.
        With Funções
            LBCodigo.Text = .LoadString("F0181") & ":"
            LBDescricao.Text = .LoadString("F0137") & ":"
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
        End With

        ' The mode tests are separate Ifs, not ElseIf. Since the strings differ, at most one
        ' branch matches. An unknown Tag keeps the designer layout and the title "Reg1".
        If Me.Tag = "AlterarCaracteristica" Then
            Me.Text = Funções.LoadString("F2382")
            Codigo.Enabled = False
            ' Codigo keeps the designer MaxLength of 5 here because this branch does not set one.
            Descricao.MaxLength = 50
            AbrirCaracteristica()
        End If

        If Me.Tag = "AlterarCausa" Then
            Me.Text = Funções.LoadString("F1624")
            Codigo.MaxLength = 5
            Codigo.Enabled = False
            Descricao.MaxLength = 30
            AbrirCausa()
        End If

        If Me.Tag = "AlterarClasse" Then
            Me.Text = Funções.LoadString("F0161")
            MateriaisParam = Propriedades.MateriaisParam
            ' The class code length comes from the configured materials parameters, not a
            ' constant. For example, a value of 3 caps input at three characters.
            Codigo.MaxLength = MateriaisParam.NroCodClasse
            Codigo.Enabled = False
            Descricao.MaxLength = 30
            ' This reads the selection of another form's tree, so that tree must have a selected
            ' node for the Abrir and Incluir routines that rely on Node.
            Node = Principal.SelNormaMateriais.TVParam.SelectedNode
            AbrirClasse()
        End If

        If Me.Tag = "AlterarCondPagamento" Then
            Me.Text = Funções.LoadString("F2677")
            Codigo.MaxLength = 4
            Codigo.Enabled = False
            Descricao.MaxLength = 50
            AbrirCondPagamento()
        End If

        If Me.Tag = "AlterarFamilia" Then
            Me.Text = Funções.LoadString("F0162")
            MateriaisParam = Propriedades.MateriaisParam
            Codigo.MaxLength = MateriaisParam.NroCodFamilia
            Codigo.Enabled = False
            Descricao.MaxLength = 30
            Node = Principal.SelNormaMateriais.TVParam.SelectedNode
            AbrirFamilia()
        End If

        If Me.Tag = "AlterarFamilias" Then
            Me.Text = Funções.LoadString("F0162")
            Codigo.MaxLength = 15
            Codigo.Enabled = False
            Descricao.MaxLength = 30
            AbrirFamilias()
        End If

        If Me.Tag = "AlterarMotivoRepro" Then
            Me.Text = Funções.LoadString("F2332")
            Codigo.MaxLength = 5
            Codigo.Enabled = False
            Descricao.MaxLength = 50
            AbrirMotivoRepro()
        End If

        If Me.Tag = "AlterarTrabPendente" Then
            Me.Text = Funções.LoadString("F2339")
            ' The single-field modes hide the description. The code box becomes the free-text
            ' field: it is relabelled, allows lower case, and is widened to 326, so from x=18 it
            ' ends at 344 inside the 362-wide group box.
            LBDescricao.Visible = False
            Descricao.Visible = False
            LBCodigo.Text = Funções.LoadString("F0137") & ":"
            Codigo.MaxLength = 150
            Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
            ' The text is copied from Codigo.Tag, which the caller sets. A Tag of Nothing converts
            ' to empty text.
            Codigo.Text = Codigo.Tag
            Codigo.Size = New System.Drawing.Size(326, 20)
            AbrirTrabPendente()
        End If

        ' Unlike the TrabPendente and Sector modes, this mode does not copy Codigo.Tag; AbrirOrgao
        ' is left to fill the field.
        If Me.Tag = "AlterarOrgão" Then
            Me.Text = Funções.LoadString("F1639")
            LBDescricao.Visible = False
            Descricao.Visible = False
            LBCodigo.Text = Funções.LoadString("F0137") & ":"
            Codigo.MaxLength = 50
            Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
            Codigo.Size = New System.Drawing.Size(326, 20)
            AbrirOrgao()
        End If

        ' This branch calls no Abrir routine, so the field shows only what the caller put in
        ' Codigo.Tag.
        If Me.Tag = "AlterarSector" Then
            Me.Text = Funções.LoadString("F0434")
            LBDescricao.Visible = False
            Descricao.Visible = False
            LBCodigo.Text = Funções.LoadString("F0137") & ":"
            Codigo.MaxLength = 100
            Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
            Codigo.Text = Codigo.Tag
            Codigo.Size = New System.Drawing.Size(326, 20)
        End If

        If Me.Tag = "AlterarSintoma" Then
            Me.Text = Funções.LoadString("F1632")
            Codigo.MaxLength = 5
            Codigo.Enabled = False
            Descricao.MaxLength = 30
            AbrirSintoma()
        End If

        If Me.Tag = "AlterarTipoEncomenda" Then
            Me.Text = Funções.LoadString("F2663")
            Codigo.MaxLength = 3
            Codigo.Enabled = False
            Descricao.MaxLength = 30
            AbrirTipoEncomenda()
        End If

        If Me.Tag = "AlterarTipoOT" Then
            Me.Text = Funções.LoadString("F2898")
            Codigo.MaxLength = 5
            Codigo.Enabled = False
            Descricao.MaxLength = 30
            AbrirTipoOT()
        End If

        If Me.Tag = "AlterarTipoPreparacao" Then
            Me.Text = Funções.LoadString("F2508")
            Codigo.MaxLength = 5
            Codigo.Enabled = False
            Descricao.MaxLength = 30
            AbrirTipoPreparacao()
        End If

        ' The insert runs at load, not on OK. If it returns False the result is set to Cancel. The
        ' code box is disabled, so only the description can be typed.
        If Me.Tag = "IncluirCaracteristica" Then
            Me.Text = Funções.LoadString("F2383")
            If IncluirCaracteristica() = False Then
                Me.DialogResult = DialogResult.Cancel
            End If
            Codigo.Enabled = False
            Descricao.MaxLength = 50
        End If

        If Me.Tag = "IncluirCausa" Then
            Me.Text = Funções.LoadString("F1625")
            Codigo.MaxLength = 5
            Descricao.MaxLength = 30
        End If

        ' Incluir modes keep Codigo enabled because the user supplies the new key.
        If Me.Tag = "IncluirClasse" Then
            Me.Text = Funções.LoadString("F0435")
            MateriaisParam = Propriedades.MateriaisParam
            Codigo.MaxLength = MateriaisParam.NroCodClasse
            Descricao.MaxLength = 30
            Node = Principal.SelNormaMateriais.TVParam.SelectedNode
        End If

        If Me.Tag = "IncluirCondPagamento" Then
            Me.Text = Funções.LoadString("F2678")
            Codigo.MaxLength = 4
            Descricao.MaxLength = 50
        End If

        If Me.Tag = "IncluirFamilia" Then
            Me.Text = Funções.LoadString("F0436")
            MateriaisParam = Propriedades.MateriaisParam
            Codigo.MaxLength = MateriaisParam.NroCodFamilia
            Descricao.MaxLength = 30
            Node = Principal.SelNormaMateriais.TVParam.SelectedNode
        End If

        If Me.Tag = "IncluirFamilias" Then
            Me.Text = Funções.LoadString("F0436")
            Codigo.MaxLength = 15
            Descricao.MaxLength = 30
        End If

        If Me.Tag = "IncluirMotivoRepro" Then
            Me.Text = Funções.LoadString("F2333")
            Codigo.MaxLength = 5
            Descricao.MaxLength = 50
        End If

        If Me.Tag = "IncluirTrabPendente" Then
            Me.Text = Funções.LoadString("F2340")
            LBDescricao.Visible = False
            Descricao.Visible = False
            LBCodigo.Text = Funções.LoadString("F0137") & ":"
            Codigo.MaxLength = 150
            Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
            Codigo.Size = New System.Drawing.Size(326, 20)
        End If

        If Me.Tag = "IncluirOrgão" Then
            Me.Text = Funções.LoadString("F1640")
            LBDescricao.Visible = False
            Descricao.Visible = False
            LBCodigo.Text = Funções.LoadString("F0137") & ":"
            Codigo.MaxLength = 50
            Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
            Codigo.Size = New System.Drawing.Size(326, 20)
        End If

        If Me.Tag = "IncluirSector" Then
            Me.Text = Funções.LoadString("F0437")
            LBDescricao.Visible = False
            Descricao.Visible = False
            LBCodigo.Text = Funções.LoadString("F0137") & ":"
            Codigo.MaxLength = 100
            Codigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
            Codigo.Size = New System.Drawing.Size(326, 20)
        End If

        If Me.Tag = "IncluirSintoma" Then
            Me.Text = Funções.LoadString("F1633")
            Codigo.MaxLength = 5
            Descricao.MaxLength = 30
        End If

        If Me.Tag = "IncluirTipoEncomenda" Then
            Me.Text = Funções.LoadString("F2664")
            Codigo.MaxLength = 3
            Descricao.MaxLength = 30
        End If

        If Me.Tag = "IncluirTipoOT" Then
            Me.Text = Funções.LoadString("F3055")
            Codigo.MaxLength = 5
            Descricao.MaxLength = 30
        End If

        If Me.Tag = "IncluirTipoPreparacao" Then
            Me.Text = Funções.LoadString("F2509")
            Codigo.MaxLength = 5
            Descricao.MaxLength = 30
        End If

        ' This mode fills the fields through AbrirFamilias, as AlterarFamilias does, but leaves
        ' Codigo enabled, so a different code can be typed over the loaded one.
        If Me.Tag = "RepetirFamilias" Then
            Me.Text = Funções.LoadString("F0439")
            Codigo.MaxLength = 15
            Descricao.MaxLength = 30
            AbrirFamilias()
        End If

        ' Aplicar is disabled in every mode, and only after the Abrir routines have filled the
        ' fields.
        Aplicar.Enabled = False
    End Sub
End Class
