Imports ObsaRen
Imports WindowsControl

Partial Public Class RegFornecedor
    Inherits System.Windows.Forms.Form

    Public Sub LerNotas()
        'Vai buscar as notas associadas ao registo
        Dim Criterio As String = String.Empty
        Dim Lista As New List(Of Windows.Forms.ListViewItem)
        Dim Nota As Nota
        Dim Outro As String = String.Empty

        'Rotina de processamento
        Nota = Notas.FirstOrDefault(Function(X) X.CodIntNota = -1)
        If Nota IsNot Nothing Then
            Dim LVI As New ListViewItem
            LVI.Tag = Nota.CodIntNota
            LVI.Text = Nota.DataNota.ToString(Propriedades.DateFormat & " HH:mm")
            ' The user whose code is CYBEREN gets an empty author column instead of the user's
            ' name.
            If Principal.Utilizador.CodFuncionario <> "CYBEREN" Then LVI.SubItems.Add(Principal.Utilizador.Texto) Else LVI.SubItems.Add("")
            LVI.SubItems.Add("")
            Lista.Add(LVI)
        End If

        LVNotas.Items.Clear()
        LVNotas.BeginUpdate()
        DscNota.Text = ""
        DscNota.ReadOnly = True

        'Carrega as notas do registo
        Criterio = "SELECT NotasForneced.UltNotNcd, NotasForneced.DatNotNcd, " & _
        "NotasForneced.CodFunCnr, Funcionario.NomFunCnr, NotasForneced.TxtNotNcd, NotasForneced.NomDocmto FROM (NotasForneced LEFT JOIN Funcionario ON " & _
        "NotasForneced.CodFunCnr = Funcionario.CodFunCnr) WHERE NotasForneced.UltCodEnt = " & Codigo.Tag

        'Executa a instrução SQL
        Using DS1 As DataSet = Funções.BDSelect(Criterio)
            'Se não ocorreu nenhum erro
            If DS1.Tables.Count <> 0 Then
                'Tenta processar os dados
                Try
                    'Ciclo de leitura de dados
                    For Each DR As DataRow In DS1.Tables(0).Rows
                        ' Rows without UltNotNcd are skipped entirely: they are neither listed nor
                        ' added to Notas.
                        If Not DR.IsNull("UltNotNcd") Then
                            'Carrega as colunas a visualizar
                            Dim LVI As New ListViewItem
                            LVI.Tag = DR("UltNotNcd")
                            ' A null date leaves the first column empty, while the row is still
                            ' listed.
                            If Not DR.IsNull("DatNotNcd") Then LVI.Text = CDate(DR("DatNotNcd")).ToString(Propriedades.DateFormat & " HH:mm")
                            Outro = ""
                            ' The author column holds the code, with " - " and the name only when
                            ' both are non-empty. For example, code "ABC" with name "Name" gives
                            ' "ABC - Name", and a null name gives "ABC".
                            If Not DR.IsNull("CodFunCnr") Then
                                If DR("CodFunCnr") <> "" Then
                                    Outro = DR("CodFunCnr")
                                    If Not DR.IsNull("NomFunCnr") Then
                                        If DR("NomFunCnr") <> "" Then
                                            Outro &= " - " & DR("NomFunCnr")
                                        End If
                                    End If
                                End If
                            End If
                            LVI.SubItems.Add(Outro)
                            If Not DR.IsNull("NomDocmto") Then
                                If DR("NomDocmto") <> "" Then LVI.SubItems.Add(DR("NomDocmto")) Else LVI.SubItems.Add("")
                            Else
                                LVI.SubItems.Add("")
                            End If
                            Lista.Add(LVI)
                            'Regista a nota
                            Nota = New Nota
                            ' If a conversion here fails, the error dialog is shown and the loop
                            ' stops. Rows read before the failure stay in Lista and Notas.
                            Nota.CodIntNota = CInt(DR("UltNotNcd"))
                            If Not DR.IsNull("DatNotNcd") Then Nota.DataNota = CDate(DR("DatNotNcd"))
                            Nota.CodFuncionario = If(DR.IsNull("CodFunCnr") = False, DR("CodFunCnr"), "")
                            Nota.Ficheiro = If(DR.IsNull("NomDocmto") = False, DR("NomDocmto"), "")
                            Nota.TxtNota = If(DR.IsNull("TxtNotNcd") = False, DR("TxtNotNcd"), "")
                            Notas.Add(Nota)
                        End If
                    Next
                Catch Ex As Exception
                    Dim FormErro As New ObsaRen.Erro
                    FormErro.Produto = Principal.Produto
                    FormErro.CodErro.Text = Ex.Message
                    FormErro.ShowDialog()
                End Try
            End If
            DS1.Clear()
        End Using
        ' Items are added in one call after the loop, so a failed read still shows whatever was
        ' collected.
        LVNotas.Items.AddRange(Lista.ToArray)
        Funções.RedimListView(LVNotas)
        ' Sorting comes before selection, so the selected first item is the first in sort order,
        ' not the first read.
        LVNotas.Sort()
        If LVNotas.Items.Count <> 0 Then
            LVNotas.Items(0).Selected = True
            LVNotas.Items(0).Focused = True
            'Assegura que o primeiro item é visualizado
            LVNotas.Items(0).EnsureVisible()
        End If
        LVNotas.EndUpdate()
    End Sub

    Public Sub SeleccionarCenCusto()
        'Selecciona o centro de custos
        Dim RegParam As Param1 = Principal.SelCentrosCusto

        'Carrega os parâmetros
        RegParam.Filtro = True
        RegParam.MultiCentrosCusto = False
        RegParam.Parametrização = False
        If CodCenCusto.Tag <> "" Then RegParam.Nível1 = CodCenCusto.Tag

        RegParam.ShowDialog()
        ' Lets the form repaint after the dialog closes and before the cost centre is reloaded.
        Application.DoEvents()

        'Se deu Ok
        If RegParam.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The selected node's Tag becomes the cost centre code. The current Tag, if set, was
            ' passed as Nível1 to preselect it.
            CodCenCusto.Tag = RegParam.TVParam.SelectedNode.Tag
            CarregarCenCusto()
        End If

        RegParam = Nothing
    End Sub

    Public Sub SeleccionarCondPagamento()
        'Selecciona a condição de pagamento
        Dim RegParam As Param2 = Principal.SelCondPagamento

        'Carrega os parâmetros
        RegParam.Parametrização = False
        If CodCenCusto.Tag <> "" Then RegParam.Item = CodCenCusto.Tag

        RegParam.ShowDialog()
        Application.DoEvents()

        'Se deu Ok
        If RegParam.DialogResult = Windows.Forms.DialogResult.OK Then
            CodCenCusto.Tag = RegParam.LVParam.SelectedItems(0).Text
            CarregarCondPagamento()
        End If

        RegParam = Nothing
    End Sub

    Public Sub SeleccionarSector()
        'Selecciona o sector
        Dim RegParam As Param2 = Principal.SelSectores

        'Carrega os parâmetros
        RegParam.Parametrização = False
        If CodSector.Text <> "" Then RegParam.Item = CodSector.Text

        RegParam.ShowDialog()
        Application.DoEvents()

        'Se deu Ok
        If RegParam.DialogResult = Windows.Forms.DialogResult.OK Then
            CodSector.Text = RegParam.LVParam.SelectedItems(0).Text
            ' WindowText is the marker of a valid sector. ValidarDados rejects the sector while
            ' its colour is anything else.
            CodSector.ForeColor = SystemColors.WindowText
        End If

        RegParam = Nothing
    End Sub

    Public Function ValidarDados() As Boolean
        'Funcão que valida os dados
        Dim Criterio As String = String.Empty

        'Verifica se foi introduzido o código do fornecedor/cliente
        If Codigo.Text.Trim() = String.Empty Then
            ' Switches to the first tab, where these fields are, and lets it paint before the
            ' message box blocks. Focus then lands on a visible control.
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0493"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Codigo.Focus()
            Return False
        End If

        'Verifica se foi introduzido um nome abreviado
        If NomeAbreviado.Text.Trim() = String.Empty Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0494"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            NomeAbreviado.Focus()
            Return False
        End If

        'Verifica se foi introduzido um nome comercial
        If NomeComercial.Text.Trim() = String.Empty Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0495"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            NomeComercial.Focus()
            Return False
        End If

        'Verifica se o email é válido
        If MailEmpresa.Text.Trim() <> String.Empty Then
            ' An empty email is accepted, and only a non-empty one must pass ValidarEMail.
            If Not Funções.ValidarEMail(MailEmpresa.Text) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0462"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                MailEmpresa.Focus()
                Return False
            End If
        End If

        'Verifica se o URL é válido
        If URL.Text <> String.Empty Then
            If Not Funções.ValidarURL(URL.Text) Then
                TB1.SelectedIndex = 0
                Application.DoEvents()
                MsgBox(Funções.LoadString("F0399"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                URL.Focus()
                Return False
            End If
        End If

        'Verifica se o sector é válido
        If CodSector.ForeColor <> SystemColors.WindowText Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0496"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            CodSector.Focus()
            Return False
        End If

        'Verifica se foi introduzido um centro de custos
        If Me.Tag.ToString.EndsWith("Cliente") AndAlso (CodCenCusto.Text.Trim() = "" Or CodCenCusto.Text.Trim() = "<-->") Then
            TB1.SelectedIndex = 0
            Application.DoEvents()
            MsgBox(Funções.LoadString("F0310"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodCenCusto.Focus()
            Return False
        End If

        'Evita que se crie mais de um cliente com o mesmo código
        If Me.Tag = "IncluirCliente" Then
            Criterio = "SELECT CodForNcd FROM Forneced WHERE CodForNcd = '" & Funções.FixString(Codigo.Text) & "' AND CodTipEnt = 'C'"
            'Cria um dataset com base numa consulta à BD
            DS = Funções.BDSelect(Criterio)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    MsgBox(Funções.LoadString("F0497"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    Codigo.Focus()
                    ' The dataset is cleared on both the rejecting path and the accepting path.
                    DS.Clear()
                    Return False
                End If
            End If
            DS.Clear()
        End If

        'Evita que se crie mais de um fornecedor com o mesmo código
        If Me.Tag = "IncluirFornecedor" Then
            Criterio = "SELECT CodForNcd FROM Forneced WHERE CodForncd = '" & Funções.FixString(Codigo.Text) & "' AND CodTipEnt = 'F'"
            'Cria um dataset com base numa consulta à BD
            DS = Funções.BDSelect(Criterio)
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    MsgBox(Funções.LoadString("F0497"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    Codigo.Focus()
                    DS.Clear()
                    Return False
                End If
            End If
            DS.Clear()
        End If

        Return True
    End Function

    Public Sub VerificarContactoPreDefinido()
        'Verifica se o item seleccionado é contacto pré-definido
        Dim Estado As Boolean = False

        'Selecionou e não é pré-definido
        If LVContactos.SelectedItems.Count <> 0 Then
            ' A bold font marks the default contact. Setting it as default is enabled only when a
            ' non-default contact is selected.
            If LVContactos.SelectedItems(0).Font.Bold = False Then Estado = True
        End If
        Definir.Enabled = Estado
        DefinirMenuItem.Enabled = Estado
    End Sub

    Public Sub VerificarMoeda()
        'Verifica se o fornecedor tem um entrada associada, e caso tenha não é possível alterar o centro de custos/moeda
        Dim Criterio As String = String.Empty
        Dim Oportunidades As Boolean = False

        'Rotina de processamento
        Criterio = "SELECT COUNT(UltAptReg) AS Total FROM Cadap WHERE FlgTipEnt = 'E' AND CodCliNte = '" & Funções.FixString(Codigo.Text) & "' AND CodMoeda_ = '" & Funções.FixString(RegCentroCusto.CodMoeda) & "'"
        Using DS As DataSet = Funções.BDSelect(Criterio)
            'Se não ocorreu nenhum erro e se tem registos
            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    ' A failure reading the count is ignored and leaves Oportunidades False, so
                    ' the controls stay enabled.
                    Try
                        If Not DS.Tables(0).Rows(0).IsNull("Total") Then
                            If CInt(DS.Tables(0).Rows(0)("Total")) <> 0 Then Oportunidades = True
                        End If
                    Catch Ex As Exception
                    End Try
                End If
            End If

            DS.Clear()
        End Using

        ' Both the button and the text box are locked together, so the cost centre cannot be
        ' changed by either route.
        CenCusto.Enabled = Not Oportunidades
        CodCenCusto.Enabled = Not Oportunidades
    End Sub

End Class
