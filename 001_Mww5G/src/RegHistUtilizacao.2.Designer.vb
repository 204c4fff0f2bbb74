Partial Class RegHistUtilizacao
    Inherits System.Windows.Forms.Form

    Friend WithEvents LBUtilizador As System.Windows.Forms.Label
    Friend WithEvents Utilizador As System.Windows.Forms.Label
    Friend WithEvents Objecto As System.Windows.Forms.Button
    Public WithEvents CodObjecto As System.Windows.Forms.TextBox
    Friend WithEvents Data As WindowsControl.DateControl
    Public WithEvents RegFunc As System.Windows.Forms.TextBox
    Friend WithEvents LBObservacoes As System.Windows.Forms.Label
    Friend WithEvents Hora As WindowsControl.TimeControl
    Friend WithEvents Observacoes As System.Windows.Forms.TextBox
    Friend WithEvents Familia As System.Windows.Forms.Button
    Friend WithEvents CodFamilia As System.Windows.Forms.TextBox
    Friend WithEvents Operador As System.Windows.Forms.Button
    Friend WithEvents CodOperador As System.Windows.Forms.TextBox
    Friend WithEvents CodCenCusto As System.Windows.Forms.TextBox
    Friend WithEvents Sistema As System.Windows.Forms.Button
    Friend WithEvents CodSistema As System.Windows.Forms.TextBox
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents CenCusto As WindowsControl.UserButtons.SplitButton
    Friend WithEvents CMEntidade As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CenCustoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Pai As System.Windows.Forms.Button
    Friend WithEvents CodPai As System.Windows.Forms.TextBox
    Friend WithEvents ContadorAntigo As System.Windows.Forms.Label
    Friend WithEvents LBContadorAntigo As System.Windows.Forms.Label
    Friend WithEvents ContadorNovo As System.Windows.Forms.Label
    Friend WithEvents LBContadorNovo As System.Windows.Forms.Label
    Friend WithEvents DataEstadoObjecto As WindowsControl.DateControl
    Friend WithEvents CBEstadoObjecto As System.Windows.Forms.CheckBox
    Friend WithEvents LBDataEstadoObjecto As System.Windows.Forms.Label
    Friend WithEvents LBAlteracoes As System.Windows.Forms.Label
    Friend WithEvents Alteracoes As System.Windows.Forms.Label
    Friend WithEvents Local As System.Windows.Forms.Button
    Friend WithEvents CodLocal As System.Windows.Forms.TextBox
End Class
