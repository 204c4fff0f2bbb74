Partial Class Principal
    Inherits System.Windows.Forms.Form

    Friend WithEvents CMLVCustosActListagemMenuItem As ToolStripMenuItem
    Friend WithEvents CMLVCustosSep4 As ToolStripSeparator
    Friend WithEvents CMLVCustosOrcMenuItem As ToolStripMenuItem
    Friend WithEvents PnlVazio As Panel
    Friend WithEvents PnlEncomendas As Panel
    Friend WithEvents PnlTrabalhos As Panel
    Friend WithEvents CBOTNaoRealizada As CheckBox
    Friend WithEvents CBOTTerminada As CheckBox
    Friend WithEvents CBOTEmCurso As CheckBox
    Friend WithEvents CBOTProgramada As CheckBox
    Friend WithEvents CBEncRecTot As CheckBox
    Friend WithEvents CBEncRecPar As CheckBox
    Friend WithEvents CBEncEmitidas As CheckBox
    Friend WithEvents CBEncPrep As CheckBox
    Friend WithEvents StatusEmpresa As ToolStripStatusLabel
    Friend WithEvents StatusVer As ToolStripStatusLabel
    Public WithEvents BWDataLic As System.ComponentModel.BackgroundWorker
    Friend WithEvents PnlMateriaisArmazem As Panel
    Public WithEvents ImageList As System.Windows.Forms.ImageList
    Public WithEvents ImageList7 As System.Windows.Forms.ImageList
    Friend WithEvents CMEntidade As ContextMenuStrip
    Friend WithEvents CMEntidadeCenCustoMenuItem As ToolStripMenuItem
    Friend WithEvents CMEntidadeClienteMenuItem As ToolStripMenuItem
    Friend WithEvents MateriaisArmazem As WindowsControl.SplitTextbox
    Public WithEvents ParqueEntidade As WindowsControl.SplitTextbox
    Friend WithEvents BFParam As ToolStripButton
    Friend WithEvents BFUtilizador As ToolStripButton
    Friend WithEvents BFObjectos As ToolStripSplitButton
    Friend WithEvents BFSep5 As ToolStripSeparator
    Friend WithEvents BFFerramentas As ToolStripSplitButton
    Friend WithEvents LBLVActualizar As Label
    Friend WithEvents LVPanel As Panel
    Friend WithEvents Procurar As Label
    Friend WithEvents ProcurarPor As TextBox
    Friend WithEvents LBLVConjunto As Label
    Friend WithEvents LBLVLimpar As Label
    Friend WithEvents BFTrabalhos As ToolStripSplitButton
    Friend WithEvents BFMateriais As ToolStripSplitButton
End Class
