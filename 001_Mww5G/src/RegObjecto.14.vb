' Sets the form's controls from current state: the shared code box is filled from the cost-centre
' or client record, code fields are locked without an access right, and type-specific fields
' follow the type check boxes.
Imports ObsaRen
Imports ObsaRen.Functions
Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form

#Region "Declaração de Variáveis"
#End Region
#Region "Funções"
    Public Sub VerificarOrigem()
        ' The tag chooses which record feeds the shared code box; any other tag leaves it
        ' untouched.
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            ' Tag keeps the raw code while Text shows the upper-cased description; an empty record
            ' gives empty strings.
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10
        End If
    End Sub
    Public Sub VerificarRecodificarObjecto()
        CarregarAcessos()
        ' Without the PAR023 right, each field that changes the object's code or type is disabled;
        ' with it, enabled states stay as they were.
        If Not Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR023").ResAcesso Then
            CodTipoObjecto.Enabled = False
            CodEstrutura.Enabled = False

            TipoObjecto.Enabled = False
            CodObjecto.Enabled = False

            Cod01.Enabled = False : CodObjecto01.Enabled = False
            Cod02.Enabled = False : CodObjecto02.Enabled = False
            Cod03.Enabled = False : CodObjecto03.Enabled = False
            Cod04.Enabled = False : CodObjecto04.Enabled = False
            Cod05.Enabled = False : CodObjecto05.Enabled = False
        End If
    End Sub
    Public Sub VerificarTipoObjecto()
        LBCartãoFrota.Visible = CBViatura.Checked
        CartãoFrota.Visible = CBViatura.Checked
        LBViaVerde.Visible = CBViatura.Checked
        ViaVerde.Visible = CBViatura.Checked

        LBEstadoCalibração.Visible = CBDMM.Checked Or CBFerramenta.Checked
        EstadoCalibração.Visible = CBDMM.Checked Or CBFerramenta.Checked
        ' Tools force usage history on and lock it; other types only unlock the box, keeping its
        ' current value.
        If CBFerramenta.Checked Then
            CBHistUtilizacao.Checked = True
            CBHistUtilizacao.Enabled = False
        Else
            CBHistUtilizacao.Enabled = True
        End If
    End Sub
#End Region
End Class
