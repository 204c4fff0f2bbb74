Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Materiais"

    ' ***********************************************************************************************************************************************
    ' PROCURA E MUDANCA DE ARMAZEM TERMINA – MATERIAS
    ' Regista em MateriaisArmazem
    ' ***********************************************************************************************************************************************

    Private Sub MateriaisArmazem_ClearButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MateriaisArmazem.ClearButtonClick

        ' Limpa registo do armazém Lista de Materiais
        RegArmazem.CodArmazem = ""

        ' Carrega textos do armazém Lista de Materiais
        CarregarArmazem()

        ' Limpar pesquisas efectuadas
        LimparFiltro()

        ' limpa listview
        LVArtigosArmazem.Clear()

        'Reinicia variaveis que registam tipo de Procura
        CondiçãoMateriaisArmazem = ""
        ' Clearing the warehouse always resets the search state, whatever was selected before.
        ' This is the same reset as in LostFocus.
        CondiçãoImpMateriaisArmazem = ""
        FMateriaisArmazemParam.Clear()
        FMateriaisArmazemValor.Clear()
        FMateriaisArmazem = ""

    End Sub

    Private Sub MateriaisArmazem_GotFocus(sender As Object, e As EventArgs) Handles MateriaisArmazem.GotFocus
        ' ObJPrincipal keeps the name of the last focused filter or search box.
        ObJPrincipal = MateriaisArmazem.Name
    End Sub

    Private Sub MateriaisArmazem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MateriaisArmazem.KeyDown
        If e.KeyCode = Keys.F4 Then
            ' F4 opens the warehouse selector, the same as the box button elsewhere.
            SeleccionarArmazem()
        End If
    End Sub

    Private Sub MateriaisArmazem_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MateriaisArmazem.LostFocus

        ' Set only when the warehouse really changed. The list of warehouse articles and its
        ' search state are reset only when this is True.
        Dim vLimparMaterias As Boolean = False

        ' Verifica se alterou o texto 
        If MateriaisArmazem.ValueChanged = True Then

            'Preenchimento do código externo
            'Obtem o valor de código a partir do armazém seleccionado
            If MateriaisArmazem.ValueText = "" Then
                ' An emptied description clears the code. The list is reset only if a warehouse
                ' was registered or Propriedades.Armazem is not empty; otherwise there is nothing to clear.
                MateriaisArmazem.CodeText = ""
                If RegArmazem.CodArmazem <> "" Or Propriedades.Armazem <> "" Then
                    vLimparMaterias = True
                End If
            ElseIf MateriaisArmazem.CodeText <> "" Then
                'Existe codigo externo, portanto deve verificar se o mesmo é congruente com a descrição
                If MateriaisArmazem.ValueText.StartsWith(MateriaisArmazem.CodeText) = False Then
                    'São incongruentes, como o TextChanged = True, o valor da descrição entrada prevalece e procura codigo
                    MateriaisArmazem.CodeText = MateriaisArmazem.ValueText
                    ' The typed description wins over a code that no longer matches. The warehouse
                    ' is treated as changed.
                    vLimparMaterias = True
                End If
            Else
                'Não existe codigo Externo então a descricao deve ser actualizada.
                MateriaisArmazem.CodeText = MateriaisArmazem.ValueText
                ' With no code yet, the description becomes the code. It counts as a change only
                ' if it differs from RegArmazem. Retyping the same warehouse keeps the list.
                If RegArmazem.CodArmazem <> MateriaisArmazem.CodeText Then
                    vLimparMaterias = True
                End If
            End If

            ' RegArmazem is updated before CarregarArmazem runs, so the texts are loaded for the
            ' new code. An empty code leaves no warehouse selected.
            RegArmazem.CodArmazem = MateriaisArmazem.CodeText

            ' Carrega textos do armazém Lista de Materiais
            CarregarArmazem()

            ' Se alterou o armazém, deve resetar a Lista Artigos armazem
            If vLimparMaterias Then
                ' Limpar pesquisas efectuadas
                LimparFiltro()

                ' *********************************************************************************
                ' Regista tipo de Procura
                ' *********************************************************************************
                LVArtigosArmazem.Clear()

                'Reinicia variaveis que registam tipo de Procura
                CondiçãoMateriaisArmazem = ""
                ' These five values hold the current warehouse search. They must be cleared
                ' together with the list, or a later refresh would reapply a search from the old
                ' warehouse.
                CondiçãoImpMateriaisArmazem = ""
                FMateriaisArmazemParam.Clear()
                FMateriaisArmazemValor.Clear()
                FMateriaisArmazem = ""
                ' *********************************************************************************

            End If

        End If

    End Sub

    Private Sub MateriaisArmazem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MateriaisArmazem.TextChanged

        ' While typing, a code that no longer prefixes the description is dropped. Example: code
        ' "A1" with the text edited to "B2 Sala" clears the code, so LostFocus treats the text as
        ' new input.
        If Not String.IsNullOrEmpty(MateriaisArmazem.CodeText) Then
            'Existe código externo, portanto deve verificar se o mesmo é compativel com a descrição
            If MateriaisArmazem.ValueText.StartsWith(MateriaisArmazem.CodeText) = False Then
                'São incongruentes, como o TextChanged não é atribuido porque ainda está a pocessar a escrita, o codigo externo é limpo
                MateriaisArmazem.CodeText = ""
            End If
        End If

    End Sub

#End Region

#Region "Parque Informático"

    ' ***********************************************************************************************************************************************
    ' PROCURA E MUDANCA DE ARMAZEM TERMINA – PARQUE INFORMÁTICO
    ' Regista em ParqueEntidade
    ' ***********************************************************************************************************************************************

    Private Sub ParqueEntidade_ButtonClick(sender As Object, e As EventArgs) Handles ParqueEntidade.ButtonClick

        ' Tag decides whether this box holds a cost centre or a client. Any other Tag value makes
        ' the button do nothing.
        If ParqueEntidade.Tag = "CenCusto" Then
            SeleccionarCentroCusto()
        ElseIf ParqueEntidade.Tag = "Cliente" Then
            SeleccionarCliente()
        End If

    End Sub

    Private Sub ParqueEntidade_ClearButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParqueEntidade.ClearButtonClick

        If ParqueEntidade.Tag = "CenCusto" Then
            ' Both branches clear the code. The argument passed to the loader is True only when a
            ' code had been selected, and False when the register was already empty.
            If RegCentroCusto.CodCenCusto <> "" Then
                'Existe um cencusto no registo. Como ele foi selecionado por uma nova procura, será necessário refaze-la
                RegCentroCusto.CodCenCusto = ""
                CarregarCentroCustoUtilizador(True)
            Else
                'Não existe um cencusto no registo. Como ele foi selecionado por implementação, será necessário recolocá-lo
                RegCentroCusto.CodCenCusto = ""
                CarregarCentroCustoUtilizador(False)
            End If

        ElseIf ParqueEntidade.Tag = "Cliente" Then
            ' Same split as for the cost centre. True is passed only if a client code was set
            ' before clearing.
            If RegCliente.CodCliente <> "" Then
                'Existe um cliente no registo. Como ele foi selecionado por uma nova procura, será necessário refaze-la
                RegCliente.CodCliente = ""
                CarregarClienteUtilizador(True)
            Else
                'Não existe um cliente no registo. Como ele foi selecionado por implementação, será necessário recolocá-lo
                RegCliente.CodCliente = ""
                CarregarClienteUtilizador(False)
            End If


        End If

    End Sub

    Private Sub ParqueEntidade_GotFocus(sender As Object, e As EventArgs) Handles ParqueEntidade.GotFocus

        ObJPrincipal = ParqueEntidade.Name

    End Sub

    Private Sub ParqueEntidade_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ParqueEntidade.KeyDown

        If e.KeyCode = Keys.F4 Then
            ' F4 follows the same Tag rule as the button.
            If ParqueEntidade.Tag = "CenCusto" Then
                SeleccionarCentroCusto()
            ElseIf ParqueEntidade.Tag = "Cliente" Then
                SeleccionarCliente()
            End If

        End If

    End Sub

    Private Sub ParqueEntidade_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ParqueEntidade.KeyPress

        ' Typing "." drops the code. On LostFocus the typed text is then copied into CodeText as a
        ' fresh entry.
        If CStr(e.KeyChar) = "." Then
            ParqueEntidade.CodeText = ""
        End If


    End Sub

    Private Sub ParqueEntidade_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParqueEntidade.LostFocus

        ' Verifica se alterou o texto 
        If ParqueEntidade.ValueChanged = True Then

            'Preenchimento do código externo
            'Obtem o valor de código a partir do Cencusto seleccionado
            If ParqueEntidade.ValueText = "" Then
                ' An empty description always clears the code. The register below is then set to
                ' "".
                ParqueEntidade.CodeText = ""
            ElseIf ParqueEntidade.CodeText <> "" Then
                'Existe codigo externo, portanto deve verificar se o mesmo é congruente com a descrição
                If ParqueEntidade.ValueText.StartsWith(ParqueEntidade.CodeText) = False Then
                    'São incongruentes, como o TextChanged = True, o valor da descrição entrada prevalece e procura codigo
                    ParqueEntidade.CodeText = ParqueEntidade.ValueText
                End If
            Else
                'Não existe codigo Externo então a descricao deve ser actualizada.
                ParqueEntidade.CodeText = ParqueEntidade.ValueText
            End If

            If ParqueEntidade.Tag = "CenCusto" Then
                ' The register is overwritten in both branches. Only the argument differs: True
                ' when the cost centre changed, False when the same code was confirmed.
                If RegCentroCusto.CodCenCusto <> ParqueEntidade.CodeText Then
                    'Houve alteração do centro de custo, pelo que o registo de CC é alterado.
                    'O novo CCusto será levado para a linha se tiver valor ou limpa condição, no Criar linhas
                    RegCentroCusto.CodCenCusto = ParqueEntidade.CodeText
                    CarregarCentroCustoUtilizador(True)
                Else
                    'Não houve alteração do centro de custo. Houve indicação dum CenCusto a partir da ligação ao CC.
                    'O novo CCusto será levado para a linha, no Criar linhas
                    RegCentroCusto.CodCenCusto = ParqueEntidade.CodeText
                    CarregarCentroCustoUtilizador(False)
                End If
            ElseIf ParqueEntidade.Tag = "Cliente" Then
                ' The register is overwritten in both branches. Only the argument differs: True
                ' when the client changed, False when the same code was confirmed.
                If RegCliente.CodCliente <> ParqueEntidade.CodeText Then
                    'Houve alteração do cliente, pelo que o registo do CodCliente é alterado.
                    'O novo CodCliente será levado para a ligação se tiver valor, no Criar linhas
                    RegCliente.CodCliente = ParqueEntidade.CodeText
                    CarregarClienteUtilizador(True)
                Else
                    'Não houve alteração do cliente.
                    RegCliente.CodCliente = ParqueEntidade.CodeText
                    CarregarClienteUtilizador(False)
                End If
            End If
        End If

    End Sub

    Private Sub ParqueEntidade_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParqueEntidade.TextChanged

        ' Same rule as the warehouse box: a code that no longer prefixes the typed text is
        ' cleared.
        If Not String.IsNullOrEmpty(ParqueEntidade.CodeText) Then
            'Existe código externo, portanto deve verificar se o mesmo é compativel com a descrição
            If ParqueEntidade.ValueText.StartsWith(ParqueEntidade.CodeText) = False Then
                'São incongruentes, como o TextChanged não é atribuido porque ainda está a pocessar a escrita, o codigo externo é limpo
                ParqueEntidade.CodeText = ""
            End If
        End If

    End Sub

    'Controla a activação selecione um Sistema ou Localização 
    Private Sub ParqueLocalizacao_ButtonClick(sender As Object, e As EventArgs) Handles ParqueLocalizacao.ButtonClick
        SeleccionarLocalizacao()
    End Sub

    Private Sub ParqueLocalizacao_ClearButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParqueLocalizacao.ClearButtonClick
        ' Zona de Parque Informático

        ' Limpa registo da Localização
        RegLocalizacao.CodLocalizacao = ""

        ' The register is cleared before reloading, so the location filter is emptied.
        CarregarLocalizacao()

    End Sub

    Private Sub ParqueLocalizacao_GotFocus(sender As Object, e As EventArgs) Handles ParqueLocalizacao.GotFocus

        ObJPrincipal = ParqueLocalizacao.Name

    End Sub

    Private Sub ParqueLocalizacao_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ParqueLocalizacao.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarLocalizacao()
        End If

    End Sub

    Private Sub ParqueLocalizacao_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ParqueLocalizacao.KeyPress


        If CStr(e.KeyChar) = "." Then
            ParqueLocalizacao.CodeText = ""
        End If

    End Sub

    Private Sub ParqueLocalizacao_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParqueLocalizacao.LostFocus

        ' Verifica se alterou o texto 
        If ParqueLocalizacao.ValueChanged = True Then

            'Preenchimento do código externo
            'Obtem o valor de código a partir da Localização seleccionada
            If ParqueLocalizacao.ValueText = "" Then
                ParqueLocalizacao.CodeText = ""
            ElseIf ParqueLocalizacao.CodeText <> "" Then
                'Existe codigo externo, portanto deve verificar se o mesmo é congruente com a descrição
                If ParqueLocalizacao.ValueText.StartsWith(ParqueLocalizacao.CodeText) = False Then
                    'São incongruentes, como o TextChanged = True, o valor da descrição entrada prevalece e procura codigo
                    ParqueLocalizacao.CodeText = ParqueLocalizacao.ValueText
                End If
            Else
                'Não existe codigo Externo então a descricao deve ser actualizada.
                ParqueLocalizacao.CodeText = ParqueLocalizacao.ValueText
            End If

            ' The register is set before CarregarLocalizacao, so loading reads the code just
            ' entered.
            RegLocalizacao.CodLocalizacao = ParqueLocalizacao.CodeText

            CarregarLocalizacao()

        End If

    End Sub

    Private Sub ParqueLocalizacao_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParqueLocalizacao.TextChanged

        ' Same rule as the warehouse box: a code that no longer prefixes the typed text is
        ' cleared.
        If Not String.IsNullOrEmpty(ParqueLocalizacao.CodeText) Then
            'Existe código externo, portanto deve verificar se o mesmo é compativel com a descrição
            If ParqueLocalizacao.ValueText.StartsWith(ParqueLocalizacao.CodeText) = False Then
                'São incongruentes, como o TextChanged não é atribuido porque ainda está a pocessar a escrita, o codigo externo é limpo
                ParqueLocalizacao.CodeText = ""
            End If
        End If

    End Sub

    'Controla a activação selecione um Sistema ou Localização  
    Private Sub ParqueSistema_ButtonClick(sender As Object, e As EventArgs) Handles ParqueSistema.ButtonClick
        SeleccionarSistema()
    End Sub

    Private Sub ParqueSistema_ClearButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParqueSistema.ClearButtonClick
        ' Zona de Parque Informático

        ' Limpa registo do Sistema
        RegSistema.CodSistema = ""

        CarregarSistema()

    End Sub

    Private Sub ParqueSistema_GotFocus(sender As Object, e As EventArgs) Handles ParqueSistema.GotFocus

        ObJPrincipal = ParqueSistema.Name
        ' In "Sistemas" view mode this box never keeps focus. It passes focus on to
        ' ParqueLocalizacao straight away.
        If ModoVisualizacaoObjectosTV = "Sistemas" Then
            'Se o tipo de modo de visualização dos parques for por Sistemas, nnessa modalidade a localizacao não influencia
            ' a visualização pelo que deve ser ignorado.
            ParqueLocalizacao.Focus()
        End If

    End Sub

    Private Sub ParqueSistema_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ParqueSistema.KeyDown

        If e.KeyCode = Keys.F4 Then
            SeleccionarSistema()
        End If

    End Sub
    Private Sub ParqueSistema_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ParqueSistema.KeyPress
        If CStr(e.KeyChar) = "." Then
            ParqueSistema.CodeText = ""
        End If
    End Sub

    Private Sub ParqueSistema_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParqueSistema.LostFocus

        ' Verifica se alterou o texto 
        If ParqueSistema.ValueChanged = True Then

            'Preenchimento do código externo
            'Obtem o valor de código a partir do Sistema seleccionado
            If ParqueSistema.ValueText = "" Then
                ParqueSistema.CodeText = ""
            ElseIf ParqueSistema.CodeText <> "" Then
                'Existe codigo externo, portanto deve verificar se o mesmo é congruente com a descrição
                If ParqueSistema.ValueText.StartsWith(ParqueSistema.CodeText) = False Then
                    'São incongruentes, como o TextChanged = True, o valor da descrição entrada prevalece e procura codigo
                    ParqueSistema.CodeText = ParqueSistema.ValueText
                End If
            Else
                'Não existe codigo Externo então a descricao deve ser actualizada.
                ParqueSistema.CodeText = ParqueSistema.ValueText
            End If

            ' Regista Sistema em Registo de Parque
            RegSistema.CodSistema = ParqueSistema.CodeText
            CarregarSistema()

        End If


    End Sub

    Private Sub ParqueSistema_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ParqueSistema.TextChanged

        ' Same rule as the warehouse box: a code that no longer prefixes the typed text is
        ' cleared.
        If Not String.IsNullOrEmpty(ParqueSistema.CodeText) Then
            'Existe código externo, portanto deve verificar se o mesmo é compativel com a descrição
            If ParqueSistema.ValueText.StartsWith(ParqueSistema.CodeText) = False Then
                'São incongruentes, como o TextChanged não é atribuido porque ainda está a pocessar a escrita, o codigo externo é limpo
                ParqueSistema.CodeText = ""
            End If
        End If

    End Sub


    ' ################################################################################################################################################

#End Region

#Region "Controles"


    ' ***********************************************************************************************************************************************
    ' PICTURE BOX RIBBON Á DIREITA (BUTTONS)
    ' ***********************************************************************************************************************************************


    Private Sub PBAjuda_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBAjuda.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' Esconde Itens de Menu dos Pontos de Ligação se módulo fôr o Dashboard
            CMAjudaLegEstados.Visible = Not Modulo = "Dashboard"
            CMAjudaSep5.Visible = Not Modulo = "Dashboard"

            ' The menu opens 20 pixels to the right of the cursor so the pointer does not cover
            ' it.
            CMAjuda.Show(Control.MousePosition.X + 20, Control.MousePosition.Y)
        End If

    End Sub

    Private Sub PBAjuda_MouseEnter(sender As Object, e As EventArgs) Handles PBAjuda.MouseEnter

        ' The hover colour and white icon are undone in MouseLeave. Both handlers must change
        ' together.
        PBAjuda.BackColor = Color.FromArgb(129, 147, 161)
        PBAjuda.Image = My.Resources.AjudaBranco

    End Sub

    Private Sub PBAjuda_MouseLeave(sender As Object, e As EventArgs) Handles PBAjuda.MouseLeave

        PBAjuda.BackColor = Color.Transparent
        PBAjuda.Image = My.Resources.Ajuda

    End Sub

    Private Sub PBConfGerais_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBConfGerais.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ConfGerais()
        End If

    End Sub

    Private Sub PBConfGerais_MouseEnter(sender As Object, e As EventArgs) Handles PBConfGerais.MouseEnter

        PBConfGerais.BackColor = Color.FromArgb(129, 147, 161)
        PBConfGerais.Image = My.Resources.ConfGeraisBranco60

    End Sub

    Private Sub PBConfGerais_MouseLeave(sender As Object, e As EventArgs) Handles PBConfGerais.MouseLeave

        PBConfGerais.BackColor = Color.Transparent
        PBConfGerais.Image = My.Resources.ConfGerais60

    End Sub


    ' ***********************************************************************************************************************************************
    ' PICTURE BOX MENU DE LADO ESQUERDO (BUTTONS)
    ' ***********************************************************************************************************************************************


    Private Sub PBCustos_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBCustos.MouseClick

        ' Clicking the module already open does nothing. The access check runs only when actually
        ' switching module.
        If e.Button = Windows.Forms.MouseButtons.Left And Modulo <> "Custos" Then
            ' If access is denied, the current module stays open and its list is not saved.
            If VerificarAcesso(Utilizador, "CST010", True) = True Then

                ' Grava ListView do módulo que está a finalizar
                SaveListView()

                ' Indentifica Módulo Custos
                Modulo = "Custos"

                ' Obriga a carregar módulo com Documentos Custo, caso o último modo de Visualização
                ' não tivessse acesso a esse módulo
                If TipoCusto = "" Then
                    ' An empty TipoCusto defaults to "Documento" so the module opens with a valid
                    ' view.
                    TipoCusto = "Documento"
                End If

                ' Efectua refresh ao módulo
                LVPrincipal.Clear()
                ' Order matters: the screens are cleared, ActualizarModulo runs, the tree and list
                ' are rebuilt, and LoadListView runs last on the rebuilt list.
                TVPrincipal.Nodes.Clear()
                ActualizarModulo()
                CarregarTreeView()
                CarregarListView()
                LoadListView()

            End If
        End If

    End Sub

    Private Sub PBCustos_MouseEnter(sender As Object, e As EventArgs) Handles PBCustos.MouseEnter

        ' The open module keeps the red highlight on hover. Other buttons turn black on hover and
        ' slate on leave.
        PBCustos.BackColor = If(Modulo = "Custos", Color.FromArgb(248, 34, 60), Color.FromArgb(0, 0, 0))

    End Sub

    Private Sub PBCustos_MouseLeave(sender As Object, e As EventArgs) Handles PBCustos.MouseLeave

        PBCustos.BackColor = If(Modulo = "Custos", Color.FromArgb(248, 34, 60), Color.FromArgb(57, 68, 76))

    End Sub

    Private Sub PBDashboard_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBDashboard.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Left And Modulo <> "Dashboard" Then

            ' Grava ListView do módulo que está a finalizar
            SaveListView()

            ' Modulo changes only after SaveListView, so the list is saved under the module being
            ' left.
            Modulo = "Dashboard"

            ' Efectua refresh ao Dashboard
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            CarregarListView()
            ' The Dashboard has no access check and uses CarregarDashboard instead of
            ' LoadListView.
            CarregarDashboard(True)

        End If

    End Sub

    Private Sub PBDashboard_MouseEnter(sender As Object, e As EventArgs) Handles PBDashboard.MouseEnter

        PBDashboard.BackColor = If(Modulo = "Dashboard", Color.FromArgb(248, 34, 60), Color.FromArgb(0, 0, 0))

    End Sub

    Private Sub PBDashboard_MouseLeave(sender As Object, e As EventArgs) Handles PBDashboard.MouseLeave

        PBDashboard.BackColor = If(Modulo = "Dashboard", Color.FromArgb(248, 34, 60), Color.FromArgb(57, 68, 76))

    End Sub

    Private Sub PBEncomendas_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBEncomendas.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Left And Modulo <> "Encomendas" Then
            ' The Encomendas module is guarded by the "ENC007" access code. The same
            ' save-then-switch order applies.
            If VerificarAcesso(Utilizador, "ENC007", True) = True Then

                ' Grava ListView do módulo que está a finalizar
                SaveListView()

                ' Indentifica Módulo Encomendas
                Modulo = "Encomendas"

                ' Efectua refresh ao módulo
                LVPrincipal.Clear()
                TVPrincipal.Nodes.Clear()
                ActualizarModulo()
                CarregarTreeView()
                CarregarListView()

                LoadListView()

            End If
        End If

    End Sub

    Private Sub PBEncomendas_MouseEnter(sender As Object, e As EventArgs) Handles PBEncomendas.MouseEnter

        PBEncomendas.BackColor = If(Modulo = "Encomendas", Color.FromArgb(248, 34, 60), Color.FromArgb(0, 0, 0))

    End Sub

    Private Sub PBEncomendas_MouseLeave(sender As Object, e As EventArgs) Handles PBEncomendas.MouseLeave

        PBEncomendas.BackColor = If(Modulo = "Encomendas", Color.FromArgb(248, 34, 60), Color.FromArgb(57, 68, 76))

    End Sub

    Private Sub PBLogOut_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBLogOut.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Left click only opens the logout menu. The menu's own items do the rest.
            CMLogOut.Show(Control.MousePosition.X + 20, Control.MousePosition.Y)
        End If

    End Sub

    Private Sub PBLogOut_MouseEnter(sender As Object, e As EventArgs) Handles PBLogOut.MouseEnter

        PBLogOut.BackColor = Color.FromArgb(129, 147, 161)
        PBLogOut.Image = My.Resources.LogoutBranco

    End Sub

    Private Sub PBLogOut_MouseLeave(sender As Object, e As EventArgs) Handles PBLogOut.MouseLeave

        PBLogOut.BackColor = Color.Transparent
        PBLogOut.Image = My.Resources.Logout

    End Sub


    Private Sub PBMateriais_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBMateriais.MouseClick

        ' The Materiais module has no access check.
        If e.Button = Windows.Forms.MouseButtons.Left And Modulo <> "Materiais" Then

            ' Grava ListView do módulo que está a finalizar
            SaveListView()

            ' Identifica Módulo Materias
            Modulo = "Materiais"

            ' Obriga a carregar módulo com Mestre de artigos, caso o último modo de Visualização não tivesse
            ' acesso a esse módulo
            If TipoMaterial = "" Then
                ' An empty TipoMaterial defaults to "MestreArtigos", the view
                ' ProcurarArtigosMestreArtigos searches.
                TipoMaterial = "MestreArtigos"

            End If

            ' Efectua refresh ao módulo
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            CarregarListView()
            LoadListView()

        End If

    End Sub

    Private Sub PBMateriais_MouseEnter(sender As Object, e As EventArgs) Handles PBMateriais.MouseEnter

        PBMateriais.BackColor = If(Modulo = "Materiais", Color.FromArgb(248, 34, 60), Color.FromArgb(0, 0, 0))

    End Sub

    Private Sub PBMateriais_MouseLeave(sender As Object, e As EventArgs) Handles PBMateriais.MouseLeave

        PBMateriais.BackColor = If(Modulo = "Materiais", Color.FromArgb(248, 34, 60), Color.FromArgb(57, 68, 76))

    End Sub

    Private Sub PBParque_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBParque.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Left And Modulo <> "Parque" Then

            ' Grava ListView do módulo que está a finalizar
            SaveListView()

            ' The Parque module has no access check. Modulo is set after SaveListView, as in the
            ' other modules.
            Modulo = "Parque"

            ' Limpa ecrans
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()

            ' Efectua refresh ao módulo
            ActualizarModulo()
            CarregarTreeView()
            CarregarListView()

            LoadListView()


        End If
    End Sub

    Private Sub PBParque_MouseEnter(sender As Object, e As EventArgs) Handles PBParque.MouseEnter

        PBParque.BackColor = If(Modulo = "Parque", Color.FromArgb(248, 34, 60), Color.FromArgb(0, 0, 0))

    End Sub

    Private Sub PBParque_MouseLeave(sender As Object, e As EventArgs) Handles PBParque.MouseLeave

        PBParque.BackColor = If(Modulo = "Parque", Color.FromArgb(248, 34, 60), Color.FromArgb(57, 68, 76))

    End Sub

    Private Sub PBTrabalhos_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBTrabalhos.MouseClick

        ' The Trabalhos module has no access check.
        If e.Button = Windows.Forms.MouseButtons.Left And Modulo <> "Trabalhos" Then

            ' Grava ListView do módulo que está a finalizar
            SaveListView()

            ' Indentifica Módulo OTRabalhos
            Modulo = "Trabalhos"

            ' Efectua refresh ao módulo
            LVPrincipal.Clear()
            TVPrincipal.Nodes.Clear()
            ActualizarModulo()
            CarregarTreeView()
            CarregarListView()

            LoadListView()

        End If
    End Sub

    Private Sub PBTrabalhos_MouseEnter(sender As Object, e As EventArgs) Handles PBTrabalhos.MouseEnter

        PBTrabalhos.BackColor = If(Modulo = "Trabalhos", Color.FromArgb(248, 34, 60), Color.FromArgb(0, 0, 0))

    End Sub

    Private Sub PBTrabalhos_MouseLeave(sender As Object, e As EventArgs) Handles PBTrabalhos.MouseLeave

        PBTrabalhos.BackColor = If(Modulo = "Trabalhos", Color.FromArgb(248, 34, 60), Color.FromArgb(57, 68, 76))

    End Sub


    ' ***********************************************************************************************************************************************
    ' PICTURE BOX ESQUERDA MENU DE TRABALHO
    ' ***********************************************************************************************************************************************


    Private Sub PnlParque_Paint(sender As Object, e As PaintEventArgs) Handles PnlParque.Paint, PnlVazio.Paint, PnlEncomendas.Paint, PnlTrabalhos.Paint, PnlMateriaisArmazem.Paint, TBLTrabalhos.Paint, TBLEncomendas.Paint, TBLParque.Paint

        ' This handler is shared by several panels, so the width comes late-bound from sender. It
        ' draws rows 0, 1 and 2 across the full width, a 3-pixel band in the Control colour.
        Using vPen As New Pen(SystemColors.Control)
            e.Graphics.DrawLine(vPen, 0, 0, sender.Width - 1, 0)
            e.Graphics.DrawLine(vPen, 0, 1, sender.Width - 1, 1)
            e.Graphics.DrawLine(vPen, 0, 2, sender.Width - 1, 2)
        End Using

    End Sub


    ' ***********************************************************************************************************************************************
    ' PROCURAR
    ' ***********************************************************************************************************************************************

    Private Sub Procurar_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Procurar.MouseClick

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Modulo = "Parque" Then
                ' A search runs only when the text is black, meaning real input. After it runs,
                ' the box is emptied and refocused so another term can be typed straight away.
                If ProcurarPor.ForeColor = Color.Black Then
                    ProcurarObjectos()
                    ProcurarPor.Text = ""
                    ProcurarPor.Focus()
                End If
            ElseIf Modulo = "Trabalhos" Then
                If ProcurarPor.ForeColor = Color.Black Then
                    ProcurarOT()
                    ProcurarPor.Text = ""
                    ProcurarPor.Focus()
                End If
            ElseIf Modulo = "Materiais" Then
                If ProcurarPor.ForeColor = Color.Black Then
                    ' If TipoMaterial is neither "Armazem" nor "MestreArtigos", no search runs,
                    ' but the box is still emptied.
                    If TipoMaterial = "Armazem" Then
                        ProcurarArtigosArmazem()
                    ElseIf TipoMaterial = "MestreArtigos" Then
                        ProcurarArtigosMestreArtigos()
                    End If
                    ProcurarPor.Text = ""
                    ProcurarPor.Focus()
                End If
            ElseIf Modulo = "Encomendas" Then
                If ProcurarPor.ForeColor = Color.Black Then
                    ProcurarEncomendas()
                    ProcurarPor.Text = ""
                    ProcurarPor.Focus()
                End If
            ElseIf Modulo = "Custos" Then
                If ProcurarPor.ForeColor = Color.Black Then
                    ' If TipoCusto is neither "Documento" nor "Item", no search runs, but the box
                    ' is still emptied.
                    If TipoCusto = "Documento" Then
                        ProcurarDocumentosCusto()
                    ElseIf TipoCusto = "Item" Then
                        ProcurarItensCusto()
                    End If
                    ProcurarPor.Text = ""
                    ProcurarPor.Focus()
                End If
            End If
        End If

    End Sub

    Private Sub ProcurarPor_GotFocus(sender As Object, e As EventArgs) Handles ProcurarPor.GotFocus

        ' Regista objecto
        ObJPrincipal = ProcurarPor.Name

        'Limpa o texto de apoio
        If ProcurarPor.ForeColor = Color.FromArgb(255, 129, 147, 161) Then
            ' Grey text is the placeholder; switching to black marks the box as holding user
            ' input. Every search path runs only while the text is black, so the placeholder is
            ' never searched for.
            ProcurarPor.ForeColor = Color.Black
            ProcurarPor.Text = ""
        End If

    End Sub

    Private Sub ProcurarPor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ProcurarPor.KeyDown

        If Modulo = "Parque" Then
            ' Enter acts like the Procurar button and needs the same black-text condition. Other
            ' keys are ignored here.
            If e.KeyCode = Windows.Forms.Keys.Enter And ProcurarPor.ForeColor = Color.Black Then
                ProcurarObjectos()
                ProcurarPor.Text = ""
                ProcurarPor.Focus()
            End If
        ElseIf Modulo = "Trabalhos" Then
            If e.KeyCode = Windows.Forms.Keys.Enter And ProcurarPor.ForeColor = Color.Black Then
                ProcurarOT()
                ProcurarPor.Text = ""
                ProcurarPor.Focus()
            End If
        ElseIf Modulo = "Materiais" Then
            If e.KeyCode = Windows.Forms.Keys.Enter And ProcurarPor.ForeColor = Color.Black Then
                If TipoMaterial = "Armazem" Then
                    ProcurarArtigosArmazem()
                ElseIf TipoMaterial = "MestreArtigos" Then
                    ProcurarArtigosMestreArtigos()
                End If
                ProcurarPor.Text = ""
                ProcurarPor.Focus()
            End If
        ElseIf Modulo = "Encomendas" Then
            If e.KeyCode = Windows.Forms.Keys.Enter And ProcurarPor.ForeColor = Color.Black Then
                ProcurarEncomendas()
                ProcurarPor.Text = ""
                ProcurarPor.Focus()
            End If
        ElseIf Modulo = "Custos" Then
            If e.KeyCode = Windows.Forms.Keys.Enter And ProcurarPor.ForeColor = Color.Black Then
                If TipoCusto = "Documento" Then
                    ProcurarDocumentosCusto()
                ElseIf TipoCusto = "Item" Then
                    ProcurarItensCusto()
                End If
                ProcurarPor.Text = ""
                ProcurarPor.Focus()
            End If
        End If

    End Sub

    Private Sub ProcurarPor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProcurarPor.LostFocus

        If ProcurarPor.Text = "" Then
            ' An empty box gets the placeholder back in grey. The grey must match the value tested
            ' on GotFocus exactly, or the placeholder would never be cleared.
            ProcurarPor.ForeColor = Color.FromArgb(255, 129, 147, 161)
            ProcurarPor.Text = LoadString("F0363")
        End If

    End Sub

#End Region

End Class
