' Declares a Windows Forms form's controls as WithEvents fields (command buttons with matching
' context-menu items, and a split container holding a custom list view and a text box), plus a
' private supplier reference and three private timestamps.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class RegEncomenda
    Inherits System.Windows.Forms.Form

    'Requerido pelo Windows Form Designer

    Friend WithEvents NotaAdcVer As Button
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves any Handles-clause
    ''' handlers onto the new instance.
    ''' </summary>
    Friend WithEvents NotaAdcBaixo As Button
    Friend WithEvents NotaAdcCima As Button
    Friend WithEvents ExcluirNotaAdc As Button
    Friend WithEvents IncluirNotaAdc As Button
    Friend WithEvents SCNotasAdc As SplitContainer
    Friend WithEvents LVNotasAdc As WindowsControl.ListViewMWW
    Friend WithEvents DscNotaAdc As TextBox
    Friend WithEvents CMNotasAdc As ContextMenuStrip
    Friend WithEvents IncluirNotaAdcMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirNotaAdcMenuItem As ToolStripMenuItem
    Friend WithEvents CMNotaAdcSep1 As ToolStripSeparator
    Friend WithEvents VerNotaAdcMenuItem As ToolStripMenuItem
    Friend WithEvents CMNotaAdcSep2 As ToolStripSeparator
    Friend WithEvents NotaAdcCimaMenuItem As ToolStripMenuItem
    Friend WithEvents NotaAdcBaixoMenuItem As ToolStripMenuItem
    Friend WithEvents SubstituirArtigoMenuItem As ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As ToolStripSeparator

#Region " Variáveis locais "

    ''' <summary>
    ''' Stays Nothing until assigned, since the field has no initializer.
    ''' </summary>
    Private RegFornecedor As ObsaRen.Functions.Fornecedor

#End Region

#Region " Variáveis públicas "
#End Region

#Region " Variáveis privadas "
    ''' <summary>
    ''' Each of these three DateTime fields holds DateTime.MinValue until code assigns it.
    ''' </summary>
    Private DataFunAnular As DateTime
    Private DataFunInserir As DateTime
    Private DataFunEmitir As DateTime
#End Region

End Class
