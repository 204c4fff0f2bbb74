' Declares the fields of the RegOT window. It is a Windows Forms form whose controls sit on tab
' pages, with first, previous, next and last buttons, OK, Cancel and Apply buttons, and context
' menus for record and note lists. No logic runs here. Because the class is Partial, these fields
' are shared with every other declaration of RegOT, and that is where any code that creates, fills
' or reacts to them must live. The last fields hold related records and project data for that code
' to read and set.
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Every control field is declared WithEvents. Any handler written with a Handles clause for it
    ''' is attached to whatever object the field currently holds, and it moves to the new object
    ''' when the field is reassigned.
    ''' </summary>
    Friend WithEvents LBDescricaoOT As System.Windows.Forms.Label
    Friend WithEvents LBCodOT As System.Windows.Forms.Label
    Friend WithEvents DescricaoOT As System.Windows.Forms.TextBox
    Friend WithEvents TB1 As System.Windows.Forms.TabControl
    Friend WithEvents TBOrigem As System.Windows.Forms.TabPage
    Friend WithEvents TBGestão As System.Windows.Forms.TabPage
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents TBTarefas As System.Windows.Forms.TabPage
    Friend WithEvents TBMaoObra As System.Windows.Forms.TabPage
    Friend WithEvents GBOrigem As System.Windows.Forms.GroupBox
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents Sistema As System.Windows.Forms.Button
    Friend WithEvents TipoTrabalho As System.Windows.Forms.Button
    Friend WithEvents FMP As System.Windows.Forms.Button
    Friend WithEvents TBMateriais As System.Windows.Forms.TabPage
    Friend WithEvents TBOutros As System.Windows.Forms.TabPage
    Friend WithEvents ExcluirPMaoObra As System.Windows.Forms.Button
    Friend WithEvents AbrirPMaoObra As System.Windows.Forms.Button
    Friend WithEvents IncluirPMaoObra As System.Windows.Forms.Button
    Friend WithEvents LBCustoPMaoObra As System.Windows.Forms.Label
    Friend WithEvents LBMobHHP As System.Windows.Forms.Label
    Friend WithEvents TBCustos As System.Windows.Forms.TabPage
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents CMRegistos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMRegistosIncluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMRegistosAbrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMRegistosExcluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOT As System.Windows.Forms.Label
    Friend WithEvents RNC As System.Windows.Forms.Button
    Friend WithEvents Emitir As System.Windows.Forms.Button
    Friend WithEvents LBTDMPrevisto As System.Windows.Forms.Label
    ''' <summary>
    ''' DataUltima and DataFim are typed as DateControl from the WindowsControl namespace, so the
    ''' members available on them come from that library and not from the standard Windows Forms
    ''' controls.
    ''' </summary>
    Friend WithEvents DataUltima As WindowsControl.DateControl
    Friend WithEvents GBTrabalho As System.Windows.Forms.GroupBox
    Friend WithEvents DataFim As WindowsControl.DateControl
    Friend WithEvents LimparResponsavel As System.Windows.Forms.Label
    Friend WithEvents TBNotas As System.Windows.Forms.TabPage
    Friend WithEvents GBNotas As System.Windows.Forms.GroupBox
    Friend WithEvents NotaVer As System.Windows.Forms.Button
    Friend WithEvents ExcluirNota As System.Windows.Forms.Button
    Friend WithEvents AbrirNota As System.Windows.Forms.Button
    Friend WithEvents IncluirNota As System.Windows.Forms.Button
    Friend WithEvents SCNotas As System.Windows.Forms.SplitContainer
    Friend WithEvents LVNotas As WindowsControl.ListViewMWW
    Friend WithEvents DscNota As System.Windows.Forms.TextBox
    Friend WithEvents CMNotas As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMNotasIncluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMNotasAbrir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMNotasExcluir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMNotasSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CMNotasVer As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' These record fields are Private, so only code inside RegOT's partial declarations can reach
    ''' them. They hold Nothing until that code assigns them, so any reader must allow for an unset
    ''' value.
    ''' </summary>
    Private RegCliente As ObsaRen.Functions.Cliente
    Private RegEspecialidade As ObsaRen.Functions.Especialidade
    Private RegFMP As ObsaRen.Functions.FMP
    Private RegFornecedor As ObsaRen.Functions.Fornecedor
    Private RegObjecto As ObsaRen.Functions.Objecto

    ''' <summary>
    ''' ProjInfo and TipoProjecto are Public fields, not properties. Any caller holding the form can
    ''' overwrite them directly, and the form gets no notice of the change. Code reading them sees
    ''' whatever was assigned last, and ProjInfo is Nothing if it was never set.
    ''' </summary>
    Public ProjInfo As ObsaRen.Functions.Projecto
    Public TipoProjecto As ObsaRen.Parametros.TipoProj
End Class
