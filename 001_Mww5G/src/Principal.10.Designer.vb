Partial Class Principal
    Inherits System.Windows.Forms.Form

    Friend WithEvents CMLVMateriaisSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVMateriaisEntradasMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisSaidasMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisSaidasArtigoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisSaidasSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVMateriaisSaidasAbastMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisSep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVMateriaisFornecedoresMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisMovimentosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVMateriaisLotesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVEncomendas As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMLVEncomendasNovoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVEncomendasConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVEncomendasSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVEncomendasAbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVEncomendasRepetirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVEncomendasExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVEncomendasSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVEncomendasImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVEncomendasSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVEncomendasActListagemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVEncomendasSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVEncomendasEmitirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVEncomendasReverterMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVEncomendasAnularMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMLVCustosNovoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosNovoDocCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosNovoSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVCustosNovoItemCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosNovoItemCustoAbastMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosNovoItemCustoSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVCustosNovoItemCustoMaoObraMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosNovoItemCustoArtigoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosNovoItemCustoOutroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVCustosAbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosRepetirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVCustosImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVCustosSep3 As System.Windows.Forms.ToolStripSeparator
End Class
