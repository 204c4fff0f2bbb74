Partial Class ConfGerais
    Inherits System.Windows.Forms.Form

    Friend WithEvents CodRubEntradas As System.Windows.Forms.TextBox
    Friend WithEvents TBLMateriaisSaidas As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LBArmzSaidas As System.Windows.Forms.Label
    Friend WithEvents CodDocCustoSaidas As System.Windows.Forms.TextBox
    Friend WithEvents CodRubSaidas As System.Windows.Forms.TextBox
    Friend WithEvents RubSaidas As System.Windows.Forms.Button
    Friend WithEvents DocCustoSaidas As WindowsControl.UserButtons.SplitButton

    Friend WithEvents TBLMateriaisAnaliseABC As TableLayoutPanel
    Friend WithEvents ClasseArtigoC As TextBox
    Friend WithEvents ClasseArtigoB As TextBox
    Friend WithEvents ClasseArtigoA As TextBox
    Friend WithEvents LBAnaliseABCArtigoClasse As Label
    Friend WithEvents LBClasseArtigoB As Label
    Friend WithEvents LBClasseArtigoC As Label
    Friend WithEvents LBClasseArtigoA As Label
    Friend WithEvents LBAnaliseABCArtigo As Label
    Friend WithEvents CMDocCustoSaidas As ContextMenuStrip
    Friend WithEvents CMDocCustoSaidasUm As ToolStripMenuItem
    Friend WithEvents CMDocCustoSaidasUltimo As ToolStripMenuItem
    Friend WithEvents CMDocCustoSaidasNenhum As ToolStripMenuItem
    Friend WithEvents TBLReqMat01 As TableLayoutPanel
    Friend WithEvents CBPedidosMatAprovar As CheckBox
    Friend WithEvents TBLReqMat02 As TableLayoutPanel
    Friend WithEvents LBPedidosMatDias As Label
    Friend WithEvents PedidosMatDiasConclusao As TextBox
    Friend WithEvents CBPedidosMatConcluir As CheckBox
    Friend WithEvents TBLReqMat03 As TableLayoutPanel
    Friend WithEvents CBPedidosMatArmazem As CheckBox
    Friend WithEvents TBLEncomendas01 As TableLayoutPanel
    Friend WithEvents CBEncomendaCustos As CheckBox
    Friend WithEvents CBEncomendaPreparacao As CheckBox
    Friend WithEvents TBLReqCmp02 As TableLayoutPanel
    Friend WithEvents LBPedidosCmpDias As Label
    Friend WithEvents PedidosCmpDiasConclusao As TextBox
    Friend WithEvents CBPedidosCmpConcluir As CheckBox
    Friend WithEvents TBLReqCmp01 As TableLayoutPanel
    Friend WithEvents CBPedidosCmpAprovar As CheckBox
    Friend WithEvents TBLCustosMoedaGlobal As TableLayoutPanel
    Friend WithEvents Moeda As Label
    Friend WithEvents LBMoeda As Label
    Friend WithEvents CBCusto As CheckBox
    Friend WithEvents TXIVA As TextBox
    Friend WithEvents LBTXIVA As Label
    Friend WithEvents TBLCustosOutros As TableLayoutPanel
    Friend WithEvents LBRegOutros As Label
    Friend WithEvents LBRegODigitos As Label
    Friend WithEvents CBRegONumAuto As CheckBox
    Friend WithEvents NSeqRegO As NumericUpDown
    Friend WithEvents LBRegOFormato As Label
    Friend WithEvents CBRegONumSeq As CheckBox
End Class
