' Builds a year's plan of article quantities per period on a background worker and stores it in
' the PlanoTrab table. Phase one sums the PrevisaoPlan quantities of orders finished within the
' year. Phase two adds orders with status PR or EM; systematic work types are repeated through the
' year with CalcularProximaData, and other types are counted once. Phase three writes the merged
' list sorted by article and period, adding zero rows so each article covers periods 1 to P2. The
' form fields Resultado and CodIntPlano, and the inputs read from Principal.ImpPlanoTrabalhos, are
' shared with the rest of the form, and RunWorkerCompleted turns cancellation into the dialog
' result.
Imports System.ComponentModel
Imports ObsaRen

Partial Public Class AguardarPlanoTrabalhos
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Runs on the worker thread and goes through the three phases in order, updating LBFase and
  ''' resetting PBAguardar for each one. ListaPlanos is local and holds at most one Plano per
  ''' CodArtigo and Periodo pair, so phases one and two add into the same totals that phase three
  ''' writes.
  ''' </summary>
  Private Sub BWMateriais_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BWMateriais.DoWork
    Dim CodArtigoAntigo As String = String.Empty
    Dim CondAux As String = String.Empty
    ' Data1 and Data2 bound the selected year. DataObjecto holds the date of the order occurrence
    ' being looked at in phase two.
    Dim Data1, Data2, DataObjecto As Date
    ' During the write phase, P1 is the next period still missing for the current article and P2
    ' is the last period to fill. P2 keeps 1 if CBMateriais has no known index.
    Dim P1 As Integer = 1, P2 As Integer = 1
    Dim ListaPlanos As New List(Of Plano)
    ' A single Trabalho is reused for every systematic row. Only the fields set in phase two are
    ' refreshed per row, and any others carry over from the previous row.
    Dim Tarefa As New Trabalho
    ' The progress bar is set on the form's thread (Invoke); this lets the worker read the plan
    ' form's fields directly.
    Control.CheckForIllegalCrossThreadCalls = False
    ' Resultado becomes True only when the write phase runs to its end, so an empty plan list or
    ' an early Return leaves it False.
    Resultado = False
    ' Ano.Text is converted implicitly to the year, so non-numeric text throws here before any
    ' query runs.
    Data1 = New Date(Principal.ImpPlanoTrabalhos.Ano.Text, 1, 1)
    ' The upper bound is 23:59:59 on 31 December, so orders ending at any time on the last day
    ' still pass the <= tests.
    Data2 = New Date(Principal.ImpPlanoTrabalhos.Ano.Text, 12, 31, 23, 59, 59)
    Invoke(Sub() LBFase.Text = "01 / 03")
    'Obter as requisições e respectivos materiais das Ordens Concluidas Manutenção ------------------------------------------------------------------------------------------------------------------
    CarregarFMPDataSet()
    CarregarFMPPrevDataSet("M")
    ' Takes everything from "FROM" onward in CondiçãoObjecto to use as a subquery of object codes.
    ' IndexOf is case-sensitive, and Substring throws if "FROM" is absent. Only finished orders
    ' (HI or TM) whose DatFimClb falls in the year count, and VerificarCondicao() appends a
    ' further filter.
    CondAux = "SELECT Calibra.DatFimClb, PrevisaoPlan.CodArtigo, PrevisaoPlan.QtdArtigo " _
            + "FROM ((Calibra LEFT JOIN PrevisaoPlan ON Calibra.CodOrdClb = PrevisaoPlan.CodOrdClb) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
            + "WHERE Calibra.CodObjeto IN (SELECT Objectos.CodObjeto " + Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) + ") AND (Calibra.StaOrdClb = 'HI' OR Calibra.StaOrdClb = 'TM') AND PrevisaoPlan.CodTipReg = 'M' " _
            + "AND Calibra.DatFimClb >= " + Funcoes.FData(Data1) + " AND Calibra.DatFimClb <= " + Funcoes.FData(Data2) + " " + VerificarCondicao()
    Using DS As DataSet = Funcoes.BDSelect(CondAux)
      ' With no table or no rows the loop is skipped, but the bar is still forced to its maximum
      ' below so the phase shows as done.
      If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
        Try
          ' The bar runs from 1 to the row count with one step per row, whether or not a row is
          ' kept.
          Invoke(Sub() PBAguardar.Minimum = 1)
          Invoke(Sub() PBAguardar.Maximum = DS.Tables(0).Rows.Count)
          Invoke(Sub() PBAguardar.Step = 1)
          Invoke(Sub() PBAguardar.Value = 1)
          For Each Linha As DataRow In DS.Tables(0).Rows
            ' A pending cancellation sets e.Cancel and skips the row's work, but the For Each
            ' still visits the remaining rows.
            If Not BWMateriais.CancellationPending Then
              ' And binds tighter than AndAlso, so the two null checks are evaluated first and the
              ' comparison with "" only runs when CodArtigo is not null.
              If Not Linha.IsNull("DatFimClb") And Not Linha.IsNull("CodArtigo") AndAlso Linha.Item("CodArtigo") <> "" Then
                ' The period key depends on CBMateriais: index 0 puts everything in period 0
                ' (whole year), 1 uses NumeroSemana of the date, 2 uses its month number 1–12.
                Dim NovoPlano As New Plano With {.CodArtigo = Linha.Item("CodArtigo")}
                'Verifica o periodo -------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                If Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 0 Then
                  NovoPlano.Periodo = 0
                ElseIf Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 1 Then
                  NovoPlano.Periodo = NumeroSemana(Linha.Item("DatFimClb"))
                ElseIf Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 2 Then
                  NovoPlano.Periodo = CDate(Linha.Item("DatFimClb")).Month
                End If
                ' A null quantity counts as 0, so the article still appears in the plan with a
                ' zero total.
                NovoPlano.TotalMat = If(Linha.IsNull("QtdArtigo"), 0, Linha.Item("QtdArtigo"))
                'Já existe um Plano com o mesmo código
                Dim PlanoExist As Plano = ListaPlanos.FirstOrDefault(Function(X) X.CodArtigo = NovoPlano.CodArtigo And X.Periodo = NovoPlano.Periodo)
                ' Rows for the same article and period are merged. For example, monthly rows for
                ' article A with quantities 3 and 2 in March give one Plano (A, 3) with TotalMat
                ' 5.
                If PlanoExist IsNot Nothing Then
                  PlanoExist.TotalMat += NovoPlano.TotalMat
                Else
                  ListaPlanos.Add(NovoPlano)
                End If
              End If
              Invoke(Sub() PBAguardar.PerformStep())
            Else
              e.Cancel = True
            End If
          Next
        Catch ex As Exception
          ' Errors in phase one are passed on, which ends DoWork and leaves Resultado False.
          Throw
        End Try
      End If
      DS.Clear()
    End Using
    Invoke(Sub() PBAguardar.Value = PBAguardar.Maximum)
    ' Holds the full bar on screen for one second before the next phase starts.
    Threading.Thread.Sleep(1000)
    'Obter as tarefas e os respectivos artigos das Ordens em Curso e Programadas -------------------------------------------------------------------------------------------------------------------
    Invoke(Sub() LBFase.Text = "02 / 03")
    ' Gets programmed orders (PR) dated up to the year end and in-progress orders (EM) started up
    ' to the year end. Orders dated before Data1 are included so that systematic ones can be
    ' projected forward into the year.
    CondAux = "SELECT Calibra.CodTipTrb, Calibra.StaOrdClb, Calibra.CodFicha_, Calibra.CodObjeto, Calibra.DatProClb, Calibra.DatIniClb, TipTrabalho.FlgSistem, Calibra.DatProCld, Calibra.RegProClb, PrevisaoPlan.CodArtigo, PrevisaoPlan.QtdArtigo " _
            + "FROM ((Calibra LEFT JOIN PrevisaoPlan ON Calibra.CodOrdClb = PrevisaoPlan.CodOrdClb) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " _
            + "WHERE Calibra.CodObjeto IN (SELECT Objectos.CodObjeto " + Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) + ") AND ((Calibra.StaOrdClb = 'PR' AND Calibra.DatProClb <= " + Funcoes.FData(Data2) + ") OR (Calibra.StaOrdClb = 'EM' AND Calibra.DatIniClb <= " + Funcoes.FData(Data2) + ")) " + VerificarCondicao()
    Using DS As DataSet = Funcoes.BDSelect(CondAux)
      If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then
        Try
          Invoke(Sub() PBAguardar.Minimum = 1)
          Invoke(Sub() PBAguardar.Maximum = DS.Tables(0).Rows.Count)
          Invoke(Sub() PBAguardar.Step = 1)
          Invoke(Sub() PBAguardar.Value = 1)
          For Each Linha As DataRow In DS.Tables(0).Rows
            If Not BWMateriais.CancellationPending Then
              If Not Linha.IsNull("StaOrdClb") AndAlso Linha.Item("StaOrdClb") = "PR" Then
                ' The date used depends on status: PR takes DatProClb, EM takes DatIniClb, and any
                ' other status or a null date yields Nothing.
                DataObjecto = If(Linha.IsNull("DatProClb"), Nothing, CDate(Linha.Item("DatProClb")))
              ElseIf Not Linha.IsNull("StaOrdClb") AndAlso Linha.Item("StaOrdClb") = "EM" Then
                DataObjecto = If(Linha.IsNull("DatIniClb"), Nothing, CDate(Linha.Item("DatIniClb")))
              Else : DataObjecto = Nothing
              End If
              ' For a Date, Nothing is Date.MinValue, so rows without a usable date are dropped
              ' here.
              If DataObjecto <> Nothing Then
                ' FlgSistem True marks a work type that repeats. Its schedule data is copied into
                ' Tarefa so that CalcularProximaData can step through later dates.
                If Not Linha.IsNull("FlgSistem") AndAlso Linha.Item("FlgSistem") Then
                  Tarefa.CodFicha = If(Linha.IsNull("CodFicha_"), "", Linha.Item("CodFicha_"))
                  Tarefa.CodTipoTrabalho = If(Linha.IsNull("CodTipTrb"), "", Linha.Item("CodTipTrb"))
                  Tarefa.CoObjecto = If(Linha.IsNull("CodObjeto"), "", Linha.Item("CodObjeto"))
                  Tarefa.DataCalendario = If(Linha.IsNull("DatProCld"), Nothing, CDate(Linha.Item("DatProCld")))
                  ' A null RegProClb becomes -1 rather than 0.
                  Tarefa.RegProgramado = If(Linha.IsNull("RegProClb"), -1, CDbl(Linha.Item("RegProClb")))
                  ' The occurrence already scheduled counts only if it lies in the year, and it
                  ' uses the QtdArtigo stored in PrevisaoPlan. Only after it is counted is the
                  ' date moved on to the next occurrence.
                  If DataObjecto >= Data1 AndAlso Not Linha.IsNull("CodArtigo") AndAlso Linha.Item("CodArtigo") <> "" Then
                    Dim NovoPlano As New Plano With {.CodArtigo = Linha.Item("CodArtigo")}
                    'Verifica o periodo -------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                    If Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 0 Then
                      NovoPlano.Periodo = 0
                    ElseIf Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 1 Then
                      NovoPlano.Periodo = NumeroSemana(DataObjecto)
                    ElseIf Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 2 Then
                      NovoPlano.Periodo = DataObjecto.Month
                    End If
                    NovoPlano.TotalMat = If(Linha.IsNull("QtdArtigo"), 0, Linha.Item("QtdArtigo"))

                    'Já existe um Plano com o mesmo código
                    Dim PlanoExist As Plano = ListaPlanos.FirstOrDefault(Function(X) X.CodArtigo = NovoPlano.CodArtigo And X.Periodo = NovoPlano.Periodo)
                    If PlanoExist IsNot Nothing Then
                      PlanoExist.TotalMat += NovoPlano.TotalMat
                    Else
                      ListaPlanos.Add(NovoPlano)
                    End If
                    ' CalcularProximaData works on Tarefa and the next date is read back from
                    ' Tarefa.DataProgramada.
                    CalcularProximaData(Tarefa)
                    DataObjecto = Tarefa.DataProgramada
                  End If

                  'Verificar as proximas datas de programação caso a ordem não esteja concluída.
                  While DataObjecto <= Data2

                    ' Each further occurrence up to Data2 adds a plan entry. Occurrences before
                    ' Data1 are stepped over without adding anything. The loop ends only once
                    ' Tarefa.DataProgramada passes Data2.
                    If DataObjecto >= Data1 AndAlso Not Linha.IsNull("CodObjeto") And Not String.IsNullOrEmpty(Tarefa.CodFicha) And Not Linha.IsNull("CodArtigo") AndAlso Linha.Item("CodArtigo") <> "" Then
                      ' TotalMat is not set here, so the amount merged is whatever CarregarFMPPrev
                      ' leaves in the plan. This entry also carries the object and form codes,
                      ' which the first occurrence does not.
                      Dim NovoPlano As New Plano With {.CodObjecto = Linha.Item("CodObjeto"), .CodFicha = Tarefa.CodFicha, .CodArtigo = Linha.Item("CodArtigo")}
                      'Verifica o periodo -------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                      If Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 0 Then
                        NovoPlano.Periodo = 0
                      ElseIf Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 1 Then
                        NovoPlano.Periodo = NumeroSemana(DataObjecto)
                      ElseIf Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 2 Then
                        NovoPlano.Periodo = DataObjecto.Month
                      End If
                      'Carregar os materiais com a ficha relacionada com o objecto e a frequencia programada -----------------------------
                      CarregarFMPPrev(NovoPlano, "M")
                      'Já existe um Plano com o mesmo código
                      Dim PlanoExist As Plano = ListaPlanos.FirstOrDefault(Function(X) X.CodArtigo = NovoPlano.CodArtigo And X.Periodo = NovoPlano.Periodo)
                      If PlanoExist IsNot Nothing Then
                        PlanoExist.TotalMat += NovoPlano.TotalMat
                      Else
                        ListaPlanos.Add(NovoPlano)
                      End If
                    End If
                    ' The date is moved on in every pass, including passes that add nothing, so
                    ' the loop keeps moving toward Data2.
                    CalcularProximaData(Tarefa)
                    DataObjecto = Tarefa.DataProgramada
                  End While
                Else
                  ' Non-systematic orders count once, only when their single date lies inside the
                  ' year. Their amount comes from CarregarFMPPrev, not from QtdArtigo.
                  If Data1 <= DataObjecto And DataObjecto <= Data2 AndAlso Not Linha.IsNull("CodArtigo") AndAlso Linha.Item("CodArtigo") <> "" Then
                    'Carrega os artigos previstos para a tarefa não sistematica ----------------------------------------------------------------------------------------------------------------------------------
                    Dim NovoPlano As New Plano With {.CodArtigo = Linha.Item("CodArtigo")}
                    'Verifica o periodo -------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                    If Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 0 Then
                      NovoPlano.Periodo = 0
                    ElseIf Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 1 Then
                      NovoPlano.Periodo = NumeroSemana(DataObjecto)
                    ElseIf Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 2 Then
                      NovoPlano.Periodo = DataObjecto.Month
                    End If
                    'Carregar os materiais com a ficha relacionada com o objecto e a frequencia programada -----------------------------
                    CarregarFMPPrev(NovoPlano, "M")
                    'Já existe um Plano com o mesmo código
                    Dim PlanoExist As Plano = ListaPlanos.FirstOrDefault(Function(X) X.CodArtigo = NovoPlano.CodArtigo And X.Periodo = NovoPlano.Periodo)
                    If PlanoExist IsNot Nothing Then
                      PlanoExist.TotalMat += NovoPlano.TotalMat
                    Else
                      ListaPlanos.Add(NovoPlano)
                    End If
                  End If
                End If
              End If
              ' Exceptions in this phase are caught and not passed on, so the phase ends early and
              ' goes on to writing whatever ListaPlanos already holds.
              Invoke(Sub() PBAguardar.PerformStep())
            Else
              e.Cancel = True
            End If
          Next
        Catch ex As Exception

        End Try
      End If
      DS.Clear()
    End Using
    Invoke(Sub() PBAguardar.Value = PBAguardar.Maximum)
    Threading.Thread.Sleep(1000)
    Invoke(Sub() LBFase.Text = "03 / 03")
    'Atualizar base de dados ------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    If ListaPlanos.Count <> 0 Then
      ' The bar now counts plans rather than database rows, one step per sorted plan.
      Invoke(Sub() PBAguardar.Minimum = 1)
      Invoke(Sub() PBAguardar.Maximum = ListaPlanos.Count)
      Invoke(Sub() PBAguardar.Step = 1)
      Invoke(Sub() PBAguardar.Value = 1)
      'Verifica o periodo --------------------------------------
      If Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 0 Then
        ' P2 is the last period to fill: 0 for the whole-year mode (so no filling), the week
        ' number of 31 December in weekly mode, or 12 in monthly mode.
        P2 = 0
      ElseIf Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 1 Then
        P2 = NumeroSemana(Data2)
      ElseIf Principal.ImpPlanoTrabalhos.CBMateriais.SelectedIndex = 2 Then
        P2 = 12
      End If
      ' Every row written in this run carries the same CodIntPlano in UltPlnTrb, which ties the
      ' rows of one plan together.
      CodIntPlano = Funcoes.CalcularCódigoPlanoTrabalhos()
      ' The same gap-filling logic is coded twice: row by row inserts for the JET engine, and an
      ' in-memory table for SQL. Any other engine value writes nothing but still sets Resultado.
      If Propriedades.MotorBD = "JET" Then
        ' The array has five elements (indices 0–4). Fields 0 and 1 stay fixed for the whole run,
        ' and only period, article and total change per insert.
        Dim colParam(4) As ObsaRen.Functions.Param
        colParam(0).Campo = "UltPlnTrb" : colParam(0).Tipo = DbType.Double : colParam(0).Valor = CodIntPlano
        colParam(1).Campo = "AnoPlnTrb" : colParam(1).Tipo = DbType.Double : colParam(1).Valor = Principal.ImpPlanoTrabalhos.Ano.Text
        colParam(2).Campo = "PrdPlnTrb" : colParam(2).Tipo = DbType.Double
        colParam(3).Campo = "CodArtigo" : colParam(3).Tipo = DbType.String
        colParam(4).Campo = "TotHorMab" : colParam(4).Tipo = DbType.Double
        ' Sorting by article then period lets gaps be filled in one pass. Monthly example:
        ' (A,3)=5, (A,7)=2, (B,2)=1 writes A1–A2 as 0, A3=5, A4–A6 as 0, A7=2, A8–A12 as 0, then
        ' B1 as 0, B2=1, and finally B3–B12 as 0.
        For Each X As Plano In ListaPlanos.OrderBy(Function(Y) Y.CodArtigo).ThenBy(Function(Y) Y.Periodo)
          If Not BWMateriais.CancellationPending Then
            If X.Periodo <> 0 Then
              ' When the article changes, the previous article's remaining periods up to P2 are
              ' closed with zeros, and P1 restarts at 1 for the new article.
              If CodArtigoAntigo <> "" And CodArtigoAntigo <> X.CodArtigo Then
                While P1 <= P2
                  colParam(2).Valor = P1
                  colParam(3).Valor = CodArtigoAntigo
                  colParam(4).Valor = 0
                  ' P1 moves on only when BDInserir returns True; a failed insert ends the run as
                  ' cancelled.
                  If Funcoes.BDInserir("PlanoTrab", colParam) Then
                    P1 += 1
                  Else
                    e.Cancel = True
                    Return
                  End If
                End While
                P1 = 1
              End If
              ' Fills the periods before this plan's period that had no quantity for the article.
              While P1 < X.Periodo
                colParam(2).Valor = P1
                colParam(3).Valor = X.CodArtigo
                colParam(4).Valor = 0
                If Funcoes.BDInserir("PlanoTrab", colParam) Then
                  P1 += 1
                Else
                  e.Cancel = True
                  Return
                End If
              End While
            End If
            ' In whole-year mode (Periodo 0) the filling is skipped and each article gets just
            ' this one row.
            colParam(2).Valor = X.Periodo
            colParam(3).Valor = X.CodArtigo
            colParam(4).Valor = X.TotalMat
            ' If this insert fails, the article and P1 are left unchanged, so the next plan's
            ' filling starts from the old position.
            If Funcoes.BDInserir("PlanoTrab", colParam) Then
              CodArtigoAntigo = X.CodArtigo
              P1 = X.Periodo + 1
            End If
            Invoke(Sub() PBAguardar.PerformStep())
          Else
            e.Cancel = True
          End If
        Next
        ' Closes the last article's remaining periods up to P2. In whole-year mode P1 is 1 and P2
        ' is 0, so nothing is added.
        If CodArtigoAntigo <> "" Then
          While P1 <= P2
            colParam(2).Valor = P1
            colParam(3).Valor = CodArtigoAntigo
            colParam(4).Valor = 0
            If Funcoes.BDInserir("PlanoTrab", colParam) Then
              P1 += 1
            Else
              e.Cancel = True
              Return
            End If
          End While
        End If
      ElseIf Propriedades.MotorBD = "SQL" Then
        ' The table's columns match the JET parameters by name and type, and the mappings copy
        ' each column to the same-named column in PlanoTrab.
        Dim dt As New DataTable("PlanoTrab")
        ' On SQL Server all rows are built in memory and sent in one bulk copy, which a
        ' cancellation skips.
        Dim sbc As New SqlClient.SqlBulkCopy(Propriedades.Conexão)
        With sbc
          .ColumnMappings.Add("UltPlnTrb", "UltPlnTrb")
          .ColumnMappings.Add("AnoPlnTrb", "AnoPlnTrb")
          .ColumnMappings.Add("PrdPlnTrb", "PrdPlnTrb")
          .ColumnMappings.Add("CodArtigo", "CodArtigo")
          .ColumnMappings.Add("TotHorMab", "TotHorMab")
        End With
        With dt
          .Columns.Add("UltPlnTrb", GetType(Double))
          .Columns.Add("AnoPlnTrb", GetType(Double))
          .Columns.Add("PrdPlnTrb", GetType(Double))
          .Columns.Add("CodArtigo", GetType(String))
          .Columns.Add("TotHorMab", GetType(Double))
        End With
        ' This loop follows the JET gap-filling order, but adding a row cannot fail, so the
        ' article and P1 are always updated.
        For Each X As Plano In ListaPlanos.OrderBy(Function(Y) Y.CodArtigo).ThenBy(Function(Y) Y.Periodo)
          If Not BWMateriais.CancellationPending Then
            Dim NovaLinha As DataRow
            If X.Periodo <> 0 Then
              If CodArtigoAntigo <> "" And CodArtigoAntigo <> X.CodArtigo Then
                While P1 <= P2
                  'Fazer o preenchimento dos periodos em que a requesição não tem um determinado Artigo (com 0 hORAS)
                  NovaLinha = dt.NewRow()
                  With NovaLinha
                    .Item("UltPlnTrb") = CodIntPlano
                    .Item("AnoPlnTrb") = Principal.ImpPlanoTrabalhos.Ano.Text
                    .Item("PrdPlnTrb") = P1
                    .Item("CodArtigo") = CodArtigoAntigo
                    .Item("TotHorMab") = 0
                    dt.Rows.Add(NovaLinha)
                  End With
                  P1 += 1
                End While
                P1 = 1
              End If
              While P1 < X.Periodo
                'Fazer o preenchimento dos periodos em que a requesição não tem um determinado Artigo (com 0 hORAS)
                NovaLinha = dt.NewRow()
                With NovaLinha
                  .Item("UltPlnTrb") = CodIntPlano
                  .Item("AnoPlnTrb") = Principal.ImpPlanoTrabalhos.Ano.Text
                  .Item("PrdPlnTrb") = P1
                  .Item("CodArtigo") = X.CodArtigo
                  .Item("TotHorMab") = 0
                  dt.Rows.Add(NovaLinha)
                End With
                P1 += 1
              End While
            End If
            NovaLinha = dt.NewRow()
            With NovaLinha
              .Item("UltPlnTrb") = CodIntPlano
              .Item("AnoPlnTrb") = Principal.ImpPlanoTrabalhos.Ano.Text
              .Item("PrdPlnTrb") = X.Periodo
              .Item("CodArtigo") = X.CodArtigo
              .Item("TotHorMab") = X.TotalMat
              dt.Rows.Add(NovaLinha)
            End With
            CodArtigoAntigo = X.CodArtigo
            P1 = X.Periodo + 1
            Invoke(Sub() PBAguardar.PerformStep())
          Else
            e.Cancel = True
          End If
        Next
        ' Adds the last article's trailing zero periods, as in the JET path.
        If CodArtigoAntigo <> "" Then
          While P1 <= P2
            Dim NovaLinha As DataRow = dt.NewRow()
            With NovaLinha
              .Item("UltPlnTrb") = CodIntPlano
              .Item("AnoPlnTrb") = Principal.ImpPlanoTrabalhos.Ano.Text
              .Item("PrdPlnTrb") = P1
              .Item("CodArtigo") = CodArtigoAntigo
              .Item("TotHorMab") = 0
              dt.Rows.Add(NovaLinha)
            End With
            P1 += 1
          End While
        End If
        Try
          sbc.DestinationTableName = "PlanoTrab"
          ' Nothing reaches the server if cancellation was seen at any point during the loop,
          ' since e.Cancel stays set.
          If Not e.Cancel Then sbc.WriteToServer(dt)
        Catch ex As Exception
          Throw
        Finally
          ' Close runs in Finally, so the bulk copy is released whether WriteToServer succeeds or
          ' throws.
          sbc.Close()
        End Try
      End If
      Invoke(Sub() PBAguardar.Value = PBAguardar.Maximum)
      Threading.Thread.Sleep(1000)
      ' Reached only when the list was non-empty, the engine branch finished without an early
      ' Return, and no exception occurred.
      Resultado = True
    End If
  End Sub
  ''' <summary>
  ''' Runs on the form's thread after DoWork ends. Setting DialogResult closes the form when it is
  ''' shown modally.
  ''' </summary>
  Private Sub BWMateriais_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BWMateriais.RunWorkerCompleted
    ' Clears both FMP datasets loaded for phase two, whatever the outcome.
    DSFMP.Clear() : DSFMPPrev.Clear()
    ' Only e.Cancel counts as cancellation. If DoWork threw, Cancelled is False and the result is
    ' OK, so Resultado is what tells a finished plan apart from a failed one.
    If e.Cancelled Then
      Me.DialogResult = DialogResult.Cancel
    Else
      Me.DialogResult = DialogResult.OK
    End If
  End Sub
End Class
