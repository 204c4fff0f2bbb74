' Builds the "RelOT" family of Crystal Reports and sends each one to a viewer window, a printer or
' both. Each of the five public routines follows the same steps. It loads a template through
' Main.CarregarRelatorio and narrows its record selection to CodIntRelOT. It then fills named
' formula fields with localized captions and form state. Finally it shows the report in an ImpRel
' dialog and/or passes it to Main.ImprimirRelatório, depending on ParaEcrã and ParaImpressora.
' Four routines share the "RelOT" template and differ only in caption keys and the "grupo" value,
' while RelOTOrgao uses "RelOT2" with subtotal and total captions instead.
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class RelTrabalhos
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Produces the report grouped by "CodCliNte", with F0221 as the last caption part. FiltroRel,
  ''' Descritivo, CodIntRelOT and the CBGrafico, ParaEcrã and ParaImpressora controls are read when
  ''' the method runs, so they must be set before it is called.
  ''' </summary>
  Public Sub RelOTCliente()
    Dim FormulaRef As FormulaFieldDefinition 'Criar variável para determinar os campos fórmula pertencentes ao relatório
    Dim FiltroSel As String = String.Empty
    ' The viewer is created even when only printing, so the Finally block can dispose it without
    ' checking whether it was used.
    Dim ImpReports As New ImpRel
    ' Define and initialize the ReportDocument.
    Dim RelDocument As New ReportDocument
    ' Load the report.
    Main.CarregarRelatorio("RelOT", RelDocument)
    With RelDocument
      If Not RelDocument Is Nothing Then
        Try
          ' Appends to the selection formula already in the template, so the template must carry a
          ' non-empty formula for the leading AND to join onto. The added clause keeps only
          ' records whose UltRegTrb equals CodIntRelOT.
          .RecordSelectionFormula &= "AND {RelCalibra.UltRegTrb} = " & CodIntRelOT
          ' Each field is matched by exact name. Every assigned text is wrapped in single quotes,
          ' so Crystal reads it as a string literal and not as formula code.
          For Each FormulaRef In RelDocument.DataDefinition.FormulaFields
            If FormulaRef.Name = "res_tit" Then
              ' Title has the shape "A: B C" built from three localized strings. LoadImpString is
              ' used for text inside the report, while the window title further down uses
              ' LoadString.
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0221") & "'"
            ElseIf FormulaRef.Name = "ExiRodEmp" Then
              FormulaRef.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
            ElseIf FormulaRef.Name = "res_filtro" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0085") & "'"
            ElseIf FormulaRef.Name = "res_filtroimp" Then
              FiltroSel = Funções.FixString(FiltroRel)
              ' Turns each CR into a break at formula level by closing the literal, adding Chr(10)
              ' and reopening it. For example, a filter of A, CR, LF, B becomes A' + Chr(10) + 'B
              ' here, and the surrounding quotes make 'A' + Chr(10) + 'B'.
              FiltroSel = Replace(FiltroSel, Chr(13), "' + Chr(10) + '")
              ' The inserted text spells Chr(10) as letters, so this removes only real LF
              ' characters. It drops the LF left from each CR LF pair, and it also joins lines
              ' split by a lone LF: A, LF, B gives 'AB'.
              FiltroSel = Replace(FiltroSel, Chr(10), "")
              FormulaRef.Text = "'" & FiltroSel & "'"
            ElseIf FormulaRef.Name = "res_texto" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0083") & ":'"
            ElseIf FormulaRef.Name = "res_textoimp" Then
              FormulaRef.Text = "'" & Funções.FixString(Descritivo) & "'"
            ElseIf FormulaRef.Name = "idioma" Then
              FormulaRef.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
            ElseIf FormulaRef.Name = "grupo" Then
              ' The grupo formula receives a field name as text. Apart from caption keys, this
              ' value is the only thing that differs between the client, supplier, object and
              ' responsible variants.
              FormulaRef.Text = "'CodCliNte'"
            ElseIf FormulaRef.Name = "res_graf1" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0276") & "'"
            ElseIf FormulaRef.Name = "res_graf2" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0053") & "'"
            ElseIf FormulaRef.Name = "grafico" Then
              ' The chart switch is passed as the string 'True' or 'False', not a Crystal Boolean,
              ' so template formulas that read it get text.
              FormulaRef.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
            ElseIf FormulaRef.Name = "res_ntk" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0020") & "'"
            End If
          Next
          ' Screen and printer outputs are independent. With both checked, the modal viewer
          ' appears first and printing starts only after it is closed. With neither checked, the
          ' report is prepared and then discarded.
          If ParaEcrã.Checked Then
            With ImpReports
              .CRViewer.ReportSource = RelDocument
              ' Window title matches the report title but uses LoadString instead of
              ' LoadImpString.
              .Text = Funções.LoadString("F0432") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0221")
              .ShowDialog()
            End With
          End If
          If ParaImpressora.Checked Then
            ' Printing uses the same document object, so the printout carries the selection and
            ' formula values set above.
            Main.ImprimirRelatório(RelDocument)
          End If
        Catch ex As Exception
          ' Any failure in selection, formula setup, display or printing ends here. The message is
          ' shown in ObsaRen.Erro, tagged with the current product, and the method then returns
          ' normally.
          Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
          Erro.CodErro.Text = ex.Message
          Erro.ShowDialog()
        Finally
            ' Because ShowDialog is modal, this runs only after the viewer has closed, so the
            ' document is no longer displayed when it is closed and disposed.
            ImpReports.Dispose()
            If RelDocument IsNot Nothing Then RelDocument.Close() : RelDocument.Dispose()
        End Try
      End If
    End With
  End Sub

  ''' <summary>
  ''' Same flow as RelOTCliente, using F0013 in both titles, "CodForNcd" as the grupo value and
  ''' F0908 for the second chart caption.
  ''' </summary>
  Public Sub RelOTFornecedor()
    Dim FormulaRef As FormulaFieldDefinition 'Criar variável para determinar os campos fórmula pertencentes ao relatório
    Dim FiltroSel As String = String.Empty
    Dim ImpReports As New ImpRel
    ' Define and initialize the ReportDocument.
    Dim RelDocument As New ReportDocument
    ' Load the report.
    Main.CarregarRelatorio("RelOT", RelDocument)
    With RelDocument
      If Not RelDocument Is Nothing Then
        Try
          ' Same narrowing as in RelOTCliente, with the same need for a non-empty template
          ' selection formula.
          .RecordSelectionFormula &= "AND {RelCalibra.UltRegTrb} = " & CodIntRelOT
          For Each FormulaRef In RelDocument.DataDefinition.FormulaFields
            If FormulaRef.Name = "res_tit" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0013") & "'"
            ElseIf FormulaRef.Name = "ExiRodEmp" Then
              FormulaRef.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
            ElseIf FormulaRef.Name = "res_filtro" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0085") & "'"
            ElseIf FormulaRef.Name = "res_filtroimp" Then
              ' Same conversion of line breaks into Chr(10) concatenation as in RelOTCliente.
              FiltroSel = Funções.FixString(FiltroRel)
              FiltroSel = Replace(FiltroSel, Chr(13), "' + Chr(10) + '")
              FiltroSel = Replace(FiltroSel, Chr(10), "")
              FormulaRef.Text = "'" & FiltroSel & "'"
            ElseIf FormulaRef.Name = "idioma" Then
              FormulaRef.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
            ElseIf FormulaRef.Name = "res_texto" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0083") & ":'"
            ElseIf FormulaRef.Name = "res_textoimp" Then
              FormulaRef.Text = "'" & Funções.FixString(Descritivo) & "'"
            ElseIf FormulaRef.Name = "grupo" Then
              FormulaRef.Text = "'CodForNcd'"
            ElseIf FormulaRef.Name = "res_graf1" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0276") & "'"
            ElseIf FormulaRef.Name = "res_graf2" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0908") & "'"
            ElseIf FormulaRef.Name = "grafico" Then
              FormulaRef.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
            ElseIf FormulaRef.Name = "res_ntk" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0020") & "'"
            End If
          Next
          ' Both outputs can run in one call, viewer first and printer after the dialog closes.
          If ParaEcrã.Checked Then
            With ImpReports
              .CRViewer.ReportSource = RelDocument
              .Text = Funções.LoadString("F0432") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0013")
              .ShowDialog()
            End With
          End If
          If ParaImpressora.Checked Then
            Main.ImprimirRelatório(RelDocument)
          End If
        Catch ex As Exception
          Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
          Erro.CodErro.Text = ex.Message
          Erro.ShowDialog()
        Finally
            ' Cleanup runs whether or not an exception was caught.
            ImpReports.Dispose()
            If RelDocument IsNot Nothing Then RelDocument.Close() : RelDocument.Dispose()
        End Try
      End If
    End With
  End Sub

  ''' <summary>
  ''' Same flow again, but the last caption key depends on the product: "AWW" or "AWWE" selects
  ''' F1520 and any other product selects F0196. The same choice is repeated in the report title,
  ''' the second chart caption and the window title, so all three must change together.
  ''' </summary>
  Public Sub RelOTObjectos()
    Dim FormulaRef As FormulaFieldDefinition 'Criar variável para determinar os campos fórmula pertencentes ao relatório
    Dim FiltroSel As String = String.Empty
    Dim ImpReports As New ImpRel
    ' Define and initialize the ReportDocument.
    Dim RelDocument As New ReportDocument
    ' Load the report.
    Main.CarregarRelatorio("RelOT", RelDocument)
    With RelDocument
      If Not RelDocument Is Nothing Then
        Try
          .RecordSelectionFormula &= "AND {RelCalibra.UltRegTrb} = " & CodIntRelOT
          For Each FormulaRef In RelDocument.DataDefinition.FormulaFields
            If FormulaRef.Name = "res_tit" Then
              ' Example: with Principal.Produto = "AWWE", the title is the F0432 text, then ": ",
              ' the F0082 text, a space and the F1520 text, all inside single quotes.
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & ": " &
                            Funções.LoadImpString("F0082") & " " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & "'"
            ElseIf FormulaRef.Name = "ExiRodEmp" Then
              FormulaRef.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
            ElseIf FormulaRef.Name = "res_filtro" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0085") & "'"
            ElseIf FormulaRef.Name = "res_filtroimp" Then
              FiltroSel = Funções.FixString(FiltroRel)
              FiltroSel = Replace(FiltroSel, Chr(13), "' + Chr(10) + '")
              FiltroSel = Replace(FiltroSel, Chr(10), "")
              FormulaRef.Text = "'" & FiltroSel & "'"
            ElseIf FormulaRef.Name = "res_texto" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0083") & ":'"
            ElseIf FormulaRef.Name = "res_textoimp" Then
              FormulaRef.Text = "'" & Funções.FixString(Descritivo) & "'"
            ElseIf FormulaRef.Name = "idioma" Then
              FormulaRef.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
            ElseIf FormulaRef.Name = "grupo" Then
              ' Groups by the "CodObjeto" field value.
              FormulaRef.Text = "'CodObjeto'"
            ElseIf FormulaRef.Name = "res_graf1" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0276") & "'"
            ElseIf FormulaRef.Name = "res_graf2" Then
              ' Uses the same product-dependent key as the title, so the second chart is labelled
              ' like the report.
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196")) & "'"
            ElseIf FormulaRef.Name = "grafico" Then
              FormulaRef.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
            ElseIf FormulaRef.Name = "res_ntk" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0020") & "'"
            End If
          Next
          If ParaEcrã.Checked Then
            With ImpReports
              .CRViewer.ReportSource = RelDocument
              ' Same product rule as the report title, but resolved with LoadString for the window
              ' caption.
              .Text = Funções.LoadString("F0432") & ": " & Funções.LoadString("F0082") & " " &
                            Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1520", "F0196"))
              .ShowDialog()
            End With
          End If
          If ParaImpressora.Checked Then
            Main.ImprimirRelatório(RelDocument)
          End If
        Catch ex As Exception
          Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
          Erro.CodErro.Text = ex.Message
          Erro.ShowDialog()
        Finally
            ImpReports.Dispose()
            If RelDocument IsNot Nothing Then RelDocument.Close() : RelDocument.Dispose()
        End Try
      End If
    End With
  End Sub

  ''' <summary>
  ''' Loads the separate "RelOT2" template. Instead of a grupo value and a second chart, it fills
  ''' subtotal and total captions and one chart caption from F1638, with F1639 in both titles.
  ''' </summary>
  Public Sub RelOTOrgao()
    Dim FormulaRef As FormulaFieldDefinition 'Criar variável para determinar os campos fórmula pertencentes ao relatório
    Dim FiltroSel As String = String.Empty
    Dim ImpReports As New ImpRel
    ' Define and initialize the ReportDocument.
    Dim RelDocument As New ReportDocument
    ' Load the report.
    Main.CarregarRelatorio("RelOT2", RelDocument)
    With RelDocument
      If Not RelDocument Is Nothing Then
        Try
          ' Relies on RelOT2 also having a non-empty selection formula that can take the appended
          ' AND clause.
          .RecordSelectionFormula &= "AND {RelCalibra.UltRegTrb} = " & CodIntRelOT
          For Each FormulaRef In RelDocument.DataDefinition.FormulaFields
            If FormulaRef.Name = "res_tit" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F1639") & "'"
            ElseIf FormulaRef.Name = "ExiRodEmp" Then
              FormulaRef.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
            ElseIf FormulaRef.Name = "res_filtro" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0085") & "'"
            ElseIf FormulaRef.Name = "res_filtroimp" Then
              ' Same line-break conversion as the other routines.
              FiltroSel = Funções.FixString(FiltroRel)
              FiltroSel = Replace(FiltroSel, Chr(13), "' + Chr(10) + '")
              FiltroSel = Replace(FiltroSel, Chr(10), "")
              FormulaRef.Text = "'" & FiltroSel & "'"
            ElseIf FormulaRef.Name = "res_texto" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0083") & ":'"
            ElseIf FormulaRef.Name = "res_textoimp" Then
              FormulaRef.Text = "'" & Funções.FixString(Descritivo) & "'"
            ElseIf FormulaRef.Name = "idioma" Then
              FormulaRef.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
            ElseIf FormulaRef.Name = "res_subtot" Then
              ' The subtotal and total captions put the trailing colon inside the quotes, so the
              ' literal ends with ":".
              FormulaRef.Text = "'" & Funções.LoadImpString("F0142") & ":'"
            ElseIf FormulaRef.Name = "res_tot" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0100") & ":'"
            ElseIf FormulaRef.Name = "res_graf1" Then
              ' This is the only chart caption set for RelOT2, since this routine sets no
              ' res_graf2.
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F1638") & "'"
            ElseIf FormulaRef.Name = "grafico" Then
              FormulaRef.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
            ElseIf FormulaRef.Name = "res_ntk" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0020") & "'"
            End If
          Next
          ' Output choice works the same as in the other routines: viewer first, then printer.
          If ParaEcrã.Checked Then
            With ImpReports
              .CRViewer.ReportSource = RelDocument
              .Text = Funções.LoadString("F0432") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F1639")
              .ShowDialog()
            End With
          End If
          If ParaImpressora.Checked Then
            Main.ImprimirRelatório(RelDocument)
          End If
        Catch ex As Exception
          Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
          Erro.CodErro.Text = ex.Message
          Erro.ShowDialog()
        Finally
            ' The viewer is disposed even when ParaEcrã was unchecked and it was never shown.
            ImpReports.Dispose()
            If RelDocument IsNot Nothing Then RelDocument.Close() : RelDocument.Dispose()
        End Try
      End If
    End With
  End Sub

  ''' <summary>
  ''' Same as RelOTCliente except for grouping by "CodFunCnr" and using F0908 in both titles and in
  ''' the second chart caption.
  ''' </summary>
  Public Sub RelOTResponsavel()
    Dim FormulaRef As FormulaFieldDefinition 'Criar variável para determinar os campos fórmula pertencentes ao relatório
    Dim FiltroSel As String = String.Empty
    Dim ImpReports As New ImpRel
    ' Define and initialize the ReportDocument.
    Dim RelDocument As New ReportDocument
    ' Load the report.
    Main.CarregarRelatorio("RelOT", RelDocument)
    With RelDocument
      If Not RelDocument Is Nothing Then
        Try
          .RecordSelectionFormula &= "AND {RelCalibra.UltRegTrb} = " & CodIntRelOT
          For Each FormulaRef In RelDocument.DataDefinition.FormulaFields
            If FormulaRef.Name = "res_tit" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & ": " & Funções.LoadImpString("F0082") & " " & Funções.LoadImpString("F0908") & "'"
            ElseIf FormulaRef.Name = "ExiRodEmp" Then
              FormulaRef.Text = "'" & Funções.FixString(Propriedades.NomeEmpresa) & "'"
            ElseIf FormulaRef.Name = "res_filtro" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0085") & "'"
            ElseIf FormulaRef.Name = "res_filtroimp" Then
              FiltroSel = Funções.FixString(FiltroRel)
              FiltroSel = Replace(FiltroSel, Chr(13), "' + Chr(10) + '")
              FiltroSel = Replace(FiltroSel, Chr(10), "")
              FormulaRef.Text = "'" & FiltroSel & "'"
            ElseIf FormulaRef.Name = "res_texto" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0083") & ":'"
            ElseIf FormulaRef.Name = "res_textoimp" Then
              FormulaRef.Text = "'" & Funções.FixString(Descritivo) & "'"
            ElseIf FormulaRef.Name = "idioma" Then
              FormulaRef.Text = "'" & Funções.FixString(Propriedades.Idioma) & "'"
            ElseIf FormulaRef.Name = "grupo" Then
              ' Grouping value for this variant, read by the template's grupo formula as text.
              FormulaRef.Text = "'CodFunCnr'"
            ElseIf FormulaRef.Name = "res_graf1" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0276") & "'"
            ElseIf FormulaRef.Name = "res_graf2" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0432") & " / " & Funções.LoadImpString("F0908") & "'"
            ElseIf FormulaRef.Name = "grafico" Then
              FormulaRef.Text = "'" & If(CBGrafico.Checked, "True", "False") & "'"
            ElseIf FormulaRef.Name = "res_ntk" Then
              FormulaRef.Text = "'" & Funções.LoadImpString("F0020") & "'"
            End If
          Next
          ' When both are checked, the printer receives the report only after the viewer dialog is
          ' closed.
          If ParaEcrã.Checked Then
            With ImpReports
              .CRViewer.ReportSource = RelDocument
              .Text = Funções.LoadString("F0432") & ": " & Funções.LoadString("F0082") & " " & Funções.LoadString("F0908")
              .ShowDialog()
            End With
          End If
          If ParaImpressora.Checked Then
            Main.ImprimirRelatório(RelDocument)
          End If
        Catch ex As Exception
          ' Errors are reported through the same ObsaRen.Erro dialog, and the routine then returns
          ' without rethrowing.
          Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
          Erro.CodErro.Text = ex.Message
          Erro.ShowDialog()
        Finally
            ' Releases the viewer and the report document last, after any display and printing
            ' have finished.
            ImpReports.Dispose()
            If RelDocument IsNot Nothing Then RelDocument.Close() : RelDocument.Dispose()
        End Try
      End If
    End With
  End Sub

End Class
