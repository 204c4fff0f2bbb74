' Drives the yearly recalculation of automatic parameters from a form. Calcular_Click validates
' the year, enlarges the layout and starts BWParamAuto. Its DoWork fills DSObjectos, DSSistemas
' and DSCenCustos, queues the parentless entities and every client, then runs the four indicator
' workers of AguardarIndicadores one after another. Those three data sets are shared state read by
' the ProcurarPai lookups, so they must be loaded first. Fechar cancels the worker and waits for
' it, and RunWorkerCompleted puts the layout back. Helpers add totals into monthly fields, find
' indicators by key, build the indicator table and merge overlapping unavailability periods.
Imports System.ComponentModel

Partial Public Class ActualizarParamAuto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds Total into the calculated field of month Mes, where 1 is January and 12 is December;
    ''' any other Mes leaves Indicador unchanged. ByRef lets the caller's variable see the change
    ''' even if RegIndicador is a value type.
    ''' </summary>
    Public Sub ActualizarIndicador(ByRef Indicador As RegIndicador, ByVal Mes As Integer, ByVal Total As Double)
        If Mes = 1 Then
            Indicador.JanIndCal += Total
        ElseIf Mes = 2 Then
            Indicador.FevIndCal += Total
        ElseIf Mes = 3 Then
            Indicador.MarIndCal += Total
        ElseIf Mes = 4 Then
            Indicador.AbrIndCal += Total
        ElseIf Mes = 5 Then
            Indicador.MaiIndCal += Total
        ElseIf Mes = 6 Then
            Indicador.JunIndCal += Total
        ElseIf Mes = 7 Then
            Indicador.JulIndCal += Total
        ElseIf Mes = 8 Then
            Indicador.AgoIndCal += Total
        ElseIf Mes = 9 Then
            Indicador.SetIndCal += Total
        ElseIf Mes = 10 Then
            Indicador.OutIndCal += Total
        ElseIf Mes = 11 Then
            Indicador.NovIndCal += Total
        ElseIf Mes = 12 Then
            Indicador.DezIndCal += Total
        End If
    End Sub

    ''' <summary>
    ''' Does the same as ActualizarIndicador but writes the ...Loc field of each month, so the two
    ''' monthly series accumulate apart.
    ''' </summary>
    Public Sub ActualizarIndicadorLoc(ByRef Indicador As RegIndicador, ByVal Mes As Integer, ByVal Total As Double)
        If Mes = 1 Then
            Indicador.JanIndCalLoc += Total
        ElseIf Mes = 2 Then
            Indicador.FevIndCalLoc += Total
        ElseIf Mes = 3 Then
            Indicador.MarIndCalLoc += Total
        ElseIf Mes = 4 Then
            Indicador.AbrIndCalLoc += Total
        ElseIf Mes = 5 Then
            Indicador.MaiIndCalLoc += Total
        ElseIf Mes = 6 Then
            Indicador.JunIndCalLoc += Total
        ElseIf Mes = 7 Then
            Indicador.JulIndCalLoc += Total
        ElseIf Mes = 8 Then
            Indicador.AgoIndCalLoc += Total
        ElseIf Mes = 9 Then
            Indicador.SetIndCalLoc += Total
        ElseIf Mes = 10 Then
            Indicador.OutIndCalLoc += Total
        ElseIf Mes = 11 Then
            Indicador.NovIndCalLoc += Total
        ElseIf Mes = 12 Then
            Indicador.DezIndCalLoc += Total
        End If
    End Sub

    ''' <summary>
    ''' Merges the periods in Tempos into one Indisp whose TempoTRQ counts overlapping minutes once.
    ''' Example: 08:00 for 2 h plus 09:00 for 2 h marks minutes 480–599 and 540–659, which is 180
    ''' distinct minutes, giving 3.0 hours.
    ''' </summary>
    Public Function CalcularTempoTRQ(ByVal Tempos As List(Of Indisp)) As Indisp
        ' One flag per minute of the day, indexed by minutes since the start of Data.
        Dim Minutos(1440) As Boolean
        Dim I As Integer = 0

        Dim NovoTempo As New Indisp

        For Each Reg In Tempos

            ' The key fields are overwritten on each pass, so the result carries those of the last
            ' record in Tempos. An empty list returns an Indisp with TempoTRQ 0.
            With NovoTempo
                .CodTipoEntidade = Reg.CodTipoEntidade
                .CodEntidade = Reg.CodEntidade
                .CodIndisp = Reg.CodIndisp
                .Data = Reg.Data
            End With

            ' Hora holds the clock time and Data the day, so T1 is the start offset in minutes. T2
            ' adds Tempo, which is in hours, to get the end offset.
            Dim T1 = Reg.Hora - Reg.Data
            Dim T2 = Reg.Hora.AddHours(Reg.Tempo) - Reg.Data

            ' The end minute is excluded, so a period of 1 hour at 08:00 marks 60 flags, from 480
            ' to 539.
            For I = CInt(T1.TotalMinutes) To CInt(T2.TotalMinutes - 1)
                Minutos(I) = True
            Next

        Next

        With NovoTempo
            ' The number of marked minutes divided by 60 gives hours as a Double, such as 90
            ' minutes giving 1.5.
            .TempoTRQ = (From X In Minutos Where X).Count / 60
        End With

        Return NovoTempo
    End Function

    Private Sub CarregarCentrosCusto()
        ' Each row pairs a cost centre with its parent. ProcurarPaiCentroCusto and the DoWork
        ' queue read this shared set.
        DSCenCustos = Funcoes.BDSelect("SELECT CodCenPai, CodCenCst FROM Cencusto")
    End Sub

    Private Sub CarregarObjectos()
        DSObjectos = Funcoes.BDSelect("SELECT CodPaiObj, CodObjeto FROM Objectos")
    End Sub

    Private Sub CarregarSistemas()
        DSSistemas = Funcoes.BDSelect("SELECT CodGraGrp, CodSistem FROM Sistemas")
    End Sub

    ''' <summary>
    ''' Builds an empty table with string keys, the year, a calculated and a Loc column for each
    ''' month, the two totals and the unit.
    ''' </summary>
    Private Function CriarTabelaIndicadores() As DataTable
        Dim DT As New DataTable
        With DT.Columns
            .Add("CodTipEnt", Type.GetType("System.String"))   'TipoEntidade
            .Add("CodSistem", Type.GetType("System.String"))   'CodSistem
            .Add("CodObjeto", Type.GetType("System.String"))   'CodObjeto
            .Add("CodCenCst", Type.GetType("System.String"))   'CodCenCst
            .Add("CodCliNte", Type.GetType("System.String"))   '********* Cliente *********
            .Add("CodTipMan", Type.GetType("System.String"))   'TipoManu
            .Add("CodTipTrb", Type.GetType("System.String"))   'TipoTurno
            .Add("CodTipInd", Type.GetType("System.String"))   'CodTipInd
            .Add("CodNamInd", Type.GetType("System.String"))   'CodNamInd
            .Add("AnoIndCal", Type.GetType("System.Int32"))    'Ano
            .Add("JanIndCal", Type.GetType("System.Double"))
            .Add("JanIndCalLoc", Type.GetType("System.Double"))
            .Add("FevIndCal", Type.GetType("System.Double"))
            .Add("FevIndCalLoc", Type.GetType("System.Double"))
            .Add("MarIndCal", Type.GetType("System.Double"))
            .Add("MarIndCalLoc", Type.GetType("System.Double"))
            .Add("AbrIndCal", Type.GetType("System.Double"))
            .Add("AbrIndCalLoc", Type.GetType("System.Double"))
            .Add("MaiIndCal", Type.GetType("System.Double"))
            .Add("MaiIndCalLoc", Type.GetType("System.Double"))
            .Add("JunIndCal", Type.GetType("System.Double"))
            .Add("JunIndCalLoc", Type.GetType("System.Double"))
            .Add("JulIndCal", Type.GetType("System.Double"))
            .Add("JulIndCalLoc", Type.GetType("System.Double"))
            .Add("AgoIndCal", Type.GetType("System.Double"))
            .Add("AgoIndCalLoc", Type.GetType("System.Double"))
            .Add("SetIndCal", Type.GetType("System.Double"))
            .Add("SetIndCalLoc", Type.GetType("System.Double"))
            .Add("OutIndCal", Type.GetType("System.Double"))
            .Add("OutIndCalLoc", Type.GetType("System.Double"))
            .Add("NovIndCal", Type.GetType("System.Double"))
            .Add("NovIndCalLoc", Type.GetType("System.Double"))
            .Add("DezIndCal", Type.GetType("System.Double"))
            .Add("DezIndCalLoc", Type.GetType("System.Double"))
            .Add("TotIndCal", Type.GetType("System.Double"))   'Soma dos meses
            .Add("TotIndCalLoc", Type.GetType("System.Double"))
            .Add("UndTipInd", Type.GetType("System.String"))
        End With
        Return DT
    End Function

    Private Function ProcurarIndicador(ByVal Indicadores As List(Of RegIndicador),
                                       ByVal CodTipEntidade As String,
                                       ByVal CodEntidade As String,
                                       ByVal CodIndicador As String,
                                       ByVal Ano As Integer) As RegIndicador

        ' All four keys must match. The first match is returned when there are duplicates, and
        ' Nothing when there is none.
        Return (From X In Indicadores Where X.CodTipEntidade = CodTipEntidade _
                                      Where X.CodEntidade = CodEntidade _
                                      Where X.CodIndicador = CodIndicador _
                                      Where X.AnoIndCal = Ano).FirstOrDefault
    End Function

    ''' <summary>
    ''' Returns the parent code of a cost centre, or "" when the centre is unknown, its parent is
    ''' null or empty, or the lookup throws. The exception is swallowed, so "" is also what a
    ''' failure yields. CarregarCentrosCusto must have run first.
    ''' </summary>
    Private Function ProcurarPaiCentroCusto(CodCenCusto As String) As String
        Try
            ' A non-zero table count is taken as True.
            If DSCenCustos.Tables.Count Then
                Dim RCencustos() As DataRow = DSCenCustos.Tables(0).Select("CodCenCst = '" & Funcoes.FixString(CodCenCusto) & "'")
                If RCencustos.Length Then
                    If Not RCencustos(0).IsNull("CodCenPai") Then
                        If RCencustos(0).Item("CodCenPai") <> "" Then
                            Return RCencustos(0).Item("CodCenPai")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Follows the same rules as ProcurarPaiCentroCusto, using DSObjectos filled by
    ''' CarregarObjectos.
    ''' </summary>
    Private Function ProcurarPaiObjecto(CodObjeto As String) As String
        Try
            If DSObjectos.Tables.Count Then
                Dim RObjecto() As DataRow = DSObjectos.Tables(0).Select("CodObjeto = '" & Funcoes.FixString(CodObjeto) & "'")
                If RObjecto.Length Then
                    If Not RObjecto(0).IsNull("CodPaiObj") Then
                        If RObjecto(0).Item("CodPaiObj") <> "" Then
                            Return RObjecto(0).Item("CodPaiObj")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Follows the same rules as ProcurarPaiCentroCusto, using DSSistemas filled by
    ''' CarregarSistemas, with the parent in CodGraGrp.
    ''' </summary>
    Private Function ProcurarPaiSistema(CodSistema As String) As String
        Try
            If DSSistemas.Tables.Count Then
                Dim RSistema() As DataRow = DSSistemas.Tables(0).Select("CodSistem = '" & Funcoes.FixString(CodSistema) & "'")
                If RSistema.Length Then
                    If Not RSistema(0).IsNull("CodGraGrp") Then
                        If RSistema(0).Item("CodGraGrp") <> "" Then
                            Return RSistema(0).Item("CodGraGrp")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Recalculates every automatic parameter of the year in Ano. The year is queued for each top
    ''' object, system and cost centre and for each client, and the indicator calculations of
    ''' AguardarIndicadores (costs, unavailability, work orders, requests) run on it one after the
    ''' other; each recounts the whole family under the entities queued. Fechar or closing the form
    ''' cancels the calculation running.
    ''' </summary>
    Private Sub BWParamAuto_DoWork(sender As Object, e As DoWorkEventArgs) Handles BWParamAuto.DoWork
        ' ValidarDados has already checked that the year text is numeric before the worker starts.
        Dim AnoCalculo As Integer = CInt(Ano.Text)
        Dim Entradas As New List(Of InputIndicador)

        ' Produto is set on the shared helpers before any database query, since the loads below go
        ' through Funcoes.
        Funcoes.Produto = Produto
        Propriedades.Produto = Produto

        ' These loads must come before the queueing loops, which read these sets through the
        ' ProcurarPai lookups.
        CarregarObjectos()
        CarregarSistemas()
        CarregarCentrosCusto()

        ' Only entities without a parent are queued: the calculations climb to the top anyway.
        If DSObjectos.Tables.Count Then
            For Each R As DataRow In DSObjectos.Tables(0).Rows
                If Not R.IsNull("CodObjeto") AndAlso ProcurarPaiObjecto(R("CodObjeto")) = "" Then
                    Entradas.Add(New InputIndicador With {.Ano = AnoCalculo, .CodObjeto = R("CodObjeto"), .CodSistema = "", .FlgTipEntidade = "", .CodEntidade = ""})
                End If
            Next
        End If
        If DSSistemas.Tables.Count Then
            For Each R As DataRow In DSSistemas.Tables(0).Rows
                If Not R.IsNull("CodSistem") AndAlso ProcurarPaiSistema(R("CodSistem")) = "" Then
                    Entradas.Add(New InputIndicador With {.Ano = AnoCalculo, .CodObjeto = "", .CodSistema = R("CodSistem"), .FlgTipEntidade = "", .CodEntidade = ""})
                End If
            Next
        End If
        If DSCenCustos.Tables.Count Then
            For Each R As DataRow In DSCenCustos.Tables(0).Rows
                If Not R.IsNull("CodCenCst") AndAlso ProcurarPaiCentroCusto(R("CodCenCst")) = "" Then
                    ' Cost centres are queued with flag "I" and clients with flag "E", each with
                    ' the code in CodEntidade. Objects and systems use their own fields instead.
                    Entradas.Add(New InputIndicador With {.Ano = AnoCalculo, .CodObjeto = "", .CodSistema = "", .FlgTipEntidade = "I", .CodEntidade = R("CodCenCst")})
                End If
            Next
        End If
        Using DSClientes As DataSet = Funcoes.BDSelect("SELECT CodForNcd FROM Forneced WHERE CodTipEnt = 'C'")
            If DSClientes.Tables.Count Then
                For Each R As DataRow In DSClientes.Tables(0).Rows
                    If Not R.IsNull("CodForNcd") Then Entradas.Add(New InputIndicador With {.Ano = AnoCalculo, .CodObjeto = "", .CodSistema = "", .FlgTipEntidade = "E", .CodEntidade = R("CodForNcd")})
                Next
            End If
        End Using
        ' The product level is recalculated even with nothing queued.
        If Entradas.Count = 0 Then Entradas.Add(New InputIndicador With {.Ano = AnoCalculo, .CodObjeto = "", .CodSistema = "", .FlgTipEntidade = "", .CodEntidade = ""})

        Using Calculo As New AguardarIndicadores With {.Produto = Produto}
            ' This thread has no message loop: the calculations report their end on the thread pool.
            Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
            ' The same entries feed all four calculations, so each one covers the same entities
            ' and year.
            Calculo.InputIndCustos.AddRange(Entradas)
            Calculo.InputIndIndisponibilidades.AddRange(Entradas)
            Calculo.InputIndOTS.AddRange(Entradas)
            Calculo.InputIndPTS.AddRange(Entradas)
            ' The workers run strictly one at a time. Cancellation is checked before each one
            ' starts, so a cancel stops the remaining calculations.
            For Each Trabalho As BackgroundWorker In {Calculo.BWIndCustos, Calculo.BWIndIndisponibilidades, Calculo.BWIndOT, Calculo.BWIndPT}
                If BWParamAuto.CancellationPending Then
                    e.Cancel = True
                    Exit For
                End If
                Trabalho.RunWorkerAsync()
                ' Waits by polling every 100 ms. A cancel request arriving meanwhile is passed to
                ' the running worker once, through its own CancellationPending flag.
                Do While Trabalho.IsBusy
                    If BWParamAuto.CancellationPending AndAlso Not Trabalho.CancellationPending Then Trabalho.CancelAsync()
                    Threading.Thread.Sleep(100)
                Loop
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Runs on the UI thread whether the work finished, was cancelled or failed. It undoes each
    ''' 44-pixel change made in Calcular_Click, so the two must stay matched.
    ''' </summary>
    Private Sub BWParamAuto_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BWParamAuto.RunWorkerCompleted
        LB1.Text = Funcoes.LoadString("F4335")

        Ano.Visible = True
        LB2.Visible = False
        PicParamAuto.Visible = False
        PBParamAuto.Visible = False
        PParamAuto.Size = New Size(PParamAuto.Width, PParamAuto.Height - 44)
        Calcular.Location = New Point(Calcular.Location.X, Calcular.Location.Y - 44)
        Calcular.Enabled = True
        Fechar.Location = New Point(Fechar.Location.X, Fechar.Location.Y - 44)
        Fechar.Text = Funcoes.LoadString("F0004")

        Me.Size = New Size(Me.Width, Me.Height - 44)
        Me.ActiveControl = Ano
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Checks that the year is present and numeric. On failure it shows a message, focuses Ano and
    ''' returns False, so nothing starts.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        If String.IsNullOrWhiteSpace(Ano.Text) Then
            MsgBox(Funcoes.LoadString("F1387"), vbInformation, Funcoes.LoadString("F0020"))
            Ano.Focus()
            Return False
        End If
        If Not IsNumeric(Ano.Text) Then
            MsgBox(Funcoes.LoadString("F1408"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            Ano.Focus()
            Return False
        End If
        Return True
    End Function

    Private Sub Calcular_Click(sender As Object, e As EventArgs) Handles Calcular.Click
        If ValidarDados() Then
            ' Grows the form, panel and buttons by 44 pixels to make room for the progress
            ' controls. RunWorkerCompleted shrinks them by the same amount.
            Me.Size = New Size(Me.Width, Me.Height + 44)
            Calcular.Location = New Point(Calcular.Location.X, Calcular.Location.Y + 44)
            Fechar.Location = New Point(Fechar.Location.X, Fechar.Location.Y + 44)
            PParamAuto.Size = New Size(PParamAuto.Width, PParamAuto.Height + 44)
            Ano.Visible = False
            LB1.Text = Funcoes.LoadString("F1509")
            LB2.Visible = True
            PicParamAuto.Visible = True
            PBParamAuto.Visible = True
            ' Calcular stays disabled until RunWorkerCompleted, which stops a second
            ' RunWorkerAsync while the worker is busy.
            Calcular.Enabled = False
            Fechar.Text = Funcoes.LoadString("F0076")
            BWParamAuto.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Serves both as cancel and as close.
    ''' </summary>
    Private Sub Fechar_Click(sender As Object, e As EventArgs) Handles Fechar.Click
        If BWParamAuto.IsBusy Then
            BWParamAuto.CancelAsync()
        End If
        ' Pumps messages while waiting, so RunWorkerCompleted can run on this thread before the
        ' dialog closes.
        Do While BWParamAuto.IsBusy
            Application.DoEvents()
        Loop
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Holds one unavailability period. Tempo is its length in hours from Hora, and TempoTRQ is the
    ''' merged total in hours that CalcularTempoTRQ fills in.
    ''' </summary>
    Public Class Indisp
        Public Property CodEntidade As String
        Public Property CodIndisp As String
        Public Property CodTipoEntidade As String
        Public Property Data As Date
        Public Property Hora As Date
        Public Property Tempo As Double
        Public Property TempoTRQ As Double
    End Class

End Class
