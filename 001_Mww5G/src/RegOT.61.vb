' Refreshes two switchable lookup fields on the form from the currently selected records. One
' field shows either a cost centre or a client, chosen by the caption label's Tag. The other shows
' either an internal specialty or an external supplier, chosen by the checked option button. Each
' branch sets a localized caption, puts the record code in the text box Tag and the uppercased
' description in Text, and sets a MaxLength for that kind of code.
Imports System.Math
Imports WindowsControl
Imports ObsaRen
Imports ObsaRen.Parametros

Partial Public Class RegOT

    Inherits System.Windows.Forms.Form

    'Tabelas de Suporte

    'Parametros

    Public Sub VerificarEntidade()
        ' A Tag matching neither value leaves the caption and box unchanged.
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")
            ' Inactive cost centres are shown greyed.
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            ' An empty or missing code is stored as "", so the Tag never holds Nothing.
            CodCenCusto.Tag = If(String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), "", RegCentroCusto.CodCenCusto)
            CodCenCusto.Text = If(String.IsNullOrEmpty(RegCentroCusto.Texto), "", RegCentroCusto.Texto.ToUpper())
            CodCenCusto.MaxLength = 20
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(String.IsNullOrEmpty(RegCliente.CodCliente), "", RegCliente.CodCliente)
            CodCenCusto.Text = If(String.IsNullOrEmpty(RegCliente.Texto), "", RegCliente.Texto.ToUpper())
            ' Client entries allow 10 characters, against 20 for cost centres.
            CodCenCusto.MaxLength = 10
        End If
    End Sub

    Public Sub VerificarEquipaExecucao()
        ' If neither option is checked, nothing changes.
        If Interno.Checked = True Then
            ' The caption is bold and brown only when the parameters make the specialty mandatory.
            Especialidade.Font = New Font(Especialidade.Font.Name, Especialidade.Font.Size, If(OTParam.EspecialidadeObrigatoria, FontStyle.Bold, FontStyle.Regular))
            Especialidade.ForeColor = If(OTParam.EspecialidadeObrigatoria, Color.Brown, SystemColors.ControlText)
            Especialidade.Text = Funções.LoadString("F0273")
            CodEspecialidade.Tag = If(String.IsNullOrEmpty(RegEspecialidade.CodEspecialidade), "", RegEspecialidade.CodEspecialidade)
            CodEspecialidade.Text = If(String.IsNullOrEmpty(RegEspecialidade.Texto), "", RegEspecialidade.Texto.ToUpper())
            CodEspecialidade.MaxLength = 20
        ElseIf Externo.Checked = True Then
            ' Supplier mode always resets to the plain style, undoing any mandatory styling from
            ' internal mode.
            Especialidade.Font = New Font(Especialidade.Font.Name, Especialidade.Font.Size, FontStyle.Regular)
            Especialidade.ForeColor = SystemColors.ControlText
            Especialidade.Text = Funções.LoadString("F0013")
            CodEspecialidade.Tag = If(String.IsNullOrEmpty(RegFornecedor.CodFornecedor), "", RegFornecedor.CodFornecedor)
            CodEspecialidade.Text = If(String.IsNullOrEmpty(RegFornecedor.Texto), "", RegFornecedor.Texto.ToUpper())
            CodEspecialidade.MaxLength = 10
        End If
    End Sub

End Class
