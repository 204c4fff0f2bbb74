' Defines a dialog that shows an image, a message label, a count label, a "Detalhes" toggle
' button, a detail list of error rows, and OK and Cancel buttons. The designer half builds and
' lays out the controls. The constructor then fills two keyed image lists, and the 19-pixel list
' serves as the small icons of the detail list. Callers set DS and ConfirmarResultado before
' showing the form. ConfirmarResultado decides what Escape returns, and closing the form clears DS
' and several internal datasets.
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ApagarRegisto
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ApagarRegisto))
        Me.PBImagem = New System.Windows.Forms.PictureBox()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.LBErro = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.Detalhes = New System.Windows.Forms.Button()
        Me.LBRegistos = New System.Windows.Forms.Label()
        Me.ImageList7 = New System.Windows.Forms.ImageList(Me.components)
        Me.LVErro = New WindowsControl.ListViewMWW()
        Me.Cancelar = New System.Windows.Forms.Button()
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBImagem
        '
        Me.PBImagem.Image = CType(resources.GetObject("PBImagem.Image"), System.Drawing.Image)
        Me.PBImagem.Location = New System.Drawing.Point(12, 24)
        Me.PBImagem.Name = "PBImagem"
        Me.PBImagem.Size = New System.Drawing.Size(48, 48)
        Me.PBImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBImagem.TabIndex = 0
        Me.PBImagem.TabStop = False
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'LBErro
        '
        Me.LBErro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBErro.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBErro.Location = New System.Drawing.Point(70, 26)
        Me.LBErro.Name = "LBErro"
        Me.LBErro.Size = New System.Drawing.Size(682, 46)
        Me.LBErro.TabIndex = 0
        '
        'OK
        '
        Me.OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK.Location = New System.Drawing.Point(562, 90)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(92, 23)
        Me.OK.TabIndex = 3
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Detalhes
        '
        Me.Detalhes.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Detalhes.ImageKey = "Seta Abaixo.png"
        Me.Detalhes.Location = New System.Drawing.Point(12, 90)
        Me.Detalhes.Name = "Detalhes"
        Me.Detalhes.Size = New System.Drawing.Size(92, 23)
        Me.Detalhes.TabIndex = 1
        Me.Detalhes.Text = "Detalhes"
        Me.Detalhes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Detalhes.UseVisualStyleBackColor = True
        '
        'LBRegistos
        '
        Me.LBRegistos.AutoSize = True
        Me.LBRegistos.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRegistos.Location = New System.Drawing.Point(120, 94)
        Me.LBRegistos.Name = "LBRegistos"
        Me.LBRegistos.Size = New System.Drawing.Size(64, 15)
        Me.LBRegistos.TabIndex = 2
        Me.LBRegistos.Text = "LBRegistos"
        '
        'ImageList7
        '
        Me.ImageList7.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList7.ImageSize = New System.Drawing.Size(26, 26)
        Me.ImageList7.TransparentColor = System.Drawing.Color.Transparent
        '
        'LVErro
        '
        Me.LVErro.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVErro.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVErro.FullRowSelect = True
        Me.LVErro.HideSelection = False
        Me.LVErro.Location = New System.Drawing.Point(12, 130)
        Me.LVErro.MultiSelect = False
        Me.LVErro.Name = "LVErro"
        Me.LVErro.ShowItemToolTips = True
        Me.LVErro.Size = New System.Drawing.Size(740, 200)
        Me.LVErro.SmallImageList = Me.ImageList
        Me.LVErro.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LVErro.TabIndex = 5
        Me.LVErro.UseCompatibleStateImageBehavior = False
        Me.LVErro.View = System.Windows.Forms.View.Details
        '
        'Cancelar
        '
        Me.Cancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancelar.Location = New System.Drawing.Point(660, 90)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(92, 23)
        Me.Cancelar.TabIndex = 4
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'ApagarRegisto
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(764, 345)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.LBRegistos)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.Detalhes)
        Me.Controls.Add(Me.LBErro)
        Me.Controls.Add(Me.LVErro)
        Me.Controls.Add(Me.PBImagem)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(780, 160)
        Me.Name = "ApagarRegisto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PBImagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Designer-created controls, declared WithEvents so handlers in this class can attach to them
    ''' with Handles clauses.
    ''' </summary>
    Friend WithEvents PBImagem As System.Windows.Forms.PictureBox
    Friend WithEvents LVErro As WindowsControl.ListViewMWW
    Friend WithEvents LBErro As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Detalhes As System.Windows.Forms.Button
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents LBRegistos As System.Windows.Forms.Label
    Friend WithEvents ImageList7 As System.Windows.Forms.ImageList
    Friend WithEvents Cancelar As System.Windows.Forms.Button

    ReadOnly CSErro As New ListViewSorter
    ReadOnly DscParam As New ObsaRen.DscParametros
    ''' <summary>
    ''' Each helper copies Principal.Produto when this form is constructed, so a later change to
    ''' Principal.Produto does not reach an already open dialog.
    ''' </summary>
    ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    ReadOnly Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    ReadOnly Trabalhos As New ObsaRen.Trabalhos With {.Produto = Principal.Produto}
    Dim DSCentrosCusto As New DataSet
    Dim DSClientes As New DataSet
    Dim DSEspecialidades As New DataSet
    Dim DSObjectos As New DataSet
    Dim DSSistemas As New DataSet
    ''' <summary>
    ''' Field initializers run in declaration order, so Propriedades already exists when Idioma
    ''' reads its language value here.
    ''' </summary>
    ReadOnly Idioma As Integer = Propriedades.Idioma
    ''' <summary>
    ''' ImgCollapse and ImgExpand are the two states of the Detalhes button image. The constructor
    ''' starts the button on ImgExpand.
    ''' </summary>
    ReadOnly ImgCollapse As Image = My.Resources.Collapse
    ReadOnly ImgExpand As Image = My.Resources.Expand
    ''' <summary>
    ''' Holds 200, the same value as the designer height of LVErro (740 by 200).
    ''' </summary>
    Dim TamanhoListagem As Integer = 200
    ''' <summary>
    ''' Read by the Escape handler: True makes Escape return Cancel, and False, the default, makes
    ''' it return OK.
    ''' </summary>
    Public ConfirmarResultado As Boolean = False
    ''' <summary>
    ''' Must be assigned by the caller before the form closes, because FormClosing calls DS.Clear()
    ''' without checking for Nothing.
    ''' </summary>
    Public DS As DataSet

    Public Sub New()
        InitializeComponent()
        ' Images are added under the string keys "0" to "44", so list items select icons by key
        ' text, not by position. Each image is scaled to the list's 19 by 19 size. Keys "23" and
        ' "40" both hold RegArtigo, so either key shows the same icon.
        With ImageList
            .Images.Add("0", My.Resources.OrgFuncional)
            .Images.Add("1", My.Resources.TipTrabalho)
            .Images.Add("2", My.Resources.NormaMat)
            .Images.Add("3", My.Resources.TipDocumento)
            .Images.Add("4", My.Resources.Rubricas)
            .Images.Add("5", My.Resources.PastaFechada)
            .Images.Add("6", My.Resources.PastaFechadaIndisp)
            .Images.Add("7", My.Resources.PastaAberta)
            .Images.Add("8", My.Resources.PastaAbertaIndisp)
            .Images.Add("9", My.Resources.Objecto)
            .Images.Add("10", My.Resources.ObjectoIndisp)
            .Images.Add("11", My.Resources.ObjectoInactivo)
            .Images.Add("12", My.Resources.OTVerde)
            .Images.Add("13", My.Resources.OTAmarela)
            .Images.Add("14", My.Resources.OTVermelha)
            .Images.Add("15", My.Resources.OTEmCurso)
            .Images.Add("16", My.Resources.OTTerminada)
            .Images.Add("17", My.Resources.Custo)
            .Images.Add("18", My.Resources.CustoVerde)
            .Images.Add("19", My.Resources.CustoAmarelo)
            .Images.Add("20", My.Resources.CustoVermelho)
            .Images.Add("21", My.Resources.RegAbast)
            .Images.Add("22", My.Resources.RegMaoObra)
            .Images.Add("23", My.Resources.RegArtigo)
            .Images.Add("24", My.Resources.RegOutro)
            .Images.Add("25", My.Resources.Organograma)
            .Images.Add("26", My.Resources.CenCusto)
            .Images.Add("27", My.Resources.RegFuncionamento)
            .Images.Add("28", My.Resources.UtilizadorInactivo)
            .Images.Add("29", My.Resources.OTCinzento)
            .Images.Add("30", My.Resources.RegArtigoBloq)
            .Images.Add("31", My.Resources.Entradas)
            .Images.Add("32", My.Resources.Saidas)
            .Images.Add("33", My.Resources.Transferencia)
            .Images.Add("34", My.Resources.Inventario)
            .Images.Add("35", My.Resources.Devolver)
            .Images.Add("36", My.Resources.Orcamentos)
            .Images.Add("37", My.Resources.ArtigoVerde)
            .Images.Add("38", My.Resources.ArtigoAmarelo)
            .Images.Add("39", My.Resources.ArtigoVermelho)
            .Images.Add("40", My.Resources.RegArtigo)
            .Images.Add("41", My.Resources.OTDataLimite)
            .Images.Add("42", My.Resources.EncRecTot)
            .Images.Add("43", My.Resources.PedAtendido)
            .Images.Add("44", My.Resources.OTLaranja)
        End With
        ' This list uses the keys "0" to "51", with images scaled to 26 by 26. Where the same key
        ' exists in ImageList, its picture can differ: for example, "2" holds Stock26 here but
        ' NormaMat there.
        With ImageList7
            .Images.Add("0", My.Resources.OrgFuncional)
            .Images.Add("1", My.Resources.TipTrabalho)
            .Images.Add("2", My.Resources.Stock26)
            .Images.Add("3", My.Resources.TipDocumento)
            .Images.Add("4", My.Resources.Rubricas)
            .Images.Add("5", My.Resources.PastaFechada)
            .Images.Add("6", My.Resources.PastaFechadaIndisp)
            .Images.Add("7", My.Resources.PastaAberta)
            .Images.Add("8", My.Resources.PastaAbertaIndisp)
            .Images.Add("9", My.Resources.ObjAtivoDisp)
            .Images.Add("10", My.Resources.ObjAtivoIndisp)
            .Images.Add("11", My.Resources.ObjInativo)
            .Images.Add("12", My.Resources.OTPlaneadoVerde26)
            .Images.Add("13", My.Resources.OTPlaneadoAmarelo26)
            .Images.Add("14", My.Resources.OTPlaneadoVermelho26)
            .Images.Add("15", My.Resources.OTEmCurso26)
            .Images.Add("16", My.Resources.OTterminado26)
            .Images.Add("17", My.Resources.CustoNadaImputado26)
            .Images.Add("18", My.Resources.CustoImputado26)
            .Images.Add("19", My.Resources.CustoParcialImputado26)
            .Images.Add("20", My.Resources.CustoSobreImputado26)
            .Images.Add("21", My.Resources.RegAbast)
            .Images.Add("22", My.Resources.ItemMaoObra26)
            .Images.Add("23", My.Resources.ItemArtigo26)
            .Images.Add("24", My.Resources.ItemOutro26)
            .Images.Add("25", My.Resources.Organograma)
            .Images.Add("26", My.Resources.CenCusto)
            .Images.Add("27", My.Resources.PastaFechadaIndisp)
            .Images.Add("28", My.Resources.OTEmCursoAtrasado26)
            .Images.Add("29", My.Resources.ItemArtigoSaida26)
            .Images.Add("30", My.Resources.StockVerde26)
            .Images.Add("31", My.Resources.StockAmarelo26)
            .Images.Add("32", My.Resources.StockVermelho26)
            .Images.Add("33", My.Resources.ItemAbastece26)
            .Images.Add("34", My.Resources.ItemAbasteceSaida26)
            .Images.Add("35", My.Resources.Stock26)
            .Images.Add("36", My.Resources.TipEncomenda)
            .Images.Add("37", My.Resources.EncPreparada26)
            .Images.Add("38", My.Resources.OTEncerrada26)
            .Images.Add("39", My.Resources.Clientes)
            .Images.Add("40", My.Resources.EncRecParcial26)
            .Images.Add("41", My.Resources.Arquivar)
            .Images.Add("42", My.Resources.EncRecebida26)
            .Images.Add("43", My.Resources.Localizacoes)
            .Images.Add("44", My.Resources.ObjAtivoDispManut)
            .Images.Add("45", My.Resources.ObjAtivoIndispManut)
            .Images.Add("46", My.Resources.OTPlaneadoLaranja26)
            .Images.Add("47", My.Resources.EncPreparacao26)
            .Images.Add("48", My.Resources.OTNaoRealizada26)
            .Images.Add("49", My.Resources.EncEmitida26)
            .Images.Add("50", My.Resources.EncEmitidaForaPrazo26)
            .Images.Add("51", My.Resources.EncAnulada26)
        End With
        ' Setting Image directly overrides the designer's ImageKey, because no ImageList is
        ' assigned to the button. The expand arrow shows first.
        Detalhes.Image = ImgExpand
    End Sub


    ''' <summary>
    ''' Clear removes the rows but keeps table schemas. The datasets therefore stay usable if the
    ''' same instance is shown again.
    ''' </summary>
    Private Sub ApagarRegisto_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
        DSCentrosCusto.Clear()
        DSClientes.Clear()
        DSEspecialidades.Clear()
        DSObjectos.Clear()
    End Sub

    ''' <summary>
    ''' KeyPreview is True, so the form receives Escape before the focused control does. Setting
    ''' DialogResult closes a form shown with ShowDialog. For example, with ConfirmarResultado True,
    ''' Escape closes the dialog with Cancel, and with False it closes with OK.
    ''' </summary>
    Private Sub ApagarRegisto_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult =
                If(ConfirmarResultado, DialogResult.Cancel, DialogResult.OK)
        End If
    End Sub
End Class
