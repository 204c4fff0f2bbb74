Partial Class RegEquipamento
    Inherits System.Windows.Forms.Form

    Friend WithEvents CodObjecto05 As System.Windows.Forms.TextBox
    Friend WithEvents CodObjecto04 As System.Windows.Forms.TextBox
    Friend WithEvents CodObjecto03 As System.Windows.Forms.TextBox
    Friend WithEvents CodObjecto02 As System.Windows.Forms.TextBox
    Friend WithEvents RBCod02 As System.Windows.Forms.RadioButton
    Friend WithEvents LBCriticidade As System.Windows.Forms.Label
    Friend WithEvents CBCriticidade As System.Windows.Forms.ComboBox
    Friend WithEvents CBEstadoObjecto As System.Windows.Forms.CheckBox
    Friend WithEvents LBDataEstadoObjecto As System.Windows.Forms.Label
    Friend WithEvents DataEstadoObjecto As WindowsControl.DateControl
    Friend WithEvents CBHistUtilizacao As System.Windows.Forms.CheckBox
    Friend WithEvents TBLInfoComplementaresInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBOutrasInf As System.Windows.Forms.Label
    Friend WithEvents CodCombustivel As System.Windows.Forms.TextBox
    Friend WithEvents Combustivel As System.Windows.Forms.Button
    Friend WithEvents CodFamilia As System.Windows.Forms.TextBox
    Friend WithEvents Familia As System.Windows.Forms.Button
    Friend WithEvents TBLInfoComplementaresCalibra As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBEstadoCalibracao As System.Windows.Forms.Label
    Friend WithEvents CBEstadoCalibracao As System.Windows.Forms.ComboBox
    Friend WithEvents TBLInfoComplementaresViatura As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ViaVerde As System.Windows.Forms.TextBox
    Friend WithEvents LBViaVerde As System.Windows.Forms.Label
    Friend WithEvents CartaoFrota As System.Windows.Forms.TextBox
    Friend WithEvents LBCartaoFrota As System.Windows.Forms.Label
    Friend WithEvents TBLNotasLista As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents SCNotas As System.Windows.Forms.SplitContainer
    Friend WithEvents LVNotas As WindowsControl.ListViewMWW
    Friend WithEvents DscNota As System.Windows.Forms.TextBox
    Friend WithEvents NotaVer As System.Windows.Forms.Button
    Friend WithEvents ExcluirNota As System.Windows.Forms.Button
    Friend WithEvents AbrirNota As System.Windows.Forms.Button
    Friend WithEvents IncluirNota As System.Windows.Forms.Button
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents CMNotas As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMNotasIncluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMNotasAbrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMNotasExcluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMNotasSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMNotasVer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LBFornecedor As System.Windows.Forms.Label
    Friend WithEvents PBImagem As System.Windows.Forms.PictureBox
    Friend WithEvents LBFigura As System.Windows.Forms.Label
    Friend WithEvents TBLFigura As System.Windows.Forms.TableLayoutPanel
End Class
