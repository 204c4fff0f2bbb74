Partial Class OT
    Inherits System.Windows.Forms.Form


    Friend WithEvents MoveNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents MoveLast As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Conjunto As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltro As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Friend WithEvents LVOT As WindowsControl.ListViewMWW
    Friend WithEvents BarraEstado As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CMOT As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NovoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbrirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep1MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImprimirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep2MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConjuntoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep3MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LimparFiltroMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep5MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EstadoOT As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Sep7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EstadoOTProgramada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTEmCurso As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTTerminada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTProgramadaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTEmCursoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTTerminadaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Public WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Repetir As System.Windows.Forms.ToolStripButton
    Friend WithEvents RepetirMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTNaoRealizada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTNaoRealizadaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TiposTrabalho As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TiposTrabalhoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Sep7MenuItem As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EstadoOTExecutada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTAprovada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTExecutadaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTAprovadaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstadoOTEncerrada As System.Windows.Forms.ToolStripMenuItem
End Class
