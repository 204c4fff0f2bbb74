' Supports a dialog that waits for indicator calculations. RegIndicador records accumulate values
' per month in two parallel field sets, a plain one and a "Loc" one, and CriarTabelaIndicadores
' mirrors that layout as column pairs. CalcularTempoTRQ merges the unavailability intervals of one
' day on a minute grid, so overlapping periods are counted once. The Procurar functions find
' records in lists or DataSets and return a fallback instead of throwing. The dialog returns OK
' when BWIndPT completes and the other four workers are idle, or when the user chooses either
' button.
Imports System.ComponentModel

Partial Public Class AguardarIndicadores
    Inherits Form

    ''' <summary>
    ''' One unavailability record: Hora is the start moment, and Tempo is its length in hours,
    ''' because CalcularTempoTRQ adds it with AddHours.
    ''' </summary>
    Public Class Indisp
        Public Property CodEntidade As String
        Public Property CodIndisp As String
        Public Property Data As Date
        Public Property Hora As Date
        Public Property Tempo As Double
        Public Property TempoTRQ As Double 'Em horas ( 1 = 60 min)
    End Class
    ''' <summary>
    ''' Soma o <paramref name="Total"/> ao indicador indicondo o mês
    ''' </summary>
    ''' <param name="Indicador"></param>
    ''' <param name="Mes"></param>
    ''' <param name="Total"></param>
    Public Sub ActualizarIndicador(ByRef Indicador As RegIndicador, ByVal Mes As Integer, ByVal Total As Double)
        ' Mes values outside 1 to 12 match no case, so the record is left unchanged. ByRef lets
        ' the caller's variable receive the sum even if RegIndicador is a value type.
        Select Case Mes
            Case 1
                Indicador.JanIndCal += Total
            Case 2
                Indicador.FevIndCal += Total
            Case 3
                Indicador.MarIndCal += Total
            Case 4
                Indicador.AbrIndCal += Total
            Case 5
                Indicador.MaiIndCal += Total
            Case 6
                Indicador.JunIndCal += Total
            Case 7
                Indicador.JulIndCal += Total
            Case 8
                Indicador.AgoIndCal += Total
            Case 9
                Indicador.SetIndCal += Total
            Case 10
                Indicador.OutIndCal += Total
            Case 11
                Indicador.NovIndCal += Total
            Case 12
                Indicador.DezIndCal += Total
        End Select
    End Sub
    ''' <summary>
    ''' Soma o <paramref name="Total"/> ao indicador indicondo o mês
    ''' </summary>
    ''' <param name="Indicador"></param>
    ''' <param name="Mes"></param>
    ''' <param name="Total"></param>
    Public Sub ActualizarIndicadorLoc(ByRef Indicador As RegIndicador, ByVal Mes As Integer, ByVal Total As Double)

        ' Keeps the same month mapping as ActualizarIndicador but writes only the Loc fields, so
        ' the two totals stay apart as they do in the table's column pairs.
        Select Case Mes
            Case 1
                Indicador.JanIndCalLoc += Total
            Case 2
                Indicador.FevIndCalLoc += Total
            Case 3
                Indicador.MarIndCalLoc += Total
            Case 4
                Indicador.AbrIndCalLoc += Total
            Case 5
                Indicador.MaiIndCalLoc += Total
            Case 6
                Indicador.JunIndCalLoc += Total
            Case 7
                Indicador.JulIndCalLoc += Total
            Case 8
                Indicador.AgoIndCalLoc += Total
            Case 9
                Indicador.SetIndCalLoc += Total
            Case 10
                Indicador.OutIndCalLoc += Total
            Case 11
                Indicador.NovIndCalLoc += Total
            Case 12
                Indicador.DezIndCalLoc += Total
        End Select

    End Sub

    ''' <summary>
    ''' Marks each minute of the day covered by any record and returns the distinct covered time in
    ''' hours. For example, 08:00 for 2 h and 09:00 for 2 h mark minutes 480–599 and 540–659, which
    ''' is 180 minutes, so the result is 3.0 and not 4. The codes and Data are copied from the last
    ''' list element. An empty list gives TempoTRQ 0 and unset codes.
    ''' </summary>
    Public Function CalcularTempoTRQ(ByVal Tempos As List(Of Indisp)) As Indisp
        ' The bounds 0 to 1440 give 1441 slots. The loop caps indexes at 1439, so slot 1440 is
        ' never set and never counted.
        Dim A(1440) As Boolean
        Dim Desde As Integer = 0

        Dim RetornarIndisp As New Indisp

        For Each Indisp In Tempos
            RetornarIndisp.CodEntidade = Indisp.CodEntidade
            RetornarIndisp.CodIndisp = Indisp.CodIndisp
            RetornarIndisp.Data = Indisp.Data
            ' The start index is the number of minutes from Data to Hora. Hora is expected not to
            ' precede Data, because a negative offset would index outside A.
            Dim TempoInicio As TimeSpan = (Indisp.Hora - Indisp.Data)
            ' The end offset is the start offset plus Tempo hours.
            Dim TempoFim As TimeSpan = (Indisp.Hora.AddHours(Indisp.Tempo) - Indisp.Data)

            ' The end is exclusive (minus 1) and is clipped to 1439, so a period that crosses
            ' midnight counts only up to the end of the day. For example, 23:00 with Tempo 3 marks
            ' 1380–1439, which is 60 minutes. CInt rounds fractional minutes. A zero or negative
            ' Tempo makes the range empty, so nothing is marked.
            For Desde = CInt(TempoInicio.TotalMinutes) To Math.Min(CInt(TempoFim.TotalMinutes - 1), CInt(TimeSpan.FromDays(1).TotalMinutes - 1))
                A(Desde) = True
            Next
        Next

        ' The count of marked minutes is divided by 60 to give hours, so 90 minutes becomes 1.5.
        RetornarIndisp.TempoTRQ = (From X As Boolean In A
                              Where X).Count / 60

        Return RetornarIndisp
    End Function

    ''' <summary>
    ''' Builds an empty table with nine code strings, the year as Int32, a plain/Loc Double pair for
    ''' each month, both totals, and the unit string. The column names match the RegIndicador month
    ''' fields.
    ''' </summary>
    Private Function CriarTabelaIndicadores() As DataTable
        Dim DT As New DataTable
        With DT
            .Columns.Add("CodTipEnt", Type.GetType("System.String"))
            .Columns.Add("CodSistem", Type.GetType("System.String"))
            .Columns.Add("CodObjeto", Type.GetType("System.String"))
            .Columns.Add("CodCenCst", Type.GetType("System.String"))
            .Columns.Add("CodCliNte", Type.GetType("System.String"))
            .Columns.Add("CodTipMan", Type.GetType("System.String"))
            .Columns.Add("CodTipTrb", Type.GetType("System.String"))
            .Columns.Add("CodTipInd", Type.GetType("System.String"))
            .Columns.Add("CodNamInd", Type.GetType("System.String"))
            .Columns.Add("AnoIndCal", Type.GetType("System.Int32"))
            .Columns.Add("JanIndCal", Type.GetType("System.Double"))
            .Columns.Add("JanIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("FevIndCal", Type.GetType("System.Double"))
            .Columns.Add("FevIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("MarIndCal", Type.GetType("System.Double"))
            .Columns.Add("MarIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("AbrIndCal", Type.GetType("System.Double"))
            .Columns.Add("AbrIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("MaiIndCal", Type.GetType("System.Double"))
            .Columns.Add("MaiIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("JunIndCal", Type.GetType("System.Double"))
            .Columns.Add("JunIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("JulIndCal", Type.GetType("System.Double"))
            .Columns.Add("JulIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("AgoIndCal", Type.GetType("System.Double"))
            .Columns.Add("AgoIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("SetIndCal", Type.GetType("System.Double"))
            .Columns.Add("SetIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("OutIndCal", Type.GetType("System.Double"))
            .Columns.Add("OutIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("NovIndCal", Type.GetType("System.Double"))
            .Columns.Add("NovIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("DezIndCal", Type.GetType("System.Double"))
            .Columns.Add("DezIndCalLoc", Type.GetType("System.Double"))

            .Columns.Add("TotIndCal", Type.GetType("System.Double"))
            .Columns.Add("TotIndCalLoc", Type.GetType("System.Double"))
            .Columns.Add("UndTipInd", Type.GetType("System.String"))
        End With
        Return DT
    End Function

    ''' <summary>
    ''' Matches entity type, entity and indicator name, ignoring the year. If records for several
    ''' years are present, the first one in list order wins. With no match it returns the default of
    ''' RegIndicador.
    ''' </summary>
    Private Function ProcurarIndicador(Indicadores As List(Of RegIndicador), CodTipEntidade As String,
                                       CodEntidade As String, CodIndicador As String) As RegIndicador

        Return (From X As RegIndicador In Indicadores
                Where X.CodTipEntidade = CodTipEntidade
                Where X.CodEntidade = CodEntidade
                Where X.CodNamInd = CodIndicador
                ).FirstOrDefault
    End Function

    ''' <summary>
    ''' Same as the overload above, but the year must also match. This gives one record per year
    ''' when the list holds several years.
    ''' </summary>
    Private Function ProcurarIndicador(Indicadores As List(Of RegIndicador), CodTipEntidade As String,
                                       CodEntidade As String, CodIndicador As String, Ano As Integer) As RegIndicador

        Return (From X As RegIndicador In Indicadores
                Where X.CodTipEntidade = CodTipEntidade
                Where X.CodEntidade = CodEntidade
                Where X.CodNamInd = CodIndicador
                Where X.AnoIndCal = Ano
                ).FirstOrDefault
    End Function
    ''' <summary>
    ''' Returns CodEstObj from the first row of the first table whose CodObjeto matches. It returns
    ''' "" when there are no tables, no rows, no match, a null or empty value, or when any exception
    ''' is raised. The code is passed through Funções.FixString before it goes into the quoted
    ''' Select filter.
    ''' </summary>
    Private Function ProcurarCodigoEstruturadoObjeto(DS As DataSet, CodObjeto As String) As String

        Try
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Dim DRC As DataRow() = DS.Tables(0).Select("CodObjeto = '" & Funções.FixString(CodObjeto) & "'")
                    If DRC.Length <> 0 Then
                        If Not DRC(0).IsNull("CodEstObj") Then
                            If DRC(0)("CodEstObj") <> "" Then
                                Return DRC(0)("CodEstObj")
                            End If
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Follows the same pattern as ProcurarCodigoEstruturadoObjeto, matching on CodCenCst and
    ''' returning CodCenPai, or "" on any miss or error.
    ''' </summary>
    Private Function ProcurarPaiCentroCusto(DS As DataSet, CodCenCusto As String) As String

        Try
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Dim DRC As DataRow() = DS.Tables(0).Select("CodCenCst = '" & Funções.FixString(CodCenCusto) & "'")
                    If DRC.Length <> 0 Then
                        If Not DRC(0).IsNull("CodCenPai") Then
                            If DRC(0)("CodCenPai") <> "" Then
                                Return DRC(0)("CodCenPai")
                            End If
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Matches on CodObjeto and returns CodPaiObj, falling back to "" in the same cases as the
    ''' other lookups.
    ''' </summary>
    Private Function ProcurarPaiObjecto(DS As DataSet, CodObjeto As String) As String

        Try
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Dim DRC As DataRow() = DS.Tables(0).Select("CodObjeto = '" & Funções.FixString(CodObjeto) & "'")
                    If DRC.Length <> 0 Then
                        If Not DRC(0).IsNull("CodPaiObj") Then
                            If DRC(0)("CodPaiObj") <> "" Then
                                Return DRC(0)("CodPaiObj")
                            End If
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Matches on CodSistem and returns CodGraGrp, or "" on a missing table, row or value, or on an
    ''' exception.
    ''' </summary>
    Private Function ProcurarPaiSistema(DS As DataSet, CodSistema As String) As String

        Try
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    Dim DRC As DataRow() = DS.Tables(0).Select("CodSistem = '" & Funções.FixString(CodSistema) & "'")
                    If DRC.Length <> 0 Then
                        If Not DRC(0).IsNull("CodGraGrp") Then
                            If DRC(0)("CodGraGrp") <> "" Then
                                Return DRC(0)("CodGraGrp")
                            End If
                        End If
                    End If

                End If
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Clears the progress bar's Tag only if it still names this worker. Setting DialogResult
    ''' closes the modal form, so OK is given only when none of the other four workers is still
    ''' busy.
    ''' </summary>
    Private Sub BWIndPT_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BWIndPT.RunWorkerCompleted
        If PBIndicadores.Tag = "BWIndPT" Then
            PBIndicadores.Tag = ""
        End If
        If BWCalcTempos.IsBusy = False And
            BWIndCustos.IsBusy = False And
            BWIndIndisponibilidades.IsBusy = False And
            BWIndOT.IsBusy = False Then

            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Cancel closes the dialog whatever state the workers are in.
    ''' </summary>
    Private Sub Fechar_Click(sender As Object, e As EventArgs) Handles Fechar.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' OK is returned at once, without checking whether the workers have finished.
    ''' </summary>
    Private Sub Ver_Click(sender As Object, e As EventArgs) Handles Ver.Click
        Me.DialogResult = DialogResult.OK

    End Sub


End Class
