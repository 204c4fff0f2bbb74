' Saves the maintenance-request title template and handles several pickers on the settings form.
' GravarPedidosManTitulo reads the template from RTBPedidosManTitulo and splits it into
' literal-text and placeholder segments. It then empties PTsTitulo and writes one row per segment,
' in template order. The selection methods open dialog objects obtained from Principal,
' preselecting the current value where the form holds one, and on OK they store the chosen key and
' call the matching Carregar method to refresh the form. SeleccionarTabulador shows the settings
' panel for a given tab name, highlights its label and scrolls the options panel back to the top.
Imports System.IO
Imports ObsaRen

Imports ObsaRen.PTsTitulo
Imports Color = System.Drawing.Color

Partial Public Class ConfGerais
    Inherits System.Windows.Forms.Form

    ' Acesso às funções existentes
    ' Acesso às propriedades existentes

    ' Grava as Definições de Título dos Pedidos de Manutenção
    Public Sub GravarPedidosManTitulo()
        ' Holds the SQL being built, either one INSERT per segment or a single multi-row INSERT.
        Dim cmd As String = String.Empty
        ' The segment being built. It starts as an empty text segment, so characters before the
        ' first placeholder collect into it.
        Dim objCodDscPed As New PTsTitulo With {.TipoTexto = TipTexto.Texto}
        Dim ListTextos As New List(Of PTsTitulo)
        ' The raw template, consumed from the front as the loop below runs.
        Dim TxtDscPed As String = RTBPedidosManTitulo.Text
        ' When the option is unchecked, the else branch only empties PTsTitulo, so no template is
        ' stored.
        If CBPedidosManTitulo.Checked Then
            ' Each pass removes either a whole placeholder token or a single character. For
            ' example, "OT [CodObjeto] - [DscCausa]" yields Texto "OT ", Parametro CodObjeto,
            ' Texto " - " and Parametro DscCausa, in that order.
            Do While Not String.IsNullOrWhiteSpace(TxtDscPed)
                If TxtDscPed.StartsWith("[CodObjeto]") Then
                    ' Flushes pending literal text before the placeholder. A parameter segment
                    ' never gets Texto set here, so one that is already in the list is not added
                    ' twice.
                    If Not String.IsNullOrEmpty(objCodDscPed.Texto) Then ListTextos.Add(objCodDscPed)
                    ' Parameter segments are added to the list as soon as their token is
                    ' recognised. Text segments are added only when a placeholder follows them or
                    ' after the loop ends.
                    objCodDscPed = New PTsTitulo With {.TipoTexto = TipTexto.Parametro, .Parametro = "CodObjeto"}
                    ListTextos.Add(objCodDscPed)
                    ' Token matching is case-sensitive. A bracketed word that is not one of these
                    ' five tokens falls to the else branch and is kept as literal text, one
                    ' character at a time.
                    TxtDscPed = TxtDscPed.Remove(0, "[CodObjeto]".Length)
                ElseIf TxtDscPed.StartsWith("[DscObjeto]") Then
                    If Not String.IsNullOrEmpty(objCodDscPed.Texto) Then ListTextos.Add(objCodDscPed)
                    objCodDscPed = New PTsTitulo With {.TipoTexto = TipTexto.Parametro, .Parametro = "DscObjeto"}
                    ListTextos.Add(objCodDscPed)
                    TxtDscPed = TxtDscPed.Remove(0, "[DscObjeto]".Length)
                ElseIf TxtDscPed.StartsWith("[CodOrgao]") Then
                    If Not String.IsNullOrEmpty(objCodDscPed.Texto) Then ListTextos.Add(objCodDscPed)
                    objCodDscPed = New PTsTitulo With {.TipoTexto = TipTexto.Parametro, .Parametro = "CodOrgao"}
                    ListTextos.Add(objCodDscPed)
                    TxtDscPed = TxtDscPed.Remove(0, "[CodOrgao]".Length)
                ElseIf TxtDscPed.StartsWith("[DscCausa]") Then
                    If Not String.IsNullOrEmpty(objCodDscPed.Texto) Then ListTextos.Add(objCodDscPed)
                    objCodDscPed = New PTsTitulo With {.TipoTexto = TipTexto.Parametro, .Parametro = "DscCausa"}
                    ListTextos.Add(objCodDscPed)
                    TxtDscPed = TxtDscPed.Remove(0, "[DscCausa]".Length)
                ElseIf TxtDscPed.StartsWith("[DscSintom]") Then
                    If Not String.IsNullOrEmpty(objCodDscPed.Texto) Then ListTextos.Add(objCodDscPed)
                    objCodDscPed = New PTsTitulo With {.TipoTexto = TipTexto.Parametro, .Parametro = "DscSintom"}
                    ListTextos.Add(objCodDscPed)
                    TxtDscPed = TxtDscPed.Remove(0, "[DscSintom]".Length)
                Else
                    ' Antes do texto fixo adiciona um dado dinâmico
                    If objCodDscPed.TipoTexto = TipTexto.Parametro Then objCodDscPed = New PTsTitulo With {.TipoTexto = TipTexto.Texto}
                    ' Literal text grows one character per pass, so long literals cost one
                    ' Substring and one Remove per character.
                    objCodDscPed.Texto += TxtDscPed.Substring(0, 1)
                    TxtDscPed = TxtDscPed.Remove(0, 1)
                End If
            Loop
            ' Adiciona se existe pois pode não ser adicionado dentro do ciclo acima
            If objCodDscPed.TipoTexto = TipTexto.Texto And Not String.IsNullOrEmpty(objCodDscPed.Texto) Then ListTextos.Add(objCodDscPed)
            ' Elimina os registos existentes
            If Funcoes.BDDelete("DELETE FROM PTsTitulo") Then
                ' Cria o comando para atualizar as definições
                If Propriedades.MotorBD = "JET" Then
                    ' This is reached only when BDDelete returned True. The loop reuses
                    ' objCodDscPed as its iteration variable, and rows are inserted in list order.
                    For Each objCodDscPed In ListTextos
                        If objCodDscPed.TipoTexto = TipTexto.Parametro Then
                            ' A 'P' row carries the parameter name in CodParam and leaves
                            ' TxtDscPed empty. The name always comes from one of the fixed tokens
                            ' above.
                            cmd = "VALUES ('P', '" & objCodDscPed.Parametro & "', '')"
                        ElseIf objCodDscPed.TipoTexto = TipTexto.Texto Then
                            ' A 'T' row carries the literal text in TxtDscPed. Single quotes are
                            ' doubled so the text stays inside the SQL string literal.
                            cmd = "VALUES ('T', '', '" & objCodDscPed.Texto.Replace("'", "''") & "')"
                        End If
                        ' For JET, a separate INSERT is issued for each segment.
                        cmd = "INSERT INTO PTsTitulo (CodDscPed, CodParam, TxtDscPed) " & cmd
                        Funcoes.BDInserir(cmd)
                    Next
                ElseIf Propriedades.MotorBD = "SQL" Then
                    ' For SQL, every segment is appended to one INSERT ... VALUES statement.
                    cmd = "INSERT INTO PTsTitulo (CodDscPed, CodParam, TxtDscPed) VALUES "
                    For Each objCodDscPed In ListTextos
                        If objCodDscPed.TipoTexto = TipTexto.Parametro Then
                            ' A comma is added only once a tuple is already present. For example,
                            ' two segments give "VALUES ('P', 'CodObjeto', ''), ('T', '', N' -
                            ' ')".
                            cmd += If(cmd.EndsWith("VALUES "), "", ", ") & "('P', '" & objCodDscPed.Parametro & "', '')"
                        ElseIf objCodDscPed.TipoTexto = TipTexto.Texto Then
                            ' The N prefix makes the literal a Unicode string on SQL Server, so
                            ' accented text is kept.
                            cmd += If(cmd.EndsWith("VALUES "), "", ", ") & "('T', '', N'" & objCodDscPed.Texto.Replace("'", "''") & "')"
                        End If
                    Next
                    ' With an empty list, the statement would end at "VALUES ", so no insert is
                    ' sent.
                    If ListTextos.Count > 0 Then Funcoes.BDInserir(cmd)
                    Return
                End If
            End If
        Else
            ' Elimina os registos existentes
            Funcoes.BDDelete("DELETE FROM PTsTitulo")
        End If
    End Sub
    ' Apresenta janela para selecção de Documentos de Custos
    Public Sub SeleccionarDocumentosCusto()
        ' The cost-document picker is set to exclude suppliers and to include inactive entries,
        ' going by the property names.
        Dim ObjSeleccionar = Principal.SelDocumentosCusto
        ObjSeleccionar.NaoFornecedor = True
        ObjSeleccionar.VaiParaInactivo = True
        Dim ResultadoDlg As DialogResult

        ResultadoDlg = ObjSeleccionar.ShowDialog()
        If ResultadoDlg = DialogResult.OK Then
            ' Uses the Tag of the first selected item as the document key. The cost codes are
            ' reloaded only when the key differs from the current CodIntDocCusto.
            If CodIntDocCusto <> ObjSeleccionar.LVParam.SelectedItems.Item(0).Tag Then
                CodIntDocCusto = ObjSeleccionar.LVParam.SelectedItems.Item(0).Tag
                CarregarCodGastos()
            End If
        End If
        ObjSeleccionar = Nothing
    End Sub
    ' Apresenta janela para selecção do Horário
    Public Sub SeleccionarHorarioTrabalho()
        ' The initial value is overwritten by the ShowDialog result.
        Dim ResultadoDlg = New DialogResult
        Dim ObjSeleccionar = Principal.SelHorariosTrab
        ObjSeleccionar.Parametrização = False
        ' Preselects the current schedule only when the Tag holds a code. The value stored back
        ' comes from the selected item's Text, not its Tag.
        If CodHorTrab.Tag <> "" Then ObjSeleccionar.Item = CodHorTrab.Tag
        ResultadoDlg = ObjSeleccionar.ShowDialog()
        If ResultadoDlg = DialogResult.OK Then
            CodHorTrab.Tag = ObjSeleccionar.LVParam.SelectedItems.Item(0).Text
            CarregarHorarioTrabalho()
        End If
        ObjSeleccionar = Nothing
    End Sub
    ' Apresenta janela para selecção da Pasta Local de Referência para Documentos
    Public Sub SeleccionarPastaDocumentos()
        ' The dialog caption is the localised string for this resource key followed by a colon.
        Dim ObjFolderDialog As New FolderBrowserDialog With {.Description = Funcoes.LoadString("F2376") + ":"}
        ' Preselects the current path only if that folder still exists, so a stale or empty path
        ' falls back to the dialog's default. On cancel the text box is left unchanged.
        If Directory.Exists(LocDocumentos.Text) Then ObjFolderDialog.SelectedPath = LocDocumentos.Text
        If ObjFolderDialog.ShowDialog() = DialogResult.OK Then LocDocumentos.Text = ObjFolderDialog.SelectedPath
        ObjFolderDialog = Nothing
    End Sub
    ' Apresenta janela para selecção da Pasta Local de Referência para Ficheiros de Programa
    Public Sub SeleccionarPastaFichPrograma()
        ' Works the same way as the documents folder picker, but for the program-files location.
        Dim ObjFolderDialog As New FolderBrowserDialog With {.Description = Funcoes.LoadString("F2639") + ":"}
        If Directory.Exists(LocFichPrograma.Text) Then ObjFolderDialog.SelectedPath = LocFichPrograma.Text
        If ObjFolderDialog.ShowDialog() = DialogResult.OK Then LocFichPrograma.Text = ObjFolderDialog.SelectedPath
        ObjFolderDialog = Nothing
    End Sub
    ' Apresenta janela para selecção da Pasta Local de Referência para Imagens
    Public Sub SeleccionarPastaImagens()
        ' Works the same way as the documents folder picker, but for the images location.
        Dim ObjFolderDialog As New FolderBrowserDialog With {.Description = Funcoes.LoadString("F2377") + ":"}
        If Directory.Exists(LocImagens.Text) Then ObjFolderDialog.SelectedPath = LocImagens.Text
        If ObjFolderDialog.ShowDialog() = DialogResult.OK Then LocImagens.Text = ObjFolderDialog.SelectedPath
        ObjFolderDialog = Nothing
    End Sub
    ' Apresenta janela para selecção de Rubrica para Abastecimentos
    Public Sub SeleccionarRubAbastecimentos()
        Dim ResultadoDlg = New DialogResult
        Dim ObjSeleccionar = Principal.SelRubricas
        ' Each of the rubric pickers below configures the dialog the same way before showing it.
        ' When the control's Tag holds a code, it is passed as Nível1 to preselect the current
        ' rubric. On OK, the selected tree node's Tag becomes the new code and the matching
        ' Carregar method refreshes the display.
        ObjSeleccionar.MultiRubricas = False
        ObjSeleccionar.Parametrização = False
        ObjSeleccionar.RubApontamento = True
        If CodRubAbastecimentos.Tag <> "" Then ObjSeleccionar.Nível1 = CodRubAbastecimentos.Tag
        ResultadoDlg = ObjSeleccionar.ShowDialog()
        If ResultadoDlg = DialogResult.OK Then
            CodRubAbastecimentos.Tag = ObjSeleccionar.TVParam.SelectedNode.Tag
            CarregarRubAbastecimentos()
        End If
        ObjSeleccionar = Nothing
    End Sub
    ' Apresenta janela para selecção de Rubrica para Artigos
    Public Sub SeleccionarRubArtigos()
        Dim ResultadoDlg = New DialogResult
        ' Set up as in SeleccionarRubAbastecimentos. Only the Tag control and the reload method
        ' differ.
        Dim ObjSeleccionar = Principal.SelRubricas
        ObjSeleccionar.MultiRubricas = False
        ObjSeleccionar.Parametrização = False
        ObjSeleccionar.RubApontamento = True
        If CodRubArtigos.Tag <> "" Then ObjSeleccionar.Nível1 = CodRubArtigos.Tag
        ResultadoDlg = ObjSeleccionar.ShowDialog()
        If ResultadoDlg = DialogResult.OK Then
            CodRubArtigos.Tag = ObjSeleccionar.TVParam.SelectedNode.Tag
            CarregarRubArtigos()
        End If
        ObjSeleccionar = Nothing
    End Sub
    ' Apresenta janela para selecção de Rubrica para Entradas
    Public Sub SeleccionarRubEntradas()
        Dim ResultadoDlg = New DialogResult
        ' Set up as in SeleccionarRubAbastecimentos, but for the entries rubric.
        Dim ObjSeleccionar = Principal.SelRubricas
        ObjSeleccionar.MultiRubricas = False
        ObjSeleccionar.Parametrização = False
        ObjSeleccionar.RubApontamento = True
        If CodRubEntradas.Tag <> "" Then ObjSeleccionar.Nível1 = CodRubEntradas.Tag
        ResultadoDlg = ObjSeleccionar.ShowDialog()
        If ResultadoDlg = DialogResult.OK Then
            CodRubEntradas.Tag = ObjSeleccionar.TVParam.SelectedNode.Tag
            CarregarRubEntradas()
        End If
        ObjSeleccionar = Nothing
    End Sub
    ' Apresenta janela para selecção de Rubrica para Horas Homem
    Public Sub SeleccionarRubHH()
        Dim ResultadoDlg = New DialogResult
        ' Set up as in SeleccionarRubAbastecimentos, but for the man-hours rubric.
        Dim ObjSeleccionar = Principal.SelRubricas
        ObjSeleccionar.MultiRubricas = False
        ObjSeleccionar.Parametrização = False
        ObjSeleccionar.RubApontamento = True
        If CodRubHH.Tag <> "" Then ObjSeleccionar.Nível1 = CodRubHH.Tag
        ResultadoDlg = ObjSeleccionar.ShowDialog()
        If ResultadoDlg = DialogResult.OK Then
            CodRubHH.Tag = ObjSeleccionar.TVParam.SelectedNode.Tag
            CarregarRubHH()
        End If
        ObjSeleccionar = Nothing
    End Sub
    ' Apresenta janela para selecção de Rubrica para Outros
    Public Sub SeleccionarRubOutros()
        Dim ResultadoDlg = New DialogResult
        ' Set up as in SeleccionarRubAbastecimentos, but for the "other" rubric.
        Dim ObjSeleccionar = Principal.SelRubricas
        ObjSeleccionar.MultiRubricas = False
        ObjSeleccionar.Parametrização = False
        ObjSeleccionar.RubApontamento = True
        If CodRubOutros.Tag <> "" Then ObjSeleccionar.Nível1 = CodRubOutros.Tag
        ResultadoDlg = ObjSeleccionar.ShowDialog()
        If ResultadoDlg = DialogResult.OK Then
            CodRubOutros.Tag = ObjSeleccionar.TVParam.SelectedNode.Tag
            CarregarRubOutros()
        End If
        ObjSeleccionar = Nothing
    End Sub
    ' Apresenta janela para selecção de Rubrica para Saidas
    Public Sub SeleccionarRubSaidas()
        Dim ResultadoDlg = New DialogResult
        ' Set up as in SeleccionarRubAbastecimentos, but for the outgoing rubric.
        Dim ObjSeleccionar = Principal.SelRubricas
        ObjSeleccionar.MultiRubricas = False
        ObjSeleccionar.Parametrização = False
        ObjSeleccionar.RubApontamento = True
        If CodRubSaidas.Tag <> "" Then ObjSeleccionar.Nível1 = CodRubSaidas.Tag
        ResultadoDlg = ObjSeleccionar.ShowDialog()
        If ResultadoDlg = DialogResult.OK Then
            CodRubSaidas.Tag = ObjSeleccionar.TVParam.SelectedNode.Tag
            CarregarRubSaidas()
        End If
        ObjSeleccionar = Nothing
    End Sub
    ' Selecciona Tabulador
    Public Sub SeleccionarTabulador(Tabulador As String)
        ' The header takes the text of the label for the chosen tab. An unrecognised name leaves
        ' the header as it was.
        If Tabulador = "Geral" Then
            LBTitulo.Text = LBGeral.Text ' Definições gerais para o programa
        ElseIf Tabulador = "Licenciamento" Then
            LBTitulo.Text = LBLicenciamento.Text ' Definições gerais sobre licenciamento da actividade
        ElseIf Tabulador = "Parque" Then
            LBTitulo.Text = LBParque.Text
        ElseIf Tabulador = "Trabalhos" Then
            LBTitulo.Text = LBTrabalhos.Text
        ElseIf Tabulador = "PedMan" Then
            LBTitulo.Text = LBPedMan.Text
        ElseIf Tabulador = "Materiais" Then
            LBTitulo.Text = LBMateriais.Text ' Definições Específicas dos Materiais
        ElseIf Tabulador = "ReqMat" Then
            LBTitulo.Text = LBReqMat.Text ' Definições Específicas das Requisições de Materiais
        ElseIf Tabulador = "Encomendas" Then
            LBTitulo.Text = LBEncomendas.Text ' Definições Específicas das Encomendas
        ElseIf Tabulador = "ReqCmp" Then
            LBTitulo.Text = LBReqCmp.Text ' Definições Específicas das Requisições de Compras
        ElseIf Tabulador = "Custos" Then
            LBTitulo.Text = LBCustos.Text ' Definições Específicas relativas a Custos
        End If
        ' Tabuladores de Tipos dos Menus
        TBLGeral.Visible = Tabulador = "Geral"
        ' Each panel is visible only when its name matches, so a known name shows exactly one
        ' panel and an unknown name hides them all. The matching label turns RoyalBlue and all
        ' others revert to the system text colour.
        LBGeral.ForeColor = If(Tabulador = "Geral", Color.RoyalBlue, SystemColors.ControlText)
        TBLLicenciamento.Visible = Tabulador = "Licenciamento"
        LBLicenciamento.ForeColor = If(Tabulador = "Licenciamento", Color.RoyalBlue, SystemColors.ControlText)
        TBLParque.Visible = Tabulador = "Parque"
        LBParque.ForeColor = If(Tabulador = "Parque", Color.RoyalBlue, SystemColors.ControlText)
        TBLTrabalhos.Visible = Tabulador = "Trabalhos"
        LBTrabalhos.ForeColor = If(Tabulador = "Trabalhos", Color.RoyalBlue, SystemColors.ControlText)
        TBLPedidosMan.Visible = Tabulador = "PedMan"
        LBPedMan.ForeColor = If(Tabulador = "PedMan", Color.RoyalBlue, SystemColors.ControlText)
        TBLMateriais.Visible = Tabulador = "Materiais"
        LBMateriais.ForeColor = If(Tabulador = "Materiais", Color.RoyalBlue, SystemColors.ControlText)
        TBLReqMat.Visible = Tabulador = "ReqMat"
        LBReqMat.ForeColor = If(Tabulador = "ReqMat", Color.RoyalBlue, SystemColors.ControlText)
        TBLEncomendas.Visible = Tabulador = "Encomendas"
        LBEncomendas.ForeColor = If(Tabulador = "Encomendas", Color.RoyalBlue, SystemColors.ControlText)
        TBLReqCmp.Visible = Tabulador = "ReqCmp"
        LBReqCmp.ForeColor = If(Tabulador = "ReqCmp", Color.RoyalBlue, SystemColors.ControlText)
        TBLCustos.Visible = Tabulador = "Custos"
        LBCustos.ForeColor = If(Tabulador = "Custos", Color.RoyalBlue, SystemColors.ControlText)

        ' Coloca o painel de opções na sua posição inicial
        Panel1.VerticalScroll.Value = 0
        ' Resets both the scroll bar value and AutoScrollPosition, so a newly shown panel starts
        ' at its top.
        Panel1.AutoScrollPosition = New Point(0, 0)
    End Sub

End Class
