' Loads one master article record into this form's controls, fills the per-warehouse stock list,
' lets the user pick an image file, copies an article's associated document rows, and sets the
' class, family and subfamily from a tree dialog. LerArtigo is the entry point for reading: it
' fills the controls from MestreArtigos, then calls VerificarRecodificarArtigo and, unless the
' form's Tag is "RepetirMaterial", LerQuantidadeArmazens, which in turn calls VerificarArmazens.
' The Alterar flag is lowered while controls are set from code and raised again afterwards.
' Database and copy errors are caught and shown in an Erro dialog, and the method then carries on.
Imports ObsaRen
Imports System.IO
Imports System.Threading

Partial Public Class RegMaterialMestreArtigos
    Inherits System.Windows.Forms.Form

#Region " Mestre Artigos "

    ''' <summary>
    ''' Reads the row whose CodArtigo equals Me.Artigo and copies its fields to the controls,
    ''' turning each null into a default (empty text, zero cost, or a fixed flag value). Only the
    ''' first returned row is used.
    ''' </summary>
    Public Sub LerArtigo()

        Dim SQLCmd As String = String.Empty

        ' Alterar stays False until the last line of this method, so the whole fill, including the
        ' two calls at the end, runs with it lowered.
        Me.Alterar = False

        ' The article code passes through Funções.FixString before it is joined into the SQL text.
        SQLCmd = "SELECT " _
               & "CodClasse, " _
               & "CodFamLia, " _
               & "CodSubFml, " _
               & "NroSeqArt, " _
               & "CodArtigo, " _
               & "UndArtigo, " _
               & "CstMedArt, " _
               & "DscArtigo, " _
               & "DscArtigoBA, " _
               & "DscArtigoBR, " _
               & "DscArtigoCN, " _
               & "DscArtigoCZ, " _
               & "DscArtigoDE, " _
               & "DscArtigoEN, " _
               & "DscArtigoES, " _
               & "DscArtigoFR, " _
               & "DscArtigoHR, " _
               & "DscArtigoHU, " _
               & "DscArtigoIT, " _
               & "DscArtigoNL, " _
               & "DscArtigoNO, " _
               & "DscArtigoPL, " _
               & "DscArtigoRO, " _
               & "DscArtigoRU, " _
               & "DscArtigoSA, " _
               & "DscArtigoSR, " _
               & "DscArtigoTH, " _
               & "DscArtigoVN, " _
               & "FotArtigo, " _
               & "NroCodSel, " _
               & "CodArtMww, " _
               & "CodFabArt, " _
               & "CodExtArt, " _
               & "EspCmpArt, " _
               & "FlgArtObj, " _
               & "FlgArtIna, " _
               & "CarArt01_, " _
               & "CarArt02_, " _
               & "CarArt03_, " _
               & "CarArt04_, " _
               & "CarArt05_, " _
               & "CarArt06_, " _
               & "CarArt07_, " _
               & "CarArt08_, " _
               & "CarArt09_, " _
               & "CarArt10_, " _
               & "ObsArtigo " _
               & "FROM MestreArtigos WHERE CodArtigo = '" & Funções.FixString(Me.Artigo) & "'"

        Using DsDocumentos As DataSet = Funções.BDSelect(SQLCmd)

            ' If the table is missing or has no rows, the controls keep whatever they showed
            ' before, but VerificarRecodificarArtigo and the stock read below still run.
            If DsDocumentos.Tables.Count <> 0 AndAlso DsDocumentos.Tables(0).Rows.Count <> 0 Then

                Try

                    With DsDocumentos.Tables(0).Rows(0)

                        ' Every language description is kept in DscParam, not only the one shown,
                        ' with null stored as "". The Portuguese slot comes from the plain
                        ' DscArtigo column (see DescricaoPT).
                        Me.DscParam.DescricaoBA = If(Not .IsNull("DscArtigoBA"), .Item("DscArtigoBA"), "")
                        Me.DscParam.DescricaoBR = If(Not .IsNull("DscArtigoBR"), .Item("DscArtigoBR"), "")
                        Me.DscParam.DescricaoCN = If(Not .IsNull("DscArtigoCN"), .Item("DscArtigoCN"), "")
                        Me.DscParam.DescricaoCZ = If(Not .IsNull("DscArtigoCZ"), .Item("DscArtigoCZ"), "")
                        Me.DscParam.DescricaoDE = If(Not .IsNull("DscArtigoDE"), .Item("DscArtigoDE"), "")
                        Me.DscParam.DescricaoEN = If(Not .IsNull("DscArtigoEN"), .Item("DscArtigoEN"), "")
                        Me.DscParam.DescricaoES = If(Not .IsNull("DscArtigoES"), .Item("DscArtigoES"), "")
                        Me.DscParam.DescricaoFR = If(Not .IsNull("DscArtigoFR"), .Item("DscArtigoFR"), "")
                        Me.DscParam.DescricaoHR = If(Not .IsNull("DscArtigoHR"), .Item("DscArtigoHR"), "")
                        Me.DscParam.DescricaoHU = If(Not .IsNull("DscArtigoHU"), .Item("DscArtigoHU"), "")
                        Me.DscParam.DescricaoIT = If(Not .IsNull("DscArtigoIT"), .Item("DscArtigoIT"), "")
                        Me.DscParam.DescricaoNL = If(Not .IsNull("DscArtigoNL"), .Item("DscArtigoNL"), "")
                        Me.DscParam.DescricaoNO = If(Not .IsNull("DscArtigoNO"), .Item("DscArtigoNO"), "")
                        Me.DscParam.DescricaoPL = If(Not .IsNull("DscArtigoPL"), .Item("DscArtigoPL"), "")
                        Me.DscParam.DescricaoPT = If(Not .IsNull("DscArtigo"), .Item("DscArtigo"), "")
                        Me.DscParam.DescricaoRO = If(Not .IsNull("DscArtigoRO"), .Item("DscArtigoRO"), "")
                        Me.DscParam.DescricaoRU = If(Not .IsNull("DscArtigoRU"), .Item("DscArtigoRU"), "")
                        Me.DscParam.DescricaoSA = If(Not .IsNull("DscArtigoSA"), .Item("DscArtigoSA"), "")
                        Me.DscParam.DescricaoSR = If(Not .IsNull("DscArtigoSR"), .Item("DscArtigoSR"), "")
                        Me.DscParam.DescricaoTH = If(Not .IsNull("DscArtigoTH"), .Item("DscArtigoTH"), "")
                        Me.DscParam.DescricaoVN = If(Not .IsNull("DscArtigoVN"), .Item("DscArtigoVN"), "")

                        ' Keep this order: the three level codes are in place when
                        ' CarregarMestreArtigos runs, and the sequence number, article code and
                        ' the rest are assigned only after it returns.
                        Me.CodClasse.Text = If(Not .IsNull("CodClasse"), .Item("CodClasse"), "")
                        Me.CodFamilia.Text = If(Not .IsNull("CodFamLia"), .Item("CodFamLia"), "")
                        Me.CodSubFamilia.Text = If(Not .IsNull("CodSubFml"), .Item("CodSubFml"), "")

                        Me.CarregarMestreArtigos()

                        Me.CodEstrutura.Text = If(Not .IsNull("NroSeqArt"), .Item("NroSeqArt"), "")
                        ' The code box takes Me.Artigo, the value the query searched on, not a
                        ' column of the row.
                        Me.CodArtigo.Text = Me.Artigo

                        Me.CBUndArtigo.Text = If(Not .IsNull("UndArtigo"), .Item("UndArtigo"), "")

                        ' A null cost becomes 0. The format gives three decimals with group
                        ' separators, so 1234.5 shows as "1,234.500" under an en-US culture.
                        Me.CstArtigo.Text = CDbl(If(Not .IsNull("CstMedArt"), .Item("CstMedArt"), 0)).ToString("#,##0.000")

                        ' Idioma picks the description shown. Each language falls back to
                        ' Portuguese when its text is empty; for example, Idioma 4 with an empty
                        ' French text shows DescricaoPT. Idioma 2 and any value outside 0 to 20
                        ' show Portuguese directly. VB names are case-insensitive, so idioma below
                        ' is the same member as Me.Idioma.
                        If Me.Idioma = 0 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoEN <> "", DscParam.DescricaoEN, DscParam.DescricaoPT)
                        ElseIf Me.Idioma = 1 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoES <> "", DscParam.DescricaoES, DscParam.DescricaoPT)
                        ElseIf Me.Idioma = 2 Then
                            Me.DscArtigo.Text = DscParam.DescricaoPT
                        ElseIf Me.Idioma = 3 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoRO <> "", DscParam.DescricaoRO, DscParam.DescricaoPT)
                        ElseIf Me.Idioma = 4 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoFR <> "", DscParam.DescricaoFR, DscParam.DescricaoPT)
                        ElseIf Me.Idioma = 5 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoBR <> "", DscParam.DescricaoBR, DscParam.DescricaoPT)
                        ElseIf Me.Idioma = 6 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoRU <> "", DscParam.DescricaoRU, DscParam.DescricaoPT)
                        ElseIf Me.Idioma = 7 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoVN <> "", DscParam.DescricaoVN, DscParam.DescricaoPT)
                        ElseIf Me.Idioma = 8 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoIT <> "", DscParam.DescricaoIT, DscParam.DescricaoPT)
                        ElseIf Me.Idioma = 9 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoCZ <> "", DscParam.DescricaoCZ, DscParam.DescricaoPT)
                        ElseIf idioma = 10 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoPL <> "", DscParam.DescricaoPL, DscParam.DescricaoPT)
                        ElseIf idioma = 11 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoNO <> "", DscParam.DescricaoNO, DscParam.DescricaoPT)
                        ElseIf idioma = 12 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoTH <> "", DscParam.DescricaoTH, DscParam.DescricaoPT)
                        ElseIf idioma = 13 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoDE <> "", DscParam.DescricaoDE, DscParam.DescricaoPT)
                        ElseIf idioma = 14 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoCN <> "", DscParam.DescricaoCN, DscParam.DescricaoPT)
                        ElseIf idioma = 15 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoSA <> "", DscParam.DescricaoSA, DscParam.DescricaoPT)
                        ElseIf idioma = 16 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoNL <> "", DscParam.DescricaoNL, DscParam.DescricaoPT)
                        ElseIf idioma = 17 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoHU <> "", DscParam.DescricaoHU, DscParam.DescricaoPT)
                        ElseIf idioma = 18 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoHR <> "", DscParam.DescricaoHR, DscParam.DescricaoPT)
                        ElseIf idioma = 19 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoBA <> "", DscParam.DescricaoBA, DscParam.DescricaoPT)
                        ElseIf idioma = 20 Then
                            Me.DscArtigo.Text = If(DscParam.DescricaoSR <> "", DscParam.DescricaoSR, DscParam.DescricaoPT)
                        Else
                            Me.DscArtigo.Text = DscParam.DescricaoPT
                        End If

                        ' Figura always keeps the stored path, but the picture box loads it only
                        ' when a file exists at that path; otherwise its location is cleared.
                        Me.Figura.Text = If(Not .IsNull("FotArtigo"), .Item("FotArtigo"), "")
                        Me.Imagem.ImageLocation = If(File.Exists(Me.Figura.Text), Me.Figura.Text, "")

                        ' When CodArtMww is null, the internal code falls back to the article code
                        ' itself.
                        Me.CodInterno.Text = If(Not .IsNull("CodArtMww"), .Item("CodArtMww"), Me.Artigo)
                        Me.CodFabricante.Text = If(Not .IsNull("CodFabArt"), .Item("CodFabArt"), "")
                        Me.CodExterno.Text = If(Not .IsNull("CodExtArt"), .Item("CodExtArt"), "")
                        ' NroCodSel 0, 1 and 2 check Cod01, Cod02 and Cod03. Null or any other
                        ' number checks Cod01.
                        If Not .IsNull("NroCodSel") AndAlso .Item("NroCodSel") = 0 Then
                            Me.Cod01.Checked = True
                        ElseIf Not .IsNull("NroCodSel") AndAlso .Item("NroCodSel") = 1 Then
                            Me.Cod02.Checked = True
                        ElseIf Not .IsNull("NroCodSel") AndAlso .Item("NroCodSel") = 2 Then
                            Me.Cod03.Checked = True
                        Else
                            Me.Cod01.Checked = True
                        End If

                        Me.EspCmpCompra.Text = If(Not .IsNull("EspCmpArt"), .Item("EspCmpArt"), "")
                        ' The defaults differ by flag: a null FlgArtObj counts as checked, a null
                        ' FlgArtIna as not inactive.
                        Me.CBAplObjectos.Checked = If(Not .IsNull("FlgArtObj"), .Item("FlgArtObj"), True)
                        Me.CBInactivo.Checked = If(Not .IsNull("FlgArtIna"), .Item("FlgArtIna"), False)
                        ' Tag holds the inactive state as loaded, so later code can compare it
                        ' with the current Checked value.
                        Me.CBInactivo.Tag = Me.CBInactivo.Checked

                        Me.Car01.Text = If(Not .IsNull("CarArt01_"), .Item("CarArt01_"), "")
                        Me.Car02.Text = If(Not .IsNull("CarArt02_"), .Item("CarArt02_"), "")
                        Me.Car03.Text = If(Not .IsNull("CarArt03_"), .Item("CarArt03_"), "")
                        Me.Car04.Text = If(Not .IsNull("CarArt04_"), .Item("CarArt04_"), "")
                        Me.Car05.Text = If(Not .IsNull("CarArt05_"), .Item("CarArt05_"), "")
                        Me.Car06.Text = If(Not .IsNull("CarArt06_"), .Item("CarArt06_"), "")
                        Me.Car07.Text = If(Not .IsNull("CarArt07_"), .Item("CarArt07_"), "")
                        Me.Car08.Text = If(Not .IsNull("CarArt08_"), .Item("CarArt08_"), "")
                        Me.Car09.Text = If(Not .IsNull("CarArt09_"), .Item("CarArt09_"), "")
                        Me.Car10.Text = If(Not .IsNull("CarArt10_"), .Item("CarArt10_"), "")

                        Me.Observacoes.Text = If(Not .IsNull("ObsArtigo"), .Item("ObsArtigo"), "")

                    End With

                Catch ex As Exception

                    ' A failure on any field leaves the fields set before it filled and the rest
                    ' unchanged. The method then continues to the calls below.
                    With New Erro

                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()

                    End With

                End Try

            End If

            ' The DataSet's rows are cleared before Using disposes it at End Using.
            DsDocumentos.Clear()

        End Using

        Call Me.VerificarRecodificarArtigo()

        ' When copying a material (Tag "RepetirMaterial") the warehouse list is not reloaded. A
        ' Nothing Tag compares as an empty string, so the stock read still runs.
        If Me.Tag <> "RepetirMaterial" Then

            Call Me.LerQuantidadeArmazens()

        End If

        Me.Alterar = True

    End Sub
    ''' <summary>
    ''' Resets every warehouse row, then checks and fills those with a row in Artigos for this
    ''' article. It does nothing at all when the list is empty, and VerificarArmazens is not called
    ''' in that case.
    ''' </summary>
    Public Sub LerQuantidadeArmazens()

        Dim SQLCmd As String = String.Empty

        If Me.LVArmazens.Items.Count <> 0 Then

            ' Every row is cleared first, so warehouses with no stock row end up unchecked with
            ' zero quantity and cost "0.000".
            For Each item As ListViewItem In Me.LVArmazens.Items

                item.Checked = False
                item.SubItems(2).Text = MyExtensions.ToDecimal(0)
                item.SubItems(3).Text = CDbl(0).ToString("#,##0.000")

            Next

            ' One row per warehouse is expected, giving the stock quantity and average cost in
            ' that warehouse.
            SQLCmd = "SELECT " _
                   & "CodArmaze, " _
                   & "SldExsArt, " _
                   & "CstMedArt " _
                   & "FROM Artigos WHERE CodArtigo = '" & Funções.FixString(Artigo) & "'"

            Using DsQuantidades As DataSet = Funções.BDSelect(SQLCmd)

                If DsQuantidades.Tables.Count <> 0 Then

                    Try

                        For Each Linha As DataRow In DsQuantidades.Tables(0).Rows

                            ' Rows with a null or empty warehouse code are skipped.
                            If Not Linha.IsNull("CodArmaze") AndAlso Linha.Item("CodArmaze") <> "" Then

                                ' The match is on the text of the first column. Warehouses
                                ' returned by the query but absent from the list are ignored. If
                                ' the query returns the same warehouse twice, the later row
                                ' overwrites the earlier.
                                Dim Item As ListViewItem = Me.LVArmazens.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Artigo) Artigo.SubItems(0).Text = Linha("CodArmaze"))

                                If Not Item Is Nothing Then
                                    Item.Checked = True
                                    ' Null quantity or cost is shown as zero, using the same
                                    ' formats as the reset loop above.
                                    Item.SubItems(2).Text = MyExtensions.ToDecimal(If(Not Linha.IsNull("SldExsArt"), Linha.Item("SldExsArt"), 0))
                                    Item.SubItems(3).Text = CDbl(If(Not Linha.IsNull("CstMedArt"), Linha.Item("CstMedArt"), 0)).ToString("#,##0.000")
                                End If

                            End If
                        Next

                    Catch ex As Exception

                        With New Erro

                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                            .ShowDialog()

                        End With

                    End Try

                End If

                DsQuantidades.Clear()

            End Using

            ' Runs after the loop, even when an error was reported in the middle of it.
            Call Me.VerificarArmazens()

        End If

    End Sub

    ''' <summary>
    ''' Checks the warehouse given by CodArmazem. FindItemWithText matches the start of an item's
    ''' text, without case and without subitems, so the first item beginning with the code is the
    ''' one checked.
    ''' </summary>
    Sub SeleccionarArmazemPedido()

        Dim Item As ListViewItem = Me.LVArmazens.FindItemWithText(Me.CodArmazem, False, 0)

        If Not Item Is Nothing Then

            ' Alterar is lowered around the check, the same guard LerArtigo uses while it fills
            ' controls.
            Me.Alterar = False
            Item.Checked = True
            Me.Alterar = True

        End If
    End Sub

    ''' <summary>
    ''' Lets the user choose an image and stores its path in Figura and the preview. When
    ''' Ficheiros.CopiarImagens is set, the file is copied into Ficheiros.PastaImagens unless it
    ''' already sits there; otherwise the chosen path is used as is. Either way, paths over 255
    ''' characters or containing an apostrophe are refused with a message.
    ''' </summary>
    Sub SeleccionarFigura()

        Dim Novo As String = String.Empty

        With New OpenFileDialog

            ' Counter for the "_n" suffix used to find a free file name in the image folder.
            Dim i As Integer = 0

            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            .Filter = Funções.LoadString("F0512") & " (*.jpg, *.gif, *.bmp, *.png, *.tif, *.wmf)|*.jpg;*.jpeg;*.gif;*.bmp;*.png;*.tif;*.tiff;*.wmf"
            .Multiselect = False
            .Title = Funções.LoadString("F0865")

            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                ' Copy mode needs the image folder to exist; otherwise only a warning is shown.
                If Ficheiros.CopiarImagens Then

                    If Directory.Exists(Ficheiros.PastaImagens) Then

                        Novo = Ficheiros.PastaImagens & "\" & Path.GetFileName(.FileName)

                        ' These checks use the target path in the image folder, not the chosen
                        ' file's own path.
                        If Novo.Length > 255 Then

                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                        ElseIf Novo.Contains("'") Then

                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                        ElseIf Not String.Equals(System.IO.Path.GetDirectoryName(.FileName).TrimEnd("\"c), Ficheiros.PastaImagens.TrimEnd("\"c), StringComparison.OrdinalIgnoreCase) Then

                            Novo = Ficheiros.PastaImagens & "\" & Path.GetFileName(.FileName)

                            If Novo <> .FileName Then

                                ' FileName is rebuilt from the original name on each pass, so
                                ' suffixes replace one another and do not pile up. With photo.jpg
                                ' and photo_1.jpg both present, the loop tries photo_1.jpg, then
                                ' stops at photo_2.jpg.
                                While File.Exists(Novo)

                                    Dim FileName As String = Path.GetFileNameWithoutExtension(.FileName)

                                    i = i + 1
                                    FileName = FileName & "_" & i
                                    Novo = Ficheiros.PastaImagens & "\" & FileName & Path.GetExtension(.FileName)

                                End While

                                ' The suffix can push the path past the limit checked earlier;
                                ' when the path is longer than 255, nothing is copied and no
                                ' message is shown.
                                If Novo.Length <= 255 Then

                                    Me.Cursor = Cursors.WaitCursor

                                    ' The wait cursor is set and the thread paused for 200 ms
                                    ' before the copy starts.
                                    Thread.Sleep(200)

                                    Try

                                        ' File.Copy here does not overwrite, and the loop above
                                        ' has already chosen a name that did not exist. Figura,
                                        ' the preview and Aplicar change only if the copy
                                        ' succeeds.
                                        Call File.Copy(.FileName, Novo)
                                        Me.Figura.Text = Novo
                                        Me.Imagem.ImageLocation = Novo
                                        Me.Aplicar.Enabled = True

                                    Catch ex As Exception

                                        With New Erro

                                            .Produto = Principal.Produto
                                            .CodErro.Text = ex.Message
                                            .ShowDialog()

                                        End With

                                    End Try

                                    ' The cursor is restored whether or not the copy failed, and
                                    ' DoEvents lets the form repaint.
                                    Me.Cursor = Cursors.Default
                                    Application.DoEvents()

                                End If

                            Else
                                Me.Figura.Text = .FileName
                                Me.Imagem.ImageLocation = .FileName
                                Me.Aplicar.Enabled = True

                            End If

                        Else
                            Me.Figura.Text = .FileName
                            Me.Imagem.ImageLocation = .FileName
                            Me.Aplicar.Enabled = True

                        End If

                    Else
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    End If

                Else

                    ' In non-copy mode the original path is stored, so it gets the same length and
                    ' apostrophe limits.
                    If .FileName.Length > 255 Then

                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    ElseIf .FileName.Contains("'") Then

                        MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    Else
                        Me.Figura.Text = .FileName
                        Me.Imagem.ImageLocation = .FileName
                        Me.Aplicar.Enabled = True

                    End If

                End If

            End If

        End With

    End Sub
    ''' <summary>
    ''' Copies every DocsArtigos row of the article Me.Artigo to a new row under the code now in
    ''' CodArtigo.Text, keeping the other six columns. Each row is inserted separately, so when an
    ''' error stops the loop, rows already inserted remain.
    ''' </summary>
    Public Sub RepetirDocumentos()

        Dim SQLCmd As String = "SELECT " _
                             & "CodDocAss, " _
                             & "DscDocAss, " _
                             & "DatDocAss, " _
                             & "ObsDocAss, " _
                             & "LnkDocAss, " _
                             & "FlgActivo " _
                             & "FROM DocsArtigos WHERE CodArtigo = '" & Funções.FixString(Artigo) & "'"

        Using DsMateriais As DataSet = Funções.BDSelect(SQLCmd)

            If DsMateriais.Tables.Count <> 0 Then

                Try

                    For Each Material As DataRow In DsMateriais.Tables(0).Rows

                        With Material

                            ' An upper bound of 6 gives seven parameters, indices 0 to 6, one per
                            ' column.
                            Dim Inserir(6) As Functions.Param

                            Inserir(0).Campo = "CodArtigo"
                            Inserir(0).Tipo = DbType.String
                            ' Only the article code changes; the target is the code typed in the
                            ' form, not the source Me.Artigo.
                            Inserir(0).Valor = Me.CodArtigo.Text

                            Inserir(1).Campo = "CodDocAss"
                            Inserir(1).Tipo = DbType.String
                            Inserir(1).Valor = If(Not .IsNull("CodDocAss"), Material("CodDocAss"), "")

                            Inserir(2).Campo = "DscDocAss"
                            Inserir(2).Tipo = DbType.String
                            Inserir(2).Valor = If(Not .IsNull("DscDocAss"), Material("DscDocAss"), "")

                            Inserir(3).Campo = "DatDocAss"
                            Inserir(3).Tipo = DbType.DateTime
                            ' A null date is passed as "" with a DateTime type; how that is stored
                            ' is left to BDInserir.
                            Inserir(3).Valor = If(Not .IsNull("DatDocAss"), Material("DatDocAss"), "")

                            Inserir(4).Campo = "ObsDocAss"
                            Inserir(4).Tipo = DbType.String
                            Inserir(4).Valor = If(Not .IsNull("ObsDocAss"), Material("ObsDocAss"), "")

                            Inserir(5).Campo = "LnkDocAss"
                            Inserir(5).Tipo = DbType.String
                            Inserir(5).Valor = If(Not .IsNull("LnkDocAss"), Material("LnkDocAss"), "")

                            Inserir(6).Campo = "FlgActivo"
                            Inserir(6).Tipo = DbType.Boolean
                            ' A null active flag is copied as True.
                            Inserir(6).Valor = If(Not .IsNull("FlgActivo"), Material("FlgActivo"), True)

                            Funções.BDInserir("DocsArtigos", Inserir)

                        End With

                    Next

                Catch ex As Exception

                    With New Erro

                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()

                    End With

                End Try

            End If

            DsMateriais.Clear()

        End Using

    End Sub
    ''' <summary>
    ''' Opens the shared level picker, preset with the codes already typed, and writes back the
    ''' chosen node's path. Nível is set to -1 before showing it.
    ''' </summary>
    Sub SeleccionarNormaMateriais()

        With Principal.SelNormaMateriais

            .Parametrização = False
            .Nível = -1

            ' Only non-empty fields are passed in, so an empty field leaves whatever Nível1 to
            ' Nível3 the dialog object already held.
            If Me.CodClasse.Text <> "" Then
                .Nível1 = Me.CodClasse.Text
            End If

            If Me.CodFamilia.Text <> "" Then
                .Nível2 = Me.CodFamilia.Text
            End If

            If Me.CodSubFamilia.Text <> "" Then
                .Nível3 = Me.CodSubFamilia.Text
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                Dim itemTvw As TreeNode = .TVParam.SelectedNode

                ' The node's depth decides how many codes are set. For example, a level-3 node
                ' supplies subfamily, family and class from itself, its parent and its
                ' grandparent. Lower levels clear the codes beneath them and move focus to the
                ' first one still to fill. A node at any other level changes nothing.
                If itemTvw.Level = 1 Then
                    Me.CodClasse.Text = itemTvw.Tag
                    Me.CodFamilia.Text = ""
                    Me.CodSubFamilia.Text = ""
                    Me.CodFamilia.Focus()
                ElseIf itemTvw.Level = 2 Then
                    Me.CodClasse.Text = itemTvw.Parent.Tag
                    Me.CodFamilia.Text = itemTvw.Tag
                    Me.CodSubFamilia.Text = ""
                    Me.CodSubFamilia.Focus()
                ElseIf itemTvw.Level = 3 Then
                    Me.CodClasse.Text = itemTvw.Parent.Parent.Tag
                    Me.CodFamilia.Text = itemTvw.Parent.Tag
                    Me.CodSubFamilia.Text = itemTvw.Tag
                    Me.CodArtigo.Focus()
                End If

                ' Runs after any OK, even when the chosen node's level changed no codes.
                CarregarMestreArtigos()

            End If

        End With

    End Sub

#End Region

End Class
