' Asks the user for a description when the Texto control is clicked, using a prompt chosen by the
' form's current Tag. The click handler maps each known Tag value to a caption taken from LB1,
' GB1, the checked option control or CBAgrupado. It then shows an input box and stores the answer
' in Descritivo. The Tag and those controls must already hold their values before the click, since
' the handler only reads them.
Partial Public Class Imprimir
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the prompt in Exp through a chain of independent If statements rather than ElseIf, so
    ''' every tag test runs. Each tag string appears once, so at most one branch assigns Exp; a
    ''' duplicated tag would let the later assignment win.
    ''' </summary>
    Private Sub Texto_Click(sender As Object, e As EventArgs) Handles Texto.Click
      ' Starts as an empty string so that an unrecognised Tag, or an option group with nothing
      ' checked, still passes a string prompt to InputBox.
      Dim Exp As String = String.Empty
      ' Tags handled on a single line take the prompt straight from LB1 as it reads at click time.
      If Me.Tag = "AnaliseABCArtCustoUnitario" Then Exp = Me.LB1.Text
      If Me.Tag = "AnaliseABCArtValoresStock" Then Exp = Me.LB1.Text
      If Me.Tag = "AnaliseABCObjAvarias" Then Exp = Me.LB1.Text
      If Me.Tag = "AnaliseABCObjCustos" Then Exp = Me.LB1.Text
      If Me.Tag = "Armazens" Then Exp = Me.LB1.Text
      If Me.Tag = "ArtigosAplicados" Then Exp = Me.LB1.Text
      If Me.Tag = "ArtigosFornecedor" Then Exp = Me.LB1.Text
      If Me.Tag = "ArtigosSubstitutos" Then Exp = Me.LB1.Text
      ' Two-option groups use the caption of the checked option. Opção1 is tested first, so its
      ' text wins if both are checked, and Exp stays empty if neither is.
      If Me.Tag = "BiblioPlanManut" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        End If
      End If
      If Me.Tag = "Causas" Then Exp = Me.LB1.Text
      If Me.Tag = "CentrosCusto" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        End If
      End If
      If Me.Tag = "CentrosCustoCaract" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        End If
      End If
      ' Three-option groups add the grouping choice when Opção3 is checked, joining its caption
      ' and CBAgrupado's text with one space; for example, captions "Agrupado por" and "Zona" give
      ' the prompt "Agrupado por Zona".
      If Me.Tag = "Clientes" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        ElseIf Me.Opção3.Checked = True Then
          Exp = Me.Opção3.Text & " " & Me.CBAgrupado.Text
        End If
      End If
      If Me.Tag = "CondPagamento" Then Exp = Me.LB1.Text
      If Me.Tag = "FiltroCentrosCusto" Then Exp = Me.LB1.Text
      If Me.Tag = "ControloOrc" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        ElseIf Me.Opção3.Checked = True Then
          Exp = Me.Opção3.Text & " " & Me.CBAgrupado.Text
        End If
      End If
      If Me.Tag = "DocumentosArtigo" Then Exp = Me.LB1.Text
      If Me.Tag = "DocumentosObjecto" Then Exp = Me.LB1.Text
      If Me.Tag = "EncConsulta" Then Exp = Me.LB1.Text
      If Me.Tag = "Famílias" Then Exp = Me.LB1.Text
      If Me.Tag = "FMP" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        End If
      End If
      If Me.Tag = "Fornecedores" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        ElseIf Me.Opção3.Checked = True Then
          Exp = Me.Opção3.Text & " " & Me.CBAgrupado.Text
        End If
      End If
      If Me.Tag = "FornecedoresArtigo" Then Exp = Me.LB1.Text
      If Me.Tag = "GuiasTransporte" Then Exp = Me.LB1.Text
      If Me.Tag = "HistUtilizacao" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        ElseIf Me.Opção3.Checked = True Then
          Exp = Me.Opção3.Text & " " & Me.CBAgrupado.Text
        End If
      End If
      If Me.Tag = "HorTrab" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        End If
      End If
      ' These variants prefix the LB1 caption with the GB1 caption and a spaced dash, so a group
      ' box reading "Objecto" and a label reading "Indicadores" give "Objecto - Indicadores".
      If Me.Tag = "ObjectoInd" Then Exp = Me.GB1.Text & " - " & Me.LB1.Text
      If Me.Tag = "SistemaInd" Then Exp = Me.GB1.Text & " - " & Me.LB1.Text
      If Me.Tag = "LocaisEntrega" Then Exp = Me.LB1.Text
      If Me.Tag = "Localizacoes" Then Exp = Me.LB1.Text
      If Me.Tag = "Moedas" Then Exp = Me.LB1.Text
      If Me.Tag = "MotivosRepro" Then Exp = Me.LB1.Text
      If Me.Tag = "ACorrectivas" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        End If
      End If
      If Me.Tag = "ArvFmea" Then Exp = Me.LB1.Text
      If Me.Tag = "TrabPendente" Then Exp = Me.LB1.Text
      If Me.Tag = "MovArtigo" Then Exp = Me.LB1.Text
      ' Unlike the other three-option groups, Opção3 here contributes only its own caption, and
      ' CBAgrupado is not read.
      If Me.Tag = "NormaMateriais" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        ElseIf Me.Opção3.Checked = True Then
          Exp = Me.Opção3.Text
        End If
      End If
      If Me.Tag = "NotasAdc" Then Exp = Me.LB1.Text
      If Me.Tag = "ObjectosAplicados" Then Exp = Me.LB1.Text
      If Me.Tag = "OrcManut" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        End If
      End If
      If Me.Tag = "OrgFunc" Then Exp = Me.LB1.Text
      If Me.Tag = "OrgPessoal" Then Exp = Me.LB1.Text
      If Me.Tag = "OTFactura" Then Exp = Me.LB1.Text
      ' Here the checked option's caption is joined to the GB1 caption rather than standing alone,
      ' with Opção1 again taking precedence.
      If Me.Tag = "Parametros" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.GB1.Text & " - " & Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.GB1.Text & " - " & Me.Opção2.Text
        End If
      End If
      If Me.Tag = "ParamLeitura" Then Exp = Me.LB1.Text
      If Me.Tag = "Pessoal" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        ElseIf Me.Opção3.Checked = True Then
          Exp = Me.Opção3.Text & " " & Me.CBAgrupado.Text
        End If
      End If
      If Me.Tag = "PontosLeitura" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        ElseIf Me.Opção3.Checked = True Then
          Exp = Me.Opção3.Text & " " & Me.CBAgrupado.Text
        End If
      End If
      If Me.Tag = "RegAlteracoes" Then Exp = Me.LB1.Text
      If Me.Tag = "RegFuncionamento" Then Exp = Me.LB1.Text
      If Me.Tag = "Rubricas" Then Exp = Me.LB1.Text
      If Me.Tag = "Sectores" Then Exp = Me.LB1.Text
      If Me.Tag = "Sintomas" Then Exp = Me.LB1.Text
      If Me.Tag = "StockArmazens" Then Exp = Me.LB1.Text
      If Me.Tag = "TrfPendentes" Then Exp = Me.LB1.Text
      ' The functioning and requirement variants follow the same GB1-plus-LB1 pattern as the
      ' indicator variants above.
      If Me.Tag = "ObjectoFunc" Then Exp = Me.GB1.Text & " - " & Me.LB1.Text
      If Me.Tag = "SistemaFunc" Then Exp = Me.GB1.Text & " - " & Me.LB1.Text
      If Me.Tag = "ObjectoReq" Then Exp = Me.GB1.Text & " - " & Me.LB1.Text
      If Me.Tag = "SistemaReq" Then Exp = Me.GB1.Text & " - " & Me.LB1.Text
      If Me.Tag = "TiposDocumentos" Then Exp = Me.LB1.Text
      If Me.Tag = "TiposEncomenda" Then Exp = Me.LB1.Text
      If Me.Tag = "TiposOT" Then Exp = Me.LB1.Text
      If Me.Tag = "TiposPreparacao" Then Exp = Me.LB1.Text
      If Me.Tag = "TiposProjecto" Then Exp = Me.LB1.Text
      If Me.Tag = "TiposTrabalho" Then Exp = Me.LB1.Text
      If Me.Tag = "TiposObjectos" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        End If
      End If
      If Me.Tag = "UndRef" Then Exp = Me.LB1.Text
      If Me.Tag = "Utilizadores" Then
        If Me.Opção1.Checked = True Then
          Exp = Me.Opção1.Text
        ElseIf Me.Opção2.Checked = True Then
          Exp = Me.Opção2.Text
        ElseIf Me.Opção3.Checked = True Then
          ' This group joins Opção3 and CBAgrupado with " - " rather than the single space used by
          ' the other grouped cases.
          Exp = Me.Opção3.Text & " - " & Me.CBAgrupado.Text
        End If
      End If
      If Me.Tag = "ValStock" Then Exp = Me.LB1.Text
      If Me.Tag = "ValStockData" Then Exp = Me.LB1.Text
      If Me.Tag = "ValStockTodos" Then Exp = Me.LB1.Text
      If Me.Tag = "ValStockTodosData" Then Exp = Me.LB1.Text

      ' Shows a modal input box with Exp as the prompt and the title loaded by Funções.LoadString
      ' for key F0083. Its return value replaces Descritivo on every click. Interaction.InputBox
      ' returns an empty string when the user cancels, so cancelling clears any earlier
      ' description.
      Descritivo = InputBox(Exp, Funções.LoadString("F0083"))
    End Sub

End Class
