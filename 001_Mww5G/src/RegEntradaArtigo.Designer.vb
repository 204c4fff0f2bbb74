<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegEntradaArtigo
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegEntradaArtigo))
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.LBCustoTotal = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.CustoTotal = New System.Windows.Forms.TextBox()
        Me.CustoArtigo = New System.Windows.Forms.TextBox()
        Me.LBCustoArtigo = New System.Windows.Forms.Label()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.LBQtdArtigo = New System.Windows.Forms.Label()
        Me.QtdArtigo = New System.Windows.Forms.TextBox()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.CodCenCusto = New System.Windows.Forms.TextBox()
        Me.CenCusto = New WindowsControl.UserButtons.SplitButton()
        Me.CMEntidade = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMCenCustoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMClienteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LBMoedaTotal = New System.Windows.Forms.Label()
        Me.LBMoedaArtigo = New System.Windows.Forms.Label()
        Me.LBLote = New System.Windows.Forms.Label()
        Me.Lote = New System.Windows.Forms.Button()
        Me.CodLote = New System.Windows.Forms.TextBox()
        Me.LBCodArtigoFornecedor = New System.Windows.Forms.Label()
        Me.Hora = New WindowsControl.TimeControl()
        Me.CodArtigoFornecedor = New System.Windows.Forms.TextBox()
        Me.Data = New WindowsControl.DateControl()
        Me.LBData = New System.Windows.Forms.Label()
        Me.LBTXIVA = New System.Windows.Forms.Label()
        Me.TXIVA = New System.Windows.Forms.ComboBox()
        Me.Rubrica = New System.Windows.Forms.Button()
        Me.CodRubrica = New System.Windows.Forms.TextBox()
        Me.LBUndArtigo = New System.Windows.Forms.Label()
        Me.UndArtigo = New System.Windows.Forms.Label()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GBDocCusto = New System.Windows.Forms.GroupBox()
        Me.LBRef02 = New System.Windows.Forms.Label()
        Me.LBRef01 = New System.Windows.Forms.Label()
        Me.Ref02 = New System.Windows.Forms.TextBox()
        Me.Ref01 = New System.Windows.Forms.TextBox()
        Me.DscDocCusto = New System.Windows.Forms.TextBox()
        Me.LBDscDocCusto = New System.Windows.Forms.Label()
        Me.LB1 = New System.Windows.Forms.Label()
        Me.RefDocumento = New System.Windows.Forms.TextBox()
        Me.DocCusto = New System.Windows.Forms.Button()
        Me.LBRefDocumento = New System.Windows.Forms.Label()
        Me.CodDocCusto = New System.Windows.Forms.TextBox()
        Me.CodFornecedor = New System.Windows.Forms.TextBox()
        Me.Fornecedor = New System.Windows.Forms.Button()
        Me.GB1.SuspendLayout()
        Me.CMEntidade.SuspendLayout()
        Me.GBDocCusto.SuspendLayout()
        Me.SuspendLayout()
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 327)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 4
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(757, 327)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 9
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'LBCustoTotal
        '
        Me.LBCustoTotal.AutoSize = True
        Me.LBCustoTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoTotal.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoTotal.Location = New System.Drawing.Point(651, 57)
        Me.LBCustoTotal.Name = "LBCustoTotal"
        Me.LBCustoTotal.Size = New System.Drawing.Size(76, 13)
        Me.LBCustoTotal.TabIndex = 19
        Me.LBCustoTotal.Text = "Custo Total:"
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(594, 327)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 7
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'CustoTotal
        '
        Me.CustoTotal.Location = New System.Drawing.Point(654, 72)
        Me.CustoTotal.MaxLength = 15
        Me.CustoTotal.Name = "CustoTotal"
        Me.CustoTotal.Size = New System.Drawing.Size(110, 20)
        Me.CustoTotal.TabIndex = 20
        Me.CustoTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CustoArtigo
        '
        Me.CustoArtigo.Location = New System.Drawing.Point(416, 72)
        Me.CustoArtigo.MaxLength = 15
        Me.CustoArtigo.Name = "CustoArtigo"
        Me.CustoArtigo.Size = New System.Drawing.Size(110, 20)
        Me.CustoArtigo.TabIndex = 15
        Me.CustoArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBCustoArtigo
        '
        Me.LBCustoArtigo.AutoSize = True
        Me.LBCustoArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoArtigo.Location = New System.Drawing.Point(413, 56)
        Me.LBCustoArtigo.Name = "LBCustoArtigo"
        Me.LBCustoArtigo.Size = New System.Drawing.Size(74, 13)
        Me.LBCustoArtigo.TabIndex = 14
        Me.LBCustoArtigo.Text = "Custo Unit.:"
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(676, 327)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 8
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'LBQtdArtigo
        '
        Me.LBQtdArtigo.AutoSize = True
        Me.LBQtdArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQtdArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBQtdArtigo.Location = New System.Drawing.Point(257, 56)
        Me.LBQtdArtigo.Name = "LBQtdArtigo"
        Me.LBQtdArtigo.Size = New System.Drawing.Size(49, 13)
        Me.LBQtdArtigo.TabIndex = 10
        Me.LBQtdArtigo.Text = "Quant.:"
        '
        'QtdArtigo
        '
        Me.QtdArtigo.Location = New System.Drawing.Point(260, 72)
        Me.QtdArtigo.MaxLength = 10
        Me.QtdArtigo.Name = "QtdArtigo"
        Me.QtdArtigo.Size = New System.Drawing.Size(50, 20)
        Me.QtdArtigo.TabIndex = 11
        Me.QtdArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.CodCenCusto)
        Me.GB1.Controls.Add(Me.CenCusto)
        Me.GB1.Controls.Add(Me.LBMoedaTotal)
        Me.GB1.Controls.Add(Me.LBMoedaArtigo)
        Me.GB1.Controls.Add(Me.LBLote)
        Me.GB1.Controls.Add(Me.Lote)
        Me.GB1.Controls.Add(Me.CodLote)
        Me.GB1.Controls.Add(Me.LBCodArtigoFornecedor)
        Me.GB1.Controls.Add(Me.Hora)
        Me.GB1.Controls.Add(Me.CodArtigoFornecedor)
        Me.GB1.Controls.Add(Me.Data)
        Me.GB1.Controls.Add(Me.LBData)
        Me.GB1.Controls.Add(Me.LBTXIVA)
        Me.GB1.Controls.Add(Me.TXIVA)
        Me.GB1.Controls.Add(Me.Rubrica)
        Me.GB1.Controls.Add(Me.CodRubrica)
        Me.GB1.Controls.Add(Me.LBUndArtigo)
        Me.GB1.Controls.Add(Me.UndArtigo)
        Me.GB1.Controls.Add(Me.LBCustoTotal)
        Me.GB1.Controls.Add(Me.CustoTotal)
        Me.GB1.Controls.Add(Me.LBCustoArtigo)
        Me.GB1.Controls.Add(Me.CustoArtigo)
        Me.GB1.Controls.Add(Me.LBQtdArtigo)
        Me.GB1.Controls.Add(Me.QtdArtigo)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Location = New System.Drawing.Point(10, 134)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(822, 185)
        Me.GB1.TabIndex = 1
        Me.GB1.TabStop = False
        '
        'CodCenCusto
        '
        Me.CodCenCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodCenCusto.Location = New System.Drawing.Point(118, 107)
        Me.CodCenCusto.MaxLength = 20
        Me.CodCenCusto.Name = "CodCenCusto"
        Me.CodCenCusto.Size = New System.Drawing.Size(692, 20)
        Me.CodCenCusto.TabIndex = 23
        '
        'CenCusto
        '
        Me.CenCusto.ButtonColor = System.Drawing.SystemColors.ControlText
        Me.CenCusto.ContextMenuStrip = Me.CMEntidade
        Me.CenCusto.Location = New System.Drawing.Point(12, 105)
        Me.CenCusto.Name = "CenCusto"
        Me.CenCusto.Size = New System.Drawing.Size(100, 23)
        Me.CenCusto.TabIndex = 22
        Me.CenCusto.Text = "C. Custo"
        Me.CenCusto.UseVisualStyleBackColor = True
        '
        'CMEntidade
        '
        Me.CMEntidade.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMCenCustoMenuItem, Me.CMClienteMenuItem})
        Me.CMEntidade.Name = "CMEntidade"
        Me.CMEntidade.Size = New System.Drawing.Size(145, 48)
        '
        'CMCenCustoMenuItem
        '
        Me.CMCenCustoMenuItem.Image = CType(resources.GetObject("CMCenCustoMenuItem.Image"), System.Drawing.Image)
        Me.CMCenCustoMenuItem.Name = "CMCenCustoMenuItem"
        Me.CMCenCustoMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CMCenCustoMenuItem.Text = "Centro Custo"
        '
        'CMClienteMenuItem
        '
        Me.CMClienteMenuItem.Image = CType(resources.GetObject("CMClienteMenuItem.Image"), System.Drawing.Image)
        Me.CMClienteMenuItem.Name = "CMClienteMenuItem"
        Me.CMClienteMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CMClienteMenuItem.Text = "Cliente"
        '
        'LBMoedaTotal
        '
        Me.LBMoedaTotal.Location = New System.Drawing.Point(770, 72)
        Me.LBMoedaTotal.Name = "LBMoedaTotal"
        Me.LBMoedaTotal.Size = New System.Drawing.Size(40, 20)
        Me.LBMoedaTotal.TabIndex = 21
        Me.LBMoedaTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBMoedaArtigo
        '
        Me.LBMoedaArtigo.Location = New System.Drawing.Point(532, 72)
        Me.LBMoedaArtigo.Name = "LBMoedaArtigo"
        Me.LBMoedaArtigo.Size = New System.Drawing.Size(40, 20)
        Me.LBMoedaArtigo.TabIndex = 16
        Me.LBMoedaArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LBLote
        '
        Me.LBLote.AutoSize = True
        Me.LBLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBLote.ForeColor = System.Drawing.Color.Brown
        Me.LBLote.Location = New System.Drawing.Point(507, 16)
        Me.LBLote.Name = "LBLote"
        Me.LBLote.Size = New System.Drawing.Size(36, 13)
        Me.LBLote.TabIndex = 2
        Me.LBLote.Text = "Lote:"
        '
        'Lote
        '
        Me.Lote.Location = New System.Drawing.Point(616, 30)
        Me.Lote.Name = "Lote"
        Me.Lote.Size = New System.Drawing.Size(25, 23)
        Me.Lote.TabIndex = 4
        Me.Lote.Text = "..."
        Me.Lote.UseVisualStyleBackColor = True
        '
        'CodLote
        '
        Me.CodLote.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLote.Location = New System.Drawing.Point(510, 32)
        Me.CodLote.MaxLength = 20
        Me.CodLote.Name = "CodLote"
        Me.CodLote.Size = New System.Drawing.Size(100, 20)
        Me.CodLote.TabIndex = 3
        '
        'LBCodArtigoFornecedor
        '
        Me.LBCodArtigoFornecedor.AutoSize = True
        Me.LBCodArtigoFornecedor.Location = New System.Drawing.Point(651, 16)
        Me.LBCodArtigoFornecedor.Name = "LBCodArtigoFornecedor"
        Me.LBCodArtigoFornecedor.Size = New System.Drawing.Size(130, 13)
        Me.LBCodArtigoFornecedor.TabIndex = 5
        Me.LBCodArtigoFornecedor.Text = "Código Artigo Fornecedor:"
        '
        'Hora
        '
        Me.Hora.Location = New System.Drawing.Point(214, 72)
        Me.Hora.Name = "Hora"
        Me.Hora.Size = New System.Drawing.Size(36, 20)
        Me.Hora.TabIndex = 9
        '
        'CodArtigoFornecedor
        '
        Me.CodArtigoFornecedor.Location = New System.Drawing.Point(654, 32)
        Me.CodArtigoFornecedor.MaxLength = 40
        Me.CodArtigoFornecedor.Name = "CodArtigoFornecedor"
        Me.CodArtigoFornecedor.Size = New System.Drawing.Size(156, 20)
        Me.CodArtigoFornecedor.TabIndex = 6
        '
        'Data
        '
        Me.Data.DateValue = ""
        Me.Data.Location = New System.Drawing.Point(118, 72)
        Me.Data.Name = "Data"
        Me.Data.ReadOnlyDate = False
        Me.Data.Size = New System.Drawing.Size(90, 20)
        Me.Data.TabIndex = 8
        '
        'LBData
        '
        Me.LBData.AutoSize = True
        Me.LBData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBData.ForeColor = System.Drawing.Color.Brown
        Me.LBData.Location = New System.Drawing.Point(115, 56)
        Me.LBData.Name = "LBData"
        Me.LBData.Size = New System.Drawing.Size(80, 13)
        Me.LBData.TabIndex = 7
        Me.LBData.Text = "Data e Hora:"
        '
        'LBTXIVA
        '
        Me.LBTXIVA.AutoSize = True
        Me.LBTXIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBTXIVA.ForeColor = System.Drawing.Color.Brown
        Me.LBTXIVA.Location = New System.Drawing.Point(583, 55)
        Me.LBTXIVA.Name = "LBTXIVA"
        Me.LBTXIVA.Size = New System.Drawing.Size(44, 13)
        Me.LBTXIVA.TabIndex = 17
        Me.LBTXIVA.Text = "IVA %:"
        '
        'TXIVA
        '
        Me.TXIVA.FormattingEnabled = True
        Me.TXIVA.Location = New System.Drawing.Point(586, 72)
        Me.TXIVA.MaxLength = 6
        Me.TXIVA.Name = "TXIVA"
        Me.TXIVA.Size = New System.Drawing.Size(55, 21)
        Me.TXIVA.TabIndex = 18
        '
        'Rubrica
        '
        Me.Rubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Rubrica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Rubrica.Location = New System.Drawing.Point(12, 140)
        Me.Rubrica.Name = "Rubrica"
        Me.Rubrica.Size = New System.Drawing.Size(100, 23)
        Me.Rubrica.TabIndex = 24
        Me.Rubrica.Text = "Rubrica"
        Me.Rubrica.UseVisualStyleBackColor = True
        '
        'CodRubrica
        '
        Me.CodRubrica.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodRubrica.Location = New System.Drawing.Point(118, 142)
        Me.CodRubrica.MaxLength = 20
        Me.CodRubrica.Name = "CodRubrica"
        Me.CodRubrica.Size = New System.Drawing.Size(692, 20)
        Me.CodRubrica.TabIndex = 25
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = True
        Me.LBUndArtigo.Location = New System.Drawing.Point(329, 56)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
        Me.LBUndArtigo.TabIndex = 12
        Me.LBUndArtigo.Text = "UN:"
        '
        'UndArtigo
        '
        Me.UndArtigo.Location = New System.Drawing.Point(332, 72)
        Me.UndArtigo.Name = "UndArtigo"
        Me.UndArtigo.Size = New System.Drawing.Size(70, 20)
        Me.UndArtigo.TabIndex = 13
        Me.UndArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Artigo
        '
        Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Artigo.ForeColor = System.Drawing.Color.Brown
        Me.Artigo.Location = New System.Drawing.Point(12, 30)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(100, 23)
        Me.Artigo.TabIndex = 0
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(118, 32)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(380, 20)
        Me.CodArtigo.TabIndex = 1
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 327)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 6
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 327)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 2
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 327)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 3
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 327)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 5
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'GBDocCusto
        '
        Me.GBDocCusto.Controls.Add(Me.LBRef02)
        Me.GBDocCusto.Controls.Add(Me.LBRef01)
        Me.GBDocCusto.Controls.Add(Me.Ref02)
        Me.GBDocCusto.Controls.Add(Me.Ref01)
        Me.GBDocCusto.Controls.Add(Me.DscDocCusto)
        Me.GBDocCusto.Controls.Add(Me.LBDscDocCusto)
        Me.GBDocCusto.Controls.Add(Me.LB1)
        Me.GBDocCusto.Controls.Add(Me.RefDocumento)
        Me.GBDocCusto.Controls.Add(Me.DocCusto)
        Me.GBDocCusto.Controls.Add(Me.LBRefDocumento)
        Me.GBDocCusto.Controls.Add(Me.CodDocCusto)
        Me.GBDocCusto.Controls.Add(Me.CodFornecedor)
        Me.GBDocCusto.Controls.Add(Me.Fornecedor)
        Me.GBDocCusto.Location = New System.Drawing.Point(10, 12)
        Me.GBDocCusto.Name = "GBDocCusto"
        Me.GBDocCusto.Size = New System.Drawing.Size(822, 112)
        Me.GBDocCusto.TabIndex = 0
        Me.GBDocCusto.TabStop = False
        Me.GBDocCusto.Text = "Documento Entrada"
        '
        'LBRef02
        '
        Me.LBRef02.AutoSize = True
        Me.LBRef02.Location = New System.Drawing.Point(678, 56)
        Me.LBRef02.Name = "LBRef02"
        Me.LBRef02.Size = New System.Drawing.Size(45, 13)
        Me.LBRef02.TabIndex = 11
        Me.LBRef02.Text = "Ref. 02:"
        '
        'LBRef01
        '
        Me.LBRef01.AutoSize = True
        Me.LBRef01.Location = New System.Drawing.Point(519, 56)
        Me.LBRef01.Name = "LBRef01"
        Me.LBRef01.Size = New System.Drawing.Size(42, 13)
        Me.LBRef01.TabIndex = 9
        Me.LBRef01.Text = "Ref.01:"
        '
        'Ref02
        '
        Me.Ref02.Location = New System.Drawing.Point(680, 72)
        Me.Ref02.MaxLength = 20
        Me.Ref02.Name = "Ref02"
        Me.Ref02.Size = New System.Drawing.Size(130, 20)
        Me.Ref02.TabIndex = 12
        '
        'Ref01
        '
        Me.Ref01.Location = New System.Drawing.Point(522, 72)
        Me.Ref01.MaxLength = 20
        Me.Ref01.Name = "Ref01"
        Me.Ref01.Size = New System.Drawing.Size(130, 20)
        Me.Ref01.TabIndex = 10
        '
        'DscDocCusto
        '
        Me.DscDocCusto.Location = New System.Drawing.Point(288, 32)
        Me.DscDocCusto.MaxLength = 250
        Me.DscDocCusto.Name = "DscDocCusto"
        Me.DscDocCusto.Size = New System.Drawing.Size(522, 20)
        Me.DscDocCusto.TabIndex = 6
        '
        'LBDscDocCusto
        '
        Me.LBDscDocCusto.AutoSize = True
        Me.LBDscDocCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDscDocCusto.ForeColor = System.Drawing.Color.Brown
        Me.LBDscDocCusto.Location = New System.Drawing.Point(285, 16)
        Me.LBDscDocCusto.Name = "LBDscDocCusto"
        Me.LBDscDocCusto.Size = New System.Drawing.Size(147, 13)
        Me.LBDscDocCusto.TabIndex = 5
        Me.LBDscDocCusto.Text = "Descrição Doc. Entrada:"
        '
        'LB1
        '
        Me.LB1.AutoSize = True
        Me.LB1.Location = New System.Drawing.Point(150, 35)
        Me.LB1.Name = "LB1"
        Me.LB1.Size = New System.Drawing.Size(10, 13)
        Me.LB1.TabIndex = 3
        Me.LB1.Text = "-"
        Me.LB1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RefDocumento
        '
        Me.RefDocumento.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.RefDocumento.Location = New System.Drawing.Point(162, 32)
        Me.RefDocumento.MaxLength = 20
        Me.RefDocumento.Name = "RefDocumento"
        Me.RefDocumento.Size = New System.Drawing.Size(110, 20)
        Me.RefDocumento.TabIndex = 4
        '
        'DocCusto
        '
        Me.DocCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DocCusto.ForeColor = System.Drawing.Color.Brown
        Me.DocCusto.Location = New System.Drawing.Point(12, 30)
        Me.DocCusto.Name = "DocCusto"
        Me.DocCusto.Size = New System.Drawing.Size(100, 23)
        Me.DocCusto.TabIndex = 0
        Me.DocCusto.Text = "Doc. Entrada"
        Me.DocCusto.UseVisualStyleBackColor = True
        '
        'LBRefDocumento
        '
        Me.LBRefDocumento.AutoSize = True
        Me.LBRefDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBRefDocumento.ForeColor = System.Drawing.Color.Brown
        Me.LBRefDocumento.Location = New System.Drawing.Point(115, 16)
        Me.LBRefDocumento.Name = "LBRefDocumento"
        Me.LBRefDocumento.Size = New System.Drawing.Size(114, 13)
        Me.LBRefDocumento.TabIndex = 1
        Me.LBRefDocumento.Text = "Ref. Doc. Entrada:"
        '
        'CodDocCusto
        '
        Me.CodDocCusto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodDocCusto.Location = New System.Drawing.Point(118, 32)
        Me.CodDocCusto.MaxLength = 3
        Me.CodDocCusto.Name = "CodDocCusto"
        Me.CodDocCusto.Size = New System.Drawing.Size(30, 20)
        Me.CodDocCusto.TabIndex = 2
        '
        'CodFornecedor
        '
        Me.CodFornecedor.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodFornecedor.Location = New System.Drawing.Point(118, 72)
        Me.CodFornecedor.MaxLength = 10
        Me.CodFornecedor.Name = "CodFornecedor"
        Me.CodFornecedor.Size = New System.Drawing.Size(380, 20)
        Me.CodFornecedor.TabIndex = 8
        '
        'Fornecedor
        '
        Me.Fornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fornecedor.ForeColor = System.Drawing.Color.Brown
        Me.Fornecedor.Location = New System.Drawing.Point(12, 70)
        Me.Fornecedor.Name = "Fornecedor"
        Me.Fornecedor.Size = New System.Drawing.Size(100, 23)
        Me.Fornecedor.TabIndex = 7
        Me.Fornecedor.Text = "Fornecedor"
        Me.Fornecedor.UseVisualStyleBackColor = True
        '
        'RegEntradaArtigo
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(844, 358)
        Me.Controls.Add(Me.GBDocCusto)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.Aplicar)
        Me.Controls.Add(Me.MoveLast)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.GB1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegEntradaArtigo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Entrada Artigo"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.CMEntidade.ResumeLayout(False)
        Me.GBDocCusto.ResumeLayout(False)
        Me.GBDocCusto.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents LBCustoTotal As System.Windows.Forms.Label
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CustoTotal As System.Windows.Forms.TextBox
    Friend WithEvents CustoArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBCustoArtigo As System.Windows.Forms.Label
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents LBQtdArtigo As System.Windows.Forms.Label
    Friend WithEvents QtdArtigo As System.Windows.Forms.TextBox
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBUndArtigo As System.Windows.Forms.Label
    Friend WithEvents UndArtigo As System.Windows.Forms.Label
    Friend WithEvents Rubrica As System.Windows.Forms.Button
    Friend WithEvents CodRubrica As System.Windows.Forms.TextBox
    Friend WithEvents LBTXIVA As System.Windows.Forms.Label
    Friend WithEvents TXIVA As System.Windows.Forms.ComboBox
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBCodArtigoFornecedor As System.Windows.Forms.Label
    Friend WithEvents CodArtigoFornecedor As System.Windows.Forms.TextBox
    Friend WithEvents LBLote As Label
    Friend WithEvents Lote As Button
    Friend WithEvents CodLote As TextBox
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents GBDocCusto As GroupBox
    Friend WithEvents LBRef02 As Label
    Friend WithEvents LBRef01 As Label
    Friend WithEvents Ref02 As TextBox
    Friend WithEvents Ref01 As TextBox
    Friend WithEvents DscDocCusto As TextBox
    Friend WithEvents LBDscDocCusto As Label
    Friend WithEvents LB1 As Label
    Friend WithEvents RefDocumento As TextBox
    Friend WithEvents DocCusto As Button
    Friend WithEvents LBRefDocumento As Label
    Friend WithEvents CodDocCusto As TextBox
    Friend WithEvents CodFornecedor As TextBox
    Friend WithEvents Fornecedor As Button
    Friend WithEvents LBMoedaArtigo As Label
    Friend WithEvents LBMoedaTotal As Label
    Friend WithEvents CodCenCusto As TextBox
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CMEntidade As ContextMenuStrip
    Friend WithEvents CMCenCustoMenuItem As ToolStripMenuItem
    Friend WithEvents CMClienteMenuItem As ToolStripMenuItem
End Class
