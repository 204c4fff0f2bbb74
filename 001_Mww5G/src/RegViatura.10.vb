Imports System.Windows.Forms

Partial Public Class RegViatura
    Inherits System.Windows.Forms.Form

#Region "Variáveis de Classe"

#End Region

#Region "Controlos"

#End Region

#Region "Funções"

    Sub RecodificarViatura()

        ' A single Param entry is reused for every column. Each block sets Campo, Tipo and Valor
        ' again before its calls, so a new block that sets only some of them would carry over the
        ' previous column.
        Dim Param(0) As ObsaRen.Functions.Param
        Dim Condicao As String = String.Empty

        'Condicão de acesso à BD
        Condicao = "CodObjeto = '" & Funções.FixString(Objecto) & "'"

        'Alterar a tabela Objectos
        Param(0).Campo = "CodObjeto"
        Param(0).Tipo = DbType.String
        Param(0).Valor = CodObjecto.Text

        With Funções

            ' The result of each BDActualizar call is ignored, so a call that reports failure does
            ' not stop the remaining tables from being updated.
            .BDActualizar("AuxPeca", Param, Condicao)
            .BDActualizar("Cadap", Param, Condicao)
            .BDActualizar("Calibra", Param, Condicao)
            .BDActualizar("DocsAuto", Param, Condicao)
            .BDActualizar("Fichas", Param, Condicao)
            .BDActualizar("Indisponibilidades", Param, Condicao)
            .BDActualizar("LinksFichas", Param, Condicao)
            .BDActualizar("PlanoTrab", Param, Condicao)
            .BDActualizar("PontosFicha", Param, Condicao)
            .BDActualizar("PrevisaoFicha", Param, Condicao)
            .BDActualizar("GestEngContador", Param, Condicao)
            .BDActualizar("Indicadores", Param, Condicao)
            .BDActualizar("PTs", Param, Condicao)
            .BDActualizar("TempoFunc", Param, Condicao)
            .BDActualizar("TempoReq", Param, Condicao)
            .BDActualizar("UnidadeVal", Param, Condicao)
            .BDActualizar("MoviObj", Param, Condicao)
            .BDActualizar("Leituras", Param, Condicao)
            .BDActualizar("PontosObj", Param, Condicao)
            .BDActualizar("ReqEncItem", Param, Condicao)
            .BDActualizar("ReqEncItemConsul", Param, Condicao)
            .BDActualizar("Req_Saida", Param, Condicao)

            .BDActualizar("ItReqCompra", Param, Condicao)

            'Condicão de acesso à BD
            Condicao = "SELECT UltAnlInd FROM Analises WHERE DesAnlInd = 2"
            ' The line before holds only the subquery text. This line wraps it in an IN clause, so
            ' AnalisesInd rows change only when CodEntInd is the old code and their UltAnlInd is
            ' among the Analises rows with DesAnlInd = 2.
            Condicao = "UltAnlInd IN (" & Condicao & ") AND CodEntInd = '" & Funções.FixString(Objecto) & "'"

            Param(0).Campo = "CodEntInd"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodObjecto.Text

            .BDActualizar("AnalisesInd", Param, Condicao) 'Alterar a tabela AnalisesInd

            'Condicão de acesso à BD
            Condicao = "CodObjRef = '" & Funções.FixString(Objecto) & "'"

            'Alterar a tabela Objectos
            Param(0).Campo = "CodObjRef"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodObjecto.Text

            ' TempoFunc is updated twice: once above where CodObjeto is the old code, and here
            ' where CodObjRef is the old code.
            .BDActualizar("TempoFunc", Param, Condicao)

            'Condicão de acesso à BD
            Condicao = "CodPaiObj = '" & Funções.FixString(Objecto) & "'"

            'Alterar a tabela Objectos
            Param(0).Campo = "CodPaiObj"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodObjecto.Text

            ' Objectos and MoviObj rows that point to this vehicle through CodPaiObj are moved to
            ' the new code.
            .BDActualizar("Objectos", Param, Condicao)
            .BDActualizar("MoviObj", Param, Condicao)

            'Condicão de acesso à BD
            Condicao = "CodConObj = '" & Funções.FixString(Objecto) & "'"

            'Alterar a tabela Objectos
            Param(0).Campo = "CodConObj"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodObjecto.Text

            ' Objectos rows that point to this vehicle through CodConObj are moved to the new
            ' code.
            .BDActualizar("Objectos", Param, Condicao)

        End With

        ' Objecto must keep the old code until every update above has run, because each condition
        ' selects rows by the old code. Updating it only now makes later saves and counter resets
        ' target the new code.
        Objecto = CodObjecto.Text.Trim

    End Sub

    Sub ReiniciarContador()
        Dim RegMovObjecto As New ObsaRen.Parque.RegFunc

        ' ObjRegAtu and ObjRegIni both take the total counter, and ObjRegPar and ObjRegCon both
        ' take the new counter value. The log entry is created only when this update reports
        ' success.
        If Funções.BDActualizar("Objectos", _
                                New ObsaRen.Functions.Param() {New ObsaRen.Functions.Param With {.Campo = "ObjRegAtu", .Tipo = DbType.Double, .Valor = FRegIniciarContador.ContadorTotal.Text}, _
                                                               New ObsaRen.Functions.Param With {.Campo = "ObjRegPar", .Tipo = DbType.Double, .Valor = FRegIniciarContador.ContadorNovo.Text}, _
                                                               New ObsaRen.Functions.Param With {.Campo = "DatRegIni", .Tipo = DbType.DateTime, .Valor = FRegIniciarContador.Data.DateValue & " " & FRegIniciarContador.Hora.Text}, _
                                                               New ObsaRen.Functions.Param With {.Campo = "ObjRegIni", .Tipo = DbType.Double, .Valor = FRegIniciarContador.ContadorTotal.Text}, _
                                                               New ObsaRen.Functions.Param With {.Campo = "ObjRegCon", .Tipo = DbType.Double, .Valor = FRegIniciarContador.ContadorNovo.Text}}, _
                                "CodObjeto = '" & Funções.FixString(Objecto) & "'") Then

            RegMovObjecto.CodObjecto = Objecto

            ' The date is built from the same date and time text as DatRegIni, so the log entry
            ' and the Objectos row carry the same moment. CDbl and CDate below parse the text
            ' using the current culture.
            RegMovObjecto.DataReg = CDate(FRegIniciarContador.Data.DateValue & " " & FRegIniciarContador.Hora.Text)
            ' For the CYBEREN user, the log entry gets empty employee and speciality codes instead
            ' of that user's own codes.
            If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                RegMovObjecto.CodFuncionario = Principal.Utilizador.CodFuncionario
                RegMovObjecto.CodEspecialidade = Principal.Utilizador.CodEspecialidade
            Else
                RegMovObjecto.CodFuncionario = ""
                RegMovObjecto.CodEspecialidade = ""
            End If

            RegMovObjecto.RegTotal = CDbl(FRegIniciarContador.ContadorTotal.Text)
            RegMovObjecto.RegObjInicial = CDbl(FRegIniciarContador.ContadorTotal.Text)
            RegMovObjecto.RegObjContador = CDbl(FRegIniciarContador.ContadorNovo.Text)

            RegMovObjecto.CodSistema = CStr(CodSistema.Tag)

            ' The button Tag decides whether the entry is logged against a cost centre with
            ' TipoEntidade "I" or a client with "E". With any other Tag, neither branch sets
            ' TipoEntidade, CodCenCusto or CodCliente.
            If CenCusto.Tag = "CenCusto" Then
                RegMovObjecto.TipoEntidade = "I"
                RegMovObjecto.CodCenCusto = RegCentroCusto.CodCenCusto
                RegMovObjecto.CodCliente = ""
            ElseIf CenCusto.Tag = "Cliente" Then
                RegMovObjecto.TipoEntidade = "E"
                RegMovObjecto.CodCenCusto = ""
                RegMovObjecto.CodCliente = RegCliente.CodCliente
            End If

            Parque.CriarRegFunc(RegMovObjecto, "")

        End If

    End Sub

    Sub RepetirViatura()

        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            ' Either the list must have a selected item or the tree a selected node. With no list
            ' selection, SelectedItems(0) throws. If the view mode is neither value, Objecto keeps
            ' its previous code.
            Objecto = Principal.ListView.SelectedItems(0).Text
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            Objecto = Principal.TVObj.SelectedNode.Tag
        End If

        'Como ele está manualmente, então o botão Aplicar não foi pressionado

        LerViatura()

        If CodTipoObjecto.Tag <> "" Then

            CodEstrutura.Text = Funções.CalcularCódigoObjecto(CStr(CodTipoObjecto.Tag))

            ' The generated code is the type code, a dash, then the structure number. For example,
            ' a type Tag of "VL" and a structure of "0005" give "VL-0005". It replaces the object
            ' code only when Cod01 is checked.
            CodObjecto01.Text = CStr(CodTipoObjecto.Tag & "-" & CodEstrutura.Text)

            If Cod01.Checked = True Then CodObjecto.Text = CodObjecto01.Text

        Else

            CodEstrutura.Text = ""

            CodObjecto01.Text = ""

            If Cod01.Checked = True Then

                CodObjecto.Text = ""

            End If

        End If

        If CBCalcRegistos.Checked = True Then

            ' The format "#,#0.00" gives "0.00" for zero and adds group separators for larger
            ' values. For example, 1234.5 becomes "1,234.50" under a culture that uses a comma
            ' separator.
            FMD.Text = CDbl(0).ToString("#,#0.00")

        End If

        ' Reading history is not carried over: the last-reading fields are blanked and counter
        ' reset is disabled.
        DataUltRegisto.DateValue = ""
        UltRegisto.Text = ""
        RegParcial.Text = ""
        Reiniciar.Enabled = False
        Aplicar.Enabled = False

    End Sub

    Sub SeleccionarCentroCusto()

        ' The selection dialog is a shared instance on Principal, so its filter, multi-select and
        ' parametrisation settings are set again on every use. The current code is preselected
        ' only when one exists.
        With Principal.SelCentrosCusto
            .Filtro = True
            .MultiCentrosCusto = False
            .Parametrização = False

            If CodCenCusto.Tag <> "" Then
                .Nível1 = CStr(CodCenCusto.Tag)
            End If

            .ShowDialog()
            ' DoEvents lets pending window messages run after the modal dialog closes, before the
            ' form reloads the chosen record.
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                ' The cost centre code is taken from the selected tree node's Tag. With OK and no
                ' selected node, SelectedNode is Nothing and this line throws.
                RegCentroCusto.CodCenCusto = CStr(.TVParam.SelectedNode.Tag)
                CarregarCentroCusto()

            End If

        End With

    End Sub

    Sub SeleccionarCliente()

        With Principal.SelCliente
            .Filtro = True
            .MultiCliente = False
            .Parametrização = False

            ' The preselected client comes from CodCenCusto.Tag, the same field the cost centre
            ' selection uses.
            If CodCenCusto.Tag <> "" Then
                .Item = CStr(CodCenCusto.Tag)
            End If

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                ' With OK, at least one list item must be selected, or SelectedItems(0) throws.
                RegCliente.CodCliente = .LVParam.SelectedItems(0).Text
                CarregarCliente()

            End If

        End With

    End Sub

    Sub SeleccionarCombustivel()

        With Principal.SelArtigos
            .MultiArtigos = False
            .CodigoOT = ""

            ' The shared articles dialog keeps the object code from an earlier use, so it is
            ' cleared here before the dialog opens.
            .CodObjecto.Tag = ""
            .CodObjecto.Text = ""

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Unlike the other pickers, the fuel code is taken from the item's Tag, not its
                ' Text.
                CodCombustivel.Tag = .LVParam.SelectedItems(0).Tag
                CarregarCombustivel()
            End If

        End With

    End Sub

    Sub SeleccionarFamilia()

        With Principal.SelFamílias

            .Parametrização = False

            If CodFamilia.Tag <> "" Then
                .Item = CStr(CodFamilia.Tag)
            End If

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                CodFamilia.Tag = .LVParam.SelectedItems(0).Text
                CarregarFamilia()

            End If

        End With

    End Sub

    Sub SeleccionarFicheiro()

        Dim FullPath As String = String.Empty
        Dim OpenFileDialog As New OpenFileDialog
        Dim FileNr As Integer = 0

        With OpenFileDialog

            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0867")

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' Verificar se é para copiar os documentos para a pasta do projecto
                If Ficheiros.CopiarDocumentos Then

                    ' If the documents folder does not exist, the user is warned and no path is
                    ' stored.
                    If IO.Directory.Exists(Ficheiros.PastaDocumentos) Then

                        ' Definir a pasta de Documentos
                        FullPath = Ficheiros.PastaDocumentos & "\" & IO.Path.GetFileName(.FileName)

                        ' Verificar se o FullName tem menos de 255 caracteres, que é longo de mais mas é o que o Windows suporta nas versões testadas por ter que mandar o caminho para aberto com o programa respectivo
                        If FullPath.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            ' Verificar se o FullName tem apóstrofes, pois se tiver cria problemas na gravação e na troca de caracteres com o Word
                            If FullPath.Contains("'") Then
                                MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Else
                                ' Verificar se para guardar basta indicar o path do ficheiro, ou se é necessário copiá-lo
                                If Not Ficheiros.NaPastaDocumentos(.FileName) Then

                                    'Logo, é preciso copiar o documento

                                    ' Definir a pasta de Documentos
                                    FullPath = Ficheiros.PastaDocumentos & "\" & IO.Path.GetFileName(.FileName)

                                    ' Comparamos os FullName antes de renomear para verificar se não é o mesmo ficheiro
                                    If FullPath <> .FileName Then

                                        ' This appends _1, _2, and so on to the original base name
                                        ' until the name is unused. The name is rebuilt from
                                        ' .FileName each time, so suffixes do not stack. For
                                        ' example, if report.pdf and report_1.pdf both exist, the
                                        ' file becomes report_2.pdf.
                                        While IO.File.Exists(FullPath)
                                            Dim FileName As String = IO.Path.GetFileNameWithoutExtension(.FileName)
                                            FileNr += 1
                                            FileName += "_" & CStr(FileNr)
                                            FullPath = Ficheiros.PastaDocumentos & "\" & FileName & IO.Path.GetExtension(.FileName)
                                        End While

                                        ' Ao juntar o path da pasta com o nome do Ficheiro podemos ultrapassar o maximo que o Windows suporta
                                        If FullPath.Length <= 255 Then

                                            Me.Cursor = Cursors.WaitCursor

                                            Threading.Thread.Sleep(200)

                                            ' Vamos então copiar o ficheiro para a pasta dos Documentos
                                            Try
                                                ' File.Copy without overwrite throws if the target
                                                ' exists. The loop above ensures the name is free
                                                ' when it is checked.
                                                IO.File.Copy(.FileName, FullPath)
                                                Ficheiro.Text = FullPath
                                                ' Aplicar is enabled only when a path has been
                                                ' accepted into Ficheiro.
                                                Aplicar.Enabled = True
                                            Catch ex As Exception
                                                With New ObsaRen.Erro
                                                    .Produto = Principal.Produto
                                                    .CodErro.Text = ex.Message
                                                    .ShowDialog()
                                                End With
                                            End Try

                                            ' The cursor is restored after the Try block, so it is
                                            ' reset whether or not the copy failed.
                                            Me.Cursor = Cursors.Default
                                            Application.DoEvents()

                                        End If ' FullPath.Length <=255
                                    Else
                                        Ficheiro.Text = .FileName
                                        Aplicar.Enabled = True
                                    End If ' FullPath = .FileName

                                ElseIf .FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ElseIf .FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Else

                                    ' Como já foi Seleccionado um Documento que está na pasta de documentos então vamos 
                                    Ficheiro.Text = .FileName
                                    Aplicar.Enabled = True

                                End If ' (Not .FileName.Contains(Ficheiros.PastaDocumentos))

                            End If ' FullPath.Contains("'")

                        End If ' FullPath.Length <= 255

                    Else
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If ' IO.Directory.Exists(Ficheiros.PastaDocumentos

                Else
                    ' Não, vamos simplesmente ver se o tamanho obriga a renomear o ficheiro
                    ' Verificar se o FullName tem menos de 255 caracteres, que é longo de mais mas é o que o Windows suporta nas versões testadas por ter que mandar o caminho para aberto com o programa respectivo
                    If .FileName.Length > 255 Then
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Else
                        ' Verificar se o FullName tem apóstrofes, pois se tiver cria problemas na gravação e na troca de caracteres com o Word
                        If .FileName.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            Ficheiro.Text = .FileName
                            Aplicar.Enabled = True
                        End If ' .FileName.Contains("'")
                    End If ' .FileName.Length <= 255
                End If ' CopiarDocumentos
            End If ' OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK
        End With ' OpenFileDialog

    End Sub

    Sub SeleccionarFigura()

        Dim FullPath As String = String.Empty
        Dim OpenFileDialog As New OpenFileDialog
        Dim FileNr As Integer = 0

        With OpenFileDialog

            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = True
            .Filter = Funções.LoadString("F0512") & " (*.jpg, *.gif, *.bmp, *.png, *.tif, *.wmf)|*.jpg;*.jpeg;*.gif;*.bmp;*.png;*.tif;*.tiff;*.wmf"
            .Multiselect = False
            .Title = Funções.LoadString("F0865")

            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' Verificar se é para copiar as imagens para a pasta do projecto
                If Ficheiros.CopiarImagens Then

                    ' If the images folder does not exist, the user is warned and no path is
                    ' stored.
                    If IO.Directory.Exists(Ficheiros.PastaImagens) Then

                        ' Definir a pasta de Imagens
                        FullPath = Ficheiros.PastaImagens & "\" & IO.Path.GetFileName(.FileName)

                        ' Verificar se o FullName tem menos de 255 caracteres, que é longo de mais mas é o que o Windows suporta nas versões testadas por ter que mandar o caminho para aberto com o programa respectivo
                        If FullPath.Length > 255 Then
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else

                            ' Verificar se o FullName tem apóstrofes, pois se tiver cria problemas na gravação e na troca de caracteres com o Word
                            If FullPath.Contains("'") Then
                                MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            Else
                                ' Verificar se para guardar basta indicar o path do ficheiro, ou se é necessário copiá-lo
                                If Not String.Equals(System.IO.Path.GetDirectoryName(.FileName).TrimEnd("\"c), Ficheiros.PastaImagens.TrimEnd("\"c), StringComparison.OrdinalIgnoreCase) Then

                                    'Logo, é preciso copiar a imagem

                                    ' Definir a pasta de Imagens
                                    FullPath = Ficheiros.PastaImagens & "\" & IO.Path.GetFileName(.FileName)

                                    ' Comparamos os FullName antes de renomear para verificar se não é o mesmo ficheiro
                                    If FullPath <> .FileName Then

                                        ' This appends _1, _2, and so on to the original base name
                                        ' until the name is unused, as for documents. For example,
                                        ' if photo.jpg exists, the copy becomes photo_1.jpg.
                                        While IO.File.Exists(FullPath)
                                            Dim FileName As String = IO.Path.GetFileNameWithoutExtension(.FileName)
                                            FileNr += 1
                                            FileName += "_" & CStr(FileNr)
                                            FullPath = Ficheiros.PastaImagens & "\" & FileName & IO.Path.GetExtension(.FileName)
                                        End While

                                        ' Ao juntar o path da pasta com o nome do Ficheiro podemos ultrapassar o maximo que o Windows suporta
                                        If FullPath.Length <= 255 Then

                                            Me.Cursor = Cursors.WaitCursor

                                            Threading.Thread.Sleep(200)

                                            ' Vamos então copiar o ficheiro para a pasta
                                            Try
                                                IO.File.Copy(.FileName, FullPath)
                                                ' Guardar o Path da Imagem
                                                Figura.Text = FullPath
                                                ' Mostrar a figura
                                                Imagem.ImageLocation = FullPath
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

                                        End If ' FullPath.Length <=255
                                    Else
                                        ' Guardar o Path da Imagem
                                        Figura.Text = .FileName
                                        Imagem.ImageLocation = .FileName
                                        Aplicar.Enabled = True
                                    End If ' FullPath = .FileName

                                Else

                                    ' Como já foi Seleccionada uma Imagem que está na pasta da Imagem, então vamos apenas alterar o Path
                                    ' Guardar o Path da Imagem
                                    Figura.Text = .FileName
                                    ' Mostrar a figura
                                    Imagem.ImageLocation = .FileName
                                    Aplicar.Enabled = True

                                End If ' not in the images folder

                            End If ' FullPath.Contains("'")

                        End If ' FullPath.Length <= 255

                    Else
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If ' IO.Directory.Exists(Ficheiros.PastaImagens

                Else
                    ' Não, vamos simplesmente ver se o tamanho obriga a renomear o ficheiro
                    ' Verificar se o FullName tem menos de 255 caracteres, que é longo de mais mas é o que o Windows suporta nas versões testadas por ter que mandar o caminho para aberto com o programa respectivo
                    If .FileName.Length > 255 Then
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Else
                        ' Verificar se o FullName tem apóstrofes, pois se tiver cria problemas na gravação e na troca de caracteres com o Word
                        If .FileName.Contains("'") Then
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        Else
                            ' Guardar o Path da Imagem
                            Figura.Text = .FileName
                            ' Mostrar a figura
                            Imagem.ImageLocation = .FileName
                            Aplicar.Enabled = True
                        End If ' .FileName.Contains("'")
                    End If ' .FileName.Length <= 255
                End If ' CopiarImagens
            End If ' OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK
        End With ' OpenFileDialog

    End Sub

    Sub SeleccionarFornecedor()

        With Principal.SelFornecedor

            .MultiFornecedor = False
            .Parametrização = False
            If CodFornecedor.Tag <> "" Then
                .Item = CStr(CodFornecedor.Tag)
            End If

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodFornecedor.Tag = .LVParam.SelectedItems(0).Text
                CarregarFornecedor()
            End If

        End With

    End Sub

    Sub SeleccionarFornecedorGarantia()

        With Principal.SelFornecedor

            .MultiFornecedor = False
            .Parametrização = False
            If CodFornecedorGarantia.Tag <> "" Then
                .Item = CStr(CodFornecedorGarantia.Tag)
            End If

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodFornecedorGarantia.Tag = .LVParam.SelectedItems(0).Text
                CarregarFornecedorGarantia()
            End If

        End With

    End Sub

    Sub SeleccionarFornecedorManutenção()

        With Principal.SelFornecedor

            .MultiFornecedor = False
            .Parametrização = False
            If CodFornecedorManutenção.Tag <> "" Then
                .Item = CStr(CodFornecedorManutenção.Tag)
            End If

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodFornecedorManutenção.Tag = .LVParam.SelectedItems(0).Text
                CarregarFornecedorManutenção()
            End If

        End With

    End Sub

    Sub SeleccionarNode(ByVal Node As TreeNode, ByVal CodObjecto As String, ByVal EstadoObj As Boolean, ByVal Indisponivel As Boolean)

        Dim n As TreeNode

        ' The search stops descending at the first node whose Tag matches, so children of a
        ' matching node are not visited. EstadoObj takes precedence over Indisponivel when both
        ' are set.
        If Node.Tag = CodObjecto Then
            If EstadoObj Then
                Node.ForeColor = Color.Gray
                Node.ImageIndex = 11
                Node.SelectedImageIndex = 11
            ElseIf Indisponivel Then
                Node.ForeColor = SystemColors.WindowText
                Node.ImageIndex = 10
                Node.SelectedImageIndex = 10
            Else
                Node.ForeColor = SystemColors.WindowText
                Node.ImageIndex = 9
                Node.SelectedImageIndex = 9
            End If
        Else
            ' This recurses through every child until a match is found. A code that is not in the
            ' tree leaves every node unchanged.
            For Each n In Node.Nodes
                SeleccionarNode(n, CodObjecto, EstadoObj, Indisponivel)
            Next
        End If

    End Sub

    Sub SeleccionarObjectoContador()

        With Principal.SelObjectos

            ' No object is preselected. Only MultiObjectos is reset on the shared dialog before it
            ' opens.
            .MultiObjectos = False

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                CodObjContador.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjectoContador()

            End If

        End With

    End Sub

    Sub SeleccionarObjectoPai()

        With Principal.SelObjectos

            .MultiObjectos = False

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                CodPai.Tag = .LVParam.SelectedItems(0).Text
                CarregarObjectoPai()

            End If

        End With

    End Sub

    Sub SeleccionarResponsável()

        With Principal.SelFuncionarios

            .MultiFuncionarios = False

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                CodResponsável.Tag = .LVParam.SelectedItems(0).Text
                CarregarResponsável()

            End If

        End With

    End Sub

    Sub SeleccionarSistema()

        With Principal.SelSistemas
            .Filtro = True

            .MultiSistemas = False
            .Parametrização = False
            If CodSistema.Tag <> "" Then
                .Nível1 = CStr(CodSistema.Tag)
            End If

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then

                ' The system code is taken from the selected tree node's Tag, as for cost centres.
                CodSistema.Tag = .TVParam.SelectedNode.Tag
                CarregarSistema()

            End If

        End With

    End Sub

    Sub SeleccionarTipoObjecto()

        With Principal.SelTiposObjectos
            .Parametrização = False
            If CodTipoObjecto.Tag <> "" Then
                .Item = CStr(CodTipoObjecto.Tag)
            End If

            .ShowDialog()
            Application.DoEvents()

            If .DialogResult = Windows.Forms.DialogResult.OK Then
                CodTipoObjecto.Tag = .LVParam.SelectedItems(0).Text
                CarregarTipoObjecto()
            End If

        End With
    End Sub

    Sub VerificarDataManutenção()

        'Ao sair do campo Data entrada Ensaio vamos validar se a data está correcta
        With DataValidadeContrato
            If IsDate(.DateValue) Then
                'Verificar se é o último agendamento
                If CDate(.DateValue).Date.ToOADate > Now.Date.ToOADate Then
                    .ForeColor = Color.Green
                Else
                    .ForeColor = Color.FromKnownColor(KnownColor.ControlText)
                End If
            End If

        End With

    End Sub

#End Region
End Class
