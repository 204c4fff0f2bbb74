Partial Class Principal
    Inherits System.Windows.Forms.Form

    Friend WithEvents CMTVPrincipalTemposSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTVPrincipalTemposTempoIndisp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVPrincipalSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTVPrincipalParametros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMTVPrincipalSep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMTVPrincipalActualizar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParque As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMLVParqueNovoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParqueAbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueRepetirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParqueExpandirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueFecharMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParqueImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueSep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParqueActListagemMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueSep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParquePlanManutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueOTMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueTrfPendentesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueSep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParqueDocMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueArtAplicadoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueSep7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParqueRegMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueRegRegMaoObraMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueRegRegArtigosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueRegRegOutrosMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueRegSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParqueRegRegAbastMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueRegRegFuncMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueSep8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParqueTemposMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueTemposTmpReqMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueTemposTmpFuncMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueTemposSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParqueTemposTmpIndispMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueSep9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMLVParquePontosLeituraMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMLVParqueSep10 As System.Windows.Forms.ToolStripSeparator
End Class
