' Loads one employee record and its linked documents and notes from the database into this form's
' controls, and lets the user attach documents and pick related codes through selection dialogs.
' LerFuncionario is the entry point: it sets Alterar to False, fills the controls and a
' LogFuncOrigem snapshot from the Funcionario row, then calls LerDocumentos and LerNotas before
' setting Alterar back to True. IncluirRegDocumento adds a chosen file to LVDocumentos, copying it
' into Ficheiros.PastaDocumentos when Ficheiros.CopiarDocumentos is on, and uses ProcurarDocumento
' to avoid listing the same path twice. The Seleccionar methods open dialogs held by Principal,
' store the chosen code in a control's Tag or in CodIntDocCusto, and call the matching Carregar
' method to refresh the display.
Imports ObsaRen

Partial Public Class RegFuncionario
    Inherits System.Windows.Forms.Form

    'Variaveis Internas

    'Variaveis de passagem

    'Variáveis Internas
    'Variaveis de Passagem


    'Lista de Documentos e documetos de custos

    Public Sub IncluirRegDocumento()
        ' Ficheiro ends up holding the path that is listed, Contador numbers renamed copies, and
        ' Copiado marks that a path was accepted, whether it was copied or used where it is.
        Dim Ficheiro As String = String.Empty
        Dim OpenFile As New OpenFileDialog
        Dim Contador As Integer = 0
        Dim Copiado As Boolean = False

        With OpenFile
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0813")
            If .ShowDialog() = DialogResult.OK Then
                Dim Item As ListViewItem = Nothing
                ' There are two modes: with copying on, the file is placed in the shared documents
                ' folder; with it off, the original path is listed as chosen.
                If Ficheiros.CopiarDocumentos Then
                    If IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        ' The destination path is validated before anything is copied: over 255
                        ' characters or containing an apostrophe, the file is rejected with a
                        ' message and nothing is added.
                        Ficheiro = Ficheiros.PastaDocumentos & "\" & IO.Path.GetFileName(.FileName)
                        If Ficheiro.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        ElseIf Ficheiro.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            ' If the destination path is already in the list, nothing is copied;
                            ' Item keeps that existing entry, and it is simply selected further
                            ' down.
                            Item = ProcurarDocumento(Ficheiro)
                            If Item Is Nothing Then
                                ' A file already inside the shared folder is used where it is and
                                ' not copied again.
                                If Not Ficheiros.NaPastaDocumentos(.FileName) Then
                                    Ficheiro = Ficheiros.PastaDocumentos & "\" & IO.Path.GetFileName(.FileName)
                                    ' A target equal to the source (exact string compare) means
                                    ' the file is already in place, so it is accepted without
                                    ' copying.
                                    If Ficheiro <> .FileName Then
                                        ' Finds a free name by suffixing the base name, e.g.
                                        ' report.pdf exists, so report_1.pdf is tried, then
                                        ' report_2.pdf; the base is re-read from .FileName each
                                        ' pass, so suffixes never stack as report_1_2.
                                        Do While IO.File.Exists(Ficheiro)
                                            Dim NomeFicheiro As String = IO.Path.GetFileNameWithoutExtension(.FileName)
                                            Contador += 1
                                            NomeFicheiro = NomeFicheiro & "_" & Contador
                                            Ficheiro = Ficheiros.PastaDocumentos & "\" & NomeFicheiro & IO.Path.GetExtension(.FileName)
                                        Loop
                                        ' The suffix can push the path past 255 characters; in
                                        ' that case no copy is made, Copiado stays False and
                                        ' nothing new is listed.
                                        If Ficheiro.Length <= 255 Then
                                            ' The wait cursor is restored after either outcome,
                                            ' and DoEvents lets the form repaint before the list
                                            ' is updated.
                                            Me.Cursor = Cursors.WaitCursor
                                            Threading.Thread.Sleep(200)
                                            Try
                                                IO.File.Copy(.FileName, Ficheiro)
                                                Copiado = True
                                            Catch ex As Exception
                                                With New ObsaRen.Erro
                                                    .Produto = Principal.Produto
                                                    .CodErro.Text = ex.Message
                                                    .ShowDialog()
                                                End With
                                            End Try
                                            Me.Cursor = Cursors.Default
                                            Application.DoEvents()
                                        End If
                                    Else
                                        Copiado = True
                                    End If
                                ' A file already inside the shared folder is only checked against
                                ' the same length and apostrophe rules, then listed by its own
                                ' path.
                                ElseIf .FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ElseIf .FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Else
                                    Ficheiro = .FileName
                                    Copiado = True
                                End If
                            End If
                            ' Aplicar is enabled whenever the destination passed validation,
                            ' including when the entry was a duplicate or the copy failed.
                            Aplicar.Enabled = True
                        End If
                    Else
                        ' Copy mode requires the shared folder to exist; otherwise only a message
                        ' is shown.
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                ' Without copying, the original path goes through the same two checks before it is
                ' accepted.
                ElseIf .FileName.Length > 255 Then
                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                ElseIf .FileName.Contains("'") Then
                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Else
                    Ficheiro = .FileName
                    Copiado = True
                    Aplicar.Enabled = True
                End If
                ' The list stores Ficheiro (the copied path when a copy was made, not the source);
                ' ProcurarDocumento guards against a duplicate, then fetches the entry so it can
                ' be selected.
                If Copiado Then
                    Item = New ListViewItem
                    Item.Text = .FileName
                    If ProcurarDocumento(Ficheiro) Is Nothing Then
                        LVDocumentos.Items.Add(Ficheiro)
                    End If
                    Item = ProcurarDocumento(Ficheiro)
                End If
                If Item IsNot Nothing Then
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()
                End If
                Funções.RedimListView(LVDocumentos)
            End If
            ' Focus returns to the document list even when the dialog was cancelled.
            LVDocumentos.Select()
            LVDocumentos.Focus()
        End With
        OpenFile.Dispose()
    End Sub

    ''' <summary>
    ''' Linear search of LVDocumentos by item text using ordinal case-insensitive comparison;
    ''' returns the first match or Nothing for an empty list or no match.
    ''' </summary>
    Private Function ProcurarDocumento(ByVal Texto As String) As ListViewItem
        For Each Linha As ListViewItem In LVDocumentos.Items
            If String.Equals(Linha.Text, Texto, StringComparison.OrdinalIgnoreCase) Then
                Return Linha
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds LVDocumentos from LinksFuncionario for the current employee, skipping null or empty
    ''' document names.
    ''' </summary>
    Public Sub LerDocumentos()
        Dim Query As String = String.Empty
        Dim Itens As New List(Of ListViewItem)

        LVDocumentos.Items.Clear()
        ' The sorter is removed while the list is filled so the items are not sorted on insertion;
        ' CSDocumentos is reattached and Sort runs once at the end.
        LVDocumentos.ListViewItemSorter = Nothing
        LVDocumentos.BeginUpdate()

        ' The employee code passes through Funções.FixString before being placed inside the quoted
        ' SQL literal.
        Query = "SELECT NomDocMto FROM LinksFuncionario WHERE CodFunCnr = '" & Funções.FixString(FuncionarioActual.CodFuncionario) & "'"
        Using Dados As DataSet = Funções.BDSelect(Query)
            If Dados.Tables.Count <> 0 Then
                Try
                    For Each Linha As DataRow In Dados.Tables(0).Rows
                        If Not Linha.IsNull("NomDocMto") AndAlso Linha("NomDocMto") <> "" Then
                            Itens.Add(New ListViewItem With {.Text = CStr(Linha("NomDocMto"))})
                        End If
                    Next
                    LVDocumentos.Items.AddRange(Itens.ToArray())
                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Dados.Clear()
        End Using

        With LVDocumentos
            If .Items.Count <> 0 Then
                ' The first item is selected before sorting, so after Sort the selected entry need
                ' not be at the top.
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

    Public Sub LerFuncionario()
        Dim Query As String = String.Empty
        Dim Hora As String = String.Empty

        ' Alterar stays False for the whole load, including documents and notes; Notas is cleared
        ' here because LerNotas only appends to it.
        Alterar = False
        Notas.Clear()
        LogFuncOrigem = New LogFuncionario With {.CodFunCnr = FuncionarioActual.CodFuncionario}

        Query = "SELECT NomFunCnr, MoradaFcn, CodPstFcn, LclFunCnr, PasFunCnr, DatNascim, BidFunCnr, CtrFunCnr, NisFunCnr, CcdFunCnr, FotFunCnr, CodEspCld, FlgManute, DatAdmiss, CodGastos, CodConta_, CstEspCld, HorEntFun, MinEntFun, HorFimFun, MinFimFun, HorEntAlm, MinEntAlm, HorFimAlm, MinFimAlm, CodHorTrb, FlgRegHH_, TelFunCnr, TlmFunCnr, Email_Fun FROM Funcionario WHERE CodFunCnr = '" & Funções.FixString(FuncionarioActual.CodFuncionario) & "'"
        Using Dados As DataSet = Funções.BDSelect(Query)
            ' Only the first returned row is read; with no row the controls keep their previous
            ' contents and LogFuncOrigem holds just the employee code.
            If Dados.Tables.Count <> 0 AndAlso Dados.Tables(0).Rows.Count <> 0 Then
                Try
                    Dim Linha As DataRow = Dados.Tables(0).Rows(0)
                    CodUtilizador.Text = FuncionarioActual.CodFuncionario
                    NomeUtilizador.Text = CStr(If(Not Linha.IsNull("NomFunCnr"), Linha("NomFunCnr"), ""))
                    LogFuncOrigem.NomFunCnr = NomeUtilizador.Text
                    Morada.Text = CStr(If(Not Linha.IsNull("MoradaFcn"), Linha("MoradaFcn"), ""))
                    LogFuncOrigem.MoradaFcn = Morada.Text
                    CodPostal.Text = CStr(If(Not Linha.IsNull("CodPstFcn"), Linha("CodPstFcn"), ""))
                    LogFuncOrigem.CodPstFcn = CodPostal.Text
                    Localidade.Text = CStr(If(Not Linha.IsNull("LclFunCnr"), Linha("LclFunCnr"), ""))
                    LogFuncOrigem.LclFunCnr = Localidade.Text
                    Pais.Text = CStr(If(Not Linha.IsNull("PasFunCnr"), Linha("PasFunCnr"), ""))
                    LogFuncOrigem.PasFunCnr = Pais.Text
                    ' A null date becomes an empty DateValue on screen and Date.MinValue in the
                    ' snapshot.
                    DataNascimento.DateValue = If(Linha.IsNull("DatNascim"), "", CDate(Linha("DatNascim")).ToString(Propriedades.DateFormat))
                    LogFuncOrigem.DatNascim = If(Not Linha.IsNull("DatNascim"), CDate(Linha("DatNascim")), Date.MinValue)
                    BI.Text = CStr(If(Not Linha.IsNull("BidFunCnr"), Linha("BidFunCnr"), ""))
                    LogFuncOrigem.BidFunCnr = BI.Text
                    Contribuinte.Text = CStr(If(Not Linha.IsNull("CtrFunCnr"), Linha("CtrFunCnr"), ""))
                    LogFuncOrigem.CtrFunCnr = Contribuinte.Text
                    SegSocial.Text = CStr(If(Not Linha.IsNull("NisFunCnr"), Linha("NisFunCnr"), ""))
                    LogFuncOrigem.NisFunCnr = SegSocial.Text
                    CartaConducao.Text = CStr(If(Not Linha.IsNull("CcdFunCnr"), Linha("CcdFunCnr"), ""))
                    LogFuncOrigem.CcdFunCnr = CartaConducao.Text
                    Imagem.ImageLocation = CStr(If(Not Linha.IsNull("FotFunCnr"), Linha("FotFunCnr"), ""))
                    LogFuncOrigem.FotFunCnr = Imagem.ImageLocation
                    ' The background placeholder is removed only when the photo file exists on
                    ' disk, so a missing file leaves it visible.
                    If IO.File.Exists(Imagem.ImageLocation) Then
                        Imagem.BackgroundImage = Nothing
                    End If
                    ' The code is stored in the Tag before CarregarEspecialidade runs, and the
                    ' snapshot takes the Tag as it stands after that call.
                    CodEspecialidade.Tag = If(Not Linha.IsNull("CodEspCld"), Linha("CodEspCld"), "")
                    CarregarEspecialidade()
                    LogFuncOrigem.CodEspCld = CStr(CodEspecialidade.Tag)
                    DataAdmissao.DateValue = If(Linha.IsNull("DatAdmiss"), "", CDate(Linha("DatAdmiss")).ToString(Propriedades.DateFormat))
                    LogFuncOrigem.DatAdmiss = If(Not Linha.IsNull("DatAdmiss"), CDate(Linha("DatAdmiss")), Date.MinValue)
                    ' A null FlgManute defaults to checked, while a null FlgRegHH_ further down
                    ' defaults to unchecked.
                    CBFuncManut.Checked = CBool(If(Not Linha.IsNull("FlgManute"), Linha("FlgManute"), True))
                    LogFuncOrigem.FlgManute = CBFuncManut.Checked
                    CodIntDocCusto = CStr(If(Not Linha.IsNull("CodGastos"), Linha("CodGastos"), ""))
                    CarregarCodGastos()
                    LogFuncOrigem.CodGastos = CodIntDocCusto
                    CodRubrica.Tag = If(Not Linha.IsNull("CodConta_"), Linha("CodConta_"), "")
                    CarregarRubrica()
                    LogFuncOrigem.CodConta_ = CStr(CodRubrica.Tag)
                    ' A null cost counts as 0 for both the displayed text and the snapshot.
                    CustoHH.Text = MyExtensions.ToDecimal(CDbl(If(Not Linha.IsNull("CstEspCld"), Linha("CstEspCld"), 0)))
                    LogFuncOrigem.CstEspCld = CDbl(If(Not Linha.IsNull("CstEspCld"), Linha("CstEspCld"), 0))

                    ' Each time uses its default unless hour and minute are both non-null and
                    ' today's date plus "hour:minute" parses, e.g. HorEntFun 7 and MinEntFun 5
                    ' give "07:05", while 25 and 0 fail IsDate and keep "08:00".
                    Hora = "08:00"
                    If Not Linha.IsNull("HorEntFun") And Not Linha.IsNull("MinEntFun") Then
                        If IsDate(Now.Date & " " & Linha("HorEntFun") & ":" & Linha("MinEntFun")) Then
                            Hora = CDate(Now.Date & " " & Linha("HorEntFun") & ":" & Linha("MinEntFun")).ToString("HH:mm")
                        End If
                    End If
                    HoraInicio.Text = Hora

                    Hora = "17:00"
                    If Not Linha.IsNull("HorFimFun") And Not Linha.IsNull("MinFimFun") Then
                        If IsDate(Now.Date & " " & Linha("HorFimFun") & ":" & Linha("MinFimFun")) Then
                            Hora = CDate(Now.Date & " " & Linha("HorFimFun") & ":" & Linha("MinFimFun")).ToString("HH:mm")
                        End If
                    End If
                    HoraFim.Text = Hora

                    Hora = "12:00"
                    If Not Linha.IsNull("HorEntAlm") And Not Linha.IsNull("MinEntAlm") Then
                        If IsDate(Now.Date & " " & Linha("HorEntAlm") & ":" & Linha("MinEntAlm")) Then
                            Hora = CDate(Now.Date & " " & Linha("HorEntAlm") & ":" & Linha("MinEntAlm")).ToString("HH:mm")
                        End If
                    End If
                    HoraInicioAlmoco.Text = Hora

                    Hora = "13:00"
                    If Not Linha.IsNull("HorFimAlm") And Not Linha.IsNull("MinFimAlm") Then
                        If IsDate(Now.Date & " " & Linha("HorFimAlm") & ":" & Linha("MinFimAlm")) Then
                            Hora = CDate(Now.Date & " " & Linha("HorFimAlm") & ":" & Linha("MinFimAlm")).ToString("HH:mm")
                        End If
                    End If
                    HoraFimAlmoco.Text = Hora

                    CodHorTrab.Tag = If(Not Linha.IsNull("CodHorTrb"), Linha("CodHorTrb"), "")
                    CarregarHorarioTrabalho()
                    LogFuncOrigem.CodHorTrb = CStr(CodHorTrab.Tag)
                    CBRegistosHH.Checked = CBool(If(Not Linha.IsNull("FlgRegHH_"), Linha("FlgRegHH_"), False))
                    LogFuncOrigem.FlgRegHH_ = CBRegistosHH.Checked
                    Telefone.Text = CStr(If(Not Linha.IsNull("TelFunCnr"), Linha("TelFunCnr"), ""))
                    LogFuncOrigem.TelFunCnr = Telefone.Text
                    Telemovel.Text = CStr(If(Not Linha.IsNull("TlmFunCnr"), Linha("TlmFunCnr"), ""))
                    LogFuncOrigem.TlmFunCnr = Telemovel.Text
                    Email.Text = CStr(If(Not Linha.IsNull("Email_Fun"), Linha("Email_Fun"), ""))
                    LogFuncOrigem.Email_Fun = Email.Text
                    Linha = Nothing
                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Dados.Clear()
        End Using

        ' Documents and notes are reloaded even when the employee row was missing or could not be
        ' read.
        LerDocumentos()
        LerNotas()
        Alterar = True
    End Sub

    ''' <summary>
    ''' Fills LVNotas and appends to Notas from NotasFunc; rows with a null UltNotFun are skipped,
    ''' and each remaining row yields both a list item whose Tag is the note key and an
    ''' ObsaRen.Nota.
    ''' </summary>
    Public Sub LerNotas()
        Dim Query As String
        Dim Itens As New List(Of ListViewItem)

        LVNotas.Items.Clear()
        LVNotas.BeginUpdate()
        ' The note text box is emptied and made read-only on every reload.
        DscNota.Text = ""
        DscNota.ReadOnly = True

        ' The LEFT JOIN keeps notes whose author code has no Funcionario row; their author column
        ' then shows only the code.
        Query = "SELECT NotasFunc.UltNotFun, NotasFunc.DatNotFun, NotasFunc.CodFunNot, Funcionario.NomFunCnr, NotasFunc.TxtNotFun, NotasFunc.NomDocmto FROM (NotasFunc LEFT JOIN Funcionario ON NotasFunc.CodFunNot = Funcionario.CodFunCnr) WHERE NotasFunc.CodFunCnr = '" & Funções.FixString(FuncionarioActual.CodFuncionario) & "'"
        Using Dados As DataSet = Funções.BDSelect(Query)
            If Dados.Tables.Count <> 0 Then
                Try
                    For Each Linha As DataRow In Dados.Tables(0).Rows
                        If Not Linha.IsNull("UltNotFun") Then
                            Dim Item As New ListViewItem With {.Tag = Linha("UltNotFun")}
                            If Not Linha.IsNull("DatNotFun") Then
                                Item.Text = CDate(Linha("DatNotFun")).ToString(Propriedades.DateFormat & " HH:mm")
                            End If
                            Dim Autor As String = String.Empty
                            If Not Linha.IsNull("CodFunNot") AndAlso Linha("CodFunNot") <> "" Then
                                Autor = CStr(Linha("CodFunNot"))
                                ' The author reads "code - name" when a name exists, just the code
                                ' when the name is empty, and stays blank when the code is empty.
                                Autor &= If(Not Linha.IsNull("NomFunCnr") AndAlso Linha("NomFunCnr") <> "", " - " & Linha("NomFunCnr"), "")
                            End If
                            Item.SubItems.Add(Autor)
                            Item.SubItems.Add(If(Not Linha.IsNull("NomDocmto") AndAlso Linha("NomDocmto") <> "", Linha("NomDocmto"), ""))
                            Itens.Add(Item)

                            ' UltNotFun is converted with CInt; an exception here stops the loop,
                            ' but rows already gathered in Itens are still shown, because AddRange
                            ' runs outside the Try.
                            Dim NovaNota As New ObsaRen.Nota With {.CodIntNota = CInt(Linha("UltNotFun"))}
                            If Not Linha.IsNull("DatNotFun") Then
                                NovaNota.DataNota = CDate(Linha("DatNotFun"))
                            End If
                            NovaNota.CodFuncionario = CStr(If(Not Linha.IsNull("CodFunNot"), Linha("CodFunNot"), ""))
                            NovaNota.Ficheiro = CStr(If(Not Linha.IsNull("NomDocmto"), Linha("NomDocmto"), ""))
                            NovaNota.TxtNota = CStr(If(Not Linha.IsNull("TxtNotFun"), Linha("TxtNotFun"), ""))
                            Notas.Add(NovaNota)
                        End If
                    Next
                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            Dados.Clear()
        End Using

        LVNotas.Items.AddRange(Itens.ToArray())
        Funções.RedimListView(LVNotas)
        ' Sorting uses whatever sorter LVNotas already has, and the first item is selected only
        ' after sorting.
        LVNotas.Sort()
        If LVNotas.Items.Count <> 0 Then
            LVNotas.Items(0).Selected = True
            LVNotas.Items(0).Focused = True
            LVNotas.Items(0).EnsureVisible()
        End If
        LVNotas.EndUpdate()
    End Sub

    ''' <summary>
    ''' The dialog instance is shared through Principal; the cost code changes and is reloaded only
    ''' on OK with a selected tag that differs from the current CodIntDocCusto.
    ''' </summary>
    Public Sub SeleccionarDocumentoCusto()
        With Principal.SelDocumentosCusto
            .NaoFornecedor = True
            .VaiParaInactivo = True
            If .ShowDialog(Me) = DialogResult.OK AndAlso CodIntDocCusto <> .LVParam.SelectedItems(0).Tag Then
                CodIntDocCusto = CStr(.LVParam.SelectedItems(0).Tag)
                CarregarCodGastos()
            End If
        End With
    End Sub

    ''' <summary>
    ''' The current specialty code, when not empty, is passed in as Nível1 before the dialog opens;
    ''' on OK the tag of the selected tree node replaces it.
    ''' </summary>
    Public Sub SeleccionarEspecialidade()
        With Principal.SelEspecialidade
            .Parametrização = False
            If CodEspecialidade.Tag <> "" Then
                .Nível1 = CStr(CodEspecialidade.Tag)
            End If
            If .ShowDialog() = DialogResult.OK Then
                CodEspecialidade.Tag = .TVParam.SelectedNode.Tag
                CarregarEspecialidade()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Unlike the other pickers, the schedule code is taken from the selected item's Text, not its
    ''' Tag.
    ''' </summary>
    Public Sub SeleccionarHorarioTrabalho()
        With Principal.SelHorariosTrab
            .Parametrização = False
            If CodHorTrab.Tag <> "" Then
                .Item = CStr(CodHorTrab.Tag)
            End If
            If .ShowDialog() = DialogResult.OK Then
                CodHorTrab.Tag = .LVParam.SelectedItems(0).Text
                CarregarHorarioTrabalho()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Follows the same pattern as SeleccionarEspecialidade: the current code is preset through
    ''' Nível1 and replaced by the selected node's tag on OK.
    ''' </summary>
    Public Sub SeleccionarRubrica()
        With Principal.SelRubricas
            .MultiRubricas = False
            .Parametrização = False
            .RubApontamento = True
            If CodRubrica.Tag <> "" Then
                .Nível1 = CStr(CodRubrica.Tag)
            End If
            If .ShowDialog() = DialogResult.OK Then
                CodRubrica.Tag = .TVParam.SelectedNode.Tag
                CarregarRubrica()
            End If
        End With
    End Sub
End Class
