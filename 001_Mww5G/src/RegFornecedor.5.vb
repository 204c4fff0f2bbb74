Imports System.IO

Partial Public Class RegFornecedor
    Inherits System.Windows.Forms.Form

#Region "Controlos"

#End Region

#Region "Variáveis Globais"

    'Permite proteger a escrita no Registo

    'DataSet para as Selects

    'Classe Funções do MwwTool

    'Código da Entidade a Incluir/Alterar

    'Classe Ficheiros

    'Classe Centro de Custo

    'Classe Contactos.ListView

    'Classe Documentos ListView

    'Coleçao de Notas

#End Region

#Region "Gravar Notas"

    ''' <summary>
    ''' Makes NotasForneced match Notas for this supplier. Codes read first are the delete
    ''' candidates, notes with a negative code are inserted and notes with a positive code are
    ''' updated. Every candidate no longer in Notas is deleted at the end. Example: stored
    ''' codes 10, 11 and 12, with Notas holding 11 and -1, give one insert, an update of 11 and
    ''' "DELETE ... IN (10, 12)".
    ''' </summary>
    Public Sub GravarNotas()

        'Código Interno da Nota
        Dim CodIntNota As Integer = 0

        'Instrução SQL
        Dim StrSQL As String = String.Empty

        'Coleccao de Notas, se existir
        Dim ColNotas As New List(Of Integer)


        'Validar se existirem códigos de Notas a não apagar durante o update
        StrSQL = "SELECT UltNotNcd FROM NotasForneced WHERE UltCodEnt = " & Codigo.Tag
        ' The existing codes must be read before the loop inserts anything, so freshly inserted
        ' notes never land in the delete list. This DS is local and hides the form field of the
        ' same name.
        Using DS As DataSet = Funções.BDSelect(StrSQL)
            Try

                'Tratamento do DataSet 
                If DS.Tables.Count <> 0 Then

                    With DS.Tables(0)
                        For Each DRow As DataRow In .Rows

                            ' Null codes are skipped; the rest are converted to Integer on Add.
                            If Not DRow.IsNull("UltNotNcd") Then ColNotas.Add(DRow.Item("UltNotNcd"))

                        Next
                    End With

                End If

            Catch ex As Exception

            End Try

            'Limpar o DataSet
            DS.Clear()

        End Using

        'Actualizar/Inserir/Apagar Notas
        For Each Nota As ObsaRen.Nota In Notas

            'Inserir Nota
            If Nota.CodIntNota < 0 Then

                CodIntNota = Funções.CalcularCódigoNotasEntidade()

                'Instrução SQL
                Dim Param(5) As ObsaRen.Functions.Param

                'Instrução SQL
                Param(0).Campo = "UltNotNcd"
                Param(0).Tipo = DbType.Double
                Param(0).Valor = CodIntNota

                Param(1).Campo = "DatNotNcd"
                Param(1).Tipo = DbType.DateTime
                Param(1).Valor = Nota.DataNota

                Param(2).Campo = "CodFunCnr"
                Param(2).Tipo = DbType.String
                Param(2).Valor = Nota.CodFuncionario

                Param(3).Campo = "UltCodEnt"
                Param(3).Tipo = DbType.Double
                ' Codigo.Tag, not Codigo.Text, is the supplier's internal UltCodEnt key.
                Param(3).Valor = Codigo.Tag

                Param(4).Campo = "TxtNotNcd"
                Param(4).Tipo = DbType.String
                Param(4).Valor = Nota.TxtNota

                Param(5).Campo = "NomDocmto"
                Param(5).Tipo = DbType.String
                Param(5).Valor = Nota.Ficheiro

                Funções.BDInserir("NotasForneced", Param)

                'Actualizar Nota
            ElseIf Nota.CodIntNota > 0 Then
                ' Only the text and the file name change; the date, employee and supplier stay as
                ' first inserted. A code leaves ColNotas, and so escapes the delete below, only
                ' when this update returns True. A note with code 0 is neither written nor kept.
                Dim Param(1) As ObsaRen.Functions.Param

                'Instrução SQL
                Param(0).Campo = "TxtNotNcd"
                Param(0).Tipo = DbType.String
                Param(0).Valor = Nota.TxtNota

                Param(1).Campo = "NomDocmto"
                Param(1).Tipo = DbType.String
                Param(1).Valor = Nota.Ficheiro

                'Actualizar os dados da Nota
                Funções.BDActualizar("NotasForneced", Param, "UltNotNcd = " & Nota.CodIntNota)
                'Remover o Código das Notas não a apagar
                If ColNotas.IndexOf(Nota.CodIntNota) <> -1 Then ColNotas.RemoveAt(ColNotas.IndexOf(Nota.CodIntNota))

            End If
        Next

        'Apagar notas de Entidades, se existentes
        If ColNotas.Count <> 0 Then

            'Intrução Sql
            StrSQL = ""

            'Preparar a instrução SQL
            For Each CodInt As Integer In ColNotas
                'Primeira vez
                If StrSQL = "" Then
                    ' The first code goes in without a separator and later ones append ", n",
                    ' giving for example "10, 12".
                    StrSQL = CodInt

                    'Outras vezes
                Else
                    StrSQL = StrSQL & ", " & CodInt

                End If
            Next

            'Apagar todas as Notas não encontradas na última gravação
            Funções.BDDelete("DELETE FROM NotasForneced WHERE UltNotNcd IN (" & StrSQL & ")")

        End If

    End Sub

#End Region

#Region "Incluir/Alterar Registo de Entidade"

    ''' <summary>
    ''' Opens RegContacto modally for this supplier, prefilled with the company phone. Once it
    ''' closes, if the list holds exactly one contact, that contact is made the default.
    ''' </summary>
    Public Sub IncluirContacto()

        Dim FormContacto As New RegContacto

        With FormContacto
            .Tag = "IncluirContacto"
            ' Passes the internal key from Codigo.Tag, not the visible code.
            .CodEntidade = Codigo.Tag
            .Telefone.Text = Telefone.Text
            ' ShowDialog blocks, so the count below is read only after the contact form has
            ' closed.
            .ShowDialog()
        End With

        'Dar Hipótese de ler o Contacto
        Application.DoEvents()

        'Verificar Contactos para Aplicar Pre-definição
        If LVContactos.Items.Count = 1 Then

            'Aplicar Contacto Pré-Definido
            ContactoPreDefinido()

        End If

        'Seleccionar o Botão dos Contactos
        LVContactos.Select()

        'Dar o Focos ao Botão dos Contactos
        LVContactos.Focus()


    End Sub

    ''' <summary>
    ''' Takes a new internal code, keeps it in Codigo.Tag and inserts a Forneced row holding only
    ''' UltCodEnt. Returns the insert result; Codigo.Tag keeps the new code even when the insert
    ''' fails.
    ''' </summary>
    Public Function IncluirEntidade() As Boolean

        'Instrução SQL
        Dim Param(0) As ObsaRen.Functions.Param

        'Condição de Retorno
        Dim RetCond As Boolean

        'Obter o Código da Entidade
        Codigo.Tag = Funções.CalcularCódigoEntidade()


        'Prepara instrução SQL
        Param(0).Campo = "UltCodEnt"
        ' The key is written as Double, as UltCodEnt is in every insert on this form.
        Param(0).Tipo = DbType.Double
        Param(0).Valor = Codigo.Tag

        'Comando SQL
        If Funções.BDInserir("Forneced", Param) Then
            RetCond = True
        Else
            RetCond = False
        End If

        'Devolver a Condição
        Return RetCond

    End Function

    ''' <summary>
    ''' Attaches one file to the supplier. When Ficheiros.CopiarDocumentos is True, the file is
    ''' copied into PastaDocumentos (unless it already lies there) and that copy is linked;
    ''' otherwise the chosen path itself is linked. In both modes, paths over 255 characters or
    ''' containing an apostrophe are refused with a warning. A name clash in the folder adds _1, _2
    ''' and so on to the original base name: with report.pdf and report_1.pdf present, the copy
    ''' becomes report_2.pdf. The 255 limit is checked again after renaming; if the suffix pushes
    ''' the path over it, nothing is copied or linked. A LinksForneced row is written only when
    ''' CondDocs ends up True.
    ''' </summary>
    Public Sub IncluirRegDocumento()

        'String com o caminho da Ramificação
        Dim CamDocumento As String = String.Empty

        'Classe para Abrir e Guardar Ficheiros
        Dim OpenFicheiro As New OpenFileDialog

        'Número de Ficheiros com o nome Case Sensitive
        Dim NumDocumento As Integer = 0

        'Parâmetros da Instruçao SQL
        Dim Param(1) As ObsaRen.Functions.Param

        'Verificar se o Documento fica na BD
        Dim CondDocs As Boolean = False

        'Preparar o Ficheiro de Imagens
        With OpenFicheiro
            .AddExtension = True
            ' With these checks, OK is only returned for a file that exists, so FileName can be
            ' used without testing it again.
            .CheckFileExists = True
            .CheckPathExists = True
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0813")

        End With

        'Testar o Preenchimento da Ramificação
        If OpenFicheiro.ShowDialog() = DialogResult.OK Then

            'Dar Hipótese de ler o Caminho do Ficheiro
            Application.DoEvents()

            'Item do ListView
            Dim LisItem As ListViewItem = Nothing

            'Verificar se Copia os Documentos
            If Ficheiros.CopiarDocumentos = True Then

                'Verificar se existe a estrutura da Pasta Documentos
                If Directory.Exists(Ficheiros.PastaDocumentos) = True Then

                    'Preparar Novo Caminho
                    CamDocumento = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(OpenFicheiro.FileName)

                    'Verificar o Comprimento do Ficheiro
                    If CamDocumento.Length > 255 Then

                        'Avisar Utilizador
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    Else

                        'Verificar se o nome do Ficheiro contém o '
                        If CamDocumento.Contains("'") = True Then

                            'Avisar Utilizador
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                        Else

                            'Testar Se o Documento Já Existe
                            LisItem = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(CamDocumento, False, 0, False))

                            'Validar a Existência do Documento
                            If LisItem Is Nothing Then

                                'Verificar se o Documento é da Pasta de Documentos
                                If Ficheiros.NaPastaDocumentos(OpenFicheiro.FileName) = False Then

                                    'Preparar Novo Caminho
                                    CamDocumento = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(OpenFicheiro.FileName)

                                    'Verificar se o Documento Já Existe
                                    If CamDocumento <> OpenFicheiro.FileName Then

                                        'Verificar se Existe Ficheiros com o mesmo nome
                                        While File.Exists(CamDocumento)

                                            'Buscar o Nome do Ficheiro por Completo
                                            Dim StrDocumento As String = Path.GetFileNameWithoutExtension(OpenFicheiro.FileName)

                                            'Incrementar o Numeração
                                            NumDocumento = NumDocumento + 1

                                            'Juntar o Número ao Nome do Ficheiro
                                            StrDocumento = StrDocumento & "_" & NumDocumento

                                            'Preparar o Novo Caminho
                                            CamDocumento = Ficheiros.PastaDocumentos & "\" & StrDocumento & Path.GetExtension(OpenFicheiro.FileName)

                                        End While

                                        'Testar o Caminho do Documento
                                        If CamDocumento.Length <= 255 Then

                                            'Alterar o Cursor
                                            Me.Cursor = Cursors.WaitCursor

                                            'Pausa para dar hipotese mudar o Cursor
                                            Threading.Thread.Sleep(200)

                                            'Copiar o Ficheiro
                                            Try
                                                'Copiar o Ficheiro para as dependentes
                                                File.Copy(OpenFicheiro.FileName, CamDocumento)

                                                'Actualizar Condição Doc OK
                                                CondDocs = True

                                            Catch ex As Exception

                                                'variável Para Instanciar o formulário
                                                Dim FormErro As New ObsaRen.Erro

                                                'Instanciar e Preencher o Erro
                                                With FormErro
                                                    ' Copy errors are shown to the user and leave
                                                    ' CondDocs False, so no LinksForneced row is written
                                                    ' for a file that was not copied.
                                                    .Produto = Principal.Produto
                                                    .CodErro.Text = ex.Message
                                                    .ShowDialog()
                                                End With

                                            End Try

                                            'Repor o Cursor
                                            Me.Cursor = Cursors.Default

                                            'Dar oportunidade ao Utilizador reager
                                            Application.DoEvents()

                                        End If

                                    Else

                                        'Actualizar Condição Doc OK
                                        CondDocs = True

                                    End If

                                ElseIf OpenFicheiro.FileName.Length > 255 Then
                                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                ElseIf OpenFicheiro.FileName.Contains("'") Then
                                    MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                Else

                                    'Copiar o caminho do documento
                                    CamDocumento = OpenFicheiro.FileName

                                    'Actualizar Condição Doc OK
                                    CondDocs = True

                                End If

                            End If

                            'Activar o Botão Aplicar
                            Aplicar.Enabled = True

                        End If

                    End If

                Else

                    'Avisar o Utilizador da Inexistência da Estrutura
                    MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                End If

            Else

                'Verificar o Comprimento do Ficheiro
                If OpenFicheiro.FileName.Length > 255 Then

                    'Avisar Utilizador
                    MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                Else

                    'Verificar se o nome do Ficheiro contém o '
                    If OpenFicheiro.FileName.Contains("'") = True Then

                        'Avisar Utilizador
                        MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    Else

                        'Preparar Novo Caminho
                        CamDocumento = OpenFicheiro.FileName

                        'Actualizar Condição Doc Ok
                        CondDocs = True

                        'Activar Botão Aplicar
                        Aplicar.Enabled = True

                    End If

                End If

            End If

            'Introduzir o caminho na BD 
            If CondDocs = True Then

                'parâmetros da Instruçao SQL
                Param(0).Campo = "UltCodEnt"
                Param(0).Tipo = DbType.Double
                Param(0).Valor = Codigo.Tag

                Param(1).Campo = "NomDocMto"
                Param(1).Tipo = DbType.String
                ' In copy mode this is the path of the copy inside PastaDocumentos. In link mode,
                ' or when the file already lies in that folder, it is the original path. The list
                ' shows the same text, and that text is what the copy-mode lookup compares
                ' against.
                Param(1).Valor = CamDocumento

                'Dar Update da BD
                If Funções.BDInserir("LinksForneced", Param) = True Then

                    'Colocar Caminho na Lista
                    LisItem = LVDocumentos.Items.Add(CamDocumento)

                End If

            End If

            'Seleccionar o Último Elemento
            If LisItem IsNot Nothing Then
                ' LisItem is either the row just added or, when the copy target was already
                ' listed, the existing row. The user is shown that entry and no second row is
                ' written.
                LisItem.Selected = True
                LisItem.Focused = True
                LisItem.EnsureVisible()
            End If

            'Busca a última Posição
            Funções.RedimListView(LVDocumentos)

        End If

        'Seleccionar o Botão dos Contactos
        LVDocumentos.Select()

        'Dar o Focos ao Botão dos Contactos
        LVDocumentos.Focus()

        'Destruir a Classe para não ficar presa no processador
        OpenFicheiro = Nothing

    End Sub

#End Region

#Region "Ler Dados das Empresas"

    ''' <summary>
    ''' Reloads the contacts for Codigo.Tag. The sorter is detached while items are added and
    ''' attached once at the end, so the list sorts a single time instead of on every insert. The
    ''' default contact (FlgCttDef True) is drawn bold, and each item's Tag holds UltCodCon, or ""
    ''' when null.
    ''' </summary>
    Public Sub LerContactos()

        'Intrução Sql
        Dim StrSQL As String = String.Empty

        'Colecção de Items do ListView
        Dim ColItemsLV As New List(Of ListViewItem)


        'Limpar os Items do ListView dos Contactos
        LVContactos.Items.Clear()

        'Quebra a ligação ao sorter
        LVContactos.ListViewItemSorter = Nothing

        'Iniciar Alterações do Listview
        LVContactos.BeginUpdate()

        'Ler os Contactos da Entidade
        StrSQL = "SELECT UltCodCon, FlgCttDef, NomCttEnt, FunCttEnt, TelCttEnt, TmvCttEnt, EmlCttEnt" & _
                 " FROM Contactos WHERE UltCodEnt = " & Codigo.Tag

        'Selecciona a tabela Contactos para extrair os dados do Contacto
        DS = Funções.BDSelect(StrSQL)

        'Verificar se inclui pelo menos uma tabela
        If DS.Tables.Count <> 0 Then

            Try
                'Tratamento do DataSet 
                With DS.Tables(0)

                    ' Subitems are added in the order Função, Telefone, Telemóvel, E-mail, which
                    ' must match the column order of LVContactos. Null values become empty text.
                    For Each Drow As DataRow In .Rows

                        'Item do ListView
                        Dim LisContacto As New ListViewItem

                        'Verificar se o Contacto é o Pre-definido
                        If Not Drow.IsNull("FlgCttDef") AndAlso CBool(Drow("FlgCttDef")) = True Then

                            'Alterar o Tipo de Letra da Linha para Bold
                            LisContacto.Font = New Font(LVContactos.Font.Name, _
                                                        LVContactos.Font.Size, FontStyle.Bold)

                        End If

                        'Código do Contacto
                        LisContacto.Tag = If(Not Drow.IsNull("UltCodCon"), Drow("UltCodCon"), "")

                        'Nome
                        LisContacto.Text = If(Not Drow.IsNull("NomCttEnt"), Drow("NomCttEnt"), "")

                        'Função
                        LisContacto.SubItems.Add(If(Not Drow.IsNull("FunCttEnt"), Drow("FunCttEnt"), ""))

                        'Telefone
                        LisContacto.SubItems.Add(If(Not Drow.IsNull("TelCttEnt"), Drow("TelCttEnt"), ""))

                        'Telemófel
                        LisContacto.SubItems.Add(If(Not Drow.IsNull("TmvCttEnt"), Drow("TmvCttEnt"), ""))

                        'E-mail
                        LisContacto.SubItems.Add(If(Not Drow.IsNull("EmlCttEnt"), Drow("EmlCttEnt"), ""))

                        'Adicionar a coleção
                        ColItemsLV.Add(LisContacto)

                    Next

                End With

                'Preenchimento do ListView
                LVContactos.Items.AddRange(ColItemsLV.ToArray)

            Catch ex As Exception

                'variável Para Instanciar o formulário
                Dim FormErro As New ObsaRen.Erro

                'Instanciar e Preencher o Erro
                With FormErro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With

            End Try

        End If

        'Limpar o DataSet
        DS.Clear()

        'Limpar a Coleção
        ColItemsLV.Clear()

        'Ordenar o ListView 
        With LVContactos
            ' Sorting happens before the first item is selected, so the selection lands on the top
            ' row of the sorted list.
            .ListViewItemSorter = CSContactos
            .Sort()
            .EndUpdate()

            'Activar o primeiro elemento
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

        End With

        'Busca a última Posição
        Funções.RedimListView(LVContactos)

        'Verificar se existe Contacto Pré-Definido
        VerificarContactoPreDefinido()


    End Sub

    ''' <summary>
    ''' Reloads the document paths linked to Codigo.Tag from LinksForneced, using the same detach,
    ''' fill and sort-once pattern as the contacts.
    ''' </summary>
    Public Sub LerDocumentos()

        'Intrução Sql
        Dim StrSQL As String = String.Empty

        'Colecção de Items do ListView
        Dim ColItemsLV As New List(Of ListViewItem)


        'Limpar os Items do ListView 
        LVDocumentos.Items.Clear()

        'Quebra a ligação ao sorter
        LVDocumentos.ListViewItemSorter = Nothing

        'Iniciar Alterações do Listview
        LVDocumentos.BeginUpdate()

        'Instrução SQL
        StrSQL = "SELECT NomDocMto FROM LinksForneced WHERE UltCodEnt = " & Codigo.Tag

        'Seleciona a tabela de Documentos para extrair os caminhos dos Documentos
        DS = Funções.BDSelect(StrSQL)

        'Verificar se inclui pelo menos uma tabela
        If DS.Tables.Count <> 0 Then

            Try
                'Tratamento do DataSet 
                With DS.Tables(0)

                    ' Null or empty paths are skipped, so every list row holds a path.
                    For Each Drow As DataRow In .Rows

                        'Se a linha não é nula e for diferente de ""
                        If Not Drow.IsNull("NomDocMto") AndAlso Drow("NomDocMto") <> "" Then

                            'Item do ListView
                            Dim LisDocumento As New ListViewItem With {.Text = CType(Drow("NomDocMto"), String)}

                            'Adicionar a coleção
                            ColItemsLV.Add(LisDocumento)

                        End If

                    Next

                End With

                'Preenchimento do ListView
                LVDocumentos.Items.AddRange(ColItemsLV.ToArray)

            Catch ex As Exception

                'variável Para Instanciar o formulário
                Dim FormErro As New ObsaRen.Erro

                'Instanciar e Preencher o Erro
                With FormErro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With

            End Try

        End If

        'Limpar o DataSet
        DS.Clear()

        'Limpar a Coleção
        ColItemsLV.Clear()

        'Ordenar o ListView
        With LVDocumentos

            'Activar o primeiro elemento
            If .Items.Count <> 0 Then
                ' Here the first item is selected before Sort, so the selected row is the first
                ' one read, not necessarily the top row after sorting.
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            'Criar uma ligação ao sorter
            .ListViewItemSorter = CSDocumentos

            'Ordenar o ListView
            .Sort()

            'Terminar Alterações do Listview
            .EndUpdate()

        End With

        'Busca a última Posição
        Funções.RedimListView(LVDocumentos)

    End Sub

    ''' <summary>
    ''' Loads one supplier by its internal code. Alterar stays False while the controls are filled
    ''' and becomes True only at the end. Codigo.Tag is set only when a row is found; contacts,
    ''' documents and notes are then read for whatever Codigo.Tag holds. Me.Tag must be set before
    ''' the call, because ToString is called on it.
    ''' </summary>
    Public Sub LerEntidade(ByVal CodEntidade As String)

        'Intrução Sql
        Dim StrSQL As String = String.Empty


        'Limpar a variável de Registo foi alterado 
        Alterar = False

        'Limpar as Notas da Entidade
        Notas.Clear()

        'Intrução Sql
        StrSQL = "SELECT CodForNcd, NomFtsFcd, NomCmlFcd, NroCtbFcd, TelForNcd, " & _
                 "FaxForNcd, Email_Fcd, EndForNcd, CodPstFcd, LclForNcd, CidForNcd, " & _
                 "PasForNcd, WebUrlFcd, CodSector, CodCenCst, CodCndPag, NomCttEnt, FunCttEnt, " & _
                 "TelCttEnt, TmvCttEnt, EmlCttEnt, ObsForNcd " & _
                 "FROM  Forneced WHERE UltCodEnt = " & CodEntidade

        'Instanciar DataSet
        Using DS As DataSet = Funções.BDSelect(StrSQL)

            'Verificar se inclui pelo menos uma tabela com linhas
            If DS.Tables.Count <> 0 AndAlso DS.Tables(0).Rows.Count <> 0 Then

                ' An exception while filling the controls is shown in the Erro form. Loading then
                ' continues with contacts, documents and notes.
                Try

                    'Tratamento do DataSet 
                    With DS.Tables(0).Rows(0)

                        'Código da Entidade
                        Codigo.Tag = CodEntidade

                        'Código da Entidade
                        Codigo.Text = If(Not .IsNull("CodForNcd"), .Item("CodForNcd"), "")

                        'Nome Abreviado
                        NomeAbreviado.Text = If(Not .IsNull("NomFtsFcd"), .Item("NomFtsFcd"), "")

                        'Nome Comercial
                        NomeComercial.Text = If(Not .IsNull("NomCmlFcd"), .Item("NomCmlFcd"), "")

                        'Nº Contribuinte
                        NIF.Text = If(Not .IsNull("NroCtbFcd"), .Item("NroCtbFcd"), "")


                        'Telefone da empresa
                        Telefone.Text = If(Not .IsNull("TelForNcd"), .Item("TelForNcd"), "")

                        'Fax da Empresa
                        Fax.Text = If(Not .IsNull("FaxForNcd"), .Item("FaxForNcd"), "")

                        'Mail da Empresa
                        MailEmpresa.Text = If(Not .IsNull("Email_fcd"), .Item("Email_fcd"), "")

                        'Morada da Empresa
                        Morada.Text = If(Not .IsNull("EndForNcd"), .Item("EndForNcd"), "")

                        'Código Postal da Empresa
                        CodPostal.Text = If(Not .IsNull("CodPstFcd"), .Item("CodPstFcd"), "")

                        'Localidade da Empresa
                        Localidade.Text = If(Not .IsNull("LclForNcd"), .Item("LclForNcd"), "")

                        'Cidade da Empresa
                        Cidade.Text = If(Not .IsNull("CidForNcd"), .Item("CidForNcd"), "")

                        'País da Empresa
                        Pais.Text = If(Not .IsNull("PasForNcd"), .Item("PasForNcd"), "")

                        'Url da Empresa
                        URL.Text = If(Not .IsNull("WebUrlFcd"), .Item("WebUrlFcd"), "")

                        'Código do Sector
                        CodSector.Text = If(Not .IsNull("CodSector"), .Item("CodSector"), "")

                        'Centro de Custo
                        If Me.Tag.ToString.EndsWith("Cliente") Then
                            ' CodCenCusto.Tag holds the cost centre code on a client form and the
                            ' payment condition code on a supplier form. Only this client branch
                            ' updates Entidade.
                            CodCenCusto.Tag = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")

                            'Carregar Centro de Custo
                            CarregarCenCusto()

                            'Guardar o Código do Centro de Custo
                            Entidade = RegCentroCusto.CodCenCusto

                            'Condição de Recebimento
                        ElseIf Me.Tag.ToString.EndsWith("Fornecedor") Then
                            ' The same control carries the payment condition here.
                            CodCenCusto.Tag = If(Not .IsNull("CodCndPag"), .Item("CodCndPag"), "")

                            'Carregar a Condição de Recebimento
                            CarregarCondPagamento()

                        End If

                        'Nome do Contacto
                        Contacto.Text = If(Not .IsNull("NomCttEnt"), .Item("NomCttEnt"), "")

                        'Função do Contacto
                        Funcao.Text = If(Not .IsNull("FunCttEnt"), .Item("FunCttEnt"), "")

                        'Telefone do Contacto 
                        TelefoneContacto.Text = If(Not .IsNull("TelCttEnt"), .Item("TelCttEnt"), "")

                        'Telemóvel do Contacto
                        TelemovelContacto.Text = If(Not .IsNull("TmvCttEnt"), .Item("TmvCttEnt"), "")

                        'E-mail do Contacto
                        MailContacto.Text = If(Not .IsNull("EmlCttEnt"), .Item("EmlCttEnt"), "")

                        'Preencher a nota da Entidade se existir no Registo uma nota
                        If Not .IsNull("ObsForNcd") AndAlso .Item("ObsForNcd") <> "" Then

                            'Instanciar
                            Dim CurNota As New ObsaRen.Nota

                            'Incluir item de Nota
                            CurNota.CodIntNota = -1

                            'Preencher os Itens da Nota
                            CurNota.DataNota = Now()

                            'Preenchimento do código do Funcionário
                            If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                                ' The ObsForNcd text becomes a note with code -1, so GravarNotas
                                ' inserts it as a new NotasForneced row. The employee code is left
                                ' unset for user CYBEREN.
                                CurNota.CodFuncionario = Principal.Utilizador.CodFuncionario
                            End If

                            'Texto da Nota
                            CurNota.TxtNota = .Item("ObsForNcd")

                            'Comando para Introduzir a Nota na colecção
                            Notas.Add(CurNota)

                            'Actualizar Coleção de Notas
                            RegAlterado = True

                        End If

                    End With

                Catch ex As Exception

                    'variável Para Instanciar o formulário
                    Dim FormErro As New ObsaRen.Erro

                    'Instanciar e Preencher o Erro
                    With FormErro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With

                End Try

            End If

            'Limpar DataSet
            DS.Clear()

        End Using

        'Preencher os Contactos
        LerContactos()

        'Preencher os Documentos
        LerDocumentos()

        'Preencher Notas
        LerNotas()


        'Verificar se Existe moeda Associada ao País, se for cliente
        If Me.Tag.ToString.Contains("Cliente") Then
            ' This test uses Contains, while the cost centre branch above needs the tag to end
            ' with "Cliente". The call sits outside any Try.
            VerificarMoeda()
        End If

        'Actualizar variável de Registo foi alterado
        Alterar = True

    End Sub

#End Region

End Class
