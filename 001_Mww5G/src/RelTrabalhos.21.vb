' Form code that defines flat record types for counts, costs, hours and requests grouped by
' dimension codes, and lets the user pick a system, object type or work type from selection
' dialogs. Each picker writes the chosen code into the matching control's Tag and then calls a
' Carregar routine to fill in the display. ValidarDados checks the start and end dates.
' VerificarOrigem and VerificarTipoTrabalho switch a label and code box between two modes, chosen
' by Tag text, and refill them from the current Reg records.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports GalteTra.Tabelas
Imports ObsaRen

Partial Public Class RelTrabalhos
    Inherits System.Windows.Forms.Form

#Region "Dimensões"

    ''' <summary>
    ''' Holds one count of work orders for a combination of codes. The strings start empty and the
    ''' count starts at 0, so a new row has no Nothing values.
    ''' </summary>
    Public Class NroOTS
        Property CodTipMan As String = ""
        Property CodTipTrb As String = ""
        Property CodObjeto As String = ""
        Property CodSistem As String = ""
        Property CodCenCst As String = ""
        Property CodCliNte As String = ""
        Property CodForNcd As String = ""
        Property CodFunCnr As String = ""
        Property CodTipObj As String = ""
        Property CodOrgao As String = ""
        Property CodSintom As String = ""
        Property CodCausa As String = ""
        Property NroOTS As Integer = 0
    End Class

    ''' <summary>
    ''' Holds cost amounts in three parts plus a total for a combination of codes. The strings start
    ''' empty and the amounts start at 0.
    ''' </summary>
    Public Class NroCustos
        Property CodTipTrb As String = ""
        Property CodOrdClb As String = ""
        Property CodObjeto As String = ""
        Property CodSistem As String = ""
        Property CodCenCst As String = ""
        Property CodCliente As String = ""
        Property CodRubrica As String = ""
        Property CodCausa As String = ""
        Property CustoMab As Double = 0
        Property CustoArt As Double = 0
        Property CustoSrv As Double = 0
        Property CustoTot As Double = 0
    End Class

    ''' <summary>
    ''' Holds planned and realized hours for a combination of codes, including a specialty code and
    ''' a worker code. Both hour totals start at 0.
    ''' </summary>
    Public Class NroHoras
        Property CodTipTrb As String = ""
        Property CodOrdClb As String = ""
        Property CodEspCld As String = ""
        Property CodFunCnr As String = ""
        Property CodObjeto As String = ""
        Property CodSistem As String = ""
        Property CodCenCst As String = ""
        Property CodCliente As String = ""
        Property CodRubrica As String = ""
        Property HorasPlaneadas As Double = 0
        Property HorasRealizadas As Double = 0
    End Class

    ''' <summary>
    ''' Holds request counters per requester and location: five satisfaction-grade counters and
    ''' seven status counters. All counters start at 0.
    ''' </summary>
    Public Class NroPedidos
        Property CodFunCnr As String = ""
        Property PriPedTrb As Integer = 0
        Property CodObjecto As String = ""
        Property CodSistem As String = ""
        Property CodCenCst As String = ""
        Property CodCliente As String = ""
        Property GraSatisf00 As Integer = 0
        Property GraSatisf01 As Integer = 0
        Property GraSatisf02 As Integer = 0
        Property GraSatisf03 As Integer = 0
        Property GraSatisf04 As Integer = 0
        Property StaPendentes As Integer = 0
        Property StaOrcamentados As Integer = 0
        Property StaAprovados As Integer = 0
        Property StaRejeitados As Integer = 0
        Property StaAtendimento As Integer = 0
        Property StaAtendidos As Integer = 0
        Property StaConcluidos As Integer = 0
    End Class

#End Region 'Dimensões

#Region "Parametrizações"

    Public Sub SeleccionarSistema()
        ' Configures the system dialog for a single filtered selection, outside parametrization
        ' mode, before showing it.
        With Principal.SelSistemas
            .Filtro = True
            .MultiSistemas = False
            .Parametrização = False

            ' A non-empty Tag means a system was already chosen, so that system is passed in to
            ' preselect it.
            If CodSistema.Tag <> "" Then .Nível1 = CodSistema.Tag

            If .ShowDialog = DialogResult.OK Then
                ' The code comes from the selected tree node's Tag, and CarregarSistema then
                ' refreshes the display from it.
                CodSistema.Tag = .TVParam.SelectedNode.Tag
                CarregarSistema()
            End If
        End With
    End Sub

    Public Sub SeleccionarTipoObjecto()
        With Principal.SelTiposObjectos
            .Parametrização = False

            If CodTipoObjecto.Tag <> "" Then .Item = CodTipoObjecto.Tag

            If .ShowDialog = DialogResult.OK Then
                ' The text of the first selected list item is taken as the object type code.
                CodTipoObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarTipoObjecto()
            End If
        End With
    End Sub

    Public Sub SeleccionarTipoTrabalho()
        With Principal.SelTiposTrabalhos
            .Parametrização = False
            .TipoManut = True
            .MultiTiposTrabalhos = False

            If CodTipoTrabalho.Tag <> "" Then .Nível1 = CodTipoTrabalho.Tag

            If .ShowDialog = DialogResult.OK Then

                ' Level 1 nodes are handled as maintenance types and level 2 nodes as work types.
                ' A node at any other level leaves the form unchanged. When the mode changes,
                ' VerificarTipoTrabalho runs first and refills the box from the new mode's Reg
                ' record. The chosen node's Tag is assigned only afterwards, so reversing the
                ' order would overwrite the selection.
                If .TVParam.SelectedNode.Level = 1 Then
                    If TipoTrabalho.Tag <> "TipoManut" Then
                        TipoTrabalho.Tag = "TipoManut"
                        VerificarTipoTrabalho()
                    End If

                    CodTipoTrabalho.Tag = .TVParam.SelectedNode.Tag
                    CarregarTipoManutencao()
                ElseIf .TVParam.SelectedNode.Level = 2 Then
                    If TipoTrabalho.Tag <> "TipoTrab" Then
                        TipoTrabalho.Tag = "TipoTrab"
                        VerificarTipoTrabalho()
                    End If

                    CodTipoTrabalho.Tag = .TVParam.SelectedNode.Tag
                    CarregarTipoTrabalho()
                End If
            End If
        End With
    End Sub

#End Region 'Parametrizações

#Region "Funções"

    ''' <summary>
    ''' Runs five checks in order: start empty, start not a date, end empty, end not a date, start
    ''' after end. The first failing check shows a message, moves focus to the offending field and
    ''' returns False. Equal dates pass. For example, a start one day after the end passes the first
    ''' four checks and fails the last, so focus goes to the end date.
    ''' </summary>
    Public Function ValidarDados() As Boolean

        If String.IsNullOrEmpty(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F2272"), vbInformation, Funções.LoadString("F0020"))
            DataInicio.Focus()

            Return False
        ElseIf Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), vbExclamation, Funções.LoadString("F0020"))
            DataInicio.SelectAll()
            DataInicio.Focus()

            Return False
        ElseIf String.IsNullOrEmpty(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F2273"), vbInformation, Funções.LoadString("F0020"))
            DataFim.Focus()

            Return False
        ElseIf Not IsDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), vbExclamation, Funções.LoadString("F0020"))
            DataFim.SelectAll()
            DataFim.Focus()

            Return False
        ElseIf CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0022"), vbExclamation, Funções.LoadString("F0020"))
            DataFim.SelectAll()
            DataFim.Focus()

            Return False
        Else

            Return True
        End If
    End Function

    ''' <summary>
    ''' CenCusto.Tag chooses between cost centre and client. A cost centre is shown grey when
    ''' inactive, allows 20 characters and enables CBNVCenCusto. A client allows 10 characters and
    ''' disables that button. Any other Tag leaves the controls untouched.
    ''' </summary>
    Public Sub VerificarOrigem()
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")

            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20

            CBNVCenCusto.Enabled = True
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")

            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 10

            CBNVCenCusto.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Expects the Tag values set in SeleccionarTipoTrabalho. Each mode loads its code and
    ''' upper-cased text from RegTipoTrabalho or RegTipoManut, using empty strings when those values
    ''' are missing.
    ''' </summary>
    Public Sub VerificarTipoTrabalho()
        If TipoTrabalho.Tag = "TipoTrab" Then
            TipoTrabalho.Text = Funções.LoadString("F1296")

            CodTipoTrabalho.Tag = If(Not String.IsNullOrEmpty(RegTipoTrabalho.CodTipoTrabalho), RegTipoTrabalho.CodTipoTrabalho, "")
            CodTipoTrabalho.Text = If(Not String.IsNullOrEmpty(RegTipoTrabalho.Texto), RegTipoTrabalho.Texto.ToUpper, "")
        ElseIf TipoTrabalho.Tag = "TipoManut" Then
            TipoTrabalho.Text = Funções.LoadString("F2893")

            CodTipoTrabalho.Tag = If(Not String.IsNullOrEmpty(RegTipoManut.CodTipoManut), RegTipoManut.CodTipoManut, "")
            CodTipoTrabalho.Text = If(Not String.IsNullOrEmpty(RegTipoManut.Texto), RegTipoManut.Texto.ToUpper, "")
        End If
    End Sub
#End Region 'Funções

End Class
