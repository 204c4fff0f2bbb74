<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogPedidosMan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LogPedidosMan))
        Me.CodPedMan = New System.Windows.Forms.TextBox()
        Me.Registo = New System.Windows.Forms.Label()
        Me.Fechar = New System.Windows.Forms.Button()
        Me.PedMan = New System.Windows.Forms.Button()
        Me.LVLogPT = New WindowsControl.ListViewMWW()
        Me.ImageListPT = New System.Windows.Forms.ImageList(Me.components)
        Me.TBLProcurar = New System.Windows.Forms.TableLayoutPanel()
        Me.PBProcurar = New System.Windows.Forms.PictureBox()
        Me.ProcurarPor = New System.Windows.Forms.TextBox()
        Me.PBLimpar = New System.Windows.Forms.PictureBox()
        Me.TBLPT = New System.Windows.Forms.TableLayoutPanel()
        Me.DataAlterada = New System.Windows.Forms.TextBox()
        Me.CodAlterada = New System.Windows.Forms.TextBox()
        Me.LBAlterada = New System.Windows.Forms.Label()
        Me.MoveFirst = New System.Windows.Forms.Button()
        Me.MoveNext = New System.Windows.Forms.Button()
        Me.MovePrevious = New System.Windows.Forms.Button()
        Me.MoveLast = New System.Windows.Forms.Button()
        Me.LVLogOT = New WindowsControl.ListViewMWW()
        Me.ImageListOT = New System.Windows.Forms.ImageList(Me.components)
        Me.TBLProcurar.SuspendLayout()
        CType(Me.PBProcurar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBLimpar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBLPT.SuspendLayout()
        Me.SuspendLayout()
        '
        'CodPedMan
        '
        Me.CodPedMan.BackColor = System.Drawing.Color.White
        Me.CodPedMan.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CodPedMan.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodPedMan.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodPedMan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CodPedMan.Location = New System.Drawing.Point(6, 6)
        Me.CodPedMan.Margin = New System.Windows.Forms.Padding(6, 6, 6, 3)
        Me.CodPedMan.MaxLength = 7
        Me.CodPedMan.Name = "CodPedMan"
        Me.CodPedMan.Size = New System.Drawing.Size(348, 18)
        Me.CodPedMan.TabIndex = 0
        '
        'Registo
        '
        Me.Registo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Registo.Location = New System.Drawing.Point(78, 520)
        Me.Registo.Name = "Registo"
        Me.Registo.Size = New System.Drawing.Size(90, 23)
        Me.Registo.TabIndex = 10
        Me.Registo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Fechar
        '
        Me.Fechar.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Fechar.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fechar.Location = New System.Drawing.Point(771, 520)
        Me.Fechar.Name = "Fechar"
        Me.Fechar.Size = New System.Drawing.Size(75, 23)
        Me.Fechar.TabIndex = 13
        Me.Fechar.Text = "Fechar"
        Me.Fechar.UseVisualStyleBackColor = True
        '
        'PedMan
        '
        Me.PedMan.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PedMan.Location = New System.Drawing.Point(16, 16)
        Me.PedMan.Name = "PedMan"
        Me.PedMan.Size = New System.Drawing.Size(90, 30)
        Me.PedMan.TabIndex = 0
        Me.PedMan.Text = "Pedido"
        Me.PedMan.UseVisualStyleBackColor = True
        '
        'LVLogPT
        '
        Me.LVLogPT.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVLogPT.FullRowSelect = True
        Me.LVLogPT.HideSelection = False
        Me.LVLogPT.Location = New System.Drawing.Point(16, 60)
        Me.LVLogPT.Name = "LVLogPT"
        Me.LVLogPT.ShowItemToolTips = True
        Me.LVLogPT.Size = New System.Drawing.Size(830, 200)
        Me.LVLogPT.SmallImageList = Me.ImageListPT
        Me.LVLogPT.TabIndex = 3
        Me.LVLogPT.UseCompatibleStateImageBehavior = False
        Me.LVLogPT.View = System.Windows.Forms.View.Details
        '
        'ImageListPT
        '
        Me.ImageListPT.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListPT.ImageSize = New System.Drawing.Size(19, 19)
        Me.ImageListPT.TransparentColor = System.Drawing.Color.Transparent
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
        Me.TBLProcurar.Location = New System.Drawing.Point(696, 16)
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
        'TBLPT
        '
        Me.TBLPT.BackColor = System.Drawing.Color.White
        Me.TBLPT.ColumnCount = 1
        Me.TBLPT.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TBLPT.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TBLPT.Controls.Add(Me.CodPedMan, 0, 0)
        Me.TBLPT.Location = New System.Drawing.Point(114, 16)
        Me.TBLPT.Name = "TBLPT"
        Me.TBLPT.RowCount = 1
        Me.TBLPT.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TBLPT.Size = New System.Drawing.Size(570, 30)
        Me.TBLPT.TabIndex = 1
        '
        'DataAlterada
        '
        Me.DataAlterada.BackColor = System.Drawing.Color.White
        Me.DataAlterada.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.DataAlterada.Location = New System.Drawing.Point(16, 484)
        Me.DataAlterada.Name = "DataAlterada"
        Me.DataAlterada.ReadOnly = True
        Me.DataAlterada.Size = New System.Drawing.Size(150, 25)
        Me.DataAlterada.TabIndex = 6
        Me.DataAlterada.TabStop = False
        Me.DataAlterada.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CodAlterada
        '
        Me.CodAlterada.BackColor = System.Drawing.Color.White
        Me.CodAlterada.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.CodAlterada.Location = New System.Drawing.Point(174, 484)
        Me.CodAlterada.Name = "CodAlterada"
        Me.CodAlterada.ReadOnly = True
        Me.CodAlterada.Size = New System.Drawing.Size(672, 25)
        Me.CodAlterada.TabIndex = 7
        Me.CodAlterada.TabStop = False
        '
        'LBAlterada
        '
        Me.LBAlterada.AutoSize = True
        Me.LBAlterada.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBAlterada.Location = New System.Drawing.Point(13, 466)
        Me.LBAlterada.Name = "LBAlterada"
        Me.LBAlterada.Size = New System.Drawing.Size(54, 15)
        Me.LBAlterada.TabIndex = 5
        Me.LBAlterada.Text = "Alterada:"
        '
        'MoveFirst
        '
        Me.MoveFirst.Image = CType(resources.GetObject("MoveFirst.Image"), System.Drawing.Image)
        Me.MoveFirst.Location = New System.Drawing.Point(16, 520)
        Me.MoveFirst.Name = "MoveFirst"
        Me.MoveFirst.Size = New System.Drawing.Size(25, 23)
        Me.MoveFirst.TabIndex = 8
        Me.MoveFirst.UseVisualStyleBackColor = True
        '
        'MoveNext
        '
        Me.MoveNext.Image = CType(resources.GetObject("MoveNext.Image"), System.Drawing.Image)
        Me.MoveNext.Location = New System.Drawing.Point(174, 520)
        Me.MoveNext.Name = "MoveNext"
        Me.MoveNext.Size = New System.Drawing.Size(25, 23)
        Me.MoveNext.TabIndex = 11
        Me.MoveNext.UseVisualStyleBackColor = True
        '
        'MovePrevious
        '
        Me.MovePrevious.Image = CType(resources.GetObject("MovePrevious.Image"), System.Drawing.Image)
        Me.MovePrevious.Location = New System.Drawing.Point(47, 520)
        Me.MovePrevious.Name = "MovePrevious"
        Me.MovePrevious.Size = New System.Drawing.Size(25, 23)
        Me.MovePrevious.TabIndex = 9
        Me.MovePrevious.UseVisualStyleBackColor = True
        '
        'MoveLast
        '
        Me.MoveLast.Image = CType(resources.GetObject("MoveLast.Image"), System.Drawing.Image)
        Me.MoveLast.Location = New System.Drawing.Point(205, 520)
        Me.MoveLast.Name = "MoveLast"
        Me.MoveLast.Size = New System.Drawing.Size(25, 23)
        Me.MoveLast.TabIndex = 12
        Me.MoveLast.UseVisualStyleBackColor = True
        '
        'LVLogOT
        '
        Me.LVLogOT.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.LVLogOT.FullRowSelect = True
        Me.LVLogOT.HideSelection = False
        Me.LVLogOT.Location = New System.Drawing.Point(16, 276)
        Me.LVLogOT.Name = "LVLogOT"
        Me.LVLogOT.ShowItemToolTips = True
        Me.LVLogOT.Size = New System.Drawing.Size(830, 180)
        Me.LVLogOT.SmallImageList = Me.ImageListOT
        Me.LVLogOT.TabIndex = 4
        Me.LVLogOT.UseCompatibleStateImageBehavior = False
        Me.LVLogOT.View = System.Windows.Forms.View.Details
        '
        'ImageListOT
        '
        Me.ImageListOT.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListOT.ImageSize = New System.Drawing.Size(26, 26)
        Me.ImageListOT.TransparentColor = System.Drawing.Color.Transparent
        '
        'LogPedidosMan
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(858, 553)
        Me.Controls.Add(Me.LVLogOT)
        Me.Controls.Add(Me.LBAlterada)
        Me.Controls.Add(Me.CodAlterada)
        Me.Controls.Add(Me.DataAlterada)
        Me.Controls.Add(Me.TBLPT)
        Me.Controls.Add(Me.TBLProcurar)
        Me.Controls.Add(Me.LVLogPT)
        Me.Controls.Add(Me.PedMan)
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
        Me.Name = "LogPedidosMan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Log Pedido Manutenção"
        Me.TBLProcurar.ResumeLayout(False)
        Me.TBLProcurar.PerformLayout()
        CType(Me.PBProcurar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBLimpar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBLPT.ResumeLayout(False)
        Me.TBLPT.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CodPedMan As System.Windows.Forms.TextBox
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents Fechar As System.Windows.Forms.Button
    Friend WithEvents PedMan As System.Windows.Forms.Button
    Friend WithEvents LVLogPT As WindowsControl.ListViewMWW
    Friend WithEvents ImageListPT As System.Windows.Forms.ImageList
    Friend WithEvents TBLProcurar As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ProcurarPor As System.Windows.Forms.TextBox
    Friend WithEvents PBProcurar As System.Windows.Forms.PictureBox
    Friend WithEvents PBLimpar As System.Windows.Forms.PictureBox
    Friend WithEvents TBLPT As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DataAlterada As System.Windows.Forms.TextBox
    Friend WithEvents CodAlterada As System.Windows.Forms.TextBox
    Friend WithEvents LBAlterada As System.Windows.Forms.Label
    Friend WithEvents LVLogOT As WindowsControl.ListViewMWW
    Friend WithEvents ImageListOT As System.Windows.Forms.ImageList
End Class
