' Adds child records to the OT shown on this form: attached documents, tools, labour, materials,
' other costs, reading points and preparations. Documents and reading points are written directly
' with Funções.BDInserir and appended to their list views. Tools, labour, materials, other costs
' and preparations are handed to modal child dialogs, which are seeded with the OT's codes and,
' when Propriedades.OTDataRegistos is 0, with its start date. Once such a dialog closes, the
' form-level RegAlterado flag decides whether totals are recalculated and Aplicar is enabled, and
' it is then reset to False. Each method ends by selecting and focusing the list view it works on.
Imports System.ComponentModel
Imports System.IO
Imports ObsaRen
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Lets the user pick one file and attach it to the OT as a "LinksOts" row. When
    ''' Ficheiros.CopiarDocumentos is set, the file is copied into Ficheiros.PastaDocumentos.
    ''' Otherwise the original path is linked. A row is inserted only when CopiaOK ends True.
    ''' </summary>
    Public Sub IncluirRegDocumento()

        Dim InputFile As String = String.Empty
        Dim OFDiag As New OpenFileDialog
        Dim Contador As Integer
        Dim CopiaOK As Boolean

        With OFDiag
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = Funções.LoadString("F0817") & " (*.*)" & "|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0813")

            If .ShowDialog = DialogResult.OK Then


                Dim LVItem As ListViewItem = Nothing

                ' Copy mode. The file must end up inside the documents folder. The Else branch
                ' further down links the chosen path where it stands.
                If Ficheiros.CopiarDocumentos Then
                    If Directory.Exists(Ficheiros.PastaDocumentos) Then
                        InputFile = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(.FileName)
                        ' Both checks apply to the path the file would have inside the documents
                        ' folder. Paths longer than 255 characters and paths containing an
                        ' apostrophe are rejected with a message, and nothing is inserted.
                        If InputFile.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        ElseIf InputFile.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else

                            ' Duplicate detection is an exact, non-prefix text match from index 0
                            ' that ignores subitems. It compares against the unsuffixed target
                            ' path, so a file already attached under that name is found. The
                            ' search is skipped when the list is empty.
                            LVItem = If(LVRDocumentos.Items.Count = 0, Nothing, LVRDocumentos.FindItemWithText(InputFile, False, 0, False))
                            If LVItem Is Nothing Then
                                ' Files outside the documents folder are copied into it. Files
                                ' already inside it are linked in place by the ElseIf chain below.
                                If Not Ficheiros.NaPastaDocumentos(.FileName) Then
                                    InputFile = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(.FileName)
                                    If InputFile <> .FileName Then
                                        ' Avoids overwriting a different file that has the same
                                        ' name. PathFic is rebuilt from the original name on every
                                        ' pass, so suffixes never pile up. For example, with
                                        ' report.pdf and report_1.pdf present, Contador goes 1
                                        ' then 2 and the target becomes report_2.pdf.
                                        Do While File.Exists(InputFile)
                                            Dim PathFic As String = Path.GetFileNameWithoutExtension(.FileName)
                                            Contador += 1
                                            PathFic = String.Concat(PathFic, "_", Contador)
                                            InputFile = Ficheiros.PastaDocumentos & "\" & PathFic & Path.GetExtension(.FileName)
                                        Loop
                                        ' The suffix can push the path past 255 characters. In
                                        ' that case no copy is made, CopiaOK stays False and no
                                        ' row is inserted.
                                        If InputFile.Length <= 255 Then
                                            Cursor = Cursors.WaitCursor
                                            Try
                                                File.Copy(.FileName, InputFile)
                                                CopiaOK = True
                                            Catch ex As Exception
                                                ' A failed copy is reported through ObsaRen.Erro
                                                ' with the exception text. CopiaOK stays False, so
                                                ' the database and list view are left untouched.
                                                Dim Escrever As New ObsaRen.Erro()
                                                Escrever.Produto = Principal.Produto
                                                Escrever.CodErro.Text = ex.Message
                                                Escrever.ShowDialog()
                                            End Try
                                            Cursor = Cursors.Default
                                            ' Lets the restored cursor and the list repaint before
                                            ' the insert below runs.
                                            Application.DoEvents()
                                        End If
                                    Else
                                        'Mesmo nome e mesma pasta
                                        CopiaOK = True
                                    End If
                                ' Reached when the chosen file already sits in the documents
                                ' folder. Its own path gets the same length and apostrophe checks
                                ' before being used unchanged.
                                ElseIf .FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ElseIf .FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Else
                                    'Mesma pasta de documentos
                                    InputFile = .FileName
                                    CopiaOK = True
                                End If
                            Else
                                ' The file is already attached, so the existing item is
                                ' highlighted instead. CopiaOK stays False and no second row is
                                ' inserted.
                                LVItem.Selected = True
                                LVItem.Focused = True
                                LVItem.EnsureVisible()
                            End If
                            ' Aplicar is enabled only when the form is in edit mode (Alterar).
                            ' This happens on every path that passed the first length and
                            ' apostrophe checks.
                            If Alterar Then
                                Aplicar.Enabled = True
                            End If
                        End If
                    Else
                        ' The configured documents folder does not exist, so nothing can be
                        ' copied.
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                Else
                    ' Link mode. The chosen path itself must pass the length and apostrophe
                    ' checks, and it is stored as is.
                    If .FileName.Length > 255 Then
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    ElseIf .FileName.Contains("'") Then
                        MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Else
                        InputFile = .FileName
                        CopiaOK = True
                        If Alterar Then
                            Aplicar.Enabled = True
                        End If
                    End If
                End If

                If CopiaOK Then
                    ' Parameters(3) declares four elements, indexes 0 to 3. The new link row gets
                    ' the OT key from CodOT.Tag, the final path, FlgImpDef "N" and CodTipDoc "R".
                    Dim Parameters(3) As Functions.Param
                    With Parameters(0)
                        .Campo = "CodOrdClb"
                        .Tipo = DbType.String
                        .Valor = CodOT.Tag
                    End With

                    With Parameters(1)
                        .Campo = "NomDocMto"
                        .Tipo = DbType.String
                        .Valor = InputFile
                    End With

                    With Parameters(2)
                        .Campo = "FlgImpDef"
                        .Tipo = DbType.String
                        .Valor = "N"
                    End With

                    With Parameters(3)
                        .Campo = "CodTipDoc"
                        .Tipo = DbType.String
                        .Valor = "R"
                    End With

                    If Funções.BDInserir("LinksOts", Parameters) Then
                        Dim LVIDoc As New ListViewItem()
                        ' The Tag comes from Funções.CalcularCódigoLinksDocumentos("LinksOts"),
                        ' which is called only after the insert has succeeded.
                        LVIDoc.Tag = Funções.CalcularCódigoLinksDocumentos("LinksOts")
                        LVIDoc.Checked = False
                        LVIDoc.Text = InputFile
                        LVIDoc.SubItems.Add(Funções.LoadString("F0068"))
                        LVItem = LVRDocumentos.Items.Add(LVIDoc)
                        If LVItem IsNot Nothing Then
                            LVItem.Selected = True
                            LVItem.Focused = True
                            LVItem.EnsureVisible()
                        End If
                    End If
                End If

            End If
            ' Runs whether or not the dialog was confirmed, so the list is refreshed and focused
            ' even after Cancel.
            Funções.RedimListView(LVRDocumentos)
            LVRDocumentos.Select()
            LVRDocumentos.Focus()
        End With

    End Sub

    ''' <summary>
    ''' Opens RegOTFerramenta for a new tool record. Only the OT key, the responsible person and,
    ''' optionally, the start date and time are passed to it.
    ''' </summary>
    Public Sub IncluirRegFerramenta()
        Dim Registo As New RegOTFerramenta
        With Registo
            .Tag = "IncluirOTFerramenta"
            .CodOT = CodOT.Tag
            ' The responsible combo's index is offset by one against ListaResp, so SelectedIndex 3
            ' reads ListaResp(2). Index 0, or a combo that is not DropDownList, gives an empty
            ' code.
            .CodOperador.Tag = If(CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList AndAlso CBResponsavel.SelectedIndex > 0, ListaResp.Item(CBResponsavel.SelectedIndex - 1).CodFuncionario, "")
            If Propriedades.OTDataRegistos = 0 Then
                .Data.DateValue = DataInicio.DateValue
                .Hora.Text = HoraInicio.Text
            End If
            .ShowDialog()
        End With
        Registo = Nothing
        ' RegAlterado is read after the modal dialog returns. It is cleared so the next Incluir
        ' call starts from False.
        If RegAlterado Then
            If Alterar Then
                Aplicar.Enabled = True
            End If
            RegAlterado = False
        End If
        Funções.RedimListView(LVRFerramentas)
        LVRFerramentas.Select()
        LVRFerramentas.Focus()
    End Sub

    ''' <summary>
    ''' Adds a labour record through RegMO. When CBBloquear is checked, the planned hours in
    ''' TDMPrevisto must first be present, numeric and greater than the hours already booked.
    ''' </summary>
    Public Sub IncluirRegMaoObra()
        Dim TDMOT As Double = 0
        Dim ValidarDadosOK As Boolean = True

        If CBBloquear.Checked Then
            If String.IsNullOrEmpty(TDMPrevisto.Text) Then
                ' Switches to the first tab and pumps messages so TDMPrevisto is visible before
                ' the message and the focus move.
                TB1.SelectedIndex = 0 : Application.DoEvents()
                MsgBox(Funções.LoadString("F1901"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                TDMPrevisto.Focus()
                ValidarDadosOK = False
            End If

            If ValidarDadosOK AndAlso Not IsNumeric(TDMPrevisto.Text) Then
                TB1.SelectedIndex = 0 : Application.DoEvents()
                MsgBox(Funções.LoadString("F0693"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                TDMPrevisto.Focus()
                ValidarDadosOK = False
            End If


            If ValidarDadosOK Then
                ' The OT is identified by "type-code" when CBCodTipoOT has text (type A and code
                ' 17 give "A-17"). Otherwise CodOT.Tag is used.
                TDMOT = Funções.CalcularOTMobHH(If(String.IsNullOrEmpty(CBCodTipoOT.Text.Trim), CodOT.Tag, CBCodTipoOT.Text.Trim & "-" & CodOT.Text.Trim), -1)
                ' The planned total must strictly exceed the booked total. With 32 hours booked, a
                ' plan of 32 is rejected and a plan of 40 is accepted.
                If CDbl(TDMPrevisto.Text) <= TDMOT Then
                    MsgBox(Funções.LoadString("F4081"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    ValidarDadosOK = False
                End If
            End If
        End If

        If ValidarDadosOK Then
            ' Runs only when the lock checks passed. ValidarDados(False) adds the form's general
            ' validation before the dialog opens.
            If ValidarDados(False) Then

                Dim Registo As New RegMO
                With Registo
                    .Tag = "IncluirRegistoOT"
                    If Propriedades.OTDataRegistos = 0 Then
                        .Data.DateValue = DataInicio.DateValue
                        .HoraInicio.Text = HoraInicio.Text
                    End If

                    If CBBloquear.Checked Then
                        .OTBloqueada = True
                        ' Passes the remaining allowance to the dialog: with 40 planned and 32
                        ' booked, OTTDM is 8.
                        .OTTDM = CDbl(TDMPrevisto.Text) - TDMOT
                    End If

                    .CenCusto.Tag = CenCusto.Tag
                    .CenCusto.Text = CenCusto.Text
                    ' The dialog shows the composed code followed by the description, for example
                    ' "A-17 - Description".
                    .CodOT.Text = If(String.IsNullOrEmpty(CBCodTipoOT.Text.Trim), CodOT.Text.Trim, CBCodTipoOT.Text.Trim & "-" & CodOT.Text.Trim) & " - " & DescricaoOT.Text
                    .CodOT.Tag = CodOT.Tag
                    .EstadoOT.Text = EstadoOT.Text
                    .CodObjecto.Tag = CodObjecto.Tag
                    .CodObjecto.Text = CodObjecto.Text
                    .CodSistema = CodSistema.Tag
                    .CodCenCusto.Tag = CodCenCusto.Tag
                    .CodCenCusto.Text = CodCenCusto.Text
                    .ShowDialog()
                End With
                Registo = Nothing
                If RegAlterado Then
                    If Alterar Then
                        Aplicar.Enabled = True
                    End If
                    ' A new labour line changes cost, times and possibly the OT state, so all
                    ' three are recomputed before ParamAuto is set.
                    CalcularCustoRegMaoObra()
                    CalcularTempos()
                    VerificarEstadoOT()
                    ParamAuto = True
                    RegAlterado = False
                End If
            End If
        End If
        Funções.RedimListView(LVRMaoObra)
        LVRMaoObra.Select()
        LVRMaoObra.Focus()
    End Sub

    ''' <summary>
    ''' Same flow as the labour entry but without the lock check. RegArt also receives EstadoOT.Tag,
    ''' and only material costs are recalculated afterwards.
    ''' </summary>
    Public Sub IncluirRegMaterial()
        If ValidarDados(False) Then
            Dim Registo As New RegArt
            With Registo
                .Tag = "IncluirRegistoOT"
                If Propriedades.OTDataRegistos = 0 Then
                    .Data.DateValue = DataInicio.DateValue
                    .Hora.Text = HoraInicio.Text
                End If
                .CenCusto.Tag = CenCusto.Tag
                .CenCusto.Text = CenCusto.Text
                .CodOT.Text = If(String.IsNullOrEmpty(CBCodTipoOT.Text.Trim), CodOT.Text.Trim, CBCodTipoOT.Text.Trim & "-" & CodOT.Text.Trim) & " - " & DescricaoOT.Text
                .CodOT.Tag = CodOT.Tag
                .EstadoOT.Tag = EstadoOT.Tag
                .EstadoOT.Text = EstadoOT.Text
                .CodObjecto.Tag = CodObjecto.Tag
                .CodObjecto.Text = CodObjecto.Text
                .CodSistema = CodSistema.Tag
                .CodCenCusto.Tag = CodCenCusto.Tag
                .CodCenCusto.Text = CodCenCusto.Text
                .ShowDialog()
            End With
            Registo = Nothing
            If RegAlterado Then
                If Alterar Then
                    Aplicar.Enabled = True
                End If
                CalcularCustoRegMateriais()
                ParamAuto = True
                RegAlterado = False
            End If
        End If
        Funções.RedimListView(LVRMateriais)
        LVRMateriais.Select()
        LVRMateriais.Focus()
    End Sub

    ''' <summary>
    ''' Same flow for other costs. RegOutro is seeded with the start date only, not a time.
    ''' </summary>
    Public Sub IncluirRegOutros()
        If ValidarDados(False) Then
            Dim Registo As New RegOutro
            With Registo
                .Tag = "IncluirRegistoOT"
                If Propriedades.OTDataRegistos = 0 Then
                    .Data.DateValue = DataInicio.DateValue
                End If
                .CenCusto.Tag = CenCusto.Tag
                .CenCusto.Text = CenCusto.Text
                .CodOT.Text = If(String.IsNullOrEmpty(CBCodTipoOT.Text.Trim), CodOT.Text.Trim, CBCodTipoOT.Text.Trim & "-" & CodOT.Text.Trim) & " - " & DescricaoOT.Text
                .CodOT.Tag = CodOT.Tag
                .EstadoOT.Text = EstadoOT.Text
                .CodObjecto.Tag = CodObjecto.Tag
                .CodObjecto.Text = CodObjecto.Text
                .CodSistema = CodSistema.Tag
                .CodCenCusto.Tag = CodCenCusto.Tag
                .CodCenCusto.Text = CodCenCusto.Text
                .ShowDialog()
            End With
            Registo = Nothing
            If RegAlterado Then
                If Alterar Then
                    Aplicar.Enabled = True
                End If
                CalcularCustoRegOutros()
                ParamAuto = True
                RegAlterado = False
            End If
        End If
        Funções.RedimListView(LVROutros)
        LVROutros.Select()
        LVROutros.Focus()
    End Sub

    ''' <summary>
    ''' Adds reading points chosen in the shared Principal.PontosLeituraObj dialog, which is first
    ''' filtered to the OT's object. Each new point becomes a "Leituras" row.
    ''' </summary>
    Public Sub IncluirRegPontoLeitura()

        Dim CodTar As Integer = -1
        ' Remembers the current selection before the dialog opens, so it can be restored after new
        ' items are appended.
        Dim LVIS As ListViewItem = If(LVPontosLeitura.SelectedItems.Count <> 0, LVPontosLeitura.SelectedItems(0), Nothing)
        Dim Parameters(3) As Functions.Param

        With Principal.PontosLeituraObj
            .CodObjecto = CodObjecto.Tag
            If .ShowDialog = DialogResult.OK Then

                For Each LVI As ListViewItem In .LVParam.SelectedItems

                    Dim LVIP As New ListViewItem

                    ' Points already in the list are matched by exact text and skipped, so
                    ' selecting them again inserts nothing.
                    LVIP = LVPontosLeitura.FindItemWithText(LVI.Text, False, 0, False)
                    If LVIP Is Nothing Then
                        ' A fresh code is taken for each point. It is stored both in the row's
                        ' UltPonto_ field and in the new item's Tag. The same Parameters array is
                        ' reused, with all four entries overwritten on each pass.
                        CodTar = Funções.CalcularCódigoLeitura()
                        With Parameters(0)
                            .Campo = "UltPonto_"
                            .Tipo = DbType.Double
                            .Valor = CodTar
                        End With

                        With Parameters(1)
                            .Campo = "CodOrdClb"
                            .Tipo = DbType.String
                            .Valor = CodOT.Tag
                        End With

                        With Parameters(2)
                            .Campo = "CodObjeto"
                            .Tipo = DbType.String
                            .Valor = CodObjecto.Tag
                        End With

                        With Parameters(3)
                            .Campo = "CodPonto_"
                            .Tipo = DbType.String
                            .Valor = LVI.Tag
                        End With

                        If Funções.BDInserir("Leituras", Parameters) Then
                            LVIP = New ListViewItem
                            LVIP.Tag = CodTar
                            LVIP.Text = LVI.Text
                            ' Copies the first three subitems from the dialog's row. The three
                            ' empty columns are placeholders for values that are not known yet.
                            LVIP.SubItems.Add(LVI.SubItems(1).Text)
                            LVIP.SubItems.Add(LVI.SubItems(2).Text)
                            LVIP.SubItems.Add(LVI.SubItems(3).Text)
                            LVIP.SubItems.Add("")
                            LVIP.SubItems.Add("")
                            LVIP.SubItems.Add("")
                            LVIP.ImageIndex = 0
                            LVPontosLeitura.Items.Add(LVIP)

                            If Alterar Then
                                Aplicar.Enabled = True
                            End If
                        End If
                    End If

                Next
            End If
        End With

        With LVPontosLeitura
            If LVIS IsNot Nothing Then
                ' Reselects the previously selected item by its text. With no earlier selection,
                ' the first item is selected if the list is not empty.
                .Items(.FindItemWithText(LVIS.Text).Index).Focused = True
                .Items(.FindItemWithText(LVIS.Text).Index).Selected = True
                .Items(.FindItemWithText(LVIS.Text).Index).EnsureVisible()
            Else
                If .Items.Count <> 0 Then
                    .Items(0).Focused = True
                    .Items(0).Selected = True
                    .Items(0).EnsureVisible()
                End If
            End If
            .Select()
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Opens RegPrep for a new preparation, identified by the composed "type-code" or by CodOT.Tag.
    ''' </summary>
    Public Sub IncluirRegPrep()
        Dim Registo As New RegPrep
        With Registo
            .Tag = "IncluirPrepOT"
            .CodOT = If(String.IsNullOrEmpty(CBCodTipoOT.Text.Trim), CodOT.Tag, CBCodTipoOT.Text.Trim & "-" & CodOT.Text.Trim)
            .ShowDialog()
        End With
        Registo = Nothing

        If RegAlterado Then
            ' A preparation can change the count, planned data, documents, TDM and planned costs,
            ' so all of these are reloaded or recomputed. Aplicar is enabled here without checking
            ' Alterar.
            ActualizarNroPreparacoes()
            CarregarOTPrev()
            CarregarOTDocs()
            CalcularTDM()
            CalcularCustoPrvMaoObra()
            CalcularCustoPrvMateriais()
            CalcularCustoPrvOutros()
            Aplicar.Enabled = True
            RegAlterado = False
        End If

        ' The task combo is shown only when at least one preparation exists.
        CBTarefas.Visible = If(LVPreparacoes.Items.Count = 0, False, True)

        LVPreparacoes.Select()
        LVPreparacoes.Focus()
    End Sub

End Class
