' Loads the field-level audit details of one change record, selected by CodRegisto, into the
' LVAlteracoes list view, one row per changed field. Each method runs one query against its own
' detail table and maps each field code to a translated label. It then adds old and new values
' formatted by the row's CodTipReg type, appends all rows in one AddRange call and resizes the
' columns. Both methods share the same order: BeginUpdate, query, fill, error dialog on failure,
' RedimListView, EndUpdate.
Imports ObsaRen
Imports WindowsControl

Partial Public Class RegAlteracoesLista
  Inherits Form

#Region "Variáveis Globais"
#End Region

  ''' <summary>
  ''' Reads LogAuditParamLeituraDet rows for the current record; only text-typed ("T") rows get old
  ''' and new value columns.
  ''' </summary>
  Public Sub CarregarDetalhesParamLeitura()
    '********************************************************************************************************
    ' Carregar detalhes 
    '********************************************************************************************************

    Dim Sql As String = String.Empty
    ' Items are gathered here and inserted together after the loop, so the list view receives a
    ' single bulk insert.
    Dim Itens As New List(Of ListViewItem)

    ' Paired with EndUpdate at the end of the method, which is reached even when the query fails
    ' or returns no table.
    LVAlteracoes.BeginUpdate()

    ' The filter value comes from CodRegisto's ToString, concatenated directly into the SQL text.
    Sql = "SELECT CodCampo, CodTipReg, ValorAnt, ValorNovo " +
          "FROM LogAuditParamLeituraDet WHERE UltAptLog = " + CodRegisto.ToString
    ' If BDSelect returns no tables, nothing is added, but the columns are still resized and
    ' updating resumes.
    Using DSArtigos As DataSet = Funcoes.BDSelect(Sql)
      If DSArtigos.Tables.Count <> 0 Then
        Try
          For Each DR As DataRow In DSArtigos.Tables(0).Rows
            ' Rows with a null or empty CodCampo are skipped entirely; any other row produces one
            ' list item.
            If Not DR.IsNull("CodCampo") AndAlso DR("CodCampo") <> "" Then
              Dim item As New ListViewItem With {.Text = CStr(DR("CodCampo"))}
              ' An unrecognised field code gets no label subitem, so its old and new values land
              ' one column to the left.
              If DR("CodCampo") = "CodPonto_" Then
                item.SubItems.Add(Funcoes.LoadString("F0181")) ' Código
              ElseIf DR("CodCampo") = "DscPonto_" Then
                item.SubItems.Add(Funcoes.LoadString("F0137")) ' Descrição
              ElseIf DR("CodCampo") = "UndPonto_" Then
                item.SubItems.Add(Funcoes.LoadString("F0860")) ' Unidade Medida
              End If

              ' Rows of any other or null type keep only the code and label columns; null values
              ' show as empty text.
              If Not DR.IsNull("CodTipReg") AndAlso DR("CodTipReg") = "T" Then
                item.SubItems.Add(If(Not DR.IsNull("ValorAnt"), DR("ValorAnt"), ""))
                item.SubItems.Add(If(Not DR.IsNull("ValorNovo"), DR("ValorNovo"), ""))
              End If
              Itens.Add(item)
            End If
          Next

          ' The insert sits inside the Try, so an exception in any row means no items from this
          ' call are added.
          LVAlteracoes.Items.AddRange(Itens.ToArray)
        Catch ex As Exception
          ' Errors are reported in a modal Erro dialog instead of being rethrown, and the method
          ' then carries on to the resize and EndUpdate.
          With New Erro With {.Produto = Principal.Produto}
            .CodErro.Text = ex.Message.ToString
            .ShowDialog()
          End With
        End Try
      End If
      ' Empties the dataset before the Using block disposes it.
      DSArtigos.Clear()
    End Using

    ' Resizing runs while repainting is still suspended, so the list redraws once at EndUpdate.
    Funcoes.RedimListView(LVAlteracoes)

    LVAlteracoes.EndUpdate()
  End Sub

  ''' <summary>
  ''' Same flow over LogAuditSistemasDet, with four value types: "T" text, "D" date, "N" number and
  ''' "B" boolean.
  ''' </summary>
  Public Sub CarregarDetalhesSistemas()
    '********************************************************************************************************
    ' Carregar detalhes 
    '********************************************************************************************************

    Dim Sql As String = String.Empty
    ' Nothing here is DateTime.MinValue, used as the "no valid date" marker when each value is
    ' formatted.
    Dim DataInicio As DateTime = Nothing
    Dim Itens As New List(Of ListViewItem)
    ' Holds the parsed number for "N" rows; Double.NaN marks a value that could not be read.
    Dim Inteiro As Double = 0

    LVAlteracoes.BeginUpdate()

    Sql = "SELECT CodCampo, CodTipReg, ValorAnt, ValorNovo " +
          "FROM LogAuditSistemasDet WHERE UltAptLog = " + CodRegisto.ToString
    Using DSArtigos As DataSet = Funcoes.BDSelect(Sql)
      If DSArtigos.Tables.Count <> 0 Then
        Try
          For Each DR As DataRow In DSArtigos.Tables(0).Rows
            If Not DR.IsNull("CodCampo") AndAlso DR("CodCampo") <> "" Then
              Dim item As New ListViewItem With {.Text = CStr(DR("CodCampo"))}
              If DR("CodCampo") = "CodGraGrp" Then
                item.SubItems.Add(Funcoes.LoadString("F0465")) ' Grupo
              ElseIf DR("CodCampo") = "CodSistem" Then
                item.SubItems.Add(Funcoes.LoadString("F0181")) ' Código
              ElseIf DR("CodCampo") = "DscSistem" Then
                ' Each per-language description gets a combined label: the F0137 text, " - ", then
                ' that language's resource text.
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5011")) ' Descrição PT
              ElseIf DR("CodCampo") = "DscSistemBA" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5320")) ' Descrição BA
              ElseIf DR("CodCampo") = "DscSistemBR" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5012")) ' Descrição BR
              ElseIf DR("CodCampo") = "DscSistemCN" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5213")) ' Descrição CN
              ElseIf DR("CodCampo") = "DscSistemCZ" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5013")) ' Descrição CZ
              ElseIf DR("CodCampo") = "DscSistemDE" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5214")) ' Descrição DE
              ElseIf DR("CodCampo") = "DscSistemEN" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5014")) ' Descrição EN
              ElseIf DR("CodCampo") = "DscSistemES" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5015")) ' Descrição ES
              ElseIf DR("CodCampo") = "DscSistemFR" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5016")) ' Descrição FR
              ElseIf DR("CodCampo") = "DscSistemHR" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5321")) ' Descrição HR
              ElseIf DR("CodCampo") = "DscSistemHU" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5322")) ' Descrição HU
              ElseIf DR("CodCampo") = "DscSistemIT" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5017")) ' Descrição IT
              ElseIf DR("CodCampo") = "DscSistemNL" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5215")) ' Descrição NL
              ElseIf DR("CodCampo") = "DscSistemNO" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5018")) ' Descrição NO
              ElseIf DR("CodCampo") = "DscSistemPL" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5019")) ' Descrição PL
              ElseIf DR("CodCampo") = "DscSistemRO" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5020")) ' Descrição RO
              ElseIf DR("CodCampo") = "DscSistemRU" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5021")) ' Descrição RU
              ElseIf DR("CodCampo") = "DscSistemSA" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5216")) ' Descrição SA
              ElseIf DR("CodCampo") = "DscSistemSR" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5323")) ' Descrição SR
              ElseIf DR("CodCampo") = "DscSistemTH" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5022")) ' Descrição TH
              ElseIf DR("CodCampo") = "DscSistemVN" Then
                item.SubItems.Add(Funcoes.LoadString("F0137") + " - " + Funcoes.LoadString("F5023")) ' Descrição VN
              ElseIf DR("CodCampo") = "IndSistem" Then
                item.SubItems.Add(Funcoes.LoadString("F1256")) ' Indicador
              ElseIf DR("CodCampo") = "FlgIndTrq" Then
                item.SubItems.Add(Funcoes.LoadString("F5171")) ' Para Transaccões de Abastecimento
              ElseIf DR("CodCampo") = "FlgIndTfc" Then
                item.SubItems.Add(Funcoes.LoadString("F5172")) ' Para Transaccões de Faturação
              ElseIf DR("CodCampo") = "FlgActivo" Then
                item.SubItems.Add(Funcoes.LoadString("F0095")) ' Activo
              End If

              If Not DR.IsNull("CodTipReg") AndAlso DR("CodTipReg") = "T" Then
                item.SubItems.Add(If(Not DR.IsNull("ValorAnt"), DR("ValorAnt"), ""))
                item.SubItems.Add(If(Not DR.IsNull("ValorNovo"), DR("ValorNovo"), ""))
              ElseIf Not DR.IsNull("CodTipReg") AndAlso DR("CodTipReg") = "D" Then
                ' Reset before each parse so a failed or null old value cannot reuse the date
                ' parsed from an earlier row.
                DataInicio = Nothing
                If Not DR.IsNull("ValorAnt") Then
                  Try
                    ' Parsed with the invariant culture, so the result does not depend on the
                    ' user's regional settings; a parse failure is swallowed and leaves the
                    ' marker.
                    DataInicio = Convert.ToDateTime(DR("ValorAnt"), System.Globalization.CultureInfo.InvariantCulture)
                  Catch ex As Exception

                  End Try
                End If
                ' With a DateFormat of "dd/MM/yyyy", the pattern becomes "dd/MM/yyyy HH:mm"; an
                ' unparsed value, or one equal to DateTime.MinValue, shows as empty.
                item.SubItems.Add(If(DataInicio <> Nothing, DataInicio.ToString(Propriedades.DateFormat + " " + "HH:mm"), ""))

                ' Reset again so a failed parse of the new value does not show the old date.
                DataInicio = Nothing
                If Not DR.IsNull("ValorNovo") Then
                  Try
                    DataInicio = Convert.ToDateTime(DR("ValorNovo"), System.Globalization.CultureInfo.InvariantCulture)
                  Catch ex As Exception

                  End Try
                End If
                item.SubItems.Add(If(DataInicio <> Nothing, DataInicio.ToString(Propriedades.DateFormat + " " + "HH:mm"), ""))
              ElseIf Not DR.IsNull("CodTipReg") AndAlso DR("CodTipReg") = "N" Then
                ' NaN is used as the marker and tested with Double.IsNaN, because comparing a
                ' value with NaN using "=" or "<>" never succeeds.
                Inteiro = Double.NaN

                If Not DR.IsNull("ValorAnt") Then
                  Try
                    ' Conversion failures are ignored, leaving NaN so the column shows empty.
                    Inteiro = Convert.ToDouble(DR("ValorAnt"), System.Globalization.CultureInfo.InvariantCulture)
                  Catch ex As Exception

                  End Try
                End If
                ' Parsed numbers are shown through the ToDecimal extension; unparsed ones become
                ' an empty string.
                item.SubItems.Add(If(Not Double.IsNaN(Inteiro), Inteiro.ToDecimal, ""))

                ' Cleared again so the new-value column reflects only ValorNovo.
                Inteiro = Double.NaN
                If Not DR.IsNull("ValorNovo") Then
                  Try
                    Inteiro = Convert.ToDouble(DR("ValorNovo"), System.Globalization.CultureInfo.InvariantCulture)
                  Catch ex As Exception

                  End Try
                End If
                item.SubItems.Add(If(Not Double.IsNaN(Inteiro), Inteiro.ToDecimal, ""))
              ElseIf Not DR.IsNull("CodTipReg") AndAlso DR("CodTipReg") = "B" Then
                ' Only "1" and "0" are converted; VB's CBool turns the numeric string "1" into
                ' True and "0" into False. Null or any other text, even "True", is shown as
                ' "False".
                item.SubItems.Add(If(Not DR.IsNull("ValorAnt") AndAlso (DR("ValorAnt") = "1" OrElse DR("ValorAnt") = "0"), CBool(DR("ValorAnt")).ToString, "False"))
                item.SubItems.Add(If(Not DR.IsNull("ValorNovo") AndAlso (DR("ValorNovo") = "1" OrElse DR("ValorNovo") = "0"), CBool(DR("ValorNovo")).ToString, "False"))
              End If

              ' Added whatever the type, so rows with an unknown CodTipReg show just the code and
              ' label.
              Itens.Add(item)
            End If
          Next

          ' Inside the Try: one failing row discards the whole batch.
          LVAlteracoes.Items.AddRange(Itens.ToArray)
        Catch ex As Exception
          ' The message is shown modally; execution then continues to the resize and EndUpdate
          ' below.
          With New Erro With {.Produto = Principal.Produto}
            .CodErro.Text = ex.Message.ToString
            .ShowDialog()
          End With
        End Try
      End If
      DSArtigos.Clear()
    End Using

    ' Columns are sized after the items are in place, while repainting is still suspended.
    Funcoes.RedimListView(LVAlteracoes)

    ' Resumes painting that was suspended by BeginUpdate at the start of the method.
    LVAlteracoes.EndUpdate()
  End Sub

End Class
