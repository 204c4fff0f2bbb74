' Loads a preparation form from the in-memory RegOT notes, checks its fields before saving, and
' opens documents linked to it. LerPrepOTProxima copies the task header into the text boxes. It
' sorts each forecast line into a labour, materials or other-services list while adding up its
' cost, then fills the document list. Each ListView is cleared, has its sorter removed and is put
' in BeginUpdate. It is then filled in one AddRange, gets its first row selected, has its sorter
' restored, is sorted and ends the update. Document rows keep UltAptDoc in Tag, which
' VerRegDocumento later matches against Documentos to find the file or URL to open.
Partial Public Class RegPrep
    Inherits Form

    Public Sub LerPrepOTProxima()

        ' Running cost totals, one per forecast category, written to the three cost labels once
        ' every forecast line has been read.
        Dim CustoTMO As Double = 0
        Dim CustoMat As Double = 0
        Dim CustoSub As Double = 0

        ' Linhas holds the document rows; the other three lists hold forecast rows, so each
        ' ListView gets a single AddRange instead of one insert per row.
        Dim Linhas As New List(Of ListViewItem)

        Dim LinhasMO As New List(Of ListViewItem)
        Dim LinhasMat As New List(Of ListViewItem)
        Dim LinhasSub As New List(Of ListViewItem)

        ' These two records are reused for every forecast line; their code is set just before each
        ' load call, so the fields read afterwards belong to the current line.
        Dim RgArtigo As New ObsaRen.Functions.Artigo
        Dim RgEspecialidade As New ObsaRen.Functions.Especialidade

        With RegOT.NotasTarefas

            CodPrep.Text = .CodTarefa
            DscPrep.Text = .DscTarefa
            TDM.Text = CStr(.TDMTarefa)
            CBPrep.Checked = .CriarPrep
            Tarefas.Text = .TxtTarefa

        End With

        LVMaoObra.Items.Clear()
        ' The sorter is detached while rows are added so the control does not re-sort on each
        ' insertion; it is set back and Sort is called once the rows are in.
        LVMaoObra.ListViewItemSorter = Nothing
        LVMaoObra.BeginUpdate()

        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        LVArtigos.BeginUpdate()

        LVOutros.Items.Clear()
        LVOutros.ListViewItemSorter = Nothing
        LVOutros.BeginUpdate()

        For Each Prev In RegOT.NotasPrevisoes

            ' TipoPrevisao picks the target list: "H" goes to labour, "M" to materials and "O" to
            ' other services. A line with any other type is skipped and adds to no total.
            If Prev.TipoPrevisao = "H" Then

                Dim ItmAux As New ListViewItem

                ' Labour rows keep the speciality code in Tag and its loaded text as the first
                ' column, then hours, forecast cost and rubric.
                RgEspecialidade.CodEspecialidade = Prev.CodEspecialidade

                Call Funções.CarregarEspecialidade(RgEspecialidade)

                ItmAux.Tag = RgEspecialidade.CodEspecialidade
                ItmAux.Text = RgEspecialidade.Texto
                ItmAux.SubItems.Add(CStr(Prev.MobHH))

                CustoTMO += Prev.CstPrevisto

                ItmAux.SubItems.Add(CStr(Prev.CstPrevisto))
                ItmAux.SubItems.Add(Prev.CodRubrica)
                LinhasMO.Add(ItmAux)

            ElseIf Prev.TipoPrevisao = "M" Then

                Dim ItmAux As New ListViewItem

                ' Material rows show the article code, then its loaded description, the forecast
                ' quantity, the article's unit, the cost and the rubric.
                RgArtigo.CodArtigo = Prev.CodArtigo

                Call Funções.CarregarArtigo(RgArtigo, Principal.Utilizador)

                ItmAux.Text = RgArtigo.CodArtigo
                ItmAux.SubItems.Add(RgArtigo.DscArtigo)
                ItmAux.SubItems.Add(CStr(Prev.QtdArtigo))
                ItmAux.SubItems.Add(RgArtigo.UndArtigo)

                CustoMat += Prev.CstPrevisto

                ItmAux.SubItems.Add(CStr(Prev.CstPrevisto))
                ItmAux.SubItems.Add(Prev.CodRubrica)
                LinhasMat.Add(ItmAux)

            ElseIf Prev.TipoPrevisao = "O" Then

                Dim ItmAux As New ListViewItem

                ' The service code goes through CInt and is padded to three digits, so a code of 7
                ' shows as "007" while 1234 stays "1234".
                ItmAux.Text = CInt(Prev.CodServico).ToString("000")

                With ItmAux
                    .SubItems.Add(Prev.CodFornecedor)
                    .SubItems.Add(Prev.DscServico)

                    CustoSub += Prev.CstPrevisto

                    .SubItems.Add(CStr(Prev.CstPrevisto))
                    .SubItems.Add(Prev.CodRubrica)
                End With

                LinhasSub.Add(ItmAux)

            End If

        Next

        ' Rows are added in the order RegOT holds them; the sort below then reorders them.
        LVMaoObra.Items.AddRange(LinhasMO.ToArray)
        LVArtigos.Items.AddRange(LinhasMat.ToArray)
        LVOutros.Items.AddRange(LinhasSub.ToArray)

        With LVMaoObra
            ' An empty list gets no selection. The selected row is the first one inserted, so
            ' after Sort it need not be the top row.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSMaoObra
            .Sort()
            ' EndUpdate comes after the sort, so the control redraws only once; RedimListView then
            ' runs on the filled, sorted list.
            .EndUpdate()
        End With
        Funções.RedimListView(LVMaoObra)

        With LVArtigos
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSArtigos
            .Sort()
            .EndUpdate()
        End With
        Funções.RedimListView(LVArtigos)

        With LVOutros
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSOutros
            .Sort()
            .EndUpdate()
        End With
        Funções.RedimListView(LVOutros)

        ' The totals are shown through CStr, with no fixed number format.
        CustoMaoObra.Text = CStr(CustoTMO)
        CustoArtigos.Text = CStr(CustoMat)
        CustoOutros.Text = CStr(CustoSub)

        'DOCUMENTOS
        LVDocumentos.Items.Clear()
        LVDocumentos.ListViewItemSorter = Nothing
        LVDocumentos.BeginUpdate()

        ' Each document row stores UltAptDoc in Tag; VerRegDocumento uses that Tag to look up the
        ' matching record.
        For Each LinhaDoc In RegOT.NotasDocumentos
            Dim ItmDoc As New Windows.Forms.ListViewItem

            With ItmDoc
                .Tag = LinhaDoc.UltAptDoc
                .Text = LinhaDoc.CodDocMto
                .SubItems.Add(LinhaDoc.NomDocMto)
            End With

            Linhas.Add(ItmDoc)
        Next

        LVDocumentos.Items.AddRange(Linhas.ToArray)

        With LVDocumentos
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSDocumentos
            .Sort()
            .EndUpdate()
        End With
        Funções.RedimListView(LVDocumentos)

    End Sub

    ''' <summary>
    ''' Shows a message, moves focus to the offending field and returns False at the first failed
    ''' check. The checks run in this order: empty code, duplicate code (chosen by the form's Tag),
    ''' empty description, then a non-numeric TDM.
    ''' </summary>
    Public Function ValidarDados() As Boolean
        Dim Cmd$
        If CodPrep.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F2575"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodPrep.Focus()

            ValidarDados = False

        Else
            ' For "IncluirPrepFMP", a checked CBPrep means the code must not exist in Biblioteca.
            ' Otherwise the code must not already be a type 'P' task of the current sheet,
            ' CodIntFicha.
            If Tag = "IncluirPrepFMP" Then
                If CBPrep.Checked Then

                    ' The code passes through FixString before it is placed between the single
                    ' quotes of the query.
                    Cmd = "SELECT UltPlnMan FROM Biblioteca WHERE CodPlnMan = '" &
                           Funções.FixString(CodPrep.Text) &
                           "'"

                    Using DS = Funções.BDSelect(Cmd)
                        ' Finding any row means the code is already taken. The data set is cleared
                        ' and the function exits before the description and TDM checks run.
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                            MsgBox(Funções.LoadString("F2559"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                            CodPrep.Focus()
                            DS.Clear()

                            ValidarDados = False

                            Exit Function
                        End If
                        DS.Clear()
                    End Using
                Else
                    Cmd = "SELECT UltAptTrf FROM TarefasFicha WHERE CodTipPrp = 'P' AND CodPlnPrp = '" &
                           Funções.FixString(CodPrep.Text) &
                           "' AND UltAptFic = " & CodIntFicha

                    Using DS = Funções.BDSelect(Cmd)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                            MsgBox(Funções.LoadString("F2576"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                            CodPrep.Focus()
                            DS.Clear()

                            ValidarDados = False
                            Exit Function
                        End If
                        DS.Clear()
                    End Using
                End If
            End If
            ' For "IncluirPrepOT" the rule is the same, except that the unchecked case looks in
            ' TarefasOts for tasks of the work order CodOT.
            If Tag = "IncluirPrepOT" Then
                If CBPrep.Checked Then

                    Cmd = "SELECT UltPlnMan FROM Biblioteca WHERE CodPlnMan = '" &
                           Funções.FixString(CodPrep.Text) &
                           "'"

                    Using DS = Funções.BDSelect(Cmd)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                            MsgBox(Funções.LoadString("F2559"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                            CodPrep.Focus()
                            DS.Clear()

                            ValidarDados = False

                            Exit Function
                        End If
                        DS.Clear()
                    End Using
                Else
                    Cmd = "SELECT UltAptTrf FROM TarefasOts WHERE CodTipPrp = 'P' AND CodPlnPrp = '" &
                           Funções.FixString(CodPrep.Text) &
                           "' AND CodOrdClb = '" &
                           Funções.FixString(CodOT) & "'"

                    Using DS = Funções.BDSelect(Cmd)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                            MsgBox(Funções.LoadString("F2576"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                            CodPrep.Focus()
                            DS.Clear()

                            ValidarDados = False
                            Exit Function
                        End If
                        DS.Clear()
                    End Using
                End If
            End If
            ' For "IncluirPrepOTProxima" only the Biblioteca check exists, and only when CBPrep is
            ' checked; with it unchecked, no database lookup is done.
            If Tag = "IncluirPrepOTProxima" Then
                If CBPrep.Checked Then

                    Cmd = "SELECT UltPlnMan FROM Biblioteca WHERE CodPlnMan = '" &
                           Funções.FixString(CodPrep.Text) &
                           "'"

                    Using DS = Funções.BDSelect(Cmd)
                        If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                            MsgBox(Funções.LoadString("F2559"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                            CodPrep.Focus()
                            DS.Clear()

                            ValidarDados = False

                            Exit Function
                        End If
                        DS.Clear()
                    End Using
                End If
            End If
            ' Reached only after any duplicate check passes; for any other Tag value, no database
            ' check is made before these field checks.
            If DscPrep.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F2577"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                DscPrep.Focus()

                ValidarDados = False

            ElseIf Not IsNumeric(TDM.Text) Then
                MsgBox(Funções.LoadString("F0693"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                TDM.Focus()

                ValidarDados = False

            Else
                ' This is the only path that returns True.
                Return True
            End If
        End If

    End Function

    Public Sub VerRegDocumento()

        ' Without a selected document, the user gets a message and nothing is opened.
        If LVDocumentos.SelectedItems.Count <> 0 Then

            Dim RgDoc As ObsaRen.URLDoc

            ' The selected row's Tag, which holds UltAptDoc, is matched against the Documentos
            ' records. If no record matches, nothing opens and only the focus is reset.
            RgDoc = Documentos.FirstOrDefault(Function(X) X.UltAptDoc = LVDocumentos.SelectedItems(0).Tag)

            If RgDoc IsNot Nothing Then

                ' URL entries go straight to Process.Start, and any failure is shown in the Erro
                ' dialog with the exception message. File entries are first checked for existence,
                ' and a launch failure there gets a generic message instead.
                If RgDoc.URLDocMto Then
                    'Usar browser
                    Try
                        Process.Start(RgDoc.NomDocMto)
                    Catch Ex As Exception
                        Dim Erro As New ObsaRen.Erro
                        Erro.Produto = Principal.Produto
                        Erro.CodErro.Text = Ex.Message
                        Erro.ShowDialog()
                    End Try
                Else
                    If IO.File.Exists(RgDoc.NomDocMto) Then
                        Try
                            Process.Start(RgDoc.NomDocMto)
                        Catch Ex As Exception
                            MsgBox(Funções.LoadString("F1007"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        End Try
                    Else
                        MsgBox(Funções.LoadString("F0669"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                End If

            End If

        Else
            MsgBox(Funções.LoadString("F0664"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If
        ' Focus goes back to the document list whatever the outcome above.
        LVDocumentos.Select()
        LVDocumentos.Focus()

    End Sub

End Class
