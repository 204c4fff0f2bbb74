' Adds items, labour entries and attached files to a cost document on this form, and reloads the
' document from the database. Article and "other" entries follow one of two paths, chosen by
' whether a real order is selected in CBEncomenda. With an order, each line checked in the
' SelEncomenda dialog is matched to its ordered item and checked against Cadap for an earlier
' entry. If the item is added, the order status is refreshed and an indicator request is queued.
' Without an order, a blank entry form opens prefilled from the header controls. RegAlterado,
' CodIntDocCusto, RegEncomenda and Alterar are shared state that these routines read or set.
Imports System.IO
Imports ObsaRen

Partial Public Class RegDocCusto
    Inherits System.Windows.Forms.Form

    '***************
    'ÁREA DE MÓDULOS
    '***************

#Region "Módulos"

#Region "Variáveis Globais"

#End Region

#Region "Funções e Rotinas"

    ''' <summary>
    ''' Index 0 of CBEncomenda stands for "no order", so CodEncomenda is offset by one: selecting
    ''' index 3 loads CodEncomenda.Item(2) into RegEncomenda. With an order, each checked article
    ''' row of SelEncomenda is matched to its ordered item by ItmArtigo = row Tag, checked against
    ''' Cadap, and recorded through IncluirArtigoEncomenda. Otherwise a RegArt form opens prefilled
    ''' from the header. Both paths finish with the same RegAlterado check and focus change.
    ''' </summary>
    Public Sub IncluirRegArtigo()
        Dim SQL As String = String.Empty 'String com a instrução de SQL 
        ' D is reset to False for each matched item and set True when Cadap already holds a
        ' matching entry, so that item is skipped.
        Dim D As Boolean 'variável que indica se há registos na tabela
        '
        If CBEncomenda.SelectedIndex <> -1 And CBEncomenda.SelectedIndex <> 0 Then
            '
            RegEncomenda.CodEncomenda = CodEncomenda.Item(CBEncomenda.SelectedIndex - 1)
            ' 
            '-Carrega os dados nas variáveis
            Call Parametros.CarregarEncomenda(RegEncomenda)
            '
            '-Verifica os dados da Encomenda
            If ValidarDadosEncomenda() Then
                '
                Dim FRegEncomenda As New SelEncomenda With {
                    .Tag = Name & "Artigo",
                    .RegEncomenda = RegEncomenda
                }
                ' ShowDialog blocks until the selection form closes. Its DialogResult, checked
                ' rows and ItemsEncomenda list are read afterwards from the same instance.
                Call FRegEncomenda.ShowDialog()
                '
                '-Processa o Registo
                If FRegEncomenda.DialogResult = DialogResult.OK Then
                    '-Verifica o separador activo
                    For Each LvItem As ListViewItem In (From X In FRegEncomenda.LVArtigos.Items.Cast(Of ListViewItem)() Where X.Checked = True)
                        '
                        '-Procura o artigo na lista de Items encomendados
                        Dim RegItemEncomenda As Encomendas.ItemsEncomendados = (From X In FRegEncomenda.ItemsEncomenda Where X.ItmArtigo = LvItem.Tag).FirstOrDefault()
                        '
                        '-Verifica se existe um artigo na lista de Items Encomendados
                        If RegItemEncomenda IsNot Nothing Then
                            '
                            D = False
                            '
                            '-Verifica se o artigo foi recepcionado
                            SQL = "SELECT UltAptReg" &
                                  " FROM Cadap" &
                                  " WHERE CodTipReg = 'M'" &
                                  " AND CodArtigo = '" & Funções.FixString(RegItemEncomenda.CodArtigo) & "'" &
                                  " AND CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'" &
                                  " AND ItmEncArt = " & RegItemEncomenda.ItmArtigo &
                                  " AND UltRqcEnc = " & RegEncomenda.CodIntEncomenda
                            ' The query looks for an 'M' entry with the same article, cost
                            ' document, order item and internal order code. Any returned row means
                            ' the item is already in this document, so the user is warned and only
                            ' this item is skipped; the remaining checked items still go through.
                            ' A result with no tables counts as "not found".
                            Using MDRegistos As DataSet = Funções.BDSelect(SQL)
                                If MDRegistos.Tables.Count <> 0 Then
                                    '-Verifica se existe algum registo
                                    If MDRegistos.Tables(0).Rows.Count <> 0 Then
                                        '-Informa o utilizador
                                        MsgBox(Funções.LoadString("F2806"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                        D = True
                                    End If
                                End If
                                'Liberta a memória
                                MDRegistos.Clear()
                            End Using
                            '
                            '-Inclui o registo de artigo
                            If D = False Then
                                ' Order status, list selection and indicator queuing run only when
                                ' IncluirArtigoEncomenda reports that the item was added.
                                If IncluirArtigoEncomenda(RegItemEncomenda) = True Then
                                    '
                                    '-Selecciona o Item
                                    Dim LItem As ListViewItem = LVDocCusto.FindItemWithText(RegItemEncomenda.CodArtigo & " - " & RegItemEncomenda.DscArtigo & If(RegItemEncomenda.UndArtigo <> "", " - " & RegItemEncomenda.UndArtigo, "") & " - " & RegItemEncomenda.QtdArtigoEnc.ToDecimal())
                                    ' FindItemWithText matches by prefix, using the row text
                                    ' rebuilt from the item. For example, code A1, description
                                    ' Bolt, unit un and quantity 5 give "A1 - Bolt - un - 5", and
                                    ' an empty unit drops its segment. If no row matches, nothing
                                    ' is selected.
                                    If LItem IsNot Nothing Then
                                        LItem.Selected = True
                                        LItem.Focused = True
                                        LItem.EnsureVisible()
                                    End If
                                    '
                                    '-Actualiza o estado da encomenda
                                    Call Encomendas.ActualizarRecepcaoEncomenda(RegEncomenda.CodIntEncomenda, Principal.Utilizador.CodFuncionario)
                                    '
                                    '-Actualiza o Estado da Encomenda no Painel de Encomendas
                                    Call Main.ActualizarEncomenda(RegEncomenda.CodIntEncomenda)
                                    '
                                    '-Efectua o cálculo do indicador aquando da aplicação
                                    If RegItemEncomenda.CodOT <> "" Then
                                        '
                                        '-Efectua o cálculo do Indicador
                                        '-Actualiza o Indicador na BD
                                        Dim FIndicador As New InputIndicador With {
                                            .Ano = CDate(Data.DateValue).Year,
                                            .CodSistema = RegItemEncomenda.CodSistema,
                                            .CodObjeto = RegItemEncomenda.CodObjeto
                                        }
                                        ' FlgTipEnt picks the indicator entity. "I" uses the cost
                                        ' centre and "E" uses the client. Any other value falls
                                        ' back to type "I" with an empty entity code.
                                        If RegItemEncomenda.FlgTipEnt = "I" Then
                                            FIndicador.FlgTipEntidade = "I"
                                            FIndicador.CodEntidade = RegItemEncomenda.CodCencusto
                                        ElseIf RegItemEncomenda.FlgTipEnt = "E" Then
                                            FIndicador.FlgTipEntidade = "E"
                                            FIndicador.CodEntidade = RegItemEncomenda.CodCliente
                                        Else
                                            FIndicador.FlgTipEntidade = "I"
                                            FIndicador.CodEntidade = ""
                                        End If
                                        ' The request goes onto the shared InputIndCustos list.
                                        ' The background worker is started only when idle; if it
                                        ' is already running, no second run is started and the
                                        ' request just stays in the list.
                                        Principal.FAguardarIndicadores.InputIndCustos.Add(FIndicador)
                                        If Principal.FAguardarIndicadores.BWIndCustos.IsBusy = False Then Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                                    End If
                                    '
                                    RegAlterado = True
                                End If
                            End If
                        End If
                    Next LvItem
                End If
            End If
        Else
            '
            Dim FRegArtigo As New RegArt With {
                .Tag = "IncluirDocItemCusto",
                .CodIntDocCusto = CodIntDocCusto
            }
            ' The entry form inherits document type, reference, description, supplier and both
            ' references from this form's header. Tag and Text are copied separately, so the
            ' underlying code and its display both carry over.
            FRegArtigo.CodDocCusto.Tag = CodTipoDocumento.Tag
            FRegArtigo.CodDocCusto.Text = CodTipoDocumento.Text
            FRegArtigo.RefDocumento.Text = RefDocumento.Text
            FRegArtigo.DscDocCusto.Text = DscDocumento.Text
            FRegArtigo.CodFornecedor.Tag = CodFornecedor.Tag
            FRegArtigo.CodFornecedor.Text = CodFornecedor.Text
            FRegArtigo.Ref01.Text = Ref01.Text
            FRegArtigo.Ref02.Text = Ref02.Text
            ' CodIntEncomenda = -1 tells the entry form that no order applies.
            If CBEncomenda.SelectedIndex = -1 Or CBEncomenda.SelectedIndex = 0 Then
                FRegArtigo.CodIntEncomenda = -1
            Else
                '
                RegEncomenda.CodEncomenda = CodEncomenda.Item(CBEncomenda.SelectedIndex - 1)
                ' 
                '-Carrega os dados nas variáveis
                Call Parametros.CarregarEncomenda(RegEncomenda)
                FRegArtigo.CodIntEncomenda = RegEncomenda.CodIntEncomenda
            End If
            FRegArtigo.Data.DateValue = Data.DateValue
            ' The time is the current clock time in HH:mm, while the date comes from the document
            ' date control.
            FRegArtigo.Hora.Text = Now.ToString("HH:mm")
            FRegArtigo.ShowDialog()
            FRegArtigo = Nothing
        End If
        '
        '-Verifica se os registos foram alterados
        If RegAlterado Then
            ' Once RegAlterado is set (by the loop above or otherwise before this check), the
            ' apply button is enabled and the document value is recomputed. The flag is then
            ' cleared so the next call starts from False.
            Aplicar.Enabled = True
            Call ActualizarValorDocumentoCusto()
            RegAlterado = False
        End If
        '-Muda o foco
        LVDocCusto.Select()
        LVDocCusto.Focus()
    End Sub

    ''' <summary>
    ''' Attaches a file to the cost document. Paths longer than 255 characters or containing an
    ''' apostrophe are rejected with a message. When Ficheiros.CopiarDocumentos is set, the file is
    ''' copied into PastaDocumentos unless it is already there, and a name clash gets a numbered
    ''' suffix. A LinksGastos row is inserted, and the list row is added only if that insert
    ''' succeeds.
    ''' </summary>
    Public Sub IncluirRegDocumento()
        'Rotina que inclui o registo de Documento
        '
        Dim NomFicheiro As String = String.Empty 'String com o nome e/ou caminho do ficheiro
        ' D becomes True only once NomFicheiro holds the path to record; while it stays False
        ' nothing is inserted.
        Dim D As Boolean 'variável que indica se o ficheiro está correto ou não
        Dim LvItem As ListViewItem 'Item a adicionar
        ' VersaoFicheiro starts at 0 and is never reset during a call. Each clash bumps it once,
        ' so suffixes run _1, _2, _3 in order.
        Dim VersaoFicheiro As Integer 'Versão do Ficheiro
        '
        '-Selecciona o documento
        Dim FOpenFileDialog As New OpenFileDialog
        With FOpenFileDialog
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            ' The filter accepts every extension, so any file type can be attached.
            .Filter = Funções.LoadString("F0817") & " (*.*)|*.*"
            .Multiselect = False
            .Title = Funções.LoadString("F0813")
            '
            '-Verifica o registo seleccionado
            If .ShowDialog() = DialogResult.OK Then
                '
                '-Inicializa a variável
                LvItem = Nothing
                '
                '-Verifica se as pastas estão predefinidas
                If Ficheiros.CopiarDocumentos Then
                    '
                    '-Verifica se a pasta de documentos está acessível
                    If Directory.Exists(Ficheiros.PastaDocumentos) Then
                        '
                        '-Compoe o ficheiro
                        NomFicheiro = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(FOpenFileDialog.FileName)
                        ' The 255-character limit is checked on the composed destination path, not
                        ' the path the user picked.
                        If NomFicheiro.Length <= 255 Then
                            ' An apostrophe blocks the name. A name already in LVDocumentos
                            ' (whole-text match, not prefix) leaves D False, so no second row is
                            ' inserted and the existing row is selected below instead.
                            If Not NomFicheiro.Contains("'") Then
                                '-Verifica se o documento ja exite no formulario
                                LvItem = If(LVDocumentos.Items.Count = 0, Nothing, LVDocumentos.FindItemWithText(NomFicheiro, False, 0, False))
                                '
                                If LvItem Is Nothing Then
                                    '
                                    If Not Ficheiros.NaPastaDocumentos(FOpenFileDialog.FileName) Then
                                        '
                                        '-Verifica se documento já foi aplicado
                                        NomFicheiro = Ficheiros.PastaDocumentos & "\" & Path.GetFileName(FOpenFileDialog.FileName)
                                        ' If the chosen file already sits at the destination path,
                                        ' no copy is made and it is recorded as is.
                                        If NomFicheiro <> FOpenFileDialog.FileName Then
                                            '
                                            '-Verifica se o ficheiro já existe
                                            While File.Exists(NomFicheiro)
                                                '
                                                Dim FicheiroSemExt = Path.GetFileNameWithoutExtension(FOpenFileDialog.FileName)
                                                ' Example: if report.pdf and report_1.pdf both exist
                                                ' in the folder, the loop tries report_1.pdf and
                                                ' then report_2.pdf, which is free. The length is
                                                ' checked again after the loop because the suffix
                                                ' makes the name longer.
                                                VersaoFicheiro += 1
                                                FicheiroSemExt &= "_" & VersaoFicheiro
                                                NomFicheiro = Ficheiros.PastaDocumentos & "\" & FicheiroSemExt & Path.GetExtension(FOpenFileDialog.FileName)
                                            End While
                                            '
                                            '-Verifica o tamanho do ficheiro
                                            If NomFicheiro.Length <= 255 Then
                                                '
                                                Cursor = Cursors.WaitCursor
                                                System.Threading.Thread.Sleep(200)
                                                '
                                                Try
                                                    '-Copia o ficheiro
                                                    File.Copy(FOpenFileDialog.FileName, NomFicheiro)
                                                    ' D is set only after File.Copy returns. On an
                                                    ' exception the error form is shown, D stays False
                                                    ' and no link row is written.
                                                    D = True
                                                Catch EX As Exception
                                                    'Informa o utilizador
                                                    Dim F As New Erro With {
                                                        .Produto = Principal.Produto
                                                    }
                                                    F.CodErro.Text = EX.Message
                                                    F.ShowDialog()
                                                End Try
                                                '
                                                Cursor = Cursors.Default
                                                ' Pending window messages are processed so the form
                                                ' repaints with the default cursor after the copy.
                                                Application.DoEvents()
                                            End If
                                        Else
                                            '-Indica que o ficheiro existe
                                            D = True
                                        End If
                                    ElseIf FOpenFileDialog.FileName.Length > 255 Then
                                        ' This branch is reached when the file is already inside
                                        ' the documents folder. Its original path is validated
                                        ' and, if accepted, recorded unchanged.
                                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                    ElseIf FOpenFileDialog.FileName.Contains("'") Then
                                        MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                    Else
                                        NomFicheiro = FOpenFileDialog.FileName
                                        D = True
                                    End If
                                End If
                                '
                                Aplicar.Enabled = True
                            Else
                                '-Informa o utilizador
                                MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                            End If
                        Else
                            '-Informa o utilizador
                            MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        End If
                    Else
                        '-Informa o utilizador
                        MsgBox(Funções.LoadString("F2967"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                Else
                    '-Verifica se o ficheiro tem o tamanho correcto
                    If FOpenFileDialog.FileName.Length <= 255 Then
                        ' When copying is off, the file stays where it is and its original path is
                        ' what gets recorded.
                        If Not FOpenFileDialog.FileName.Contains("'") Then
                            NomFicheiro = FOpenFileDialog.FileName
                            D = True
                            Aplicar.Enabled = True
                        Else
                            '-Informa o utilizador
                            MsgBox(Funções.LoadString("F1422"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        End If
                    Else
                        '-Informa o utilizador
                        MsgBox(Funções.LoadString("F1015"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    End If
                End If
                '
                '-Verifica se o documento existe
                If D Then
                    'Adiciona o registo à Base de Dados
                    Dim Param(1) As Functions.Param
                    '
                    'Compõe a informação a inserir
                    Param(0).Campo = "CodGastos"
                    ' Param(1) gives two elements, 0 and 1. CodGastos ties the row to this cost
                    ' document and NomDocMto holds the full file path.
                    Param(0).Tipo = DbType.String
                    Param(0).Valor = CodIntDocCusto
                    '
                    Param(1).Campo = "NomDocMto"
                    Param(1).Tipo = DbType.String
                    Param(1).Valor = NomFicheiro
                    '
                    '-Insere o documento
                    If Funções.BDInserir("LinksGastos", Param) Then
                        ' The list row is added only when BDInserir reports success, so the list
                        ' mirrors what was stored.
                        LvItem = LVDocumentos.Items.Add(NomFicheiro)
                    End If
                End If
                '
                '-Selecciona o Item
                If LvItem IsNot Nothing Then
                    ' This selects either the newly added row or the duplicate row found earlier.
                    LvItem.Selected = True
                    LvItem.Focused = True
                    LvItem.EnsureVisible()
                End If
                '
                'Redimensiona o ListView
                Funções.RedimListView(LVDocumentos)
            End If
        End With
        '-Muda o foco
        LVDocumentos.Select()
        LVDocumentos.Focus()
    End Sub

    ''' <summary>
    ''' Opens the labour entry form prefilled from the header, with no order handling. RegAlterado
    ''' is then handled exactly as in the other insertion routines.
    ''' </summary>
    Public Sub IncluirRegMaoObra()
        'Rotina que inclui o registo de Mão-de-Obra
        '
        Dim FRegOutro As New RegMO With {
            .Tag = "IncluirDocItemCusto",
            .CodIntDocCusto = CodIntDocCusto
        }
        FRegOutro.CodDocCusto.Tag = CodTipoDocumento.Tag
        FRegOutro.CodDocCusto.Text = CodTipoDocumento.Text
        FRegOutro.RefDocumento.Text = RefDocumento.Text
        FRegOutro.DscDocCusto.Text = DscDocumento.Text
        FRegOutro.CodFornecedor.Tag = CodFornecedor.Tag
        FRegOutro.CodFornecedor.Text = CodFornecedor.Text
        FRegOutro.Ref01.Text = Ref01.Text
        FRegOutro.Ref02.Text = Ref02.Text
        FRegOutro.Data.DateValue = Data.DateValue
        FRegOutro.ShowDialog()
        '
        '-Verifica se os registos foram alterados
        If RegAlterado Then
            Aplicar.Enabled = True
            Call ActualizarValorDocumentoCusto()
            RegAlterado = False
        End If
        '-Muda o foco
        LVDocCusto.Select()
        LVDocCusto.Focus()
    End Sub

    ''' <summary>
    ''' Mirrors IncluirRegArtigo for "other" items. Ordered items are matched by ItmOutro against
    ''' the checked rows of LVOutros. The Cadap check uses type 'O' and compares CodAptReg with
    ''' ItmOutro as two digits (7 becomes "07"), without an order-item filter. Without an order,
    ''' RegOutro opens with CodIntEncomenda -1.
    ''' </summary>
    Public Sub IncluirRegOutros()
        'Rotina que inclui o registo de Outros
        '
        Dim SQL As String = String.Empty 'String com a instrução de SQL 
        Dim D As Boolean 'variável que indica se há registos na tabela
        '
        If CBEncomenda.SelectedIndex <> -1 And CBEncomenda.SelectedIndex <> 0 Then
            '
            RegEncomenda.CodEncomenda = CodEncomenda.Item(CBEncomenda.SelectedIndex - 1)
            ' 
            '-Carrega os dados nas variáveis
            Call Parametros.CarregarEncomenda(RegEncomenda)
            '
            '-Verifica os dados da Encomenda
            If ValidarDadosEncomenda() Then
                '
                Dim FRegEncomenda As New SelEncomenda With {
                    .Tag = Name & "Outro",
                    .RegEncomenda = RegEncomenda
                }
                FRegEncomenda.ShowDialog()
                '
                '-Processa o Registo
                If FRegEncomenda.DialogResult = DialogResult.OK Then
                    '-Verifica o separador activo
                    For Each LvItem As ListViewItem In (From X In FRegEncomenda.LVOutros.Items.Cast(Of ListViewItem)() Where X.Checked = True)
                        '-Procura o item na lista de Items encomendados
                        Dim RegItemEncomenda As Encomendas.ItemsEncomendados = (From X In FRegEncomenda.ItemsEncomenda Where X.ItmOutro = LvItem.Tag).FirstOrDefault()
                        '
                        '-Verifica se existe um artigo na lista de Items Encomendados
                        If RegItemEncomenda IsNot Nothing Then
                            '
                            D = False
                            '
                            '-Verifica se o Item foi facturado
                            SQL = "SELECT UltAptReg" &
                                  " FROM Cadap" &
                                  " WHERE CodTipReg = 'O'" &
                                  " AND CodAptReg = '" & Funções.FixString(RegItemEncomenda.ItmOutro.ToString("00")) & "'" &
                                  " AND CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'" &
                                  " AND UltRqcEnc = " & RegEncomenda.CodIntEncomenda
                            ' Any existing 'O' row for this code, cost document and order means
                            ' the item was already entered. The user is warned and this item is
                            ' skipped, while the other checked items still go through.
                            Using MDRegistos As DataSet = Funções.BDSelect(SQL)
                                If MDRegistos.Tables.Count <> 0 Then
                                    '-Verifica se existe algum registo
                                    If MDRegistos.Tables(0).Rows.Count <> 0 Then
                                        '-Informa o utilizador
                                        MsgBox(Funções.LoadString("F2806"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                                        D = True
                                    End If
                                End If
                                'Liberta a memória
                                MDRegistos.Clear()
                            End Using
                            '
                            '-Inclui o registo de Outro
                            If D = False Then
                                If IncluirOutrosEncomenda(RegItemEncomenda) Then
                                    '
                                    '-Selecciona o Item
                                    Dim LItem As ListViewItem = LVDocCusto.FindItemWithText(RegItemEncomenda.ItmOutro.ToString("00") & " - " & RegItemEncomenda.DscOutro)
                                    ' The row text is the two-digit code, " - ", then the
                                    ' description, for example "07 - Freight".
                                    If LItem IsNot Nothing Then
                                        LItem.Selected = True
                                        LItem.Focused = True
                                        LItem.EnsureVisible()
                                    End If
                                    '
                                    '-Actualiza o estado da encomenda
                                    Call Encomendas.ActualizarRecepcaoEncomenda(RegEncomenda.CodIntEncomenda, Principal.Utilizador.CodFuncionario)
                                    '
                                    '-Actualiza o Estado da Encomenda no Painel de Encomendas
                                    Call Main.ActualizarEncomenda(RegEncomenda.CodIntEncomenda)
                                    '
                                    '-Efectua o cálculo do indicador aquando da aplicação
                                    If RegItemEncomenda.CodOT <> "" Then
                                        '
                                        '-Efectua o cálculo do Indicador
                                        '-Actualiza o Indicador na BD
                                        Dim FIndicador As New InputIndicador With {
                                            .Ano = CDate(Data.DateValue).Year,
                                            .CodSistema = RegItemEncomenda.CodSistema,
                                            .CodObjeto = RegItemEncomenda.CodObjeto
                                        }
                                        ' The entity rule matches the article path: "I" uses the
                                        ' cost centre, "E" uses the client, and anything else
                                        ' becomes "I" with an empty code.
                                        If RegItemEncomenda.FlgTipEnt = "I" Then
                                            FIndicador.FlgTipEntidade = "I"
                                            FIndicador.CodEntidade = RegItemEncomenda.CodCencusto
                                        ElseIf RegItemEncomenda.FlgTipEnt = "E" Then
                                            FIndicador.FlgTipEntidade = "E"
                                            FIndicador.CodEntidade = RegItemEncomenda.CodCliente
                                        Else
                                            FIndicador.FlgTipEntidade = "I"
                                            FIndicador.CodEntidade = ""
                                        End If
                                        Principal.FAguardarIndicadores.InputIndCustos.Add(FIndicador)
                                        If Principal.FAguardarIndicadores.BWIndCustos.IsBusy = False Then Principal.FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
                                    End If
                                    '
                                    RegAlterado = True
                                End If
                            End If
                        End If
                    Next LvItem
                End If
            End If
        Else
            '
            Dim FRegOutro As New RegOutro With {
                .Tag = "IncluirDocItemCusto",
                .CodIntDocCusto = CodIntDocCusto,
                .CodIntEncomenda = -1
            }
            FRegOutro.CodDocCusto.Tag = CodTipoDocumento.Tag
            FRegOutro.CodDocCusto.Text = CodTipoDocumento.Text
            FRegOutro.RefDocumento.Text = RefDocumento.Text
            FRegOutro.DscDocCusto.Text = DscDocumento.Text
            ' The entry description defaults to the document description.
            FRegOutro.DscRegisto.Text = DscDocumento.Text
            FRegOutro.CodFornecedor.Tag = CodFornecedor.Tag
            FRegOutro.CodFornecedor.Text = CodFornecedor.Text
            FRegOutro.Ref01.Text = Ref01.Text
            FRegOutro.Ref02.Text = Ref02.Text
            FRegOutro.Data.DateValue = Data.DateValue
            ' ValorDocumento is set only when ValorImputar holds a number of 0 or more. Text,
            ' negative values or an empty box leave ValorDocumento unset.
            If IsNumeric(ValorImputar.Text) Then
                If ValorImputar.Text >= 0 Then
                    FRegOutro.ValorDocumento = CDbl(ValorImputar.Text)
                End If
            End If
            FRegOutro.ShowDialog()
            FRegOutro = Nothing
        End If
        '
        '-Verifica se os registos foram alterados
        If RegAlterado Then
            Aplicar.Enabled = True
            Call ActualizarValorDocumentoCusto()
            RegAlterado = False
        End If
        '-Muda o foco
        LVDocCusto.Select()
        LVDocCusto.Focus()
    End Sub

    ''' <summary>
    ''' Reads the Gastos row for CodIntDocCusto into the header controls, then fills the detail
    ''' lists and calls CalcularImputacao. Each Tag is set before the routine that reads it, such as
    ''' CarregarTipoDocumento, CarregarFornecedor, VerificarValorFixo and VerificarDocArquivado. If
    ''' no row is found, the controls stay as they were, and the detail readers still run.
    ''' </summary>
    Public Sub LerDocumentoCusto()
        'Rotina que lê o registo de Documento de Custo
        '
        Dim SQL As String = String.Empty 'Variável que guarda a instrução em SQL
        ' Alterar stays False until every part has been read, and is set True only on the last
        ' line.
        Alterar = False 'variável que indica se os dados são para alterar
        '
        '-Limpa o conteúdo das listviews
        LVIVA.Items.Clear()
        LVDocCusto.Items.Clear()
        LVDocumentos.Items.Clear()
        '
        SQL = "SELECT CodDocCst, CodTipMov, CodRefere, CodRef01_, CodRef02_, DatGastos, DscGastos, FlgFunCnr, CodForNcd, VlrGastos, VlrGastosLoc, FixGastos, VliGastos, VliGastosLoc, IvaGastos, IvaGastosLoc, ImpGastos, ImpGastosLoc, UltRqcEnc, FlgActivo" &
              " FROM Gastos" &
              " WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
        '
        Using MDRegistos As DataSet = Funções.BDSelect(SQL)
            If MDRegistos.Tables.Count <> 0 Then
                '
                If MDRegistos.Tables(0).Rows.Count <> 0 Then
                    Try
                        '
                        With MDRegistos.Tables(0).Rows(0)
                            '
                            'Seleciona o elemento na BBDD
                            CodTipoDocumento.Tag = If(.IsNull("CodTipMov") = False, .Item("CodTipMov"), "")
                            '
                            'Carrega o tipo de documento
                            Call CarregarTipoDocumento()
                            '
                            RefDocumento.Text = If(.IsNull("CodRefere") = False, .Item("CodRefere"), "")
                            CodDocCusto = If(.IsNull("CodDocCst") = False, .Item("CodDocCst"), "")
                            ' CodDocCustoBD keeps the code exactly as stored, separate from
                            ' CodDocCusto.
                            CodDocCustoBD = CodDocCusto ' Copia o codigo do documento de custo 
                            '
                            Data.DateValue = If(.IsNull("DatGastos") = False, CDate(.Item("DatGastos")).ToString(Propriedades.DateFormat), "")
                            Ref01.Text = If(.IsNull("CodRef01_") = False, .Item("CodRef01_"), "")
                            Ref02.Text = If(.IsNull("CodRef02_") = False, .Item("CodRef02_"), "")
                            DscDocumento.Text = If(.IsNull("DscGastos") = False, .Item("DscGastos"), "")
                            CBVistoPorTodos.Checked = If(.IsNull("FlgFunCnr") = False, .Item("FlgFunCnr"), False)
                            '
                            CodFornecedor.Tag = If(.IsNull("CodForNcd") = False, .Item("CodForNcd"), "")
                            '
                            'Carrega os dados do fornecedor
                            Call CarregarFornecedor()
                            '
                            '-Efectua as marcações relativas ao valor fixo
                            CBValorFixo.Checked = If(.IsNull("FixGastos") = False, .Item("FixGastos"), False)
                            Call VerificarValorFixo()
                            '
                            '-Valor do Documento de Custo
                            If Principal.MoedaLocal <> "" And Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                ' When a local currency is set and differs from the global one,
                                ' the *Loc columns are shown; otherwise the global-currency
                                ' columns are used. Null gives 0, and the same rule applies to the
                                ' VAT, total and imputed values.
                                Valor.Tag = If(.IsNull("VlrGastosLoc") = False, .Item("VlrGastosLoc"), 0)
                            Else
                                Valor.Tag = If(.IsNull("VlrGastos") = False, .Item("VlrGastos"), 0)
                            End If
                            ' Tag keeps the raw number for later calculations, while Text shows it
                            ' formatted by ToDecimal.
                            Valor.Text = CDbl(Valor.Tag).ToDecimal()
                            '
                            '-Valor do IVA
                            If Principal.MoedaLocal <> "" And Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                ValorIVA.Tag = If(.IsNull("VliGastosLoc") = False, .Item("VliGastosLoc"), 0)
                            Else
                                ValorIVA.Tag = If(.IsNull("VliGastos") = False, .Item("VliGastos"), 0)
                            End If
                            ValorIVA.Text = CDbl(ValorIVA.Tag).ToDecimal()
                            '
                            '-Valor Total
                            If Principal.MoedaLocal <> "" And Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                ' ValorTotal comes from the IvaGastos columns, while ValorIVA
                                ' above comes from the VliGastos columns.
                                ValorTotal.Tag = If(.IsNull("IvaGastosLoc") = False, .Item("IvaGastosLoc"), 0)
                            Else
                                ValorTotal.Tag = If(.IsNull("IvaGastos") = False, .Item("IvaGastos"), 0)
                            End If
                            ValorTotal.Text = CDbl(ValorTotal.Tag).ToDecimal()
                            '
                            '-Valor Imputado
                            If Principal.MoedaLocal <> "" And Principal.MoedaLocal <> Principal.MoedaGlobal Then
                                ValorImputado.Tag = If(.IsNull("ImpGastosLoc") = False, .Item("ImpGastosLoc"), 0)
                            Else
                                ValorImputado.Tag = If(.IsNull("ImpGastos") = False, .Item("ImpGastos"), 0)
                            End If
                            ' Below, a null UltRqcEnc becomes -1, the "no order" value used
                            ' elsewhere. FlgActivo is inverted: an active flag means not archived,
                            ' and null also means not archived.
                            ValorImputado.Text = CDbl(ValorImputado.Tag).ToDecimal()
                            '
                            '-Código interno da Encomenda
                            CodIntEncomenda = If(.IsNull("UltRqcEnc") = False, .Item("UltRqcEnc"), -1)
                            '
                            '-Verifica se o Documento de Custo está ou não arquivado
                            DocArquivado = If(.IsNull("FlgActivo") = False, Not CBool(.Item("FlgActivo")), False)
                            '
                            '-Verifica se o Documento de Custo está ou não arquivado
                            Call VerificarDocArquivado()
                            '
                        End With
                    Catch EX As Exception
                        'Informa o utilizador
                        Dim F As New Erro With {
                            .Produto = Principal.Produto
                        }
                        ' An exception stops the remaining assignments for the header, but the
                        ' detail readers below still run.
                        F.CodErro.Text = EX.Message
                        F.ShowDialog()
                    End Try
                End If
            End If
            'Liberta a memória.
            MDRegistos.Clear()
        End Using
        '
        '-Carrega o imposto de cada documento de custos
        Call LerIVA()
        ' CalcularImputacao runs last because it follows the items and orders loaded by these
        ' calls.
        Call LerItemsCusto()
        Call LerEncomendas()
        Call LerDocumentos()
        '
        '-Calcula a imputação a cada uma das encomendas 
        Call CalcularImputacao()
        '
        Alterar = True
    End Sub

    ''' <summary>
    ''' Loads the file links of this cost document into LVDocumentos. Null or empty names are
    ''' skipped, and the rows are added in one AddRange. The first row is selected, then the list is
    ''' sorted with CSDocumentos and columns are resized.
    ''' </summary>
    Public Sub LerDocumentos()
        'Rotina que le os documentos relativos ao documento de custos
        '
        Dim SQL As String = String.Empty 'Instrução SQL
        Dim Items As New List(Of ListViewItem) 'Variável que guarda os Items do formulário
        '
        '-Remove os documentos existentes
        LVDocumentos.Items.Clear()
        ' The sorter is removed and updates are suspended while filling, so the rows are neither
        ' sorted nor repainted one by one.
        LVDocumentos.ListViewItemSorter = Nothing
        LVDocumentos.BeginUpdate()
        '
        '-Selecciona os documentos existentes
        SQL = "SELECT NomDocMto" &
              " FROM LinksGastos" &
              " WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
        '
        Using MDRegistos As DataSet = Funções.BDSelect(SQL)
            If MDRegistos.Tables.Count <> 0 Then
                Try
                    '
                    For Each Reg As DataRow In MDRegistos.Tables(0).Rows
                        '
                        If Not Reg.IsNull("NomDocMto") Then
                            ' A blank path gives no row.
                            If Reg.Item("NomDocMto") <> "" Then
                                Items.Add(New ListViewItem() With {
                                    .Text = Reg.Item("NomDocMto")
                                })
                            End If
                        End If
                    Next
                    '
                    '-Inclui os items no formulário
                    LVDocumentos.Items.AddRange(Items.ToArray)
                    '
                Catch EX As Exception
                    'Informa o utilizador
                    Dim F As New Erro With {
                        .Produto = Principal.Produto
                    }
                    F.CodErro.Text = EX.Message
                    F.ShowDialog()
                End Try
            End If
            '
            'Liberta a memória.
            MDRegistos.Clear()
        End Using
        '
        '-Selecciona o primeiro item e ordena a lista
        With LVDocumentos
            ' Selection happens before sorting, so the selected row is the first one returned by
            ' the query, which may not be first after Sort.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            ' The sorter is set again and Sort is called explicitly before EndUpdate, so the list
            ' repaints once, already ordered.
            .ListViewItemSorter = CSDocumentos
            .Sort()
            .EndUpdate()
            'Redimensiona o ListView
            Funções.RedimListView(LVDocumentos)
        End With
    End Sub

#End Region

#End Region

End Class
