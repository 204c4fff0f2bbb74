Partial Class ConjuntoMateriais
    Inherits System.Windows.Forms.Form

    Friend WithEvents BarraFerramentas As System.Windows.Forms.ToolStrip
    Friend WithEvents Procurar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Limpar As System.Windows.Forms.ToolStripButton
    Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GBIdentificacao As System.Windows.Forms.GroupBox
    Friend WithEvents CodSubFamilia As System.Windows.Forms.TextBox
    Friend WithEvents SubFamilia As System.Windows.Forms.Button
    Friend WithEvents CodFamilia As System.Windows.Forms.TextBox
    Friend WithEvents Familia As System.Windows.Forms.Button
    Friend WithEvents CodClasse As System.Windows.Forms.TextBox
    Friend WithEvents Classe As System.Windows.Forms.Button
    Friend WithEvents DscArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBDscArtigo As System.Windows.Forms.Label
    Friend WithEvents CodArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBCodArtigo As System.Windows.Forms.Label
    Friend WithEvents UndArtigo As System.Windows.Forms.TextBox
    Friend WithEvents LBUndArtigo As System.Windows.Forms.Label
    Friend WithEvents CodExterno As System.Windows.Forms.TextBox
    Friend WithEvents LBCodExterno As System.Windows.Forms.Label
    Friend WithEvents CodFabricante As System.Windows.Forms.TextBox
    Friend WithEvents LBCodFabricante As System.Windows.Forms.Label
    Friend WithEvents CodEstruturado As System.Windows.Forms.TextBox
    Friend WithEvents LBCodEstruturado As System.Windows.Forms.Label
    Friend WithEvents Localizacao As System.Windows.Forms.TextBox
    Friend WithEvents LBLocalizacao As System.Windows.Forms.Label
    Friend WithEvents CBArtigosMinimo As System.Windows.Forms.CheckBox
    Friend WithEvents CBComCustoMedio As System.Windows.Forms.CheckBox
    Friend WithEvents CBArtigosCriticos As System.Windows.Forms.CheckBox
    Friend WithEvents CBSemExistencia As System.Windows.Forms.CheckBox
    Friend WithEvents CBComExistencia As System.Windows.Forms.CheckBox
    Friend WithEvents CBArtigosInactivosArmazem As System.Windows.Forms.CheckBox
    Friend WithEvents EspCmpCompra As System.Windows.Forms.TextBox
    Friend WithEvents LBEspCmpCompra As System.Windows.Forms.Label
    Friend WithEvents LBDe As System.Windows.Forms.Label
    Friend WithEvents DataDeSemMovimentos As WindowsControl.DateControl
    Friend WithEvents CBSemMovimentos As System.Windows.Forms.CheckBox
    Friend WithEvents GB2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBSemCustoMedio As System.Windows.Forms.CheckBox
    Friend WithEvents GBMovimentos As System.Windows.Forms.GroupBox
    Friend WithEvents DataAComMovimentos As WindowsControl.DateControl
    Friend WithEvents DataDeComMovimentos As WindowsControl.DateControl
    Friend WithEvents CBComMovimentos As System.Windows.Forms.CheckBox
    Friend WithEvents DataASemMovimentos As WindowsControl.DateControl
End Class
