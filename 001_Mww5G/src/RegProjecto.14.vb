' Holds project-form logic that checks the user's rights, works out an alarm colour from the
' scheduled dates, validates execution dates and drives which controls are enabled. The methods
' share EstadoProjecto.Tag, which holds a two-letter state code (PR, EM, TM, NR or HI).
' VerificarEstadoProjectoOT derives that code from the icons of the LVOT items and stores it in
' the Projectos table. VerificarDatasExecucao and VerificarEstadoProjecto only read the tag, so it
' must already hold the current state when either runs.
Imports ObsaRen

Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

#Region "Atributos"

#End Region

    ''' <summary>
    ''' Reloads the access list through CarregarAcessos on every call, so rights changed elsewhere
    ''' take effect at once. When PostoActivo is false, no code is checked and the result is always
    ''' False. Each code looked up must be present in Acessos, because the item FirstOrDefault
    ''' returns is read directly.
    ''' </summary>
    Public Function VerificarAcesso(Acesso As String) As Boolean
        CarregarAcessos()
        If PostoActivo Then
            ' MAN017 is granted on its own flag alone, and it also gates the MAN027 to MAN030
            ' group below.
            If Acesso = "MAN017" Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "MAN017").ResAcesso Then
                    Return True
                End If
            End If
            ' These codes need both the MAN017 flag and their own flag. For example, MAN028 with
            ' MAN017 True but MAN028 False falls through to the denial message.
            If Acesso = "MAN027" Or Acesso = "MAN028" Or Acesso = "MAN029" Or Acesso = "MAN030" Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "MAN017").ResAcesso AndAlso Acessos.FirstOrDefault(Function(X) X.CodAcesso = Acesso).ResAcesso Then
                    Return True
                End If
            End If
            ' This group is gated by MAN001 instead of MAN017, and each code also needs its own
            ' flag.
            If Acesso = "MAN006" Or Acesso = "MAN007" Or Acesso = "MAN011" Or Acesso = "MAN015" Or Acesso = "MAN024" Then
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "MAN001").ResAcesso AndAlso Acessos.FirstOrDefault(Function(X) X.CodAcesso = Acesso).ResAcesso Then
                    Return True
                End If
            End If
            ' Reached for any code outside the three groups, or when a required flag is False. The
            ' user sees the message and the function returns False.
            MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        ElseIf MsgBox(Funções.LoadString("F5089"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
            ' The renewal dialog's outcome is not checked, so the call still returns False and the
            ' caller has to request access again.
            Dim Renovar As New RenovarPosto With {.Produto = Principal.Produto, .Funcionario = Principal.Utilizador}
            Renovar.ShowDialog()
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds a periodicity object from the form's fields and passes it, with
    ''' Propriedades.OTAlarmes, to Trabalhos.VerificarOTAlarme, which returns the colour. Each date
    ''' is the date field joined to its time text. If the result does not parse, Date.MinValue is
    ''' used instead. A non-numeric period text counts as 0: "3" gives 3, while "abc" or an empty
    ''' text gives 0. UnidadeCalendario takes the selected index, which is -1 when nothing is
    ''' selected. Sistematica is True only for the CriarOT and GerirOT project types.
    ''' </summary>
    Public Function VerificarAlarmeProjeto() As Color
        Dim OT As New OTPeriodicidade With {
            .DataProgramada = If(IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text), CDate(DataProgramado.DateValue & " " & HoraProgramado.Text), Date.MinValue),
            .DataUltima = If(IsDate(DataUltimo.DateValue & " " & HoraUltimo.Text), CDate(DataUltimo.DateValue & " " & HoraUltimo.Text), Date.MinValue),
            .Sistematica = (RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.CriarOT Or RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.GerirOT),
            .UnidadeCalendario = UndCalendario.SelectedIndex,
            .PeriodicidadeCalendario = If(IsNumeric(Calendario.Text), CInt(Calendario.Text), 0),
            .PeriodicidadeRegistos = 0,
            .FMD = 0}
        Return Trabalhos.VerificarOTAlarme(Propriedades.OTAlarmes, OT)
    End Function

    ''' <summary>
    ''' Returns True or False as an Object. The checks grow with the state: PR needs a valid
    ''' scheduled date, EM needs a valid start, and TM needs a valid start plus a valid end. The end
    ''' must also not be before the start and not later than Now. Each failure shows the first tab,
    ''' shows a message, focuses the bad field and returns False at once, so only the first problem
    ''' is reported.
    ''' </summary>
    Public Function VerificarDatasExecucao() As Object
        If EstadoProjecto.Tag = "PR" Then
            If String.IsNullOrEmpty(DataProgramado.DateValue) Then
                TBProjecto.SelectedIndex = 0
                ' Lets the tab switch repaint before the modal message box blocks the UI thread.
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3738"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DataProgramado.Focus()
                Return False
            End If
            ' The date is validated together with its time text, so a valid date paired with a
            ' time like "25:00" still fails here.
            If Not IsDate(DataProgramado.DateValue & " " & HoraProgramado.Text) Then
                TBProjecto.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0961"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataProgramado.Focus()
                Return False
            End If
        End If
        ' TM also passes through this block, so the start date is validated before the end checks
        ' below read it with CDate.
        If EstadoProjecto.Tag = "EM" Or EstadoProjecto.Tag = "TM" Then
            ' In VB, comparing with "" is also True for Nothing, so this matches the IsNullOrEmpty
            ' test used for the scheduled date.
            If DataInicio.DateValue = "" Then
                TBProjecto.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3740"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DataInicio.Focus()
                Return False
            End If
            If Not IsDate(DataInicio.DateValue & " " & HoraInicio.Text) Then
                TBProjecto.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataInicio.Focus()
                Return False
            End If
        End If
        If EstadoProjecto.Tag = "TM" Then
            If DataFim.DateValue = "" Then
                TBProjecto.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F3741"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DataFim.Focus()
                Return False
            End If
            If Not IsDate(DataFim.DateValue & " " & HoraFim.Text) Then
                TBProjecto.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataFim.Focus()
                Return False
            End If
            ' CDate cannot fail here, because both timestamps already passed IsDate. For example,
            ' a start of 08:00 and an end of 07:00 on the same day shows F0022.
            If CDate(DataFim.DateValue & " " & HoraFim.Text) < CDate(DataInicio.DateValue & " " & HoraInicio.Text) Then
                TBProjecto.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataFim.Focus()
                Return False
            End If
            ' Compared with the current clock, so an end timestamp even a minute ahead of Now is
            ' rejected.
            If CDate(DataFim.DateValue & " " & HoraFim.Text) > Now Then
                TBProjecto.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F1260"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataFim.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets Enabled on the form's controls for each state code, one independent block per state.
    ''' The last-execution fields are always disabled first. If the tag matches none of the blocks,
    ''' every other control keeps its previous setting.
    ''' </summary>
    Public Sub VerificarEstadoProjecto()
        DataUltimo.Enabled = False
        HoraUltimo.Enabled = False
        If EstadoProjecto.Tag = "PR" Then
            ' When adding a new project, the project type stays editable only while LVOT is empty,
            ' so its items cannot end up under a different type.
            If Me.Tag = "IncluirProjecto" Then
                CodTipoProjecto.Enabled = LVOT.Items.Count = 0
                CodProjecto.Enabled = True
                CalcularCodProjecto.Enabled = True
            Else
                CodTipoProjecto.Enabled = False
                CodProjecto.Enabled = False
                CalcularCodProjecto.Enabled = False
            End If
            EstadoProjecto.Text = Funções.LoadString("F3707")
            ' For CriarOT the periodicity is always editable, and for GerirOT only while LVOT is
            ' empty. Any other type leaves these three controls as they were.
            If RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.CriarOT Then
                Calendario.Enabled = True
                UndCalendario.Enabled = True
                CBDataFixa.Enabled = True
            ElseIf RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.GerirOT And LVOT.Items.Count = 0 Then
                Calendario.Enabled = True
                UndCalendario.Enabled = True
                CBDataFixa.Enabled = True
            ElseIf RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.GerirOT And LVOT.Items.Count <> 0 Then
                Calendario.Enabled = False
                UndCalendario.Enabled = False
                CBDataFixa.Enabled = False
            End If
            DataProgramado.Enabled = True
            HoraProgramado.Enabled = True
            Emitir.Enabled = True
            DataInicio.Enabled = False
            HoraInicio.Enabled = False
            DataFim.Enabled = False
            HoraFim.Enabled = False
            Terminar.Enabled = False
            RNC.Tag = "RNC"
            RNC.Text = Funções.LoadString("F0977")
            ToolTip.SetToolTip(RNC, Funções.LoadString("F3745"))
            RNC.Enabled = True
            TarefasPlaneadas.Enabled = True
            TarefasRealizadas.Enabled = True
            CBSerie.Enabled = True
            ' Adding items requires a project type code. With an empty code, both the button and
            ' the menu item stay disabled.
            IncluirOT.Enabled = If(RegTipoProjecto.CodTipoProjecto = "", False, True)
            IncluirMenuItem.Enabled = If(RegTipoProjecto.CodTipoProjecto = "", False, True)
            Excluir.Enabled = True
            ExcluirMenuItem.Enabled = True
            ParaCima.Enabled = True
            ParaCimaMenuItem.Enabled = True
            ParaBaixo.Enabled = True
            ParaBaixoMenuItem.Enabled = True
            IncluirReg.Enabled = True
            ' Labour registration is disabled in PR and enabled in EM and TM. The NR and HI blocks
            ' do not set it, so it keeps its previous value there.
            IncluirRegMaoObra.Enabled = False
            RegMenuItem.Enabled = True
            RegMaoObraMenuItem.Enabled = False
        End If
        If EstadoProjecto.Tag = "EM" Then
            CodTipoProjecto.Enabled = False
            CodProjecto.Enabled = False
            CalcularCodProjecto.Enabled = False
            EstadoProjecto.Text = Funções.LoadString("F0418")
            Calendario.Enabled = False
            UndCalendario.Enabled = False
            CBDataFixa.Enabled = False
            DataProgramado.Enabled = False
            HoraProgramado.Enabled = False
            Emitir.Enabled = False
            DataInicio.Enabled = True
            HoraInicio.Enabled = True
            DataFim.Enabled = False
            HoraFim.Enabled = False
            Terminar.Enabled = True
            RNC.Tag = "RNC"
            RNC.Text = Funções.LoadString("F0977")
            ToolTip.SetToolTip(RNC, Funções.LoadString("F3745"))
            RNC.Enabled = True
            TarefasPlaneadas.Enabled = True
            TarefasRealizadas.Enabled = True
            CBSerie.Enabled = False
            ' In EM, TM and NR, items can be added or removed only for the AgruparOT project type.
            IncluirOT.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            IncluirMenuItem.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            Excluir.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            ExcluirMenuItem.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            ParaCima.Enabled = True
            ParaCimaMenuItem.Enabled = True
            ParaBaixo.Enabled = True
            ParaBaixoMenuItem.Enabled = True
            IncluirReg.Enabled = True
            IncluirRegMaoObra.Enabled = True
            RegMenuItem.Enabled = True
            RegMaoObraMenuItem.Enabled = True
        End If
        If EstadoProjecto.Tag = "TM" Then
            CodTipoProjecto.Enabled = False
            CodProjecto.Enabled = False
            CalcularCodProjecto.Enabled = False
            EstadoProjecto.Text = Funções.LoadString("F3708")
            Calendario.Enabled = False
            UndCalendario.Enabled = False
            CBDataFixa.Enabled = False
            DataProgramado.Enabled = False
            HoraProgramado.Enabled = False
            Emitir.Enabled = False
            ' After termination, the start and end times can be edited only when Alterar is True.
            DataInicio.Enabled = Alterar
            HoraInicio.Enabled = Alterar
            DataFim.Enabled = Alterar
            HoraFim.Enabled = Alterar
            Terminar.Enabled = False
            ' In TM the RNC button switches to tag "HI" with its own text and tooltip, while PR
            ' and EM reset it to "RNC". NR and HI only disable it and leave its tag unchanged.
            RNC.Tag = "HI"
            RNC.Text = Funções.LoadString("F2947")
            ToolTip.SetToolTip(RNC, Funções.LoadString("F3730"))
            RNC.Enabled = True
            TarefasPlaneadas.Enabled = True
            TarefasRealizadas.Enabled = True
            CBSerie.Enabled = False
            IncluirOT.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            IncluirMenuItem.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            Excluir.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            ExcluirMenuItem.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            ParaCima.Enabled = True
            ParaCimaMenuItem.Enabled = True
            ParaBaixo.Enabled = True
            ParaBaixoMenuItem.Enabled = True
            IncluirReg.Enabled = True
            IncluirRegMaoObra.Enabled = True
            RegMenuItem.Enabled = True
            RegMaoObraMenuItem.Enabled = True
        End If
        If EstadoProjecto.Tag = "NR" Then
            CodTipoProjecto.Enabled = False
            CodProjecto.Enabled = False
            CalcularCodProjecto.Enabled = False
            EstadoProjecto.Text = Funções.LoadString("F3709")
            Calendario.Enabled = False
            UndCalendario.Enabled = False
            CBDataFixa.Enabled = False
            DataProgramado.Enabled = False
            HoraProgramado.Enabled = False
            Emitir.Enabled = False
            DataInicio.Enabled = False
            HoraInicio.Enabled = False
            DataFim.Enabled = False
            HoraFim.Enabled = False
            Terminar.Enabled = False
            RNC.Enabled = False
            TarefasPlaneadas.Enabled = False
            TarefasRealizadas.Enabled = False
            CBSerie.Enabled = False
            IncluirOT.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            IncluirMenuItem.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            Excluir.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            ExcluirMenuItem.Enabled = RegTipoProjecto.TipoProjecto = ObsaRen.Parametros.TipoProj.AgruparOT
            ParaCima.Enabled = False
            ParaCimaMenuItem.Enabled = False
            ParaBaixo.Enabled = False
            ParaBaixoMenuItem.Enabled = False
            IncluirReg.Enabled = False
            RegMenuItem.Enabled = False
        End If
        If EstadoProjecto.Tag = "HI" Then
            CodTipoProjecto.Enabled = False
            CodProjecto.Enabled = False
            CalcularCodProjecto.Enabled = False
            EstadoProjecto.Text = Funções.LoadString("F3720")
            Calendario.Enabled = False
            UndCalendario.Enabled = False
            CBDataFixa.Enabled = False
            DataProgramado.Enabled = False
            HoraProgramado.Enabled = False
            Emitir.Enabled = False
            DataInicio.Enabled = False
            HoraInicio.Enabled = False
            DataFim.Enabled = False
            HoraFim.Enabled = False
            Terminar.Enabled = False
            RNC.Enabled = False
            TarefasPlaneadas.Enabled = False
            TarefasRealizadas.Enabled = False
            CBSerie.Enabled = False
            IncluirOT.Enabled = False
            IncluirMenuItem.Enabled = False
            Excluir.Enabled = False
            ExcluirMenuItem.Enabled = False
            ParaCima.Enabled = False
            ParaCimaMenuItem.Enabled = False
            ParaBaixo.Enabled = False
            ParaBaixoMenuItem.Enabled = False
            IncluirReg.Enabled = False
            RegMenuItem.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Counts LVOT items by icon index: 0, 1, 2 and 8 count as PR, 3 and 5 as EM, 4 as TM, 7 as HI,
    ''' and 6 as NR. Other indexes are not counted. The counts then pick the project state, and the
    ''' method writes it to the database. Example: two PR items and one TM item give EM. No PR and
    ''' no EM with two TM and one HI give TM.
    ''' </summary>
    Public Sub VerificarEstadoProjectoOT()
        ' A single-field parameter array for the BDActualizar call at the end.
        Dim Campos(0) As Functions.Param
        Dim NumPR As Integer = 0
        Dim NumEM As Integer = 0
        Dim NumTM As Integer = 0
        Dim NumHI As Integer = 0
        Dim NumNR As Integer = 0
        ' If the list has items but none with a counted index, no branch below matches. The tag
        ' keeps its current value, and that value is still written to the database.
        If LVOT.Items.Count <> 0 Then
            For Each Item As ListViewItem In LVOT.Items
                If Item.ImageIndex = 0 Or Item.ImageIndex = 1 Or Item.ImageIndex = 2 Or Item.ImageIndex = 8 Then
                    NumPR += 1
                ElseIf Item.ImageIndex = 3 Or Item.ImageIndex = 5 Then
                    NumEM += 1
                ElseIf Item.ImageIndex = 4 Then
                    NumTM += 1
                ElseIf Item.ImageIndex = 7 Then
                    NumHI += 1
                ElseIf Item.ImageIndex = 6 Then
                    NumNR += 1
                End If
            Next
            If NumPR <> 0 And NumEM = 0 And NumTM = 0 And NumHI = 0 And NumNR = 0 Then
                EstadoProjecto.Tag = "PR"
            ElseIf NumPR <> 0 And (NumEM <> 0 Or NumTM <> 0 Or NumHI <> 0 Or NumNR <> 0) Then
                EstadoProjecto.Tag = "EM"
            ElseIf NumPR = 0 And NumEM <> 0 Then
                EstadoProjecto.Tag = "EM"
            ElseIf NumPR = 0 And NumEM = 0 And NumTM <> 0 Then
                EstadoProjecto.Tag = "TM"
            ElseIf NumPR = 0 And NumEM = 0 And NumTM = 0 And NumHI <> 0 Then
                EstadoProjecto.Tag = "HI"
            ElseIf NumPR = 0 And NumEM = 0 And NumTM = 0 And NumHI = 0 And NumNR <> 0 Then
                EstadoProjecto.Tag = "NR"
            End If
        Else
            ' An empty list always resets the project to PR.
            EstadoProjecto.Tag = "PR"
        End If
        Campos(0).Campo = "StaPrjeto"
        Campos(0).Tipo = DbType.String
        Campos(0).Valor = EstadoProjecto.Tag
        ' Saves the state in StaPrjeto of the row whose UltPrjeto equals CodIntProjecto, so
        ' CodIntProjecto must already identify this project.
        Funções.BDActualizar("Projectos", Campos, "UltPrjeto = " & CodIntProjecto)
    End Sub

End Class
