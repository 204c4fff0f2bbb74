' Runs the record actions of the equipment form: renaming an object's code across the database,
' preparing a copy of the selected object, and filling fields from lookup dialogs. Each lookup
' dialog is reached through Principal and can be preset from the field's current Tag. On OK the
' chosen code is written back to a Tag or a registry field, and the matching Carregar routine then
' loads the rest of the data. File and image selection may copy the chosen file into the
' configured folder under a free name before the form records its path and enables Aplicar.
' SeleccionarNode restyles an object's node in a tree, and SeleccionarTabulador switches the
' visible panel group.
Partial Public Class RegEquipamento
    Inherits System.Windows.Forms.Form

#Region "Recodificar Objecto"

    ''' <summary>
    ''' Moves every reference from the old code, held in Objecto, to the new one in CodObjecto.Text,
    ''' one BDActualizar call per table and column. Objecto must still hold the old code when this
    ''' runs.
    ''' </summary>
    Public Sub RecodificarObjecto()

        ' Holds the filter for each update. It is rebuilt whenever the column being renamed
        ' changes.
        Dim SqlWhere As String

        ' A single parameter that carries the column being set and its new value. Campo is changed
        ' together with the filter, so each column is set to the new code and filtered on the old
        ' one.
        Dim Param(0) As ObsaRen.Functions.Param

        SqlWhere = "CodObjeto = '" & Funcoes.FixString(Objecto) & "'"
        Param(0).Campo = "CodObjeto" : Param(0).Tipo = DbType.String : Param(0).Valor = CodObjecto.Text

        With Funcoes
            .BDActualizar("NotasObjectos", Param, SqlWhere)
            .BDActualizar("AuxPeca", Param, SqlWhere)
            .BDActualizar("Cadap", Param, SqlWhere)
            .BDActualizar("Calibra", Param, SqlWhere)
            .BDActualizar("CalibraRot", Param, SqlWhere)
            .BDActualizar("FerrOT", Param, SqlWhere)
            .BDActualizar("DocsAuto", Param, SqlWhere)
            .BDActualizar("Fichas", Param, SqlWhere)
            .BDActualizar("Indisponibilidades", Param, SqlWhere)
            .BDActualizar("IndisponibilidadesTRQ", Param, SqlWhere)
            .BDActualizar("LinksFichas", Param, SqlWhere)
            .BDActualizar("PlanoTrab", Param, SqlWhere)
            .BDActualizar("PontosFicha", Param, SqlWhere)
            .BDActualizar("PrevisaoFicha", Param, SqlWhere)
            .BDActualizar("GestEngContador", Param, SqlWhere)
            .BDActualizar("Indicadores", Param, SqlWhere)
            .BDActualizar("PTs", Param, SqlWhere)
            .BDActualizar("TempoFunc", Param, SqlWhere)
            .BDActualizar("TempoReq", Param, SqlWhere)
            .BDActualizar("UnidadeVal", Param, SqlWhere)
            .BDActualizar("MoviObj", Param, SqlWhere)
            .BDActualizar("Leituras", Param, SqlWhere)
            .BDActualizar("PontosObj", Param, SqlWhere)
            .BDActualizar("ReqEncItem", Param, SqlWhere)
            .BDActualizar("ReqEncItemConsul", Param, SqlWhere)
            .BDActualizar("Req_Saida", Param, SqlWhere)
            .BDActualizar("ItReqCompra", Param, SqlWhere)
            .BDActualizar("LogAudit", Param, SqlWhere)
            .BDActualizar("ContratosObj", Param, SqlWhere)
            .BDActualizar("R2DFichaObjetoTarefa", Param, SqlWhere)
            .BDActualizar("R2DObjetoPontos", Param, SqlWhere)
            ' AnalisesInd is filtered through a subquery. Only rows whose UltAnlInd appears among
            ' Analises rows with DesAnlInd = 2 are changed, and only when CodEntInd matches the
            ' old code.
            SqlWhere = "SELECT UltAnlInd FROM Analises WHERE DesAnlInd = 2"
            SqlWhere = "UltAnlInd IN (" & SqlWhere & ") AND CodEntInd = '" & Funcoes.FixString(Objecto) & "'"
            Param(0).Campo = "CodEntInd" : Param(0).Tipo = DbType.String : Param(0).Valor = CodObjecto.Text
            .BDActualizar("AnalisesInd", Param, SqlWhere)
            ' TempoFunc was already updated on CodObjeto. This second pass covers its CodObjRef
            ' column.
            SqlWhere = "CodObjRef = '" & Funcoes.FixString(Objecto) & "'"
            Param(0).Campo = "CodObjRef" : Param(0).Tipo = DbType.String : Param(0).Valor = CodObjecto.Text
            .BDActualizar("TempoFunc", Param, SqlWhere)
            ' Child objects in Objectos and MoviObj point at the old code through CodPaiObj, so
            ' they are moved to the new parent code.
            SqlWhere = "CodPaiObj = '" & Funcoes.FixString(Objecto) & "'"
            Param(0).Campo = "CodPaiObj" : Param(0).Tipo = DbType.String : Param(0).Valor = CodObjecto.Text
            .BDActualizar("Objectos", Param, SqlWhere)
            .BDActualizar("MoviObj", Param, SqlWhere)
            ' The last pass moves the CodConObj references in Objectos.
            SqlWhere = "CodConObj = '" & Funcoes.FixString(Objecto) & "'"
            Param(0).Campo = "CodConObj" : Param(0).Tipo = DbType.String : Param(0).Valor = CodObjecto.Text
            .BDActualizar("Objectos", Param, SqlWhere)
        End With

        ' Objecto takes the new code only after every update, because each filter above is built
        ' from the old value.
        Objecto = CodObjecto.Text.Trim

    End Sub

#End Region

#Region "Repetir Objecto"

    ''' <summary>
    ''' Loads the object selected in the main window as a template for a new record. It then
    ''' regenerates its codes and clears the fields that belong to the source object only.
    ''' </summary>
    Public Sub RepetirObjecto()

        ' The source depends on the main window's view mode: the first selected list item's text,
        ' or the selected tree node's Tag. In any other mode Objecto is left as it was before
        ' LerObjecto. Each branch expects a selection to exist.
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            Objecto = Principal.ListView.SelectedItems(0).Text
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            Objecto = CStr(Principal.TVObj.SelectedNode.Tag)
        End If
        LerObjecto()

        ' With a type code, a new structure code is calculated for it and joined to the type with
        ' a hyphen. For example, type "BOM" with structure "0005" gives "BOM-0005". Without a type
        ' code both fields are emptied.
        If CodTipoObjecto.Tag <> "" Then
            CodEstrutura.Text = Funcoes.CalcularCódigoObjecto(CodTipoObjecto.Tag)
            CodObjecto01.Text = CodTipoObjecto.Tag & "-" & CodEstrutura.Text

            ' CodObjecto receives the generated code only when RBCod01 is checked. Otherwise the
            ' code entered by the user is kept.
            If RBCod01.Checked Then
                CodObjecto.Text = CodObjecto01.Text
            End If
        Else
            CodEstrutura.Text = ""
            CodObjecto01.Text = ""
            If RBCod01.Checked Then CodObjecto.Text = ""
        End If

        ' FMD is reset to zero only when CBCalcRegistos is checked. The last-record date, value
        ' and partial value are always cleared.
        If CBCalcRegistos.Checked Then
            FMD.Text = CDbl(0).ToDecimal()
        End If
        DataUltRegisto.Text = ""
        UltRegisto.Text = ""
        RegParcial.Text = ""

        ' Both buttons start disabled for the copy.
        Reiniciar.Enabled = False : Aplicar.Enabled = False

    End Sub

#End Region

#Region "Prepara Selecção para Inserir Parâmetros nos Objectos"

#Region "Centro de Custo"

    ''' <summary>
    ''' Opens the cost-centre tree as a single-choice filter dialog, preset to the current cost
    ''' centre when there is one. The chosen node's Tag goes into RegCentroCusto.CodCenCusto, not
    ''' into CodCenCusto.Tag, and then CarregarCentroCusto runs.
    ''' </summary>
    Public Sub SeleccionarCentroCusto()

        With Principal.SelCentrosCusto

            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False

            If CodCenCusto.Tag <> "" Then
                .Nível1 = CodCenCusto.Tag
            End If

            If .ShowDialog() = DialogResult.OK Then

                RegCentroCusto.CodCenCusto = CType(DirectCast(.TVParam, TreeView).SelectedNode.Tag, String)
                CarregarCentroCusto()

            End If

        End With

    End Sub

#End Region

#Region "Cliente"

    ''' <summary>
    ''' Opens the client list for a single choice. On OK the first selected item's text becomes
    ''' RegCliente.CodCliente before CarregarCliente runs.
    ''' </summary>
    Public Sub SeleccionarCliente()

        With Principal.SelCliente

            .Filtro = True
            .MultiCliente = False
            .Parametrização = False

            ' The dialog's preset item is taken from CodCenCusto.Tag.
            If CodCenCusto.Tag <> "" Then
                .Item = CodCenCusto.Tag
            End If

            If .ShowDialog() = DialogResult.OK Then

                RegCliente.CodCliente = DirectCast(.LVParam, ListView).SelectedItems(0).Text
                CarregarCliente()

            End If

        End With

    End Sub

#End Region

#Region "Combustivel"

    ''' <summary>
    ''' Opens the article list for a single choice and stores the selected item's Tag, not its text,
    ''' in CodCombustivel.Tag before loading the fuel.
    ''' </summary>
    Public Sub SeleccionarCombustivel()

        With Principal.SelArtigos

            .MultiArtigos = False
            ' The work-order code and the dialog's object fields are cleared first, since the
            ' dialog is reached through Principal and may keep values from an earlier use.
            .CodigoOT = ""
            .CodObjecto.Tag = ""
            .CodObjecto.Text = ""

            If .ShowDialog() = DialogResult.OK Then

                CodCombustivel.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Tag
                CarregarCombustivel()

            End If

        End With

    End Sub

#End Region

#Region "Família"

    ''' <summary>
    ''' Single-choice family list, preset to the current family. The chosen item's text becomes
    ''' CodFamilia.Tag for CarregarFamilia.
    ''' </summary>
    Public Sub SeleccionarFamilia()

        With Principal.SelFamílias

            .Parametrização = False

            If CodFamilia.Tag <> "" Then
                .Item = CodFamilia.Tag
            End If

            If .ShowDialog() = DialogResult.OK Then

                CodFamilia.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text
                CarregarFamilia()

            End If

        End With

    End Sub

#End Region

#Region "Ficheiro"

    ''' <summary>
    ''' Lets the user pick any file as the object's document. The path is stored in Ficheiro and
    ''' Aplicar is enabled only when a path is accepted. When CopiarDocumentos is set, files from
    ''' outside the documents folder are copied into it, and a missing folder stops the operation
    ''' with message F2967.
    ''' </summary>
    Public Sub SeleccionarFicheiro()

        Dim NomeFicheiro As String = String.Empty
        Dim OpenFDB As New OpenFileDialog
        ' Counts the numeric suffix tried for a free name in the copy loop.
        Dim CodRep As Int32 = 0

        With OpenFDB
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            .Filter = Funcoes.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funcoes.LoadString("F0867")
            If .ShowDialog = DialogResult.OK Then
                If Ficheiros.CopiarDocumentos Then
                    If System.IO.Directory.Exists(Ficheiros.PastaDocumentos) Then
                        ' The name the file would have inside the documents folder is checked
                        ' first. Over 255 characters gives message F1015, and an apostrophe gives
                        ' message F1422.
                        NomeFicheiro = Ficheiros.PastaDocumentos & "\" & System.IO.Path.GetFileName(.FileName)
                        If NomeFicheiro.Length > 255 Then
                            MsgBox(Funcoes.LoadString("F1015"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                        ElseIf NomeFicheiro.Contains("'") Then
                            MsgBox(Funcoes.LoadString("F1422"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                        Else
                            ' A file already inside
                            ' PastaDocumentos, or any of its subfolders, is stored with its own
                            ' path and is not copied.
                            If Not Ficheiros.NaPastaDocumentos(.FileName) Then
                                NomeFicheiro = Ficheiros.PastaDocumentos & "\" & System.IO.Path.GetFileName(.FileName)
                                ' When the target equals the source path, nothing is copied and
                                ' the source path is used directly.
                                If NomeFicheiro <> .FileName Then
                                    Dim FilenameNew As String
                                    Dim FilenameExt As String
                                    ' Adds _1, _2 and so on until no file with that name exists.
                                    ' The suffix is always appended to the original base name, so
                                    ' suffixes never pile up. For example, if "relatorio.pdf" and
                                    ' "relatorio_1.pdf" both exist, the copy becomes
                                    ' "relatorio_2.pdf".
                                    Do While System.IO.File.Exists(NomeFicheiro)
                                        FilenameNew = System.IO.Path.GetFileNameWithoutExtension(.FileName)
                                        CodRep += 1
                                        FilenameNew = FilenameNew & "_" & CodRep
                                        FilenameExt = System.IO.Path.GetExtension(.FileName)
                                        NomeFicheiro = Ficheiros.PastaDocumentos & "\" & FilenameNew & FilenameExt
                                    Loop
                                    ' The suffix can push the name past 255 characters. In that
                                    ' case no copy is made and no message is shown.
                                    If NomeFicheiro.Length <= 255 Then
                                        Me.Cursor = Cursors.WaitCursor
                                        ' The wait cursor is shown and the thread pauses for 200
                                        ' ms before the copy.
                                        Threading.Thread.Sleep(200)
                                        Try
                                            System.IO.File.Copy(.FileName, NomeFicheiro)
                                            Ficheiro.Text = NomeFicheiro
                                            Aplicar.Enabled = True
                                        Catch ex As Exception
                                            ' A failed copy is reported with the exception message
                                            ' in the ObsaRen.Erro dialog. Ficheiro keeps its
                                            ' previous value.
                                            With New ObsaRen.Erro
                                                .Produto = Principal.Produto
                                                .CodErro.Text = ex.Message
                                                .ShowDialog()
                                            End With
                                        End Try
                                        Me.Cursor = Cursors.Default
                                        ' Pending window messages are processed after the cursor
                                        ' is restored.
                                        Application.DoEvents()
                                    End If
                                Else
                                    Ficheiro.Text = .FileName
                                    Aplicar.Enabled = True
                                End If
                            ' A file kept in place is stored by its own full path, so the length
                            ' and apostrophe checks are repeated on that path.
                            ElseIf .FileName.Length > 255 Then
                                MsgBox(Funcoes.LoadString("F1015"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                            ElseIf .FileName.Contains("'") Then
                                MsgBox(Funcoes.LoadString("F1422"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                            Else
                                Ficheiro.Text = .FileName
                                Aplicar.Enabled = True
                            End If
                        End If
                    Else
                        MsgBox(Funcoes.LoadString("F2967"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                    End If
                Else
                    ' Without copying, the chosen path itself must pass the length and apostrophe
                    ' checks.
                    If .FileName.Length > 255 Then
                        MsgBox(Funcoes.LoadString("F1015"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                    ElseIf .FileName.Contains("'") Then
                        MsgBox(Funcoes.LoadString("F1422"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                    Else
                        Ficheiro.Text = .FileName
                        Aplicar.Enabled = True
                    End If
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Works like SeleccionarFicheiro, but for images in PastaImagens under CopiarImagens. An
    ''' accepted path goes to Figura and to both picture controls through ImageLocation.
    ''' </summary>
    Public Sub SeleccionarFigura()

        Dim NomeFicheiro As String = String.Empty
        Dim OpenFDB As New OpenFileDialog
        Dim CodRep As Int32 = 0

        With OpenFDB
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            .Filter = Funcoes.LoadString("F0512") & " (*.jpg, *.gif, *.bmp, *.png, *.tif, *.wmf)|*.jpg;*.jpeg;*.gif;*.bmp;*.png;*.tif;*.tiff;*.wmf"
            .Multiselect = False
            .Title = Funcoes.LoadString("F0865")
            If .ShowDialog = DialogResult.OK Then
                If Ficheiros.CopiarImagens Then
                    If System.IO.Directory.Exists(Ficheiros.PastaImagens) Then
                        NomeFicheiro = Ficheiros.PastaImagens & "\" & System.IO.Path.GetFileName(.FileName)
                        If NomeFicheiro.Length > 255 Then
                            MsgBox(Funcoes.LoadString("F1015"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                        ElseIf NomeFicheiro.Contains("'") Then
                            MsgBox(Funcoes.LoadString("F1422"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                        Else
                            ' Only a file directly in PastaImagens is kept in place. The check
                            ' compares directory names, ignoring case and trailing backslashes, so
                            ' an image in a subfolder is still copied.
                            If Not String.Equals(System.IO.Path.GetDirectoryName(.FileName).TrimEnd("\"c), Ficheiros.PastaImagens.TrimEnd("\"c), StringComparison.OrdinalIgnoreCase) Then
                                NomeFicheiro = Ficheiros.PastaImagens & "\" & System.IO.Path.GetFileName(.FileName)
                                If NomeFicheiro <> .FileName Then
                                    Dim FilenameNew As String
                                    Dim FilenameExt As String
                                    ' The same free-name search as for documents: the original
                                    ' base name plus _1, _2 and so on, until no file of that name
                                    ' exists.
                                    Do While System.IO.File.Exists(NomeFicheiro)
                                        FilenameNew = System.IO.Path.GetFileNameWithoutExtension(.FileName)
                                        CodRep += 1
                                        FilenameNew = FilenameNew & "_" & CodRep
                                        FilenameExt = System.IO.Path.GetExtension(.FileName)
                                        NomeFicheiro = Ficheiros.PastaImagens & "\" & FilenameNew & FilenameExt
                                    Loop
                                    If NomeFicheiro.Length <= 255 Then
                                        Me.Cursor = Cursors.WaitCursor
                                        Threading.Thread.Sleep(200)
                                        Try
                                            System.IO.File.Copy(.FileName, NomeFicheiro)
                                            Figura.Text = NomeFicheiro
                                            Imagem.ImageLocation = NomeFicheiro
                                            PBImagem.ImageLocation = NomeFicheiro
                                            Aplicar.Enabled = True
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
                                    Figura.Text = .FileName
                                    Imagem.ImageLocation = .FileName
                                    PBImagem.ImageLocation = .FileName
                                    Aplicar.Enabled = True
                                End If
                            Else
                                Figura.Text = .FileName
                                Imagem.ImageLocation = .FileName
                                PBImagem.ImageLocation = .FileName
                                Aplicar.Enabled = True
                            End If
                        End If
                    Else
                        MsgBox(Funcoes.LoadString("F2967"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                    End If
                Else
                    If .FileName.Length > 255 Then
                        MsgBox(Funcoes.LoadString("F1015"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                    ElseIf .FileName.Contains("'") Then
                        MsgBox(Funcoes.LoadString("F1422"), vbOKOnly + vbExclamation, Funcoes.LoadString("F0020"))
                    Else
                        Figura.Text = .FileName
                        Imagem.ImageLocation = .FileName
                        PBImagem.ImageLocation = .FileName
                        Aplicar.Enabled = True
                    End If
                End If
            End If
        End With

    End Sub

#End Region

#Region "Fornecedor"

    ''' <summary>
    ''' Single-choice supplier list, preset to the current supplier. The chosen text becomes
    ''' CodFornecedor.Tag.
    ''' </summary>
    Public Sub SeleccionarFornecedor()

        With Principal.SelFornecedor

            .MultiFornecedor = False
            .Parametrização = False

            If CodFornecedor.Tag <> "" Then
                .Item = CodFornecedor.Tag
            End If

            If .ShowDialog() = DialogResult.OK Then

                CodFornecedor.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text
                CarregarFornecedor()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Uses the same supplier dialog as SeleccionarFornecedor, but presets from and writes back to
    ''' the warranty supplier field and its loader.
    ''' </summary>
    Public Sub SeleccionarFornecedorGarantia()

        With Principal.SelFornecedor

            .MultiFornecedor = False
            .Parametrização = False

            If CodFornecedorGarantia.Tag <> "" Then
                .Item = CodFornecedorGarantia.Tag
            End If

            If .ShowDialog() = DialogResult.OK Then

                CodFornecedorGarantia.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text
                CarregarFornecedorGarantia()

            End If

        End With

    End Sub

    ''' <summary>
    ''' Uses the same supplier dialog again for the maintenance supplier field and its loader.
    ''' </summary>
    Public Sub SeleccionarFornecedorManutencaoo()

        With Principal.SelFornecedor

            .MultiFornecedor = False
            .Parametrização = False

            If CodFornecedorManutencao.Tag <> "" Then
                .Item = CodFornecedorManutencao.Tag
            End If

            If .ShowDialog() = DialogResult.OK Then

                CodFornecedorManutencao.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text
                CarregarFornecedorManutencao()

            End If

        End With

    End Sub

#End Region

#Region "Localização"

    ''' <summary>
    ''' Single-choice location tree, preset to the current location at Nível1. The chosen node's Tag
    ''' becomes CodLocal.Tag.
    ''' </summary>
    Public Sub SeleccionarLocalizacao()

        With Principal.SelLocalizacoes

            .MultiLocalizacoes = False
            .Parametrização = False

            If CodLocal.Tag <> "" Then
                .Nível1 = CodLocal.Tag
            End If

            If .ShowDialog() = DialogResult.OK Then

                CodLocal.Tag = DirectCast(.TVParam, TreeView).SelectedNode.Tag
                CarregarLocalizacao()

            End If

        End With

    End Sub

#End Region

#Region "Selecção do Node"

    ''' <summary>
    ''' Walks the tree depth-first and restyles each node whose Tag equals CodObjecto. Nodes below a
    ''' matching node are not visited, but other branches still are, so every such match is updated.
    ''' </summary>
    Public Sub SeleccionarNode(ByVal Node As TreeNode, ByVal CodObjecto As String, ByVal EstadoObj As Boolean, ByVal Indisponivel As Boolean, ByVal Manutencao As Boolean)

        Dim Child As TreeNode
        If Node.Tag = CodObjecto Then
            ' When EstadoObj is true, the node turns gray with image 11 and the other flags are
            ' ignored. Otherwise images are chosen by the flags: both set gives 45, Indisponivel
            ' only gives 10, Manutencao only gives 44, neither gives 9.
            If Not EstadoObj Then
                Node.ForeColor = SystemColors.WindowText
                If Indisponivel Then
                    If Manutencao Then
                        Node.ImageIndex = 45
                        Node.SelectedImageIndex = 45
                    Else
                        Node.ImageIndex = 10
                        Node.SelectedImageIndex = 10
                    End If
                Else
                    If Manutencao Then
                        Node.ImageIndex = 44
                        Node.SelectedImageIndex = 44
                    Else
                        Node.ImageIndex = 9
                        Node.SelectedImageIndex = 9
                    End If
                End If
            Else
                Node.ForeColor = Color.Gray
                Node.ImageIndex = 11
                Node.SelectedImageIndex = 11
            End If
        Else
            For Each Child In Node.Nodes
                SeleccionarNode(Child, CodObjecto, EstadoObj, Indisponivel, Manutencao)
            Next
        End If

    End Sub

#End Region

#Region "Contador"

    ''' <summary>
    ''' Single-choice object list for the counter object. The chosen text becomes
    ''' CodObjContador.Tag. No preset is given.
    ''' </summary>
    Public Sub SeleccionarObjectoContador()

        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog() = DialogResult.OK Then
                CodObjContador.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text
                CarregarObjectoContador()
            End If
        End With

    End Sub

#End Region

#Region "Objecto Pai"

    ''' <summary>
    ''' Single-choice object list for the parent object. The chosen text becomes CodPai.Tag before
    ''' CarregarObjectoPai runs.
    ''' </summary>
    Public Sub SeleccionarObjectoPai()

        With Principal.SelObjectos
            .MultiObjectos = False
            If .ShowDialog() = DialogResult.OK Then
                CodPai.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text
                CarregarObjectoPai()
            End If
        End With

    End Sub

#End Region

#Region "Responsável"

    ''' <summary>
    ''' Single-choice employee list. The chosen text becomes CodResponsavel.Tag for
    ''' CarregarResponsavel.
    ''' </summary>
    Public Sub SeleccionarResponsavel()

        With Principal.SelFuncionarios

            .MultiFuncionarios = False

            If .ShowDialog() = DialogResult.OK Then

                CodResponsavel.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text
                CarregarResponsavel()

            End If

        End With

    End Sub

#End Region

#Region "Sistema"

    ''' <summary>
    ''' Single-choice system tree used as a filter, preset to the current system. The chosen node's
    ''' Tag becomes CodSistema.Tag.
    ''' </summary>
    Public Sub SeleccionarSistema()

        With Principal.SelSistemas

            .Filtro = True
            .MultiSistemas = False
            .Parametrização = False

            If CodSistema.Tag <> "" Then
                .Nível1 = CodSistema.Tag
            End If

            If .ShowDialog() = DialogResult.OK Then

                CodSistema.Tag = DirectCast(.TVParam, TreeView).SelectedNode.Tag
                CarregarSistema()

            End If

        End With

    End Sub

#End Region

#Region "Tabulador"

    ''' <summary>
    ''' Shows only the panel group whose name matches Tabulador and colours its label RoyalBlue.
    ''' Every other group is hidden and reset to ControlText, so an unknown name hides all six
    ''' groups.
    ''' </summary>
    Public Sub SeleccionarTabulador(ByVal Tabulador As String)

        TBLIdentificacao.Visible = (Tabulador = "Identificacao")
        LBIdentificacao.ForeColor = If(Tabulador = "Identificacao", Color.RoyalBlue, SystemColors.ControlText)
        TBLFigura.Visible = (Tabulador = "Figura")
        LBFigura.ForeColor = If(Tabulador = "Figura", Color.RoyalBlue, SystemColors.ControlText)
        TBLCaracteristicas.Visible = (Tabulador = "Caracteristicas")
        LBCaracteristicas.ForeColor = If(Tabulador = "Caracteristicas", Color.RoyalBlue, SystemColors.ControlText)
        TBLDadosOperacionais.Visible = (Tabulador = "DadosOperacionais")
        LBDadosOperacionais.ForeColor = If(Tabulador = "DadosOperacionais", Color.RoyalBlue, SystemColors.ControlText)
        TBLInfoComplementares.Visible = (Tabulador = "InfoComplementares")
        LBInfoComplementares.ForeColor = If(Tabulador = "InfoComplementares", Color.RoyalBlue, SystemColors.ControlText)
        TBLNotas.Visible = (Tabulador = "Notas")
        LBNotas.ForeColor = If(Tabulador = "Notas", Color.RoyalBlue, SystemColors.ControlText)

        ' The scrolling panel is returned to the top, using both its vertical scroll value and its
        ' AutoScrollPosition.
        Panel1.VerticalScroll.Value = 0
        Panel1.AutoScrollPosition = New Point(0, 0)

        ' On the notes tab, focus returns to whichever control's name SCNotas.Tag holds. If it
        ' holds neither name, focus goes to the note list.
        If Tabulador = "Notas" Then
            If SCNotas.Tag = LVNotas.Name Then
                LVNotas.Select()
                LVNotas.Focus()
            ElseIf SCNotas.Tag = DscNota.Name Then
                DscNota.Focus()
                DscNota.Select()
            Else
                LVNotas.Select()
                LVNotas.Focus()
            End If
        End If

    End Sub

#End Region

#Region "Tipo Objecto"

    ''' <summary>
    ''' Single-choice object-type list, preset to the current type. The chosen text becomes
    ''' CodTipoObjecto.Tag, which RepetirObjecto uses to generate new codes.
    ''' </summary>
    Public Sub SeleccionarTipoObjecto()

        With Principal.SelTiposObjectos

            .Parametrização = False

            If CodTipoObjecto.Tag <> "" Then
                .Item = CodTipoObjecto.Tag
            End If

            If .ShowDialog() = DialogResult.OK Then

                CodTipoObjecto.Tag = DirectCast(.LVParam, ListView).SelectedItems(0).Text
                CarregarTipoObjecto()

            End If

        End With

    End Sub

#End Region

#End Region

End Class
