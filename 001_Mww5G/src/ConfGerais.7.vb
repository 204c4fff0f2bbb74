' Fills lookup fields on the general settings form from stored codes and database rows, and
' refreshes preview labels for code formats. Each loader treats a control's Tag as the chosen
' code. It resolves that code either with a direct SQL query or through Parametros helpers that
' fill the shared RegHorTrab or RegRubrica record. It then writes the resulting code back to Tag
' and an uppercased description to Text. The two title loaders insert text at the caret of their
' rich text boxes instead of replacing the box contents, so any text already there is kept.
Partial Public Class ConfGerais
    Inherits System.Windows.Forms.Form

#Region "Documento de custo"
    ''' <summary>
    ''' Resolves the cost document code in CodDocCustoSaidas.Tag against Gastos, accepting only rows
    ''' whose CodForNcd is null or empty. An empty or Nothing Tag clears the Tag, Text and
    ''' CodIntDocCusto and exits without the "&lt;--&gt;" marker. A code with no matching row, or a
    ''' failure while reading the row, ends in the reset at the bottom instead.
    ''' </summary>
    Public Sub CarregarDocumentoCusto()
        Dim SQLQuery As String
        Dim Encontrou As Boolean = False

        SQLQuery = String.Empty
        Encontrou = False

        If String.IsNullOrEmpty(CodDocCustoSaidas.Tag) Then
            CodDocCustoSaidas.Tag = ""
            CodDocCustoSaidas.Text = ""
            CodIntDocCusto = ""
            Exit Sub
        End If

        ' Only the first returned row is used. For example, Tag "DC1" with DscGastos "combustivel"
        ' gives the Text "DC1 - COMBUSTIVEL", while an empty DscGastos leaves just "DC1".
        SQLQuery = "SELECT CodGastos, DscGastos " &
                   "FROM Gastos " &
                   "WHERE CodDocCst = '" & Funcoes.FixString(CodDocCustoSaidas.Tag) & "' AND (CodForNcd IS NULL OR CodForNcd = '')"
        Using DsDocCusto As DataSet = Funcoes.BDSelect(SQLQuery)
            If DsDocCusto.Tables.Count <> 0 Then
                If DsDocCusto.Tables(0).Rows.Count <> 0 Then
                    Try
                        With DsDocCusto.Tables(0).Rows(0)
                            ' CodIntDocCusto holds the internal CodGastos key, separate from the
                            ' visible code kept in Tag.
                            CodIntDocCusto = If(Not .IsNull("CodGastos"), .Item("CodGastos"), "")
                            CodDocCustoSaidas.Text = CodDocCustoSaidas.Tag & If(Not .IsNull("DscGastos") AndAlso .Item("DscGastos") <> "", " - " & .Item("DscGastos").ToString.ToUpper, "")
                        End With
                        ' This is reached only after both assignments succeed, so an exception
                        ' inside the With block leaves Encontrou False and the reset below still
                        ' runs.
                        Encontrou = True
                    Catch ex As Exception
                        With New ObsaRen.Erro With {.Produto = Principal.Produto}
                            .CodErro.Text = ex.Message
                            .ShowDialog()
                        End With
                    End Try
                End If
            End If
            Call DsDocCusto.Clear()
        End Using
        ' Clearing Tag here means the next call takes the empty-Tag branch instead of querying the
        ' same missing code again.
        If Not Encontrou Then
            CodIntDocCusto = ""
            CodDocCustoSaidas.Tag = ""
            CodDocCustoSaidas.Text = "<-->"
        End If
    End Sub
#End Region

#Region "Horario de trabalho"
    Public Sub CarregarHorarioTrabalho()
        With RegHorTrab
            ' RegHorTrab caches the last loaded schedule, so the reload runs only when its cached
            ' code is empty or differs from Tag. Choosing the same schedule again reuses the
            ' record without another load.
            If String.IsNullOrEmpty(.CodHorTrab) OrElse .CodHorTrab <> CodHorTrab.Tag Then
                .CodHorTrab = CodHorTrab.Tag
                Parametros.CarregarHorarioTrabalho(RegHorTrab)
            End If
            ' Tag is rewritten from the record, so the code that
            ' Parametros.CarregarHorarioTrabalho leaves in RegHorTrab becomes the form's value.
            CodHorTrab.Tag = .CodHorTrab
            CodHorTrab.Text = .Texto.ToUpper
            ' The manual hour fields are editable only while no schedule code is set; once a
            ' schedule is loaded, all four are locked.
            HoraInicio.Enabled = String.IsNullOrEmpty(.CodHorTrab)
            HoraFim.Enabled = String.IsNullOrEmpty(.CodHorTrab)
            HoraInicioAlmoco.Enabled = String.IsNullOrEmpty(.CodHorTrab)
            HoraFimAlmoco.Enabled = String.IsNullOrEmpty(.CodHorTrab)
        End With
    End Sub
#End Region

#Region "Texto de OT"
    ''' <summary>
    ''' Builds the OT title template from CalibraTitulo rows in the order the query returns them. A
    ''' "P" row adds its CodParam in brackets, a "T" row adds its literal text, and any other row
    ''' adds nothing. For example, rows P/NUM then T/" - " produce "[NUM] - ".
    ''' </summary>
    Public Sub CarregarOTTitulo()
        Dim SQLQuery As String

        SQLQuery = "SELECT CodDscOrd, CodParam, TxtDscOrd " &
                   "FROM CalibraTitulo"
        Using DsDados As DataSet = Funcoes.BDSelect(SQLQuery)
            If DsDados.Tables.Count <> 0 Then
                Try
                    For Each RegDados As DataRow In DsDados.Tables(0).Rows
                        If Not RegDados.IsNull("CodDscOrd") AndAlso ([RegDados].Item("CodDscOrd").ToString.ToUpper = "P") Then
                            If Not RegDados.IsNull("CodParam") AndAlso RegDados.Item("CodParam") <> "" Then
                                RTBOTTitulo.SelectedText = "[" & [RegDados].Item("CodParam") & "]"
                            End If
                        ElseIf Not RegDados.IsNull("CodDscOrd") AndAlso ([RegDados].Item("CodDscOrd").ToString.ToUpper = "T") Then
                            If Not RegDados.IsNull("TxtDscOrd") AndAlso RegDados.Item("TxtDscOrd") <> "" Then
                                RTBOTTitulo.SelectedText = [RegDados].Item("TxtDscOrd")
                            End If
                        End If

                        ' Moving the caret to the end after every row makes the next SelectedText
                        ' assignment append rather than overwrite. It runs even for rows that
                        ' added nothing.
                        RTBOTTitulo.SelectionStart = RTBOTTitulo.TextLength
                    Next

                Catch ex As Exception
                    With New ObsaRen.Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Call DsDados.Clear()
        End Using
    End Sub

#End Region

#Region "Texto de pedidos de manutenção"
    ''' <summary>
    ''' Same template building as CarregarOTTitulo, but for maintenance request titles from
    ''' PTsTitulo, keyed by CodDscPed and TxtDscPed.
    ''' </summary>
    Public Sub CarregarPedidosManTitulo()
        Dim SQLQuery As String

        SQLQuery = "SELECT CodDscPed, CodParam, TxtDscPed " &
                   "FROM PTsTitulo"
        Using DsDados As DataSet = Funcoes.BDSelect(SQLQuery)
            If DsDados.Tables.Count <> 0 Then
                Try
                    For Each RegDados As DataRow In DsDados.Tables(0).Rows
                        If Not RegDados.IsNull("CodDscPed") AndAlso ([RegDados].Item("CodDscPed").ToString.ToUpper = "P") Then
                            If Not RegDados.IsNull("CodParam") AndAlso RegDados.Item("CodParam") <> "" Then
                                RTBPedidosManTitulo.SelectedText = "[" & [RegDados].Item("CodParam") & "]"
                            End If
                        ElseIf Not RegDados.IsNull("CodDscPed") AndAlso ([RegDados].Item("CodDscPed").ToString.ToUpper = "T") Then
                            If Not RegDados.IsNull("TxtDscPed") AndAlso RegDados.Item("TxtDscPed") <> "" Then
                                RTBPedidosManTitulo.SelectedText = [RegDados].Item("TxtDscPed")
                            End If
                        End If

                        RTBPedidosManTitulo.SelectionStart = RTBPedidosManTitulo.TextLength
                    Next

                Catch ex As Exception
                    With New ObsaRen.Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Call DsDados.Clear()
        End Using
    End Sub

#End Region

#Region "Rubricas"
    ''' <summary>
    ''' All six rubric loaders share the single RegRubrica record. Loading two fields with different
    ''' codes back to back reloads it each time, while repeating the same code reuses the cached
    ''' record. Each loader passes True to Parametros.CarregarRubrica.
    ''' </summary>
    Public Sub CarregarRubAbastecimentos()
        With RegRubrica
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubAbastecimentos.Tag Then
                .CodRubrica = CodRubAbastecimentos.Tag
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubAbastecimentos.Tag = .CodRubrica
            CodRubAbastecimentos.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as CarregarRubAbastecimentos, bound to CodRubArtigos.
    ''' </summary>
    Public Sub CarregarRubArtigos()
        With RegRubrica
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubArtigos.Tag Then
                .CodRubrica = CodRubArtigos.Tag
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubArtigos.Tag = .CodRubrica
            CodRubArtigos.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same pattern, bound to CodRubEntradas.
    ''' </summary>
    Public Sub CarregarRubEntradas()
        With RegRubrica
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubEntradas.Tag Then
                .CodRubrica = CodRubEntradas.Tag
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubEntradas.Tag = .CodRubrica
            CodRubEntradas.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same pattern, bound to CodRubHH.
    ''' </summary>
    Public Sub CarregarRubHH()
        With RegRubrica
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubHH.Tag Then
                .CodRubrica = CodRubHH.Tag
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubHH.Tag = .CodRubrica
            CodRubHH.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same pattern, bound to CodRubOutros.
    ''' </summary>
    Public Sub CarregarRubOutros()
        With RegRubrica
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubOutros.Tag Then
                .CodRubrica = CodRubOutros.Tag
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubOutros.Tag = .CodRubrica
            CodRubOutros.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Same pattern, bound to CodRubSaidas.
    ''' </summary>
    Public Sub CarregarRubSaidas()
        With RegRubrica
            If String.IsNullOrEmpty(.CodRubrica) OrElse .CodRubrica <> CodRubSaidas.Tag Then
                .CodRubrica = CodRubSaidas.Tag
                Parametros.CarregarRubrica(RegRubrica, True)
            End If
            CodRubSaidas.Tag = .CodRubrica
            CodRubSaidas.Text = .Texto.ToUpper
        End With
    End Sub
#End Region

#Region "Formatação dos códigos"
    ''' <summary>
    ''' Builds a preview of the article code pattern. The class, family and subfamily lengths become
    ''' runs of A, B and C, each followed by a dot, and the sequence length becomes a zero-padded 1.
    ''' For example, NClasse 2, NFamilia 3, NSubFamilia 0 and NSeqCodArtigo 4 give "AA.BBB.0001". A
    ''' value outside 1 to 5 adds nothing for that segment.
    ''' </summary>
    Public Sub FormatarCodArtigo()
        LBFormatoCodArtigo.Text = ""
        Select Case NClasse.Value
            Case 1
                LBFormatoCodArtigo.Text = "A."
            Case 2
                LBFormatoCodArtigo.Text = "AA."
            Case 3
                LBFormatoCodArtigo.Text = "AAA."
            Case 4
                LBFormatoCodArtigo.Text = "AAAA."
            Case 5
                LBFormatoCodArtigo.Text = "AAAAA."
        End Select
        Select Case NFamilia.Value
            Case 1
                LBFormatoCodArtigo.Text &= "B."
            Case 2
                LBFormatoCodArtigo.Text &= "BB."
            Case 3
                LBFormatoCodArtigo.Text &= "BBB."
            Case 4
                LBFormatoCodArtigo.Text &= "BBBB."
            Case 5
                LBFormatoCodArtigo.Text &= "BBBBB."
        End Select
        Select Case NSubFamilia.Value
            Case 1
                LBFormatoCodArtigo.Text &= "C."
            Case 2
                LBFormatoCodArtigo.Text &= "CC."
            Case 3
                LBFormatoCodArtigo.Text &= "CCC."
            Case 4
                LBFormatoCodArtigo.Text &= "CCCC."
            Case 5
                LBFormatoCodArtigo.Text &= "CCCCC."
        End Select
        ' The custom format pads the number 1 to the chosen width, so a width of 3 adds "001".
        Select Case NSeqCodArtigo.Value
            Case 1
                LBFormatoCodArtigo.Text &= (1).ToString("0")
            Case 2
                LBFormatoCodArtigo.Text &= (1).ToString("00")
            Case 3
                LBFormatoCodArtigo.Text &= (1).ToString("000")
            Case 4
                LBFormatoCodArtigo.Text &= (1).ToString("0000")
            Case 5
                LBFormatoCodArtigo.Text &= (1).ToString("00000")
        End Select
    End Sub

    ''' <summary>
    ''' Previews the other-records sequence as 1 padded to NSeqRegO digits, for example 3 gives
    ''' "001". Unlike the article preview, a value outside 1 to 7 shows "..." instead of leaving the
    ''' label empty.
    ''' </summary>
    Public Sub FormatarRegOutros()
        Select Case NSeqRegO.Value
            Case 1
                LBRegOFormato.Text = (1).ToString("0")
            Case 2
                LBRegOFormato.Text = (1).ToString("00")
            Case 3
                LBRegOFormato.Text = (1).ToString("000")
            Case 4
                LBRegOFormato.Text = (1).ToString("0000")
            Case 5
                LBRegOFormato.Text = (1).ToString("00000")
            Case 6
                LBRegOFormato.Text = (1).ToString("000000")
            Case 7
                LBRegOFormato.Text = (1).ToString("0000000")
            Case Else
                LBRegOFormato.Text = "..."
        End Select
    End Sub
#End Region

End Class
