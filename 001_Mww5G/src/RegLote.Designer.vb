<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegLote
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegLote))
        Me.Registo = New System.Windows.Forms.Label()
        Me.Aplicar = New System.Windows.Forms.Button()
        Me.OK = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GB1 = New System.Windows.Forms.GroupBox()
        Me.Actualizar = New System.Windows.Forms.Button()
        Me.LBUndArtigo = New System.Windows.Forms.Label()
        Me.UndArtigo = New System.Windows.Forms.Label()
        Me.LBCustoArtigo = New System.Windows.Forms.Label()
        Me.CustoArtigo = New System.Windows.Forms.TextBox()
        Me.LBQtdArtigo = New System.Windows.Forms.Label()
        Me.QtdArtigo = New System.Windows.Forms.TextBox()
        Me.LVMovimentos = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.DataLoteVal = New WindowsControl.DateControl()
        Me.LBDataLoteVal = New System.Windows.Forms.Label()
        Me.LBCodLote = New System.Windows.Forms.Label()
        Me.CodLote = New System.Windows.Forms.TextBox()
        Me.DataLoteCri = New WindowsControl.DateControl()
        Me.LBDataLoteCri = New System.Windows.Forms.Label()
        Me.Artigo = New System.Windows.Forms.Button()
        Me.CodArtigo = New System.Windows.Forms.TextBox()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GB1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(72, 466)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 3
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Aplicar
        '
        Me.Aplicar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Aplicar.Location = New System.Drawing.Point(766, 466)
        Me.Aplicar.Name = "Aplicar"
        Me.Aplicar.Size = New System.Drawing.Size(75, 23)
        Me.Aplicar.TabIndex = 8
        Me.Aplicar.Text = "Aplicar"
        Me.Aplicar.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.Location = New System.Drawing.Point(604, 466)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(75, 23)
        Me.OK.TabIndex = 6
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Cancelar
        '
        Me.Cancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancelar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancelar.Location = New System.Drawing.Point(684, 466)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(75, 23)
        Me.Cancelar.TabIndex = 7
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.UseVisualStyleBackColor = True
        '
        'GB1
        '
        Me.GB1.Controls.Add(Me.Actualizar)
        Me.GB1.Controls.Add(Me.LBUndArtigo)
        Me.GB1.Controls.Add(Me.UndArtigo)
        Me.GB1.Controls.Add(Me.LBCustoArtigo)
        Me.GB1.Controls.Add(Me.CustoArtigo)
        Me.GB1.Controls.Add(Me.LBQtdArtigo)
        Me.GB1.Controls.Add(Me.QtdArtigo)
        Me.GB1.Controls.Add(Me.LVMovimentos)
        Me.GB1.Controls.Add(Me.DataLoteVal)
        Me.GB1.Controls.Add(Me.LBDataLoteVal)
        Me.GB1.Controls.Add(Me.LBCodLote)
        Me.GB1.Controls.Add(Me.CodLote)
        Me.GB1.Controls.Add(Me.DataLoteCri)
        Me.GB1.Controls.Add(Me.LBDataLoteCri)
        Me.GB1.Controls.Add(Me.Artigo)
        Me.GB1.Controls.Add(Me.CodArtigo)
        Me.GB1.Location = New System.Drawing.Point(10, 10)
        Me.GB1.Name = "GB1"
        Me.GB1.Size = New System.Drawing.Size(832, 450)
        Me.GB1.TabIndex = 0
        Me.GB1.TabStop = False
        '
        'Actualizar
        '
        Me.Actualizar.Image = CType(resources.GetObject("Actualizar.Image"), System.Drawing.Image)
        Me.Actualizar.Location = New System.Drawing.Point(676, 70)
        Me.Actualizar.Name = "Actualizar"
        Me.Actualizar.Size = New System.Drawing.Size(25, 23)
        Me.Actualizar.TabIndex = 12
        Me.Actualizar.UseVisualStyleBackColor = True
        '
        'LBUndArtigo
        '
        Me.LBUndArtigo.AutoSize = True
        Me.LBUndArtigo.Location = New System.Drawing.Point(605, 56)
        Me.LBUndArtigo.Name = "LBUndArtigo"
        Me.LBUndArtigo.Size = New System.Drawing.Size(26, 13)
        Me.LBUndArtigo.TabIndex = 10
        Me.LBUndArtigo.Text = "UN:"
        '
        'UndArtigo
        '
        Me.UndArtigo.Location = New System.Drawing.Point(608, 72)
        Me.UndArtigo.Name = "UndArtigo"
        Me.UndArtigo.Size = New System.Drawing.Size(60, 20)
        Me.UndArtigo.TabIndex = 11
        Me.UndArtigo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LBCustoArtigo
        '
        Me.LBCustoArtigo.AutoSize = True
        Me.LBCustoArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCustoArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBCustoArtigo.Location = New System.Drawing.Point(711, 56)
        Me.LBCustoArtigo.Name = "LBCustoArtigo"
        Me.LBCustoArtigo.Size = New System.Drawing.Size(89, 13)
        Me.LBCustoArtigo.TabIndex = 13
        Me.LBCustoArtigo.Text = "C. Unit. Exist.:"
        '
        'CustoArtigo
        '
        Me.CustoArtigo.BackColor = System.Drawing.Color.White
        Me.CustoArtigo.Location = New System.Drawing.Point(714, 72)
        Me.CustoArtigo.MaxLength = 15
        Me.CustoArtigo.Name = "CustoArtigo"
        Me.CustoArtigo.ReadOnly = True
        Me.CustoArtigo.Size = New System.Drawing.Size(100, 20)
        Me.CustoArtigo.TabIndex = 14
        Me.CustoArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LBQtdArtigo
        '
        Me.LBQtdArtigo.AutoSize = True
        Me.LBQtdArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBQtdArtigo.ForeColor = System.Drawing.Color.Brown
        Me.LBQtdArtigo.Location = New System.Drawing.Point(494, 56)
        Me.LBQtdArtigo.Name = "LBQtdArtigo"
        Me.LBQtdArtigo.Size = New System.Drawing.Size(69, 13)
        Me.LBQtdArtigo.TabIndex = 8
        Me.LBQtdArtigo.Text = "Existência:"
        '
        'QtdArtigo
        '
        Me.QtdArtigo.BackColor = System.Drawing.Color.White
        Me.QtdArtigo.Location = New System.Drawing.Point(497, 72)
        Me.QtdArtigo.MaxLength = 5
        Me.QtdArtigo.Name = "QtdArtigo"
        Me.QtdArtigo.ReadOnly = True
        Me.QtdArtigo.Size = New System.Drawing.Size(100, 20)
        Me.QtdArtigo.TabIndex = 9
        Me.QtdArtigo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LVMovimentos
        '
        Me.LVMovimentos.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVMovimentos.FullRowSelect = True
        Me.LVMovimentos.HideSelection = False
        Me.LVMovimentos.Location = New System.Drawing.Point(18, 112)
        Me.LVMovimentos.MultiSelect = False
        Me.LVMovimentos.Name = "LVMovimentos"
        Me.LVMovimentos.ShowItemToolTips = True
        Me.LVMovimentos.Size = New System.Drawing.Size(796, 320)
        Me.LVMovimentos.SmallImageList = Me.ImageList
        Me.LVMovimentos.TabIndex = 15
        Me.LVMovimentos.UseCompatibleStateImageBehavior = False
        Me.LVMovimentos.View = System.Windows.Forms.View.Details
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'DataLoteVal
        '
        Me.DataLoteVal.DateValue = ""
        Me.DataLoteVal.Location = New System.Drawing.Point(360, 72)
        Me.DataLoteVal.Name = "DataLoteVal"
        Me.DataLoteVal.ReadOnlyDate = False
        Me.DataLoteVal.Size = New System.Drawing.Size(90, 20)
        Me.DataLoteVal.TabIndex = 7
        '
        'LBDataLoteVal
        '
        Me.LBDataLoteVal.AutoSize = True
        Me.LBDataLoteVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataLoteVal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LBDataLoteVal.Location = New System.Drawing.Point(357, 56)
        Me.LBDataLoteVal.Name = "LBDataLoteVal"
        Me.LBDataLoteVal.Size = New System.Drawing.Size(77, 13)
        Me.LBDataLoteVal.TabIndex = 6
        Me.LBDataLoteVal.Text = "Data Validade:"
        '
        'LBCodLote
        '
        Me.LBCodLote.AutoSize = True
        Me.LBCodLote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBCodLote.ForeColor = System.Drawing.Color.Brown
        Me.LBCodLote.Location = New System.Drawing.Point(111, 56)
        Me.LBCodLote.Name = "LBCodLote"
        Me.LBCodLote.Size = New System.Drawing.Size(79, 13)
        Me.LBCodLote.TabIndex = 2
        Me.LBCodLote.Text = "Código Lote:"
        '
        'CodLote
        '
        Me.CodLote.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodLote.Location = New System.Drawing.Point(114, 72)
        Me.CodLote.MaxLength = 20
        Me.CodLote.Name = "CodLote"
        Me.CodLote.Size = New System.Drawing.Size(120, 20)
        Me.CodLote.TabIndex = 3
        '
        'DataLoteCri
        '
        Me.DataLoteCri.DateValue = ""
        Me.DataLoteCri.Location = New System.Drawing.Point(250, 72)
        Me.DataLoteCri.Name = "DataLoteCri"
        Me.DataLoteCri.ReadOnlyDate = False
        Me.DataLoteCri.Size = New System.Drawing.Size(90, 20)
        Me.DataLoteCri.TabIndex = 5
        '
        'LBDataLoteCri
        '
        Me.LBDataLoteCri.AutoSize = True
        Me.LBDataLoteCri.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBDataLoteCri.ForeColor = System.Drawing.Color.Brown
        Me.LBDataLoteCri.Location = New System.Drawing.Point(247, 56)
        Me.LBDataLoteCri.Name = "LBDataLoteCri"
        Me.LBDataLoteCri.Size = New System.Drawing.Size(85, 13)
        Me.LBDataLoteCri.TabIndex = 4
        Me.LBDataLoteCri.Text = "Data Criação:"
        '
        'Artigo
        '
        Me.Artigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Artigo.ForeColor = System.Drawing.Color.Brown
        Me.Artigo.Location = New System.Drawing.Point(18, 30)
        Me.Artigo.Name = "Artigo"
        Me.Artigo.Size = New System.Drawing.Size(90, 23)
        Me.Artigo.TabIndex = 0
        Me.Artigo.Text = "Artigo"
        Me.Artigo.UseVisualStyleBackColor = True
        '
        'CodArtigo
        '
        Me.CodArtigo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodArtigo.Location = New System.Drawing.Point(114, 32)
        Me.CodArtigo.MaxLength = 40
        Me.CodArtigo.Name = "CodArtigo"
        Me.CodArtigo.Size = New System.Drawing.Size(700, 20)
        Me.CodArtigo.TabIndex = 1
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(199, 466)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 5
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(10, 466)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 1
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(41, 466)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 2
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(168, 466)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 4
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'RegLote
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancelar
        Me.ClientSize = New System.Drawing.Size(854, 498)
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
        Me.Name = "RegLote"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lote"
        Me.GB1.ResumeLayout(False)
        Me.GB1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents GB1 As System.Windows.Forms.GroupBox
    Friend WithEvents Artigo As System.Windows.Forms.Button
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents DataLoteCri As WindowsControl.DateControl
    Friend WithEvents LBDataLoteCri As System.Windows.Forms.Label
    Friend WithEvents LBCodLote As System.Windows.Forms.Label
    Friend WithEvents CodLote As System.Windows.Forms.TextBox
    Friend WithEvents LVMovimentos As WindowsControl.ListViewMWW
    Friend WithEvents DataLoteVal As WindowsControl.DateControl
    Friend WithEvents LBDataLoteVal As System.Windows.Forms.Label
    Friend WithEvents UndArtigo As System.Windows.Forms.Label
    Friend WithEvents LBCustoArtigo As System.Windows.Forms.Label
    Friend WithEvents CustoArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBQtdArtigo As System.Windows.Forms.Label
    Friend WithEvents QtdArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBUndArtigo As System.Windows.Forms.Label
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents Actualizar As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
End Class
