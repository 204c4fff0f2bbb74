' Runs the equipment registration form's handlers and helpers. It resets the counter, computes the
' current depreciated value, gates the note dialog on user accesses, and loads the object selected
' in the main window's list or tree. It also writes the operation record and initial record rows
' back to the database. Linked entities are kept in coded fields, where Tag holds the code and
' Text the uppercased description. Acessos must be filled by CarregarAcessos before its entries
' are read, and the parent object loader drives the system, cost centre and client loaders and
' locks those fields.
Imports ObsaRen
Imports ObsaRen.Functions
Imports WindowsControl
Imports WindowsControl.UserButtons

Partial Public Class RegEquipamento
    Inherits Form

#Region "Variáveis"

    'Lista com os Acessos do Utilizador ao Programa

    'Variáveis Globais com os valores iniciais

#End Region

#Region "Notas"

    ''' <summary>
    ''' Shared, so one list serves every instance of the form; CarregarNotas reads its entry with
    ''' CodIntNota -1 and appends each note it loads from the database.
    ''' </summary>
    Public Shared Notas As New List(Of ObsaRen.Nota)

#End Region

#Region "Controlos"

#Region "Administrativo"

#End Region

#Region "Registos de Funcionamento"

#End Region

#Region "Compra"

#End Region

#Region "Imagem"

#End Region

#Region "Funcionamento"

#End Region

#End Region

#Region "Procedimentos"

    Private Sub Reiniciar_Click(sender As Object, e As EventArgs) Handles Reiniciar.Click
        ' ActualizarReiniciarContador is called before the dialog opens, so it runs whether or not
        ' the user confirms the new counter.
        If Funcoes.VerificarAcesso(Principal.Utilizador, "PAR016", True) Then
            'Actualizar a Ultima Reinicição do Contador
            Parque.ActualizarReiniciarContador(Objecto)
            Dim RegContador As New RegIniciarContador

            RegContador.CodObjecto = Objecto
            ' DataObjecto is only set for a valid purchase date; otherwise the dialog keeps its
            ' own value.
            If IsDate(DataCompra.DateValue) Then RegContador.DataObjecto = DataCompra.DateValue
            RegContador.LBUNContador.Text = CBUnidade.Text
            ' The old counter in the dialog is the current partial reading, and all three unit
            ' labels show the unit chosen in CBUnidade.
            RegContador.ContadorAntigo.Text = RegParcial.Text
            RegContador.LBUNContadorAntigo.Text = CBUnidade.Text
            RegContador.LBUNContadorNovo.Text = CBUnidade.Text

            ' On OK the dialog's date and total become the last record, its new value becomes the
            ' partial reading, and the reset button is disabled.
            If RegContador.ShowDialog = Windows.Forms.DialogResult.OK Then
                DataUltRegisto.Text = RegContador.Data.DateValue
                UltRegisto.Text = RegContador.ContadorTotal.Text
                RegParcial.Text = RegContador.ContadorNovo.Text
                Reiniciar.Enabled = False
            End If
            RegContador = Nothing
        End If
    End Sub

    Private Sub Responsavel_Click(sender As Object, e As EventArgs) Handles Responsavel.Click

        SeleccionarResponsavel()

        CodResponsavel.Focus()

    End Sub

    Private Sub SelFicheiro_Click(sender As Object, e As EventArgs) Handles SelFicheiro.Click
        SeleccionarFicheiro()
    End Sub

    Private Sub SelFigura_Click(sender As Object, e As EventArgs) Handles SelFigura.Click
        SeleccionarFigura()
    End Sub

#Region "Sistema e Tipo de Objecto"

    Private Sub Sistema_Click(sender As Object, e As EventArgs) Handles Sistema.Click
        SeleccionarSistema()

        CodSistema.Focus()
    End Sub

    Private Sub TipoObjecto_Click(sender As Object, e As EventArgs) Handles TipoObjecto.Click
        ' An empty Tag means no type is chosen yet, so the selection list opens; otherwise the
        ' chosen type is reloaded.
        If CodTipoObjecto.Tag = "" Then
            SeleccionarTipoObjecto()
        Else
            CarregarTipoObjecto()
        End If
    End Sub

#End Region

#Region "LostFocus"

    Private Sub ValorCompra_LostFocus(sender As Object, e As EventArgs) Handles ValorCompra.LostFocus

        ' Numeric text is reformatted through ToDecimal; non-numeric text is left as typed, and
        ' CalcularValorActual then shows 0.
        If IsNumeric(ValorCompra.Text) Then ValorCompra.Text = MyExtensions.ToDecimal(CDbl(ValorCompra.Text))
        CalcularValorActual()

    End Sub

#End Region

#Region "Nota"

    Public Sub AbrirNotaObjecto()
        ' The Tag prefix decides which accesses are needed: "Abrir" needs PAR001 and PAR019, while
        ' "Incluir" or "Repetir" need PAR001 and PAR018. If the station is inactive, activation is
        ' offered and AcessoOk stays False. Accesses are reloaded on each call so FirstOrDefault
        ' finds the codes added by CarregarAcessos.
        Dim AcessoOk As Boolean = False

        'Acessos
        CarregarAcessos()

        'Se Tag Contém a Palavra Abrir
        If Tag.ToString.StartsWith("Abrir") Then
            'Programa Activo
            If PostoActivo Then
                'Nota do Objecto
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso AndAlso Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR019").ResAcesso Then
                    AcessoOk = True
                Else

                    MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                End If
                'Programa Inactivo
            Else

                ActivarPosto()

            End If
        End If

        'Caso esteja a INCLUIR ou REPETIR
        If Tag.ToString.StartsWith("Incluir") Or Tag.ToString.StartsWith("Repetir") Then
            'Programa Activo
            If PostoActivo Then
                'Nota do Objecto
                If Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR001").ResAcesso AndAlso Acessos.FirstOrDefault(Function(X) X.CodAcesso = "PAR018").ResAcesso Then
                    AcessoOk = True
                Else

                    MsgBox(Funcoes.LoadString("F1114"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                End If
                'Programa Inactivo
            Else

                ActivarPosto()

            End If
        End If

        If AcessoOk Then
            ' The note dialog opens with Tag "AbrirObjecto"; confirming it enables Aplicar so the
            ' change can be saved with the object.
            If (New RegNota With {.Tag = "AbrirObjecto"}).ShowDialog = Windows.Forms.DialogResult.OK Then
                Aplicar.Enabled = True
            End If
        End If
    End Sub

#End Region

#Region "Objectos"

    ''' <summary>
    ''' Reg is the zero-based index and Registo shows it one-based, so the third of ten items reads
    ''' "3 / 10". In list mode the object code is the selected item's text. In tree mode it is the
    ''' node's Tag, and TotalReg counts the siblings under the selected node's parent. Either mode
    ''' expects something to be selected.
    ''' </summary>
    Public Sub AbrirObjecto()
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                Reg = .SelectedItems.Item(0).Index
                TotalReg = .Items.Count
                Registo.Text = (Reg + 1) & " / " & TotalReg

                Objecto = .SelectedItems.Item(0).Text

                LerObjecto()
            End With
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                Dim PaiNode As TreeNode

                Node = .SelectedNode
                Reg = .SelectedNode.Index
                PaiNode = .SelectedNode.Parent
                TotalReg = PaiNode.Nodes.Count
                Registo.Text = (Reg + 1) & " / " & TotalReg

                Objecto = CStr(.SelectedNode.Tag)

                LerObjecto()
            End With


        End If
    End Sub

    ''' <summary>
    ''' On Yes the RenovarPosto dialog is shown modally with the current product and user; on No
    ''' nothing happens.
    ''' </summary>
    Public Sub ActivarPosto()
        Dim FrmPosto As Windows.Forms.Form

        'Pergunta se deseja activar o posto 
        If MsgBox(Funcoes.LoadString("F5089"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, Funcoes.LoadString("F0020")) = MsgBoxResult.Yes Then
            FrmPosto = New RenovarPosto

            With DirectCast(FrmPosto, RenovarPosto)

                .Produto = Principal.Produto
                .Funcionario = Principal.Utilizador

            End With

            FrmPosto.ShowDialog()


        End If

    End Sub

    ''' <summary>
    ''' Writes the entity type, system, and whichever of cost centre or client applies to the Cadap
    ''' rows of type 'F' for this object; the other code is written as empty.
    ''' </summary>
    Public Sub ActualizarRegFuncionamento()
        Dim Campos(3) As Functions.Param

        'Centro de Custo ou Cliente
        Campos(0).Campo = "FlgTipEnt"
        Campos(0).Tipo = DbType.String
        ' "I" marks a cost centre and "E" a client; if the Tag holds neither, Campos(0).Valor
        ' keeps its default.
        If CenCusto.Tag = "CenCusto" Then
            Campos(0).Valor = "I"
        ElseIf CenCusto.Tag = "Cliente" Then
            Campos(0).Valor = "E"
        End If

        'Actualizar o Sistema
        Campos(1).Campo = "CodSistem"
        Campos(1).Tipo = DbType.String
        Campos(1).Valor = CodSistema.Tag

        'Actualizar o Centro de Custo
        Campos(2).Campo = "CodCenCst"
        Campos(2).Tipo = DbType.String
        Campos(2).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")

        'Actualizar o Cliente
        Campos(3).Campo = "CodCliNte"
        Campos(3).Tipo = DbType.String
        Campos(3).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

        Funcoes.BDActualizar("Cadap", Campos, "CodTipReg = 'F' AND CodObjeto = '" & Funcoes.FixString(Objecto) & "'")

        ' CalcRegBD and FMDBD hold the values as read from the database, so the RF indicators are
        ' rebuilt only when the calculation flag or FMD changed.
        If CalcRegBD <> CBCalcRegistos.Checked Or FMDBD <> FMD.Text Then
            'Eliminar cálculos de Registo de Funcionamento
            If Funcoes.BDDelete("DELETE FROM Indicadores WHERE CodTipEnt = 'O' AND CodObjeto = '" & Funcoes.FixString(Objecto) & "' AND CodTipInd = 'RF'") Then
                ' Recalculation runs only if the delete succeeded, once per year from the purchase
                ' year through the current year inclusive; a purchase three years back gives four
                ' calls.
                For I = CDate(DataCompra.DateValue).Year To Now.Year

                    Indicadores.CalcularRegFuncObjecto(Objecto, I, True, Nothing)

                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Locates the MoviObj row by the date and reading held in LogObjOrigem and overwrites them
    ''' with the purchase date and RegCompra. LogObjOrigem must therefore still hold the values as
    ''' first loaded, or no row matches.
    ''' </summary>
    Public Sub ActualizarRegistoInicialObjecto()
        Dim Campos(1) As Functions.Param

        'Actualizar a Data do Registo Inicial
        Campos(0).Campo = "DatMovMto"
        Campos(0).Tipo = DbType.DateTime
        Campos(0).Valor = DataCompra.DateValue

        'Actualizar o Registo Inicial
        Campos(1).Campo = "ObjRegAtu"
        Campos(1).Tipo = DbType.Double
        Campos(1).Valor = RegCompra.Text

        Funcoes.BDActualizar("MoviObj", Campos, "CodObjeto = '" & Funcoes.FixString(CodObjecto.Text) & "' AND " &
                             "DatMovMto = " & Funcoes.FData(LogObjOrigem.DatObjeto) & " AND " &
                             "ObjRegAtu = " & LogObjOrigem.RegObjeto)

    End Sub

    ''' <summary>
    ''' Returns True when pending changes may be discarded: either nothing is pending (Aplicar
    ''' disabled) or the user answers Yes; No is the default button.
    ''' </summary>
    Public Function ApagarObjecto() As Boolean
        Dim resultado As Boolean

        If Aplicar.Enabled Then
            If MsgBox(Funcoes.LoadString("F1299"), vbQuestion + vbYesNo + vbDefaultButton2, Funcoes.LoadString("F0020")) = vbYes Then
                resultado = True
            Else
                resultado = False
            End If
        Else
            resultado = True
        End If

        Return resultado
    End Function

    ''' <summary>
    ''' Straight-line depreciation per day over AnosVida × 365.25 days. For example, 1000 with 2
    ''' years of life and 365 days elapsed gives 1000 − 365×1000/730.5 ≈ 500.34. A future purchase
    ''' date or zero life gives 0.
    ''' </summary>
    Public Sub CalcularValorActual()
        Dim ValorObjecto As Double

        ValorObjecto = 0

        If IsDate(DataCompra.DateValue) And IsNumeric(AnosVida.Text) And IsNumeric(ValorCompra.Text) Then
            If CType(DataCompra.DateValue, Date) <= Now.Date And CInt(AnosVida.Text) <> 0 Then
                'Diferença de dias
                Dim Dif As TimeSpan
                Dif = Now.Date - CType(DataCompra.DateValue, Date)
                ' ValorCompra.Text takes part in the arithmetic through implicit conversion; the
                ' outer IsNumeric check guarantees it converts.
                ValorObjecto = ValorCompra.Text - Dif.TotalDays * ValorCompra.Text / (CInt(AnosVida.Text) * 365.25)
            End If
        End If

        ' Once elapsed days exceed the life span the formula turns negative, so the value is
        ' floored at 0.
        If ValorObjecto < 0 Then ValorObjecto = 0

        ValorActual.Text = MyExtensions.ToDecimal(ValorObjecto)
    End Sub

    ''' <summary>
    ''' Each call starts from an empty list with PostoActivo False, so access results and station
    ''' status come only from VerificarAcessos for the four codes added here.
    ''' </summary>
    Public Sub CarregarAcessos()

        'Limpar Variáveis
        Acessos.Clear()
        PostoActivo = False

        'Adicionar Acessos
        Acessos.Add(New Acesso With {.CodAcesso = "PAR001"}) 'Aceder à Nota do Objectos
        Acessos.Add(New Acesso With {.CodAcesso = "PAR018"}) 'Incluir Notas de Objectos
        Acessos.Add(New Acesso With {.CodAcesso = "PAR019"}) 'Alterar Notas de Objectos
        Acessos.Add(New Acesso With {.CodAcesso = "PAR023"}) 'Objectos com Micro-Dispositivos

        Funcoes.VerificarAcessos(Principal.Utilizador, Acessos, PostoActivo)

    End Sub

    ''' <summary>
    ''' When a login entity code is set, the cost centre is loaded through it; otherwise it is
    ''' loaded through the user. An inactive cost centre is shown in gray.
    ''' </summary>
    Public Sub CarregarCentroCusto()
        Dim Tmp As Parametros.CentroCusto = RegCentroCusto

        If Principal.LoginEntidade.CodeText <> "" Then
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
        Else
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
        End If

        'CentroCusto
        CodCenCusto.ForeColor = If(Tmp.Inactivo, Drawing.Color.Gray, SystemColors.WindowText)
        CodCenCusto.Tag = Tmp.CodCenCusto
        CodCenCusto.Text = Tmp.Texto.ToUpper

        'Descartar Variável
        Tmp = Nothing
    End Sub

    ''' <summary>
    ''' The client shares the CodCenCusto field with the cost centre; CenCusto.Tag tells which one
    ''' it currently holds, and a client is always shown in the normal colour.
    ''' </summary>
    Public Sub CarregarCliente()
        With RegCliente

            If Principal.LoginEntidade.CodeText <> "" Then
                Funcoes.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
            Else
                Funcoes.CarregarCliente(RegCliente, Principal.Utilizador)
            End If

            'Cliente
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarCombustivel()
        With RegCombustivel

            ' The article is only queried again when no code is cached or the field's Tag names a
            ' different code.
            If String.IsNullOrEmpty(.CodArtigo) OrElse .CodArtigo <> CodCombustivel.Tag Then
                'Artigo
                .CodArtigo = CodCombustivel.Tag
                Funcoes.CarregarArtigo(RegCombustivel, Principal.Utilizador)
            End If

            CodCombustivel.Tag = .CodArtigo
            CodCombustivel.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarLocalizacao()
        Dim Tmp As Parametros.LocalObjecto = RegLocalizacao

        ' Like the fuel loader, the location is reloaded only when the cached code is empty or
        ' differs from CodLocal.Tag, then written back to the field.
        If String.IsNullOrEmpty(Tmp.CodLocalizacao) OrElse Tmp.CodLocalizacao <> CodLocal.Tag Then
            'Parque
            Tmp.CodLocalizacao = CodLocal.Tag
            Parametros.CarregarLocalObjecto(RegLocalizacao)

        End If

        CodLocal.Tag = Tmp.CodLocalizacao
        CodLocal.Text = Tmp.Texto.ToUpper

        'Descartar Variável
        Tmp = Nothing
    End Sub

    ''' <summary>
    ''' Builds the note list from an unsaved initial note (CodIntNota -1) and the object's stored
    ''' notes. Each stored note also becomes a Nota in the shared list. Items are added in one
    ''' AddRange between BeginUpdate and EndUpdate, then sorted, and the first is selected.
    ''' </summary>
    Public Sub CarregarNotas()
        Dim SQL As String
        Dim ItemsLV As New List(Of ListViewItem)

        Dim RegNotaInicial As ObsaRen.Nota = Notas.FirstOrDefault(Function(X) X.CodIntNota = -1)

        Dim item As ListViewItem
        If RegNotaInicial IsNot Nothing Then
            item = New ListViewItem With {
                .Tag = RegNotaInicial.CodIntNota,
                .Text = RegNotaInicial.DataNota.ToString(Propriedades.DateFormat & " HH:mm")
            }

            ' The unsaved note's author is the selected responsible person; without one it is the
            ' current user, except that user CYBEREN gets a blank.
            If Not String.IsNullOrEmpty(RegResponsavel.Texto) Then
                item.SubItems.Add(RegResponsavel.Texto)
            Else
                If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then
                    item.SubItems.Add(Principal.Utilizador.Texto)
                Else
                    item.SubItems.Add("")
                End If
            End If

            item.SubItems.Add("")

            ItemsLV.Add(item)
        End If

        'Limpar Items da List View
        LVNotas.Items.Clear()

        'Começar a carregar os dados na List View
        LVNotas.BeginUpdate()

        DscNota.Text = ""
        DscNota.ReadOnly = True

        'SQL de Pesquisa
        SQL = "SELECT NotasObjectos.UltNotObj, NotasObjectos.DatNotObj, NotasObjectos.CodFunCnr, Funcionario.NomFunCnr, NotasObjectos.TxtNotObj, NotasObjectos.NomDocmto FROM (NotasObjectos " &
                "LEFT JOIN Funcionario ON NotasObjectos.CodFunCnr = Funcionario.CodFunCnr) WHERE " &
                "NotasObjectos.CodObjeto = '" & Funcoes.FixString(Objecto) & "'"

        ' Rows are read through Funcoes.BDSelect with the object code passed through FixString.
        Using Dr = Funcoes.BDSelect(SQL)

            'Verificar se existem dados
            If Dr.Tables.Count <> 0 Then
                Dim NomRespon As String

                Try

                    For Each Rw As DataRow In Dr.Tables(0).Rows

                        ' Rows without UltNotObj are skipped, since that value becomes the item's
                        ' Tag and the note's CodIntNota.
                        If Not Rw.IsNull("UltNotObj") Then
                            'Nota
                            item = New ListViewItem With {.Tag = Rw("UltNotObj")}

                            'Data
                            If Not Rw.IsNull("DatNotObj") Then
                                item.Text = CDate(Rw("DatNotObj")).ToString(Propriedades.DateFormat & " HH:mm")
                            End If

                            'Funcionário
                            NomRespon = ""

                            If Not Rw.IsNull("CodFunCnr") AndAlso Rw("CodFunCnr") <> "" Then
                                ' The author column shows the code, followed by " - " and the name
                                ' only when the name is present and not empty.
                                NomRespon = Rw("CodFunCnr") & If(Not Rw.IsNull("NomFunCnr") AndAlso Rw("NomFunCnr") <> "", " - " & Rw("NomFunCnr"), "")
                            End If

                            item.SubItems.Add(NomRespon)

                            item.SubItems.Add(If(Not Rw.IsNull("NomDocmto") AndAlso Rw("NomDocmto") <> "", Rw("NomDocmto"), ""))

                            'Acrescentar o Item à Lista
                            ItemsLV.Add(item)


                            ' Each listed note is also appended to Notas with its date, author
                            ' code, document name and text, with empty strings for null columns.
                            RegNotaInicial = New ObsaRen.Nota With {.CodIntNota = Rw("UltNotObj")}
                            If Not Rw.IsNull("DatNotObj") Then
                                RegNotaInicial.DataNota = CDate(Rw("DatNotObj"))
                            End If

                            RegNotaInicial.CodFuncionario = If(Not Rw.IsNull("CodFunCnr"), Rw("CodFunCnr"), "")
                            RegNotaInicial.Ficheiro = If(Not Rw.IsNull("NomDocmto"), Rw("NomDocmto"), "")
                            RegNotaInicial.TxtNota = If(Not Rw.IsNull("TxtNotObj"), Rw("TxtNotObj"), "")

                            Notas.Add(RegNotaInicial)

                        End If

                    Next

                Catch ex As Exception

                    ' Any exception stops the row loop and is shown in the Erro dialog; items
                    ' gathered before the failure are still listed.
                    With New Erro With {.Produto = Principal.Produto}
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With

                End Try

            End If

            Dr.Clear()

        End Using

        LVNotas.Items.AddRange(ItemsLV.ToArray)
        ' Sorting uses the ListView's own order settings, so the item selected afterwards is the
        ' first in that order, not necessarily the first row read.
        LVNotas.Sort()

        If LVNotas.Items.Count <> 0 Then
            LVNotas.Items(0).Selected = True
            LVNotas.Items(0).Focused = True
            LVNotas.Items(0).EnsureVisible()
        End If

        LVNotas.EndUpdate()

        Funcoes.RedimListView(LVNotas)

    End Sub

    Public Sub CarregarObjectoContador()
        With RegObjContador

            ' The lookup scope is the login entity, cost centre ("I") or client ("E), when its
            ' code is filled; otherwise it is the user. It is only redone when the code changed.
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjContador.Tag Then
                'Objecto Contador
                .CodObjecto = CodObjContador.Tag

                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjContador, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjContador, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarObjecto(RegObjContador, Principal.Utilizador)
                End If

            End If

            CodObjContador.Tag = .CodObjecto
            CodObjContador.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarObjectoPai()
        With RegObjPai

            ' Reloads the parent only when its code changed, using the same login-entity scope as
            ' the counter object.
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodPai.Tag Then
                'Objecto Pai
                .CodObjecto = CodPai.Tag

                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjPai, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funcoes.CarregarObjecto(RegObjPai, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funcoes.CarregarObjecto(RegObjPai, Principal.Utilizador)
                End If

            End If

            CodPai.Tag = .CodObjecto
            CodPai.Text = .Texto.ToUpper

            'Cor da Letra
            CodPai.ForeColor = If(.Activo, SystemColors.WindowText, Drawing.Color.Gray)

            'Alterando o Pai (Mudar o Sistema e o Cliente)
            If .CodObjecto <> "" Then
                '----------------------------
                'Se possuir um pai usar o
                'mesmo sistema que ele utilize
                'Quando for um pai do mesmo
                'Sistema
                '----------------------------

                'Trocar o Sistema
                CodSistema.Tag = .CodSistema
                ' A child takes its parent's system, and the system fields are locked so the two
                ' cannot differ.
                CarregarSistema()

                Sistema.Enabled = False
                CodSistema.Enabled = False

                ' The parent's entity kind decides whether a cost centre or a client is copied;
                ' VerificarOrigem runs only when the kind switches. The entity fields are then
                ' locked.
                If .TipoEntidade = "I" Then
                    If CenCusto.Tag <> "CenCusto" Then
                        CenCusto.Tag = "CenCusto"
                        VerificarOrigem()
                    End If
                    RegCentroCusto.CodCenCusto = .CodCenCusto
                    CarregarCentroCusto()
                ElseIf .TipoEntidade = "E" Then
                    If CenCusto.Tag <> "Cliente" Then
                        CenCusto.Tag = "Cliente"
                        VerificarOrigem()
                    End If
                    RegCliente.CodCliente = .CodCliente
                    CarregarCliente()
                End If

                CenCusto.Enabled = False
                CodCenCusto.Enabled = False

            Else

                ' With no parent, the system and entity fields are unlocked again for free choice.
                Sistema.Enabled = True
                CodSistema.Enabled = True
                CenCusto.Enabled = True
                CodCenCusto.Enabled = True

            End If
        End With
    End Sub

#End Region

#End Region

End Class
