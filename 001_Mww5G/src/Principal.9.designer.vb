Partial Class Principal
    Inherits System.Windows.Forms.Form

    Friend WithEvents CMLVParqueHistoricoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueParametrosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMLVTrabalhosNovoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVTrabalhosAbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosRepetirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVTrabalhosImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVTrabalhosActDatasMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosActListagemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVTrabalhosEmitirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosTerminarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosEncerrarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosReverterMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosSep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVTrabalhosPlanGraficoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosSep8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVTrabalhosRegMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosRegRegMaoObraMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosRegRegArtigosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVTrabalhosRegRegOutrosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriais As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMLVMateriaisNovoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVMateriaisAbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisRepetirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVMateriaisImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVMateriaisActListagemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVMateriaisDocumentosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisObjAplicadosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisSubstitutosMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
