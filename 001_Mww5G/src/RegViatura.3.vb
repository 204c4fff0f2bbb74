' This partial form edits one record in one of three modes, chosen by its Tag: open an existing
' record, include a new one, or repeat one. On load it copies parameter objects from Propriedades
' and fills the captions and tooltips from LoadString. It then sets up the criticality and unit
' lists and branches on Tag to AbrirViatura, to the blank defaults for inclusion, or to
' RepetirViatura. When the user closes the form, it clears the dataset DS and sets DialogResult,
' asking first in include or repeat mode while Aplicar is enabled.
Imports Microsoft.VisualBasic.PowerPacks

Partial Public Class RegViatura
    Inherits System.Windows.Forms.Form

    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents Line2 As Microsoft.VisualBasic.PowerPacks.LineShape

    ''' <summary>
    ''' Acts only when FechadoPeloUtilizador returns True for this closing. The mode tests use
    ''' StartsWith, so "AbrirViatura" matches "Abrir" and "IncluirViatura" or "RepetirViatura" match
    ''' the second test.
    ''' </summary>
    Private Sub RegViatura_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            ' In open mode, closing always discards the loaded data and returns Cancel, without
            ' asking.
            If Tag.ToString.StartsWith("Abrir") Then
                ' se for pressionado o botão Cancela limpa todos os dados do form
                DS.Clear()
                DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            If Tag.ToString.StartsWith("Incluir") Or Tag.ToString.StartsWith("Repetir") Then
                ' The prompt appears only while Aplicar is enabled. Load leaves Aplicar disabled,
                ' so if nothing re-enabled it the form closes with no question and no clearing.
                If (Aplicar.Enabled = True) Then
                    ' DefaultButton2 makes No the default answer, so pressing Enter keeps the data
                    ' and DialogResult is set to None instead of Cancel.
                    If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        ' se for pressionado o botão Cancela limpa todos os dados do form
                        DS.Clear()
                        DialogResult = Windows.Forms.DialogResult.Cancel
                    Else
                        DialogResult = Windows.Forms.DialogResult.None
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub RegViatura_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These copies must come first: the captions, the criticality list and the code offsets
        ' below all read ObjectoParam and MateriaisParam.
        Ficheiros = Propriedades.Ficheiros
        MateriaisParam = Propriedades.MateriaisParam
        ObjectoParam = Propriedades.ObjectosParam
        With Funções
            Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Frota)
            LBEstrutura.Text = .LoadString("F0199") & ":"
            LBDscTipoObjecto.Text = .LoadString("F0551") & ":"
            LBCodObjecto.Text = .LoadString("F0181") & ":"
            LBDscObjecto.Text = .LoadString("F0137") & ":"
            TBIdentificação.Text = .LoadString("F0291")
            Pai.Text = .LoadString("F2853")
            Sistema.Text = .LoadString("F0528")
            ' The login entity decides whether the CenCusto button stands for a cost centre or a
            ' client. When the login carries a code, the split is hidden and that code is fixed on
            ' RegCentroCusto or RegCliente. With no code, the split is hidden only for user type
            ' "E" in the cost centre case or "I" in the client case.
            If Principal.LoginEntidade.Tag = "CenCusto" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = .LoadString("F0052")
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    RegCentroCusto.CodCenCusto = Principal.LoginEntidade.CodeText
                Else
                    If Principal.Utilizador.TipoEntidade = "E" Then CenCusto.ShowSplit = False
                End If
            ElseIf Principal.LoginEntidade.Tag = "Cliente" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = .LoadString("F0053")
                If Principal.LoginEntidade.CodeText <> "" Then
                    CenCusto.ShowSplit = False
                    RegCliente.CodCliente = Principal.LoginEntidade.CodeText
                Else
                    If Principal.Utilizador.TipoEntidade = "I" Then CenCusto.ShowSplit = False
                End If
            End If
            Responsável.Text = .LoadString("F0115")
            LBDataResponsável.Text = .LoadString("F0699") & ":"
            GBFornecedor.Text = .LoadString("F0013")
            Fornecedor.Text = .LoadString("F0013")
            LBDataCompra.Text = .LoadString("F0104") & ":"
            LBRegCompra.Text = .LoadString("F0112") & ":"
            LBAnosVida.Text = .LoadString("F4435") & ":"
            LBValorCompra.Text = .LoadString("F1725") & ":"
            LBValorActual.Text = .LoadString("F3684") & ":"
            LBFigura.Text = .LoadString("F0858") & ":"
            LBFicheiro.Text = .LoadString("F0256") & ":"
            TBCaracteristicas.Text = .LoadString("F0623")
            TBOperacional.Text = .LoadString("F0700")
            GBTempos.Text = .LoadString("F1451")
            CBTRQ.Text = .LoadString("F1456") & " - " & .LoadString("F1455")
            CBTF.Text = .LoadString("F1335") & " - " & .LoadString("F1455")
            GBFMD.Text = .LoadString("F0859")
            LBFMD.Text = .LoadString("F0794") & ":"
            LBUnidade.Text = .LoadString("F0860") & ":"
            CBCalcRegistos.Text = .LoadString("F0861")
            LBDataUltRegisto.Text = .LoadString("F0104") & ":"
            LBUltRegisto.Text = .LoadString("F0701") & ":"
            LBRegParcial.Text = .LoadString("F2460") & ":"
            ObjContador.Text = .LoadString("F3040")
            GBGarantia.Text = .LoadString("F0621")
            CBGarantia.Text = .LoadString("F0621")
            LBDataGarantia.Text = .LoadString("F0104") & ":"
            LBRegGarantia.Text = .LoadString("F0112") & ":"
            FornecedorGarantia.Text = .LoadString("F0013")
            GBManutenção.Text = .LoadString("F0704")
            CBContrato.Text = .LoadString("F0620")
            LBDataContrato.Text = .LoadString("F0104") & ":"
            LBDataValidadeContrato.Text = .LoadString("F0705") & ":"
            FornecedorManutenção.Text = .LoadString("F0013")
            TBInfoComplementares.Text = .LoadString("F0862")
            GBCodigo.Text = .LoadString("F0706")
            LBIdentificação.Text = .LoadString("F0291") & ":"
            Cod01.Text = .LoadString("F0199") & ":"
            Cod02.Text = .LoadString("F0709") & ":"
            ' When the parameter gives no name for the code field, the caption falls back to a
            ' generic text followed by 1 or 2.
            If ObjectoParam.CodObjecto01 <> "" Then Cod04.Text = ObjectoParam.CodObjecto01 & ":" Else Cod04.Text = .LoadString("F0711") & " 1:"
            If ObjectoParam.CodObjecto02 <> "" Then Cod05.Text = ObjectoParam.CodObjecto02 & ":" Else Cod05.Text = .LoadString("F0711") & " 2:"
            CBEstadoObjecto.Text = .LoadString("F0703")
            LBDataEstadoObjecto.Text = .LoadString("F0699") & ":"
            ' The label and the date picker are placed just right of CBEstadoObjecto, so their X
            ' follows its width. For example, with X 300 and width 150, the label goes to 457 and
            ' the picker to 460.
            LBDataEstadoObjecto.Location = New Point(CBEstadoObjecto.Location.X + CBEstadoObjecto.Width + 7, 106)
            DataEstadoObjecto.Location = New Point(CBEstadoObjecto.Location.X + CBEstadoObjecto.Width + 10, 122)
            LBCriticidade.Text = .LoadString("F2521") & ":"
            ' The width is the picker's right edge minus 344. Continuing the example with a picker
            ' width of 120: 460 + 120 - 344 = 236.
            CBCriticidade.Size = New System.Drawing.Size(DataEstadoObjecto.Location.X + DataEstadoObjecto.Width - 344, 21)
            CBHistUtilizacao.Text = .LoadString("F3894")
            GBOutrasInf.Text = .LoadString("F0712")
            Família.Text = .LoadString("F0162")
            Combustivel.Text = .LoadString("F0116")
            LBCartãoFrota.Text = .LoadString("F0713") & ":"
            LBViaVerde.Text = .LoadString("F0714") & ":"
            TBObservações.Text = .LoadString("F0134")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
            Aplicar.Text = .LoadString("F0011")
            CenCustoMenuItem.Text = .LoadString("F0141")
            ClienteMenuItem.Text = .LoadString("F0053")
            VerMenuItem.Text = .LoadString("F0508")
            IncluirMenuItem.Text = .LoadString("F0047")
            ExcluirMenuItem.Text = .LoadString("F0089")
        End With
        ' The list is rebuilt from the four criticality texts in the parameters, and index 2
        ' selects the third one as the default.
        With CBCriticidade
            .Items.Clear()
            .Items.Add(ObjectoParam.Criticidade01)
            .Items.Add(ObjectoParam.Criticidade02)
            .Items.Add(ObjectoParam.Criticidade03)
            .Items.Add(ObjectoParam.Criticidade04)
            .SelectedIndex = 2
        End With
        ' The open buttons are changed only when copying is on, and then enabled only if the
        ' target folder exists. With copying off, they keep their designer state.
        If Ficheiros.CopiarImagens = True Then AbrirFigura.Enabled = System.IO.Directory.Exists(Ficheiros.PastaImagens)
        If Ficheiros.CopiarDocumentos = True Then AbrirFicheiro.Enabled = System.IO.Directory.Exists(Ficheiros.PastaDocumentos)
        ' Each offset counts the digits before it plus one for the separating point. With 2, 3 and
        ' 2 digits, NClasse is 2, NFamilia 2 + 1 + 3 = 6 and NSubFamilia 6 + 1 + 2 = 9.
        If Propriedades.PontosAutoCodArtigo = True Then
            ' pontos para autonumerações no código
            NClasse = MateriaisParam.NroCodClasse
            NFamilia = NClasse + 1 + MateriaisParam.NroCodFamilia
            NSubFamilia = NFamilia + 1 + MateriaisParam.NroCodSubFamilia
        End If
        With ToolTip
            .SetToolTip(TipoObjecto, Funções.LoadString("F0863"))
            .SetToolTip(Imagem, Funções.LoadString("F1594"))
            .SetToolTip(Figura, Funções.LoadString("F1594"))
            .SetToolTip(AbrirFigura, Funções.LoadString("F0865"))
            .SetToolTip(Ficheiro, Funções.LoadString("F1595"))
            .SetToolTip(AbrirFicheiro, Funções.LoadString("F0867"))
            .SetToolTip(Reiniciar, Funções.LoadString("F2461"))
        End With
        ' Sorting leaves H, KM, MI in that order, so SelectedIndex 1 in include mode picks "KM".
        With Unidade
            .Sorted = True
            .Items.Add("H")
            .Items.Add("KM")
            .Items.Add("MI")
        End With
        CodObjecto01.ReadOnly = True
        ' se for passado o parametro à form para editar uma viatura existente
        If Me.Tag = "AbrirViatura" Then
            Text = Funções.LoadString("F0617")
            AbrirViatura()

            ' Aplicar starts disabled once the record has been loaded.
            Aplicar.Enabled = False
        End If
        ' se for passado o parametro à form para incluir uma nova viatura
        If Me.Tag = "IncluirViatura" Then
            Text = Funções.LoadString("F0870")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            LBIndisponibilidade.BackColor = Color.SeaGreen
            LBIndisponibilidade.Text = Funções.LoadString("F1293").ToUpper
            ' Only the first non-empty source is used: parent object, then system, then the
            ' tree-view cost centre or client code. In VB a Nothing Tag compares equal to "", so
            ' an unset Tag skips its branch.
            If CodPai.Tag <> "" Then
                CarregarObjectoPai()
            ElseIf CodSistema.Tag <> "" Then
                CarregarSistema()
            ElseIf Principal.ModoVisualizacaoObjectosTV = "CenCusto" And CodCenCusto.Tag <> "" Then
                CenCusto.Tag = "CenCusto"
                CenCusto.Text = Funções.LoadString("F0052")
                RegCentroCusto.CodCenCusto = CodCenCusto.Tag
            ElseIf Principal.ModoVisualizacaoObjectosTV = "Clientes" And CodCenCusto.Tag <> "" Then
                CenCusto.Tag = "Cliente"
                CenCusto.Text = Funções.LoadString("F0053")
                RegCliente.CodCliente = CodCenCusto.Tag
            End If
            ' CenCusto.Tag may come from the login block above or from the branch just taken. If
            ' neither set it, neither loader runs.
            If CenCusto.Tag = "CenCusto" Then
                CarregarCentroCusto()
            ElseIf CenCusto.Tag = "Cliente" Then
                CarregarCliente()
            End If
            ' The purchase date defaults to today, passed as a string in the configured date
            ' format.
            DataCompra.DateValue = Now.Date.ToString(Propriedades.DateFormat)
            FMD.Text = (0.0).ToString("#,##0.00")
            Unidade.SelectedIndex = 1
            DataEstadoObjecto.Enabled = False
            Reiniciar.Enabled = False

            ' Both checks run after the defaults are in place, so they see the new record's
            ' initial values.
            VerificarGarantia()
            VerificarManutenção()

            Cod02.Checked = True
            CBHistUtilizacao.Checked = True
            ' Aplicar is switched off last, after every default has been assigned.
            Aplicar.Enabled = False

        End If
        ' se for passado o parametro à form para repetir uma viatura
        If Me.Tag = "RepetirViatura" Then
            Text = Funções.LoadString("F0873")
            MoveFirst.Visible = False
            MoveLast.Visible = False
            MoveNext.Visible = False
            MovePrevious.Visible = False
            Registo.Visible = False
            RepetirViatura()
        End If

    End Sub

    Private Sub AbrirFicheiro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirFicheiro.Click
        SeleccionarFicheiro()
    End Sub
    Private Sub AbrirFigura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirFigura.Click
        SeleccionarFigura()
    End Sub
    ''' <summary>
    ''' Leaving the lifespan field recalculates the current value, so editing the years updates it
    ''' without pressing a button.
    ''' </summary>
    Private Sub AnosVida_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnosVida.LostFocus
        CalcularValorActual()
    End Sub

End Class
