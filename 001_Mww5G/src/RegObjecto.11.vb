' Handles an object record form: it renames an object's code throughout the database, prepares the
' form to register a copy of the selected object, and lets the user pick related records and
' attach a document or picture. Me.Objecto holds the current object code, and the control Tags (or
' the RegCentroCusto/RegCliente members) hold the codes chosen in picker dialogs, which the
' matching Carregar* method then loads. Each picker follows the same pattern: configure a selector
' form taken from Principal, pre-select the current value, and on OK store the picked code and
' reload its description. The file and picture choosers validate the path and can copy the file
' into a configured folder, giving it a numbered name if one already exists.
Imports System.IO

Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form

#Region "Variaveis Globais"
#End Region

#Region "Recodificar Objecto"
    ''' <summary>
    ''' Renames the object: every condition filters on the old code still held in Me.Objecto, while
    ''' the single parameter carries the new code from CodObjecto.Text. For example, with Objecto
    ''' "A-1" and CodObjecto.Text "B-7", rows with CodObjeto = 'A-1' in each listed table get
    ''' CodObjeto = 'B-7'.
    ''' </summary>
    Sub RecodificarObjecto()
        ' One parameter slot is reused throughout; each section resets Campo so the column written
        ' is the same column the condition filters on.
        Dim Param(0) As ObsaRen.Functions.Param
        Dim Condição As String = String.Empty

        ' The old code goes into literal condition text through Funções.FixString, while the new
        ' value is passed as a typed DbType.String parameter.
        Condição = "CodObjeto = '" & Funções.FixString(Me.Objecto) & "'"
        Param(0).Campo = "CodObjeto"
        Param(0).Tipo = DbType.String
        Param(0).Valor = Me.CodObjecto.Text
        With Funções
            .BDActualizar("NotasObjectos", Param, Condição)
            .BDActualizar("AuxPeca", Param, Condição)
            .BDActualizar("Cadap", Param, Condição)
            .BDActualizar("Calibra", Param, Condição)
            .BDActualizar("CalibraRot", Param, Condição)
            .BDActualizar("FerrOT", Param, Condição)
            .BDActualizar("DocsAuto", Param, Condição)
            .BDActualizar("Fichas", Param, Condição)
            .BDActualizar("Indisponibilidades", Param, Condição)
            .BDActualizar("IndisponibilidadesTRQ", Param, Condição)
            .BDActualizar("LinksFichas", Param, Condição)
            .BDActualizar("PlanoTrab", Param, Condição)
            .BDActualizar("PontosFicha", Param, Condição)
            .BDActualizar("PrevisaoFicha", Param, Condição)
            .BDActualizar("GestEngContador", Param, Condição)
            .BDActualizar("Indicadores", Param, Condição)
            .BDActualizar("PTs", Param, Condição)
            .BDActualizar("TempoFunc", Param, Condição)
            .BDActualizar("TempoReq", Param, Condição)
            .BDActualizar("UnidadeVal", Param, Condição)
            .BDActualizar("MoviObj", Param, Condição)
            .BDActualizar("Leituras", Param, Condição)
            .BDActualizar("PontosObj", Param, Condição)
            .BDActualizar("ReqEncItem", Param, Condição)
            .BDActualizar("ReqEncItemConsul", Param, Condição)
            .BDActualizar("Req_Saida", Param, Condição)
            .BDActualizar("ItReqCompra", Param, Condição)
            .BDActualizar("LogAudit", Param, Condição)
            .BDActualizar("ContratosObj", Param, Condição)


            '*** AnalisesInd
            Condição = "SELECT UltAnlInd FROM Analises WHERE DesAnlInd = 2"
            ' Wraps the Analises subquery so only AnalisesInd rows whose UltAnlInd is returned by
            ' it and whose CodEntInd holds the old code are repointed.
            Condição = "UltAnlInd IN (" & Condição & ")" & " AND CodEntInd = '" & Funções.FixString(Me.Objecto) & "'"
            Param(0).Campo = "CodEntInd"
            Param(0).Tipo = DbType.String
            Param(0).Valor = Me.CodObjecto.Text
            .BDActualizar("AnalisesInd", Param, Condição)


            '*** TempoFunc
            Condição = "CodObjRef = '" & Funções.FixString(Me.Objecto) & "'"
            ' TempoFunc also refers to objects through CodObjRef, so those references are renamed
            ' in a separate pass.
            Param(0).Campo = "CodObjRef"
            Param(0).Tipo = DbType.String
            Param(0).Valor = Me.CodObjecto.Text
            .BDActualizar("TempoFunc", Param, Condição)
            '*** Objectos
            Condição = "CodPaiObj = '" & Funções.FixString(Me.Objecto) & "'"
            ' Child objects store their parent's code in CodPaiObj; repointing it keeps the
            ' hierarchy attached to the renamed object.
            Param(0).Campo = "CodPaiObj"
            Param(0).Tipo = DbType.String
            Param(0).Valor = Me.CodObjecto.Text
            .BDActualizar("Objectos", Param, Condição)
            '*** MoviObj
            .BDActualizar("MoviObj", Param, Condição)
            '*** Objectos
            Condição = "CodConObj = '" & Funções.FixString(Me.Objecto) & "'"
            ' A third kind of reference inside Objectos, the CodConObj column, is renamed with its
            ' own parameter and condition.
            Param(0).Campo = "CodConObj"
            Param(0).Tipo = DbType.String
            Param(0).Valor = Me.CodObjecto.Text
            .BDActualizar("Objectos", Param, Condição)
        End With

        ' Updated only after all tables, because every condition above must still match the old
        ' code; from here on the form works with the new code.
        Me.Objecto = Me.CodObjecto.Text.Trim
    End Sub

#End Region

#Region "Repetir Objecto"
    ''' <summary>
    ''' Loads the object selected in the main window and turns the form into a new copy of it. List
    ''' mode needs at least one selected item and tree mode a selected node, otherwise indexing
    ''' fails; in any other mode Me.Objecto keeps its value before LerObjecto runs.
    ''' </summary>
    Sub RepetirObjecto()
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            Me.Objecto = Principal.ListView.SelectedItems(0).Text
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            Me.Objecto = CType(Principal.TVObj.SelectedNode.Tag, String)
        End If

        LerObjecto()

        ' A new code is generated from the object type, e.g. type Tag "BOM" with a computed code
        ' of "0005" gives CodObjecto01 "BOM-0005". When Cod01 is checked, that automatic code also
        ' becomes the object code.
        If Me.CodTipoObjecto.Tag <> "" Then
            Me.CodEstrutura.Text = Funções.CalcularCódigoObjecto(CType(Me.CodTipoObjecto.Tag, String))
            Me.CodObjecto01.Text = Me.CodTipoObjecto.Tag & "-" & Me.CodEstrutura.Text
            If Me.Cod01.Checked Then Me.CodObjecto.Text = Me.CodObjecto01.Text
        Else
            Me.CodEstrutura.Text = ""
            Me.CodObjecto01.Text = ""
            If Me.Cod01.Checked Then Me.CodObjecto.Text = ""
        End If


        'Inicalizações
        If Me.CBCalcRegistos.Checked Then Me.FMD.Text = (0.0).ToDecimal()
        ' Clears the last-reading fields so the copy does not inherit them, and disables Reiniciar
        ' and Aplicar.
        Me.DataUltRegisto.DateValue = ""
        Me.UltRegisto.Text = ""
        Me.RegParcial.Text = ""
        Reiniciar.Enabled = False
        Aplicar.Enabled = False
    End Sub
#End Region

#Region "Seleccionar CentroCusto"
    ''' <summary>
    ''' Opens the cost-centre tree selector in single-selection mode, opening it at the current
    ''' centre when one is set. The chosen node's Tag becomes the code loaded by
    ''' CarregarCentroCusto.
    ''' </summary>
    Sub SeleccionarCentroCusto()
        Dim frm As Param1 = Principal.SelCentrosCusto
        frm.Filtro = True
        frm.MultiCentrosCusto = False
        frm.Parametrização = False
        If Me.CodCenCusto.Tag <> "" Then
            frm.Nível1 = CType(Me.CodCenCusto.Tag, String)
        End If
        If frm.ShowDialog = DialogResult.OK Then
            Me.RegCentroCusto.CodCenCusto = CType(CType(frm.TVParam, TreeView).SelectedNode.Tag, String)
            Me.CarregarCentroCusto()
        End If
        ' Clears only the local reference; the selector came from Principal.
        frm = Nothing
    End Sub
#End Region

#Region "Seleccionar Cliente"
    ''' <summary>
    ''' Client picker using a list view; on OK the text of the first selected item becomes
    ''' RegCliente.CodCliente before CarregarCliente runs.
    ''' </summary>
    Sub SeleccionarCliente()
        Dim frm As Param3 = Principal.SelCliente
        frm.Filtro = True
        frm.MultiCliente = False
        frm.Parametrização = False
        If Me.CodCenCusto.Tag <> "" Then
            frm.Item = CType(Me.CodCenCusto.Tag, String)
        End If
        If frm.ShowDialog = DialogResult.OK Then
            Me.RegCliente.CodCliente = CType(frm.LVParam, ListView).SelectedItems.Item(0).Text
            Me.CarregarCliente()
        End If
        frm = Nothing
    End Sub
#End Region

#Region "Seleccionar Combustivel"
    ''' <summary>
    ''' Reuses the article selector, clearing its work-order code and object fields. Unlike most
    ''' pickers here, it stores the selected item's Tag rather than its Text in CodCombustivel.Tag.
    ''' </summary>
    Sub SeleccionarCombustivel()
        Dim frm As Param4 = Principal.SelArtigos
        frm.MultiArtigos = False
        frm.CodigoOT = ""
        frm.CodObjecto.Tag = ""
        frm.CodObjecto.Text = ""
        If frm.ShowDialog = DialogResult.OK Then
            Me.CodCombustivel.Tag = CType(frm.LVParam, ListView).SelectedItems.Item(0).Tag
            Me.CarregarCombustivel()
        End If
        frm = Nothing
    End Sub
#End Region

#Region "Seleccionar Familia"
    ''' <summary>
    ''' Family picker: the Tag of CodFamilia holds the family code, passed to the selector as Item
    ''' for pre-selection and replaced by the chosen item's text.
    ''' </summary>
    Sub SeleccionarFamilia()
        Dim frm As Param2 = Principal.SelFamílias
        frm.Parametrização = False
        If Me.CodFamilia.Tag <> "" Then
            frm.Item = CType(Me.CodFamilia.Tag, String)
        End If
        If frm.ShowDialog = DialogResult.OK Then
            Me.CodFamilia.Tag = CType(frm.LVParam, ListView).SelectedItems.Item(0).Text
            Me.CarregarFamilia()
        End If
        frm = Nothing
    End Sub
#End Region

#Region "Seleccionar Ficheiro Selecção"
    ''' <summary>
    ''' Chooses a document for the object. When documents must be copied, the documents folder has
    ''' to exist: a file already in it is used in place, and any other file is copied there under a
    ''' free name. Otherwise the chosen path is used directly. Success sets Ficheiro.Text and
    ''' enables Aplicar.
    ''' </summary>
    Sub SeleccionarFicheiro()
        Dim NovoFicheiro As String = String.Empty
        Dim Frm As New OpenFileDialog
        Dim Cont As Integer = 0

        With Frm
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0867")

            'Mostrar OpenDialog
            If .ShowDialog = DialogResult.OK Then
                '//Copiar Ficheiro
                If Me.Ficheiros.CopiarDocumentos Then
                    If Directory.Exists(Me.Ficheiros.PastaDocumentos) Then
                        ' The length and apostrophe checks run on the prospective destination
                        ' path, before knowing whether a copy is needed at all.
                        NovoFicheiro = Me.Ficheiros.PastaDocumentos & "\" & System.IO.Path.GetFileName(.FileName)
                        '//Verificar se o nome do ficheiro possui mais de 255 caracteres
                        If NovoFicheiro.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        ElseIf NovoFicheiro.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            ' A file already inside the documents folder is used where it lies,
                            ' without copying.
                            If Me.Ficheiros.NaPastaDocumentos(.FileName) Then
                                ' A file already in the folder is used at its own path, so that
                                ' path is checked again for length and apostrophes.
                                If .FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ElseIf .FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Else
                                    Me.Ficheiro.Text = .FileName
                                    Me.Aplicar.Enabled = True
                                End If
                            Else
                                NovoFicheiro = Me.Ficheiros.PastaDocumentos & "\" & System.IO.Path.GetFileName(.FileName)
                                ' When the destination equals the source path, no copy is made and
                                ' the original path is used.
                                If Not NovoFicheiro = .FileName Then
                                    ' Rebuilds the name from the original base name on each pass,
                                    ' so suffixes do not pile up: with report.pdf and report_1.pdf
                                    ' present, the copy becomes report_2.pdf.
                                    Do While File.Exists(NovoFicheiro) 'Verificar se já existe
                                        Dim fich As String = System.IO.Path.GetFileNameWithoutExtension(.FileName)
                                        Cont = Cont + 1
                                        fich = fich & "_" & Cont
                                        NovoFicheiro = Me.Ficheiros.PastaDocumentos & "\" & fich & System.IO.Path.GetExtension(.FileName)
                                    Loop

                                    ' When the suffixed path is longer than 255 characters, no
                                    ' copy happens and Ficheiro keeps its previous value.
                                    If NovoFicheiro.Length <= 255 Then
                                        Me.Cursor = Cursors.WaitCursor
                                        Threading.Thread.Sleep(200)
                                        Try
                                            ' Copy does not overwrite, so any failure, including a
                                            ' file created since the existence check, lands in the
                                            ' Catch block. There it is shown in the Erro dialog,
                                            ' and Ficheiro and Aplicar are left unchanged.
                                            File.Copy(.FileName, NovoFicheiro)
                                            Me.Ficheiro.Text = NovoFicheiro
                                            Me.Aplicar.Enabled = True
                                        Catch ex As Exception
                                            With New ObsaRen.Erro
                                                .Produto = Principal.Produto
                                                .CodErro.Text = ex.Message
                                                .ShowDialog()
                                            End With
                                        End Try
                                        ' Sits after the Try block, so the cursor is restored
                                        ' whether or not the copy succeeded.
                                        Me.Cursor = Cursors.Default
                                        Application.DoEvents()
                                    End If
                                Else
                                    Me.Ficheiro.Text = .FileName
                                    Me.Aplicar.Enabled = True
                                End If
                            End If
                        End If
                    Else
                        ' With copying enabled but no documents folder, only a message is shown
                        ' and nothing is selected.
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                Else
                    'Verificar o Tamanho no nome do Ficheiro
                    If .FileName.Length > 255 Then
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    ElseIf .FileName.Contains("'") Then
                        MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Else
                        Me.Ficheiro.Text = .FileName
                        Me.Aplicar.Enabled = True
                    End If
                End If
            End If
        End With
    End Sub
#End Region

#Region "Seleccionar Figura"
    ''' <summary>
    ''' Mirrors SeleccionarFicheiro for pictures, using the image folder settings and an image-only
    ''' filter. It also sets Imagem.ImageLocation so the preview follows the chosen or copied path.
    ''' </summary>
    Sub SeleccionarFigura()
        Dim NovoFicheiro As String = String.Empty
        Dim Frm As New OpenFileDialog
        Dim Cont As Integer = 0

        With Frm
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            .Filter = Funções.LoadString("F0512") & " (*.jpg, *.gif, *.bmp, *.png, *.tif, *.wmf)|*.jpg;*.jpeg;*.gif;*.bmp;*.png;*.tif;*.tiff;*.wmf"
            .Multiselect = False
            .Title = Funções.LoadString("F0865")

            'Mostrar OpenDialog
            If .ShowDialog = DialogResult.OK Then
                '//Copiar Imagem
                If Me.Ficheiros.CopiarImagens Then
                    If Directory.Exists(Me.Ficheiros.PastaImagens) Then
                        NovoFicheiro = Me.Ficheiros.PastaImagens & "\" & System.IO.Path.GetFileName(.FileName)
                        '//Verificar se o nome do ficheiro possui mais de 255 caracteres
                        If NovoFicheiro.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        ElseIf NovoFicheiro.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            ' A file counts as already in the image folder only if it sits
                            ' directly in it. Directory names are compared case-insensitively
                            ' after trimming trailing backslashes, e.g. C:\Imgs\a.png against a
                            ' PastaImagens of "C:\imgs\" matches, while a file in a subfolder of
                            ' it does not.
                            If String.Equals(System.IO.Path.GetDirectoryName(.FileName).TrimEnd("\"c), Me.Ficheiros.PastaImagens.TrimEnd("\"c), StringComparison.OrdinalIgnoreCase) Then
                                Me.Figura.Text = .FileName
                                Me.Imagem.ImageLocation = .FileName
                                Me.Aplicar.Enabled = True
                            Else
                                NovoFicheiro = Me.Ficheiros.PastaImagens & "\" & System.IO.Path.GetFileName(.FileName)
                                If Not NovoFicheiro = .FileName Then
                                    ' Same numbering scheme as for documents: the original base
                                    ' name plus "_1", "_2" and so on until no file has that name.
                                    Do While File.Exists(NovoFicheiro) 'Verificar se já existe
                                        Dim fich As String = System.IO.Path.GetFileNameWithoutExtension(.FileName)
                                        Cont = Cont + 1
                                        fich = fich & "_" & Cont
                                        NovoFicheiro = Me.Ficheiros.PastaImagens & "\" & fich & System.IO.Path.GetExtension(.FileName)
                                    Loop

                                    ' Over-long suffixed paths skip the copy, leaving Figura and
                                    ' the preview as they were.
                                    If NovoFicheiro.Length <= 255 Then
                                        Me.Cursor = Cursors.WaitCursor
                                        Threading.Thread.Sleep(200)
                                        Try
                                            File.Copy(.FileName, NovoFicheiro)
                                            Me.Figura.Text = NovoFicheiro
                                            Me.Imagem.ImageLocation = NovoFicheiro
                                            Me.Aplicar.Enabled = True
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
                                    Me.Figura.Text = .FileName
                                    Me.Imagem.ImageLocation = .FileName
                                    Me.Aplicar.Enabled = True
                                End If
                            End If
                        End If
                    Else
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                Else
                    'Verificar o Tamanho no nome do Ficheiro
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
#End Region

#Region "Seleccionar Fornecedor"
    ''' <summary>
    ''' Supplier picker; the same supplier selector from Principal also serves the warranty and
    ''' maintenance pickers below, each writing to its own control Tag and loader.
    ''' </summary>
    Sub SeleccionarFornecedor()
        Dim frm As Param3 = Principal.SelFornecedor
        frm.MultiFornecedor = False
        frm.Parametrização = False
        If Me.CodFornecedor.Tag <> "" Then
            frm.Item = CType(Me.CodFornecedor.Tag, String)
        End If
        If frm.ShowDialog = DialogResult.OK Then
            Me.CodFornecedor.Tag = CType(frm.LVParam, ListView).SelectedItems.Item(0).Text
            Me.CarregarFornecedor()
        End If
        frm = Nothing
    End Sub
#End Region

#Region "Seleccionar Fornecedor Garantia"

    ''' <summary>
    ''' Same selector as SeleccionarFornecedor, but pre-selects and stores the warranty supplier in
    ''' CodFornecedorGarantia.Tag.
    ''' </summary>
    Sub SeleccionarFornecedorGarantia()
        Dim frm As Param3 = Principal.SelFornecedor
        frm.MultiFornecedor = False
        frm.Parametrização = False
        If Me.CodFornecedorGarantia.Tag <> "" Then
            frm.Item = CType(Me.CodFornecedorGarantia.Tag, String)
        End If
        If frm.ShowDialog = DialogResult.OK Then
            Me.CodFornecedorGarantia.Tag = CType(frm.LVParam, ListView).SelectedItems.Item(0).Text
            Me.CarregarFornecedorGarantia()
        End If
        frm = Nothing
    End Sub
#End Region

#Region "Seleccionar Fornecedor Manutenção"
    ''' <summary>
    ''' Same selector again, storing the maintenance supplier in CodFornecedorManutenção.Tag before
    ''' CarregarFornecedorManutenção runs.
    ''' </summary>
    Sub SeleccionarFornecedorManutenção()
        Dim frm As Param3 = Principal.SelFornecedor
        frm.MultiFornecedor = False
        frm.Parametrização = False
        If Me.CodFornecedorManutenção.Tag <> "" Then
            frm.Item = CType(Me.CodFornecedorManutenção.Tag, String)
        End If
        If frm.ShowDialog = DialogResult.OK Then
            Me.CodFornecedorManutenção.Tag = CType(frm.LVParam, ListView).SelectedItems.Item(0).Text
            Me.CarregarFornecedorManutenção()
        End If
        frm = Nothing
    End Sub

#End Region

#Region "Seleccionar Local"
    ''' <summary>
    ''' Location tree picker; the selected node's Tag object is stored directly in CodLocal.Tag for
    ''' CarregarLocalizacao.
    ''' </summary>
    Sub SeleccionarLocalizacao()
        Dim frm As Param1 = Principal.SelLocalizacoes
        frm.MultiLocalizacoes = False
        frm.Parametrização = False
        If Me.CodLocal.Tag <> "" Then
            frm.Nível1 = CType(Me.CodLocal.Tag, String)
        End If
        If frm.ShowDialog = DialogResult.OK Then
            Me.CodLocal.Tag = CType(frm.TVParam, TreeView).SelectedNode.Tag
            Me.CarregarLocalizacao()
        End If
        frm = Nothing
    End Sub
#End Region

#Region "Seleccionar Node"
    ''' <summary>
    ''' Depth-first search for nodes whose Tag equals CodObjecto, restyling each match. EstadoObj
    ''' wins over Indisponivel (grey, image 11), then Indisponivel gives image 10, else image 9. A
    ''' matching node's children are not searched, but its siblings still are, so matches in other
    ''' branches are restyled too.
    ''' </summary>
    Public Sub SeleccionarNode(ByVal Node As TreeNode, ByVal CodObjecto As String, ByVal EstadoObj As Boolean, ByVal Indisponivel As Boolean)
        If Node.Tag = CodObjecto Then
            If EstadoObj Then
                Node.ForeColor = Color.Gray
                Node.ImageIndex = 11
                Node.SelectedImageIndex = 11
            Else
                If Indisponivel Then
                    Node.ForeColor = SystemColors.WindowText
                    Node.ImageIndex = 10
                    Node.SelectedImageIndex = 10
                Else
                    Node.ForeColor = SystemColors.WindowText
                    Node.ImageIndex = 9
                    Node.SelectedImageIndex = 9
                End If
            End If
        Else
            Dim N As TreeNode
            For Each N In Node.Nodes
                SeleccionarNode(N, CodObjecto, EstadoObj, Indisponivel)
            Next
        End If
    End Sub
#End Region

#Region "Seleccionar ObjectoContador"
    ''' <summary>
    ''' Counter-object picker using the object selector without pre-selection; the chosen item's
    ''' text goes to CodObjContador.Tag.
    ''' </summary>
    Sub SeleccionarObjectoContador()
        Dim frm As Param4 = Principal.SelObjectos
        frm.MultiObjectos = False
        If frm.ShowDialog = DialogResult.OK Then
            Me.CodObjContador.Tag = CType(frm.LVParam, ListView).SelectedItems.Item(0).Text
            Me.CarregarObjectoContador()
        End If
        frm = Nothing
    End Sub
#End Region

#Region "Seleccionar Objecto Pai"
    ''' <summary>
    ''' Parent picker sharing the object selector; the chosen code is stored in CodPai.Tag and
    ''' loaded by CarregarObjectoPai.
    ''' </summary>
    Sub SeleccionarObjectoPai()

        Dim frm As Param4 = Principal.SelObjectos
        frm.MultiObjectos = False
        If frm.ShowDialog = DialogResult.OK Then
            Me.CodPai.Tag = CType(frm.LVParam, ListView).SelectedItems.Item(0).Text
            Me.CarregarObjectoPai()
        End If
        frm = Nothing

    End Sub
#End Region

#Region "Seleccionar Responsável"
    ''' <summary>
    ''' Employee selector in single-selection mode; the chosen item's text becomes the responsible
    ''' person's code in CodResponsável.Tag.
    ''' </summary>
    Sub SeleccionarResponsável()
        Dim frm As Param4 = Principal.SelFuncionarios
        frm.MultiFuncionarios = False
        If frm.ShowDialog = DialogResult.OK Then
            Me.CodResponsável.Tag = CType(frm.LVParam, ListView).SelectedItems.Item(0).Text
            Me.CarregarResponsável()
        End If
        frm = Nothing
    End Sub
#End Region

#Region "Seleccionar Sistema"
    ''' <summary>
    ''' System tree picker with filtering on, opening at the current system when CodSistema.Tag is
    ''' set.
    ''' </summary>
    Sub SeleccionarSistema()
        Dim frm As Param1 = Principal.SelSistemas
        frm.Filtro = True
        frm.MultiSistemas = False
        frm.Parametrização = False
        If Me.CodSistema.Tag <> "" Then
            frm.Nível1 = CType(Me.CodSistema.Tag, String)
        End If
        If frm.ShowDialog = DialogResult.OK Then
            Me.CodSistema.Tag = CType(frm.TVParam, TreeView).SelectedNode.Tag
            Me.CarregarSistema()
        End If
        frm = Nothing
    End Sub
#End Region

#Region "Seleccionar Tipo de Objecto"
    ''' <summary>
    ''' Object-type picker; the code stored in CodTipoObjecto.Tag is the one RepetirObjecto uses to
    ''' generate automatic object codes.
    ''' </summary>
    Sub SeleccionarTipoObjecto()
        Dim frm As Param2 = Principal.SelTiposObjectos
        frm.Parametrização = False
        If Me.CodTipoObjecto.Tag <> "" Then
            frm.Item = CType(Me.CodTipoObjecto.Tag, String)
        End If
        If frm.ShowDialog = DialogResult.OK Then
            Me.CodTipoObjecto.Tag = CType(frm.LVParam, System.Windows.Forms.ListView).SelectedItems.Item(0).Text
            Me.CarregarTipoObjecto()
        End If
        frm = Nothing
    End Sub
#End Region

End Class
