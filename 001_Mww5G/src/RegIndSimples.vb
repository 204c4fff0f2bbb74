' Declares the designer-side half of a Windows Forms window: the controls it holds and how its
' component container is disposed. The controls are combo boxes, buttons, labels, a progress bar,
' a context menu with separators, a tooltip, a timer and three background workers. Private fields
' at the end carry per-instance state.
Imports System.Net.Mime.MediaTypeNames
Imports System.Windows.Forms.ListViewItem
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports ObsaRen
Imports ObsaRen.MyTranslation
Imports ObsaRen.LanguageManager

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base Form cleanup runs even if disposing the component
        ' container throws.
        Try
            ' Managed components are released only on an explicit Dispose call, not from the
            ' finalizer path; the Nothing check avoids a null reference when no container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs on every path, so the Form's own resources are released whichever branch was
            ' taken above.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind directly to these controls' events.
    ''' </summary>
    Friend WithEvents CBAplica As System.Windows.Forms.ComboBox
    Friend WithEvents PBIndicador As System.Windows.Forms.ProgressBar
    Friend WithEvents Imprimir As System.Windows.Forms.Button
    Friend WithEvents Calcular As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents LBPBIndicador As System.Windows.Forms.Label
    Friend WithEvents CMIndManut As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents IncluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CalcularMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' BWIndAno, BWInd12Meses and BWInd5Anos are separate BackgroundWorker instances, so each can
    ''' run and raise progress and completion events independently of the others.
    ''' </summary>
    Friend WithEvents BWIndAno As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch controls
    ''' directly.
    ''' </summary>
    Friend WithEvents TIndManut As System.Windows.Forms.Timer
    Friend WithEvents PFim As System.Windows.Forms.Label
    Friend WithEvents LBPeriodo As System.Windows.Forms.Label
    Friend WithEvents PInicio As System.Windows.Forms.Label
    Friend WithEvents CBPeriodo As System.Windows.Forms.ComboBox
    Friend WithEvents LBPFim As System.Windows.Forms.Label
    Friend WithEvents BWInd12Meses As System.ComponentModel.BackgroundWorker
    Friend WithEvents BWInd5Anos As System.ComponentModel.BackgroundWorker
    Friend WithEvents LBResultado As System.Windows.Forms.Label
    Friend WithEvents CBResultado As System.Windows.Forms.ComboBox
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AnalisesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Analises As System.Windows.Forms.Button

#Region "Variáveis de Classe"

    ''' <summary>
    ''' Until assigned, CodRegisto and IdiomaFormula hold 0, DataPeriodoAnalise holds Date.MinValue,
    ''' and OrdemImprimir keeps its type's default.
    ''' </summary>
    Private OrdemImprimir As Functions.OrdemImp
    Private CodRegisto As Integer
    Private DataPeriodoAnalise As Date
    Private IdiomaFormula As Integer

#End Region

End Class
