<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogOT
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LogOT))
        Me.CodOT = New System.Windows.Forms.TextBox()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.Registo = New System.Windows.Forms.Label()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.OT = New System.Windows.Forms.Button()
        Me.LVLogOT = New WindowsControl.ListViewMWW()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TBLProcurar = New System.Windows.Forms.TableLayoutPanel()
        Me.PBProcurar = New System.Windows.Forms.PictureBox()
        Me.ProcurarPor = New System.Windows.Forms.TextBox()
        Me.PBLimpar = New System.Windows.Forms.PictureBox()
        Me.TBLOT = New System.Windows.Forms.TableLayoutPanel()
        Me.DataAlterada = New System.Windows.Forms.TextBox()
        Me.CodAlterada = New System.Windows.Forms.TextBox()
        Me.LBAlterada = New System.Windows.Forms.Label()
        Me.TBLProcurar.SuspendLayout()
        CType(Me.PBProcurar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBLimpar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBLOT.SuspendLayout()
        Me.SuspendLayout()
        '
        'CodOT
        '
        Me.CodOT.BackColor = System.Drawing.Color.White
        Me.CodOT.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CodOT.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodOT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodOT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CodOT.Location = New System.Drawing.Point(6, 6)
        Me.CodOT.Margin = New System.Windows.Forms.Padding(6, 6, 6, 3)
        Me.CodOT.MaxLength = 12
        Me.CodOT.Name = "CodOT"
        Me.CodOT.Size = New System.Drawing.Size(348, 18)
        Me.CodOT.TabIndex = 0
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(16, 420)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 7
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(78, 420)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 9
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(174, 420)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 10
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(47, 420)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 8
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(205, 420)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 11
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'Fechar
        '
        Me.Fechar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fechar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fechar.Location = New System.Drawing.Point(571, 420)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 12
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'OT
        '
        Me.OT.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OT.Location = New System.Drawing.Point(16, 16)
        Me.OT.Name = "OT"
        Me.OT.Size = New System.Drawing.Size(90, 30)
        Me.OT.TabIndex = 0
        Me.OT.Text = "OT"
        Me.OT.UseVisualStyleBackColor = True
        '
        'LVLogOT
        '
        Me.LVLogOT.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVLogOT.FullRowSelect = True
        Me.LVLogOT.HideSelection = False
        Me.LVLogOT.Location = New System.Drawing.Point(16, 60)
        Me.LVLogOT.Name = "LVLogOT"
        Me.LVLogOT.ShowItemToolTips = True
        Me.LVLogOT.Size = New System.Drawing.Size(630, 300)
        Me.LVLogOT.SmallImageList = Me.ImageList
        Me.LVLogOT.TabIndex = 3
        Me.LVLogOT.UseCompatibleStateImageBehavior = False
        Me.LVLogOT.View = System.Windows.Forms.View.Details
        '
        'ImageList
        '
        Me.ImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList.ImageSize = New System.Drawing.Size(26, 26)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'TBLProcurar
        '
        Me.TBLProcurar.BackColor = System.Drawing.Color.White
        Me.TBLProcurar.ColumnCount = 3
        Me.TBLProcurar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLProcurar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLProcurar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLProcurar.Controls.Add(Me.PBProcurar, 0, 0)
        Me.TBLProcurar.Controls.Add(Me.ProcurarPor, 1, 0)
        Me.TBLProcurar.Controls.Add(Me.PBLimpar, 2, 0)
        Me.TBLProcurar.Location = New System.Drawing.Point(496, 16)
        Me.TBLProcurar.Name = "TBLProcurar"
        Me.TBLProcurar.RowCount = 1
        Me.TBLProcurar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLProcurar.Size = New System.Drawing.Size(150, 30)
        Me.TBLProcurar.TabIndex = 2
        '
        'PBProcurar
        '
        Me.PBProcurar.BackColor = System.Drawing.Color.White
        Me.PBProcurar.Image = CType(resources.GetObject("PBProcurar.Image"), System.Drawing.Image)
        Me.PBProcurar.Location = New System.Drawing.Point(3, 3)
        Me.PBProcurar.Name = "PBProcurar"
        Me.PBProcurar.Size = New System.Drawing.Size(24, 24)
        Me.PBProcurar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBProcurar.TabIndex = 5
        Me.PBProcurar.TabStop = False
        '
        'ProcurarPor
        '
        Me.ProcurarPor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProcurarPor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ProcurarPor.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProcurarPor.Location = New System.Drawing.Point(33, 6)
        Me.ProcurarPor.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.ProcurarPor.Name = "ProcurarPor"
        Me.ProcurarPor.Size = New System.Drawing.Size(84, 18)
        Me.ProcurarPor.TabIndex = 0
        Me.ProcurarPor.TabStop = False
        '
        'PBLimpar
        '
        Me.PBLimpar.BackColor = System.Drawing.Color.White
        Me.PBLimpar.Image = CType(resources.GetObject("PBLimpar.Image"), System.Drawing.Image)
        Me.PBLimpar.Location = New System.Drawing.Point(123, 3)
        Me.PBLimpar.Name = "PBLimpar"
        Me.PBLimpar.Size = New System.Drawing.Size(24, 24)
        Me.PBLimpar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBLimpar.TabIndex = 4
        Me.PBLimpar.TabStop = False
        '
        'TBLOT
        '
        Me.TBLOT.BackColor = System.Drawing.Color.White
        Me.TBLOT.ColumnCount = 1
        Me.TBLOT.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLOT.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLOT.Controls.Add(Me.CodOT, 0, 0)
        Me.TBLOT.Location = New System.Drawing.Point(114, 16)
        Me.TBLOT.Name = "TBLOT"
        Me.TBLOT.RowCount = 1
        Me.TBLOT.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLOT.Size = New System.Drawing.Size(370, 30)
        Me.TBLOT.TabIndex = 1
        '
        'DataAlterada
        '
        Me.DataAlterada.BackColor = System.Drawing.Color.White
        Me.DataAlterada.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.DataAlterada.Location = New System.Drawing.Point(16, 384)
        Me.DataAlterada.Name = "DataAlterada"
        Me.DataAlterada.ReadOnly = True
        Me.DataAlterada.Size = New System.Drawing.Size(150, 25)
        Me.DataAlterada.TabIndex = 5
        Me.DataAlterada.TabStop = False
        Me.DataAlterada.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CodAlterada
        '
        Me.CodAlterada.BackColor = System.Drawing.Color.White
        Me.CodAlterada.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodAlterada.Location = New System.Drawing.Point(174, 384)
        Me.CodAlterada.Name = "CodAlterada"
        Me.CodAlterada.ReadOnly = True
        Me.CodAlterada.Size = New System.Drawing.Size(472, 25)
        Me.CodAlterada.TabIndex = 6
        Me.CodAlterada.TabStop = False
        '
        'LBAlterada
        '
        Me.LBAlterada.AutoSize = True
        Me.LBAlterada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAlterada.Location = New System.Drawing.Point(13, 366)
        Me.LBAlterada.Name = "LBAlterada"
        Me.LBAlterada.Size = New System.Drawing.Size(54, 15)
        Me.LBAlterada.TabIndex = 4
        Me.LBAlterada.Text = "Alterada:"
        '
        'LogOT
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(658, 453)
        Me.Controls.Add(Me.LBAlterada)
        Me.Controls.Add(Me.CodAlterada)
        Me.Controls.Add(Me.DataAlterada)
        Me.Controls.Add(Me.TBLOT)
        Me.Controls.Add(Me.TBLProcurar)
        Me.Controls.Add(Me.LVLogOT)
        Me.Controls.Add(Me.OT)
        Me.Controls.Add(Me.Fechar)
        Me.Controls.Add(Me.MoveFirst)
        Me.Controls.Add(Me.Registo)
        Me.Controls.Add(Me.MoveNext)
        Me.Controls.Add(Me.MovePrevious)
        Me.Controls.Add(Me.MoveLast)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LogOT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Log Ordem Trabalho"
        Me.TBLProcurar.ResumeLayout(False)
        Me.TBLProcurar.PerformLayout()
        CType(Me.PBProcurar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBLimpar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBLOT.ResumeLayout(False)
        Me.TBLOT.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CodOT As System.Windows.Forms.TextBox 'Código da OT
    Friend WithEvents MoveFirst As System.Windows.Forms.Button 'Mover o primeiro
    Friend WithEvents Registo As System.Windows.Forms.Label 'Actual registo corrente
    Friend WithEvents MoveNext As System.Windows.Forms.Button 'Mover o próximo
    Friend WithEvents MovePrevious As System.Windows.Forms.Button 'Mover o anterior
    Friend WithEvents MoveLast As System.Windows.Forms.Button 'Mover o último
    Friend WithEvents Fechar As System.Windows.Forms.Button 'Fechar o form
    Friend WithEvents OT As System.Windows.Forms.Button
    Friend WithEvents LVLogOT As WindowsControl.ListViewMWW
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents TBLProcurar As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ProcurarPor As System.Windows.Forms.TextBox
    Friend WithEvents PBProcurar As System.Windows.Forms.PictureBox
    Friend WithEvents PBLimpar As System.Windows.Forms.PictureBox
    Friend WithEvents TBLOT As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DataAlterada As System.Windows.Forms.TextBox
    Friend WithEvents CodAlterada As System.Windows.Forms.TextBox
    Friend WithEvents LBAlterada As System.Windows.Forms.Label
End Class
