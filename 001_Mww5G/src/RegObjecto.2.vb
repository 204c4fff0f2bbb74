' Builds the asset-registration form at load time and handles a few of its buttons. The Load
' handler first copies settings from Propriedades into form fields. It then fills the captions
' from Funções.LoadString, sets the fixed pick lists and the notes list view, and finally reads
' Me.Tag to choose one of nine modes. The open modes call AbrirObjecto and then
' VerificarRecodificarObjecto. The include modes reset the fields to defaults and preload the
' parent, system, cost centre or client from the Tag values of CodPai, CodSistema and CodCenCusto.
' The repeat modes call RepetirObjecto. Me.Tag and those Tag values must be set before the form
' loads, because they are read only here.
Imports Mww5G.RegFuncoes
Imports System.IO
Imports WindowsControl
Imports System.Drawing

Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form

#Region "Rotina Principal"

    ''' <summary>
    ''' Declared WithEvents, so any handler written against LV1 receives the events of whichever
    ''' list view it refers to; Load points it at LVNotas.
    ''' </summary>
    Private WithEvents LV1 As ListViewMWW

    ''' <summary>
    ''' The order matters: parameters are copied first because the caption, list and mode steps
    ''' below read ObjectoParam and MateriaisParam, and the layout steps depend on the captions
    ''' already set. If Tag matches none of the nine modes, only the common setup runs.
    ''' </summary>
    Private Sub RegObjecto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These four assignments populate class-level fields that later steps in this handler
        ' read, for example ObjectoParam for the Cod04/Cod05 captions and the criticality and
        ' calibration lists.
        Ficheiros = Propriedades.Ficheiros
        MateriaisParam = Propriedades.MateriaisParam
        ObjectoParam = Propriedades.ObjectosParam
        RegAlteracoes = Propriedades.RegAlteracoes
        ' Inside this block every leading dot resolves to Funções. Field labels get a trailing ":"
        ' after the localized text, while check boxes, group boxes and buttons do not.
        With Funções

            Me.LBEstrutura.Text = .LoadString("F0199") & ":"
            Me.LBDscTipoObjecto.Text = .LoadString("F0551") & ":"
            Me.LBCodObjecto.Text = .LoadString("F0181") & ":"
            Me.LBDscObjecto.Text = .LoadString("F0137") & ":"
            Me.TBIdentificação.Text = .LoadString("F0291")
            Me.Pai.Text = .LoadString("F2853")
            Me.Sistema.Text = .LoadString("F0528")
            ' The login entity's Tag decides whether the CenCusto control acts as a cost-centre or
            ' a client selector. When the login carries a code, the split option is hidden and the
            ' code is stored as the current cost centre or client.
            If Principal.LoginEntidade.Tag = "CenCusto" Then
                Me.CenCusto.Tag = "CenCusto"
                Me.CenCusto.Text = .LoadString("F0052")
                If Principal.LoginEntidade.CodeText <> "" Then
                    Me.CenCusto.ShowSplit = False
                    RegCentroCusto.CodCenCusto = Principal.LoginEntidade.CodeText
                Else
                    ' With no login code, the split is still hidden for users whose TipoEntidade
                    ' is "E" in cost-centre mode; the client branch uses "I".
                    If Principal.Utilizador.TipoEntidade = "E" Then Me.CenCusto.ShowSplit = False
                End If
            ElseIf Principal.LoginEntidade.Tag = "Cliente" Then
                Me.CenCusto.Tag = "Cliente"
                Me.CenCusto.Text = .LoadString("F0053")
                If Principal.LoginEntidade.CodeText <> "" Then
                    Me.CenCusto.ShowSplit = False
                    RegCliente.CodCliente = Principal.LoginEntidade.CodeText
                Else
                    If Principal.Utilizador.TipoEntidade = "I" Then Me.CenCusto.ShowSplit = False
                End If
            End If
            Me.Local.Text = .LoadString("F4092")
            Me.Responsavel.Text = .LoadString("F0115")
            Me.LBDataResponsável.Text = .LoadString("F0699") & ":"
            Me.GBFornecedor.Text = .LoadString("F0013")
            Me.Fornecedor.Text = .LoadString("F0013")
            Me.LBDataCompra.Text = .LoadString("F0104") & ":"
            Me.LBRegCompra.Text = .LoadString("F0112") & ":"
            Me.LBAnosVida.Text = .LoadString("F4435") & ":"
            Me.LBValorCompra.Text = .LoadString("F1725") & ":"
            Me.LBValorActual.Text = .LoadString("F3684") & ":"
            Me.LBFigura.Text = .LoadString("F0858") & ":"
            Me.LBFicheiro.Text = .LoadString("F0256") & ":"
            Me.TBCaracteristicas.Text = .LoadString("F0623")
            Me.TBOperacional.Text = .LoadString("F0700")
            Me.GBTempos.Text = .LoadString("F1451")
            Me.CBTRQ.Text = .LoadString("F1456") & " - " & .LoadString("F1455")
            Me.CBTF.Text = .LoadString("F1335") & " - " & .LoadString("F1455")
            Me.GBFMD.Text = .LoadString("F0859")
            Me.LBFMD.Text = .LoadString("F0794") & ":"
            Me.LBUnidade.Text = .LoadString("F0860") & ":"
            Me.CBCalcRegistos.Text = .LoadString("F0861")
            Me.LBDataUltRegisto.Text = .LoadString("F0104") & ":"
            Me.LBUltRegisto.Text = .LoadString("F0701") & ":"
            Me.LBRegParcial.Text = .LoadString("F2460") & ":"
            Me.ObjContador.Text = .LoadString("F3039")
            Me.GBGarantia.Text = .LoadString("F0621")
            Me.CBGarantia.Text = .LoadString("F0621")
            Me.LBDataGarantia.Text = .LoadString("F0104") & ":"
            Me.LBRegGarantia.Text = .LoadString("F0112") & ":"
            Me.FornecedorGarantia.Text = .LoadString("F0013")
            Me.GBManutenção.Text = .LoadString("F0704")
            Me.CBContrato.Text = .LoadString("F0620")
            Me.LBDataContrato.Text = .LoadString("F0104") & ":"
            Me.LBDataValidadeContrato.Text = .LoadString("F0705") & ":"
            Me.FornecedorManutenção.Text = .LoadString("F0013")
            Me.TBInfoComplementares.Text = .LoadString("F0862")
            Me.GBCodigo.Text = .LoadString("F0706")
            Me.LBTipo.Text = .LoadString("F0707") & ":"
            Me.CBParque.Text = .LoadString("F0574")
            Me.CBViatura.Text = .LoadString("F0617")
            Me.CBDMM.Text = .LoadString("F0618")
            Me.CBFerramenta.Text = .LoadString("F4212")
            Me.LBIdentificação.Text = .LoadString("F0291") & ":"
            Me.Cod01.Text = .LoadString("F0199") & ":"
            Me.Cod02.Text = .LoadString("F0709") & ":"
            Me.Cod03.Text = .LoadString("F0710") & ":"
            ' A configured code name replaces the generic caption. For example, an empty
            ' CodObjecto01 gives LoadString("F0711") & " 1:", while a value such as "Série" gives
            ' "Série:".
            If ObjectoParam.CodObjecto01 <> "" Then
                Me.Cod04.Text = ObjectoParam.CodObjecto01 & ":"
            Else
                Me.Cod04.Text = .LoadString("F0711") & " 1:"
            End If
            If ObjectoParam.CodObjecto02 <> "" Then
                Me.Cod05.Text = ObjectoParam.CodObjecto02 & ":"
            Else
                Me.Cod05.Text = .LoadString("F0711") & " 2:"
            End If
            Me.CBEstadoObjecto.Text = .LoadString("F0703")
            Me.LBDataEstadoObjecto.Text = .LoadString("F0699") & ":"
            ' The date label and date field are placed just right of the state check box, so they
            ' follow its current width. For a box at X=20 with width 100, the label goes to X=127
            ' and the field to X=130; the Y positions are kept.
            Me.LBDataEstadoObjecto.Location = New Point(Me.CBEstadoObjecto.Location.X + Me.CBEstadoObjecto.Width + 7, LBDataEstadoObjecto.Location.Y)
            Me.DataEstadoObjecto.Location = New Point(Me.CBEstadoObjecto.Location.X + Me.CBEstadoObjecto.Width + 10, DataEstadoObjecto.Location.Y)
            Me.LBCriticidade.Text = .LoadString("F2521") & ":"
            Me.CBCriticidade.Size = New Size(Me.DataEstadoObjecto.Location.X + Me.DataEstadoObjecto.Width - 468, 21)
            Me.CBHistUtilizacao.Text = .LoadString("F3894")
            Me.GBOutrasInf.Text = .LoadString("F0712")
            Me.Família.Text = .LoadString("F0162")
            Me.Combustivel.Text = .LoadString("F0116")
            Me.LBCartãoFrota.Text = .LoadString("F0713") & ":"
            Me.LBViaVerde.Text = .LoadString("F0714") & ":"
            Me.LBEstadoCalibração.Text = .LoadString("F0622") & ":"
            Me.TBNotas.Text = .LoadString("F3895")
            Me.OK.Text = .LoadString("F0075")
            Me.Cancelar.Text = .LoadString("F0076")
            Me.Aplicar.Text = .LoadString("F0011")
            Me.CenCustoMenuItem.Text = .LoadString("F0141")
            Me.ClienteMenuItem.Text = .LoadString("F0053")
            Me.VerMenuItem.Text = .LoadString("F0508")
            Me.IncluirMenuItem.Text = .LoadString("F0047")
            Me.ExcluirMenuItem.Text = .LoadString("F0089")
            Me.IncluirNotaMenuItem.Text = .LoadString("F0047")
            Me.AbrirNotaMenuItem.Text = .LoadString("F0086")
            Me.ExcluirNotaMenuItem.Text = .LoadString("F0089")
            Me.VerNotaMenuItem.Text = .LoadString("F4326")
        End With
        ' Exactly four criticality levels are added from the parameters. SelectedIndex 2 makes the
        ' third one (Criticidade03) the default, so removing items here could make that index
        ' invalid.
        With CBCriticidade
            .Items.Clear()
            .Items.Add(ObjectoParam.Criticidade01)
            .Items.Add(ObjectoParam.Criticidade02)
            .Items.Add(ObjectoParam.Criticidade03)
            .Items.Add(ObjectoParam.Criticidade04)
            .SelectedIndex = 2
        End With
        ' The open buttons are only touched when copying is enabled. In that case each button is
        ' enabled only if its target folder exists; otherwise the designer's setting stays.
        If Ficheiros.CopiarImagens Then Me.AbrirFigura.Enabled = (System.IO.Directory.Exists(Ficheiros.PastaImagens))
        If Ficheiros.CopiarDocumentos Then Me.AbrirFicheiro.Enabled = (System.IO.Directory.Exists(Ficheiros.PastaDocumentos))
        ' Cumulative end positions of the code segments, with one extra character between
        ' segments. With class 2, family 3 and subfamily 2, NClasse=2, NFamilia=2+1+3=6 and
        ' NSubFamilia=6+1+2=9. When the option is off, these fields keep whatever values they
        ' already had.
        If Propriedades.PontosAutoCodArtigo Then
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If

        ' Links the event-bound field to the notes list so its WithEvents handlers fire for
        ' LVNotas.
        LV1 = LVNotas

        ' Clear removes existing columns as well as items before the three columns are added. The
        ' CSNotas sorter is attached with column 0 in descending order, and Sort applies it
        ' immediately. The list's name is stored in TBNotas.Tag.
        With LVNotas
            .Clear()
            .Columns.Add(Funções.LoadString("F0104"), 130, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0122"), 280, HorizontalAlignment.Left)
            .Columns.Add(Funções.LoadString("F0659"), 280, HorizontalAlignment.Left)
            CSNotas.Data = True
            CSNotas.Numeric = False
            CSNotas.SortColumn = 0
            CSNotas.Order = SortOrder.Descending
            .ListViewItemSorter = CSNotas
            .Sort()
            TBNotas.Tag = .Name
        End With
        ' The second panel of the notes splitter starts collapsed.
        SCNotas.Panel2Collapsed = True
        With ToolTip
            .SetToolTip(TipoObjecto, Funções.LoadString("F0863"))
            .SetToolTip(Imagem, Funções.LoadString("F0864"))
            .SetToolTip(Figura, Funções.LoadString("F0864"))
            .SetToolTip(AbrirFigura, Funções.LoadString("F0865"))
            .SetToolTip(Ficheiro, Funções.LoadString("F0866"))
            .SetToolTip(AbrirFicheiro, Funções.LoadString("F0867"))
            .SetToolTip(Reiniciar, Funções.LoadString("F2461"))
            .SetToolTip(IncluirNota, Funções.LoadString("F0047"))
            .SetToolTip(AbrirNota, Funções.LoadString("F0086"))
            .SetToolTip(ExcluirNota, Funções.LoadString("F0089"))
            .SetToolTip(NotaVer, Funções.LoadString("F4326"))
        End With
        ' Because Sorted is True, the final order is CY, H, KM, KWH, L, M3, MI, T, UN. The include
        ' modes rely on this: index 1 is "H" for objects and DMM, and index 2 is "KM" for
        ' vehicles.
        With Unidade
            .Sorted = True
            .Items.Add("CY")
            .Items.Add("H")
            .Items.Add("KM")
            .Items.Add("KWH")
            .Items.Add("L")
            .Items.Add("M3")
            .Items.Add("MI")
            .Items.Add("T")
            .Items.Add("UN")

        End With
        ' With Sorted on, the empty entry sorts first, so index 0 means no calibration state. The
        ' "0 - " to "3 - " prefixes keep the four parameter labels in parameter order regardless
        ' of their text.
        With EstadoCalibração
            .Sorted = True
            .Items.Add("")
            .Items.Add("0 - " & ObjectoParam.Calibracao01)
            .Items.Add("1 - " & ObjectoParam.Calibracao02)
            .Items.Add("2 - " & ObjectoParam.Calibracao03)
            .Items.Add("3 - " & ObjectoParam.Calibracao04)
            .SelectedIndex = 0
        End With
        ' The park type is always checked and locked. The vehicle and DMM types can be toggled
        ' only when the main view mode is "Parque". The first code field is read-only in every
        ' mode.
        Me.CBParque.Checked = True
        Me.CBParque.Enabled = False
        Me.CBViatura.Enabled = (Principal.ModoVisualizacao = "Parque")
        Me.CBDMM.Enabled = (Principal.ModoVisualizacao = "Parque")
        CodObjecto01.ReadOnly = True

        ' Open modes differ only in icon, title and the Responsavel caption. AbrirObjecto must run
        ' before VerificarRecodificarObjecto, and Aplicar is disabled last, after the controls
        ' have been filled.
        If Me.Tag = "AbrirDMM" Then
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.EMM)
            Me.Text = Funções.LoadString("F0618")
            Me.Responsavel.Text = Funções.LoadString("F0300")
            Call AbrirObjecto()
            Call VerificarRecodificarObjecto()
            Me.Aplicar.Enabled = False
        End If

        If Me.Tag = "AbrirObjecto" Then
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Objectos)
            Me.Text = Funções.LoadString("F0051")
            Me.Responsavel.Text = Funções.LoadString("F0300")
            Call AbrirObjecto()
            Call VerificarRecodificarObjecto()
            Me.Aplicar.Enabled = False
        End If

        ' The vehicle open mode also hides the calibration label and list and keeps the
        ' Responsavel caption from the common setup.
        If Me.Tag = "AbrirViatura" Then
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Frota)
            Me.Text = Funções.LoadString("F0617")
            Me.LBEstadoCalibração.Visible = False
            Me.EstadoCalibração.Visible = False
            Call AbrirObjecto()
            Call VerificarRecodificarObjecto()
            Me.Aplicar.Enabled = False
        End If

        ' The preload source is chosen in priority order: a parent code, then a system code, then
        ' a cost-centre or client code if the tree view mode matches.
        If Me.Tag = "IncluirDMM" Then
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.EMM)
            Me.Text = Funções.LoadString("F0868")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            ObjectoInd = False
            ObjectoManut = False
            ' The unavailability label shows the localized text in upper case.
            Me.LBIndisponibilidade.Text = Funções.LoadString("F1293").ToUpper
            Me.Responsavel.Text = Funções.LoadString("F0300")
            If Me.CodPai.Tag <> "" Then
                Call CarregarObjectoPai()
            ElseIf Me.CodSistema.Tag <> "" Then
                Call CarregarSistema()
            ElseIf Principal.ModoVisualizacaoObjectosTV = "CenCusto" And Me.CodCenCusto.Tag <> "" Then
                Me.CenCusto.Tag = "CenCusto"
                Me.CenCusto.Text = Funções.LoadString("F0052")
                RegCentroCusto.CodCenCusto = Me.CodCenCusto.Tag
            ElseIf Principal.ModoVisualizacaoObjectosTV = "Clientes" And Me.CodCenCusto.Tag <> "" Then
                Me.CenCusto.Tag = "Cliente"
                Me.CenCusto.Text = Funções.LoadString("F0053")
                RegCliente.CodCliente = Me.CodCenCusto.Tag
            End If
            If Me.CenCusto.Tag = "CenCusto" Then
                Call CarregarCentroCusto()
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                Call CarregarCliente()
            End If
            ' New records start with today's date in the configured format, a purchase counter of
            ' 0, a zero value in FMD and the unit "H". The state, warranty and maintenance checks
            ' then run on these defaults.
            Me.DataCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            Me.RegCompra.Text = 0
            Me.FMD.Text = MyExtensions.ToDecimal(0.0)
            Me.Unidade.SelectedIndex = 1
            Call VerificarEstadoObjecto()
            Me.Reiniciar.Enabled = False
            Call VerificarGarantia()
            Call VerificarManutenção()
            ' The type check boxes are set before VerificarTipoObjecto so that it evaluates the
            ' DMM type.
            Me.Cod03.Checked = True
            Me.CBDMM.Checked = True
            Call VerificarTipoObjecto()
            Me.CBHistUtilizacao.Checked = True
            Me.Aplicar.Enabled = False
        End If

        ' Same flow as the DMM include, except that Cod01 is checked and the DMM type box is left
        ' as set above.
        If Me.Tag = "IncluirObjecto" Then
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Objectos)
            Me.Text = Funções.LoadString("F0869")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            ObjectoInd = False
            ObjectoManut = False
            Me.LBIndisponibilidade.Text = Funções.LoadString("F1293").ToUpper
            Me.Responsavel.Text = Funções.LoadString("F0300")
            If Me.CodPai.Tag <> "" Then
                Call CarregarObjectoPai()
            ElseIf Me.CodSistema.Tag <> "" Then
                Call CarregarSistema()
            ElseIf Principal.ModoVisualizacaoObjectosTV = "CenCusto" And Me.CodCenCusto.Tag <> "" Then
                Me.CenCusto.Tag = "CenCusto"
                Me.CenCusto.Text = Funções.LoadString("F0052")
                RegCentroCusto.CodCenCusto = Me.CodCenCusto.Tag
            ElseIf Principal.ModoVisualizacaoObjectosTV = "Clientes" And Me.CodCenCusto.Tag <> "" Then
                Me.CenCusto.Tag = "Cliente"
                Me.CenCusto.Text = Funções.LoadString("F0053")
                RegCliente.CodCliente = Me.CodCenCusto.Tag
            End If
            If Me.CenCusto.Tag = "CenCusto" Then
                Call CarregarCentroCusto()
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                Call CarregarCliente()
            End If
            Me.DataCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            Me.RegCompra.Text = 0
            Me.FMD.Text = MyExtensions.ToDecimal(0.0)
            Me.Unidade.SelectedIndex = 1
            Call VerificarEstadoObjecto()
            Me.Reiniciar.Enabled = False
            Call VerificarGarantia()
            Call VerificarManutenção()
            Me.Cod01.Checked = True
            Call VerificarTipoObjecto()
            Me.CBHistUtilizacao.Checked = True
            Me.Aplicar.Enabled = False
        End If

        ' The vehicle include leaves the Responsavel caption unchanged, defaults the unit to index
        ' 2 ("KM"), and checks Cod02 and CBViatura before the type check.
        If Me.Tag = "IncluirViatura" Then
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Frota)
            Me.Text = Funções.LoadString("F0870")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            ObjectoInd = False
            ObjectoManut = False
            Me.LBIndisponibilidade.Text = Funções.LoadString("F1293").ToUpper
            If Me.CodPai.Tag <> "" Then
                Call CarregarObjectoPai()
            ElseIf Me.CodSistema.Tag <> "" Then
                Call CarregarSistema()
            ElseIf Principal.ModoVisualizacaoObjectosTV = "CenCusto" And Me.CodCenCusto.Tag <> "" Then
                Me.CenCusto.Tag = "CenCusto"
                Me.CenCusto.Text = Funções.LoadString("F0052")
                RegCentroCusto.CodCenCusto = Me.CodCenCusto.Tag
            ElseIf Principal.ModoVisualizacaoObjectosTV = "Clientes" And Me.CodCenCusto.Tag <> "" Then
                Me.CenCusto.Tag = "Cliente"
                Me.CenCusto.Text = Funções.LoadString("F0053")
                RegCliente.CodCliente = Me.CodCenCusto.Tag
            End If
            If Me.CenCusto.Tag = "CenCusto" Then
                Call CarregarCentroCusto()
            ElseIf Me.CenCusto.Tag = "Cliente" Then
                Call CarregarCliente()
            End If
            Me.DataCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            Me.RegCompra.Text = 0
            Me.FMD.Text = MyExtensions.ToDecimal(0.0)
            Me.Unidade.SelectedIndex = 2
            Call VerificarEstadoObjecto()
            Me.Reiniciar.Enabled = False
            Call VerificarGarantia()
            Call VerificarManutenção()
            Me.Cod02.Checked = True
            Me.CBViatura.Checked = True
            Call VerificarTipoObjecto()
            Me.CBHistUtilizacao.Checked = True
            Me.Aplicar.Enabled = False
        End If

        ' Repeat modes hide record navigation, because the new record is not yet part of the
        ' browsed set. They then delegate filling to RepetirObjecto.
        If Me.Tag = "RepetirDMM" Then
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.EMM)
            Me.Text = Funções.LoadString("F0871")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            Me.Responsavel.Text = Funções.LoadString("F0300")
            Call RepetirObjecto()
        End If

        If Me.Tag = "RepetirObjecto" Then
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Objectos)
            Me.Text = Funções.LoadString("F0872")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            Me.Responsavel.Text = Funções.LoadString("F0300")
            Call RepetirObjecto()
        End If

        ' Unlike the DMM and object repeat modes, the vehicle variant keeps the Responsavel
        ' caption from the common setup.
        If Me.Tag = "RepetirViatura" Then
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Frota)
            Me.Text = Funções.LoadString("F0873")
            Me.MoveFirst.Visible = False
            Me.MoveLast.Visible = False
            Me.MoveNext.Visible = False
            Me.MovePrevious.Visible = False
            Me.Registo.Visible = False
            Call RepetirObjecto()
        End If

    End Sub


#Region "Botões"

    ''' <summary>
    ''' Delegates the file choice to SeleccionarFicheiro.
    ''' </summary>
    Private Sub AbrirFicheiro_Click(sender As Object, e As EventArgs) Handles AbrirFicheiro.Click
        Call SeleccionarFicheiro()
    End Sub

    ''' <summary>
    ''' Delegates the image choice to SeleccionarFigura.
    ''' </summary>
    Private Sub AbrirFigura_Click(sender As Object, e As EventArgs) Handles AbrirFigura.Click
        Call SeleccionarFigura()
    End Sub

    ''' <summary>
    ''' Shared by the toolbar button and the context-menu item. A note opens only if a row is
    ''' selected; otherwise an information message is shown. In both cases focus returns to the
    ''' notes list.
    ''' </summary>
    Private Sub AbrirNota_Click(sender As Object, e As EventArgs) Handles AbrirNota.Click, AbrirNotaMenuItem.Click
        If LVNotas.SelectedIndices.Count <> 0 Then
            Call AbrirNotaObjecto()
        Else
            MsgBox(Funções.LoadString("F4328"), vbInformation + vbOKOnly, Funções.LoadString("F0020"))
        End If
        LVNotas.Select()
        LVNotas.Focus()
    End Sub

#End Region


#End Region

#Region "Eventos de controlos"


    ''' <summary>
    ''' Leaving the lifespan field triggers CalcularValorActual, so the current value is recomputed
    ''' whenever AnosVida may have changed.
    ''' </summary>
    Private Sub AnosVida_LostFocus(sender As Object, e As EventArgs) Handles AnosVida.LostFocus
        Call CalcularValorActual()
    End Sub


#End Region

End Class
