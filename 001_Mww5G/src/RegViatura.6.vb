' Partial form code for a vehicle record: it opens the image or attached file, positions the form
' on the item selected in the main window's list or tree, writes reading settings and the initial
' reading back to the database, works out a depreciated current value, and refreshes each lookup
' field from its Reg* record. The Carregar* methods share one pattern: copy the control's Tag into
' the record, have Funções or Parametros load it, then write the code back to Tag and the
' upper-cased description to Text. CenCusto.Tag ("CenCusto" or "Cliente") decides whether
' CodCenCusto holds a cost centre or a client, and several methods branch on it.
Imports System.Drawing.Printing
Imports ObsaRen.Functions
Imports System.IO
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegViatura
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves both the menu item and a double-click on the picture, so it acts on
    ''' whichever control has focus. DoEvents first lets pending window messages run before focus is
    ''' checked.
    ''' </summary>
    Private Sub VerMenuItem_Click(sender As Object, e As EventArgs) Handles VerMenuItem.Click, Imagem.DoubleClick
        Application.DoEvents()
        If (Imagem.Focused Or Figura.Focused) AndAlso (Imagem.ImageLocation IsNot Nothing Or Imagem.ImageLocation <> "") Then
            ' A path that no longer exists is skipped without a message; Process.Start then opens
            ' the file with the application associated with it.
            If File.Exists(Imagem.ImageLocation) Then
                Try
                    Process.Start(Imagem.ImageLocation)
                Catch ex As Exception
                    ' Launch failures are shown in the shared error dialog, tagged with the
                    ' current product, and are not rethrown.
                    Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
        End If
        ' The attached file is handled separately, so if both checks pass, both files are opened.
        If Ficheiro.Focused Then
            If File.Exists(Ficheiro.Text) Then
                Try
                    Process.Start(Ficheiro.Text)
                Catch ex As Exception
                    Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reg is zero-based and the caption is one-based, so the third of ten items shows "3 / 10".
    ''' Objecto is set before LerViatura because that call loads the record for that code.
    ''' </summary>
    Public Sub AbrirViatura()
        If Principal.ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                ' List mode expects at least one selected item.
                Reg = .SelectedItems.Item(0).Index
                TotalReg = .Items.Count
                Registo.Text = (Reg + 1) & " / " & TotalReg
                Objecto = .SelectedItems.Item(0).Text
                LerViatura()
            End With
        ElseIf Principal.ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                Node = .SelectedNode
                Reg = .SelectedNode.Index
                ' In tree mode the total counts only the siblings under the selected node's
                ' parent, so the selected node must have a parent.
                TotalReg = .SelectedNode.Parent.Nodes.Count
                Registo.Text = (Reg + 1) & " / " & TotalReg
                Objecto = .SelectedNode.Tag
                LerViatura()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Writes the owning entity and system onto the object's operating-reading row in Cadap, then
    ''' rebuilds its RF indicators if a calculation setting has changed.
    ''' </summary>
    Public Sub ActualizarRegFuncionamento()
        Dim Valor As Integer = 0
        Dim SQLString As String = String.Empty
        Dim Param(3) As Param

        Param(0).Campo = "FlgTipEnt"
        Param(0).Tipo = DbType.String
        ' FlgTipEnt is "I" for a cost centre and "E" for a client; any other Tag leaves this value
        ' unset.
        If CenCusto.Tag = "CenCusto" Then
            Param(0).Valor = "I"
        ElseIf CenCusto.Tag = "Cliente" Then
            Param(0).Valor = "E"
        End If
        Param(1).Campo = "CodSistem"
        Param(1).Tipo = DbType.String
        Param(1).Valor = CodSistema.Tag
        Param(2).Campo = "CodCenCst"
        Param(2).Tipo = DbType.String
        ' Only the code that matches the entity type is filled; the other column is blanked so the
        ' row never points at both a cost centre and a client.
        If CenCusto.Tag = "CenCusto" Then
            Param(2).Valor = RegCentroCusto.CodCenCusto
        Else
            Param(2).Valor = ""
        End If
        Param(3).Campo = "CodCliNte"
        Param(3).Tipo = DbType.String
        If CenCusto.Tag = "Cliente" Then
            Param(3).Valor = RegCliente.CodCliente
        Else
            Param(3).Valor = ""
        End If
        BDActualizar("Cadap",
                     Param,
                     "CodTipReg = 'F' AND CodObjeto = '" & FixString(Objecto) & "'")

        ' CalcRegBD and FMDBD hold the values last read from the database, so indicators are
        ' rebuilt only when the checkbox or FMD differs from them.
        If CalcRegBD <> CBCalcRegistos.Checked Or FMDBD <> FMD.Text Then
            SQLString = "DELETE FROM Indicadores WHERE CodTipEnt = 'O' AND CodObjeto = '" & FixString(Objecto) & "' AND CodTipInd = 'RF'"
            ' Recalculation runs only if the delete reports success, so existing indicators are
            ' never calculated a second time on top of old rows.
            If BDDelete(SQLString) Then
                Valor = CDate(DataCompra.DateValue).Year
                ' One call per calendar year, from the purchase year to the current year
                ' inclusive: a purchase three years ago gives four calls.
                While Valor <= Now.Year
                    Indicadores.CalcularRegFuncObjecto(Objecto, Valor, True, Nothing)
                    Valor += 1
                End While
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the object's first movement to the purchase date and reading now on the form.
    ''' </summary>
    Public Sub ActualizarRegistoInicialObjecto()
        Dim SQLString As String = String.Empty
        Dim Param(1) As Param

        Param(0).Campo = "DatMovMto"
        Param(0).Tipo = DbType.DateTime
        Param(0).Valor = DataCompra.DateValue
        Param(1).Campo = "ObjRegAtu"
        Param(1).Tipo = DbType.Double
        Param(1).Valor = RegCompra.Text
        ' The row is found by the date and reading held in ObjOrigem, so this must run before
        ' ObjOrigem is refreshed with the new values, or no row will match.
        SQLString = "CodObjeto = '" & FixString(CodObjecto.Text) & "' AND DatMovMto = " & FData(ObjOrigem.DatObjeto) & " AND ObjRegAtu = " & ObjOrigem.RegObjeto
        BDActualizar("MoviObj",
                     Param,
                     SQLString)
    End Sub

    ''' <summary>
    ''' Straight-line depreciation over AnosVida years of 365 days. With ValorCompra 10000, AnosVida
    ''' 5 and 730 days elapsed: 10000 - 730*10000/1825 = 6000.
    ''' </summary>
    Public Sub CalcularValorActual()
        Dim TempoDecorrido As TimeSpan = Nothing
        Dim Tempo As Double = 0

        If IsDate(DataCompra.DateValue) And IsNumeric(AnosVida.Text) And IsNumeric(ValorCompra.Text) Then
            ' A future purchase date or a zero lifetime leaves Tempo at 0, so the field shows zero
            ' instead of failing on a division by zero.
            If CDate(DataCompra.DateValue) <= Now.Date And CInt(AnosVida.Text) <> 0 Then
                TempoDecorrido = Now.Date - CDate(DataCompra.DateValue)
                Tempo = CDbl(ValorCompra.Text) - (TempoDecorrido.TotalDays * CDbl(ValorCompra.Text) / (CInt(AnosVida.Text) * 365))
            End If
        End If

        ' Past the end of its life the formula goes negative, and the value is held at zero.
        If Tempo < 0 Then Tempo = 0
        ' Written with thousands grouping and two decimals in the current culture's separators.
        ValorActual.Text = Tempo.ToString("#,##0.00")
    End Sub

    ''' <summary>
    ''' The lookup is scoped to the logged-in entity when one is set, otherwise to the user. An
    ''' inactive cost centre is shown in grey.
    ''' </summary>
    Public Sub CarregarCentroCusto()
        Dim OldCentroCusto As Parametros.CentroCusto = RegCentroCusto

        If Principal.LoginEntidade.CodeText <> "" Then
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
        Else
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
        End If

        If OldCentroCusto.Inactivo Then
            CodCenCusto.ForeColor = Color.Gray
        Else
            CodCenCusto.ForeColor = SystemColors.WindowText
        End If

        CodCenCusto.Tag = OldCentroCusto.CodCenCusto
        CodCenCusto.Text = OldCentroCusto.Texto.ToUpper
        OldCentroCusto = Nothing
    End Sub

    ''' <summary>
    ''' Clients share the CodCenCusto control with cost centres. No inactive check is made here, so
    ''' the colour is always reset to normal.
    ''' </summary>
    Public Sub CarregarCliente()
        With RegCliente
            If Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarCliente(RegCliente, Principal.Utilizador)
            End If

            CodCenCusto.ForeColor = SystemColors.WindowText

            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' The fuel is loaded as an article, scoped only by the user.
    ''' </summary>
    Public Sub CarregarCombustivel()
        With RegCombustivel
            .CodArtigo = CodCombustivel.Tag
            Funções.CarregarArtigo(RegCombustivel, Principal.Utilizador)
            CodCombustivel.Tag = .CodArtigo
            CodCombustivel.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Scope passed to the loader: "I" with a cost-centre code or "E" with a client code when an
    ''' entity is logged in, otherwise the user.
    ''' </summary>
    Public Sub CarregarObjectoContador()
        With RegObjContador
            .CodObjecto = CodObjContador.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjContador, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjContador, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjContador, Principal.Utilizador)
            End If
            CodObjContador.Tag = .CodObjecto
            CodObjContador.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Loads the parent object with the same scoping as the counter object.
    ''' </summary>
    Public Sub CarregarObjectoPai()
        With RegObjPai
            .CodObjecto = CodPai.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjPai, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjPai, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjPai, Principal.Utilizador)
            End If
            CodPai.Tag = .CodObjecto
            CodPai.Text = .Texto.ToUpper
            If .Activo Then
                CodPai.ForeColor = SystemColors.WindowText
            Else
                CodPai.ForeColor = Color.Gray
            End If

            ' A chosen parent forces its system and owning entity onto this object and locks those
            ' fields; clearing the parent unlocks them.
            If .CodObjecto <> "" Then
                CodSistema.Tag = .CodSistema
                CarregarSistema()
                Sistema.Enabled = False
                CodSistema.Enabled = False
                If .TipoEntidade = "I" Then
                    ' VerificarOrigem runs only when the entity type actually changes, before the
                    ' code is loaded into the matching record.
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
                Sistema.Enabled = True
                CodSistema.Enabled = True
                CenCusto.Enabled = True
                CodCenCusto.Enabled = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the responsible employee, scoped like the object lookups.
    ''' </summary>
    Public Sub CarregarResponsável()
        Dim OldResponsavel As Parametros.Funcionario = RegResponsável

        RegResponsável.CodFuncionario = CodResponsável.Tag
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Parametros.CarregarFuncionario(RegResponsável, "I", Principal.LoginEntidade.CodeText)
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Parametros.CarregarFuncionario(RegResponsável, "E", Principal.LoginEntidade.CodeText)
        Else
            Parametros.CarregarFuncionario(RegResponsável, Principal.Utilizador)
        End If
        CodResponsável.Tag = OldResponsavel.CodFuncionario
        CodResponsável.Text = OldResponsavel.Texto.ToUpper
        If OldResponsavel.Inactivo Then
            ' Inactive employees are greyed only for the AWW, IWW and MWW products; the others
            ' show them in normal text.
            If Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW" Then
                CodResponsável.ForeColor = Color.Gray
            Else
                CodResponsável.ForeColor = SystemColors.ControlText
            End If
        Else
            CodResponsável.ForeColor = SystemColors.ControlText
        End If
        ' Choosing a responsible person with no assignment date or time stamps the current date
        ' and time. An existing stamp is kept. With no responsible person both fields are cleared.
        If Not String.IsNullOrEmpty(OldResponsavel.CodFuncionario) Then
            If DataResponsável.DateValue = "" And HoraResponsável.Text = "" Then
                DataResponsável.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                HoraResponsável.Text = Now.ToString("HH:mm")
            End If
        Else
            DataResponsável.DateValue = ""
            HoraResponsável.Text = ""
        End If
        OldResponsavel = Nothing
    End Sub

    ''' <summary>
    ''' The family lookup takes no user or entity scope.
    ''' </summary>
    Public Sub CarregarFamilia()
        Dim OldFamilia As Parametros.Familia = RegFamilia

        RegFamilia.CodFamilia = CodFamilia.Tag
        Parametros.CarregarFamilia(RegFamilia)
        CodFamilia.Tag = OldFamilia.CodFamilia
        CodFamilia.Text = OldFamilia.Texto.ToUpper
        OldFamilia = Nothing
    End Sub

    Public Sub CarregarFornecedor()
        Dim Old_CodFor As String

        With RegFornecedor
            ' The previous supplier code is kept so the warranty and maintenance suppliers can
            ' tell whether they were still following the main supplier.
            Old_CodFor = .CodFornecedor
            .CodFornecedor = CodFornecedor.Tag
            Funções.CarregarFornecedor(RegFornecedor)
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
            If Alterar And CBGarantia.Checked Then
                ' While editing with warranty ticked, the warranty supplier follows the new main
                ' supplier only if it was empty or equal to the old one. A different supplier
                ' chosen by hand is kept.
                If IsNothing(CodFornecedorGarantia.Tag) Or CodFornecedorGarantia.Tag = "" Or CodFornecedorGarantia.Tag = Old_CodFor Then
                    RegFornecedorGarantia = RegFornecedor
                    CodFornecedorGarantia.Tag = .CodFornecedor
                    CodFornecedorGarantia.Text = .Texto.ToUpper
                End If
            End If
            If Alterar And CBContrato.Checked Then
                ' Same rule for the maintenance supplier when a contract is ticked.
                If IsNothing(CodFornecedorManutenção.Tag) Or CodFornecedorManutenção.Tag = "" Or CodFornecedorManutenção.Tag = Old_CodFor Then
                    RegFornecedorManutenção = RegFornecedor
                    CodFornecedorManutenção.Tag = .CodFornecedor
                    CodFornecedorManutenção.Text = .Texto.ToUpper
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Loads the warranty supplier on its own, without touching the main supplier.
    ''' </summary>
    Public Sub CarregarFornecedorGarantia()
        With RegFornecedorGarantia
            .CodFornecedor = CodFornecedorGarantia.Tag
            Funções.CarregarFornecedor(RegFornecedorGarantia)
            CodFornecedorGarantia.Tag = .CodFornecedor
            CodFornecedorGarantia.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' Loads the maintenance supplier on its own.
    ''' </summary>
    Public Sub CarregarFornecedorManutenção()
        With RegFornecedorManutenção
            .CodFornecedor = CodFornecedorManutenção.Tag
            Funções.CarregarFornecedor(RegFornecedorManutenção)
            CodFornecedorManutenção.Tag = .CodFornecedor
            CodFornecedorManutenção.Text = .Texto.ToUpper
        End With
    End Sub

    ''' <summary>
    ''' An inactive system is shown in grey.
    ''' </summary>
    Public Sub CarregarSistema()
        Dim OldSistema As Parametros.Sistema = RegSistema

        RegSistema.CodSistema = CodSistema.Tag
        Parametros.CarregarSistema(RegSistema, Principal.Utilizador)
        If OldSistema.Inactivo Then
            CodSistema.ForeColor = Color.Gray
        Else
            CodSistema.ForeColor = SystemColors.WindowText
        End If
        CodSistema.Tag = OldSistema.CodSistema
        CodSistema.Text = OldSistema.Texto.ToUpper
        OldSistema = Nothing
    End Sub

    ''' <summary>
    ''' Besides the type code and description, the type supplies the forty characteristic captions
    ''' LBCar01 to LBCar40. When editing, it also regenerates the structured code.
    ''' </summary>
    Public Sub CarregarTipoObjecto()
        With RegTipoObjecto
            .CodTipoObjecto = CodTipoObjecto.Tag
            Parametros.CarregarTipoObjecto(RegTipoObjecto)
            CodTipoObjecto.Tag = .CodTipoObjecto
            CodTipoObjecto.Text = .CodTipoObjecto
            DscTipoObjecto.Text = .Texto.ToUpper
            LBCar01.Text = .Car01
            LBCar02.Text = .Car02
            LBCar03.Text = .Car03
            LBCar04.Text = .Car04
            LBCar05.Text = .Car05
            LBCar06.Text = .Car06
            LBCar07.Text = .Car07
            LBCar08.Text = .Car08
            LBCar09.Text = .Car09
            LBCar10.Text = .Car10
            LBCar11.Text = .Car11
            LBCar12.Text = .Car12
            LBCar13.Text = .Car13
            LBCar14.Text = .Car14
            LBCar15.Text = .Car15
            LBCar16.Text = .Car16
            LBCar17.Text = .Car17
            LBCar18.Text = .Car18
            LBCar19.Text = .Car19
            LBCar20.Text = .Car20
            LBCar21.Text = .Car21
            LBCar22.Text = .Car22
            LBCar23.Text = .Car23
            LBCar24.Text = .Car24
            LBCar25.Text = .Car25
            LBCar26.Text = .Car26
            LBCar27.Text = .Car27
            LBCar28.Text = .Car28
            LBCar29.Text = .Car29
            LBCar30.Text = .Car30
            LBCar31.Text = .Car31
            LBCar32.Text = .Car32
            LBCar33.Text = .Car33
            LBCar34.Text = .Car34
            LBCar35.Text = .Car35
            LBCar36.Text = .Car36
            LBCar37.Text = .Car37
            LBCar38.Text = .Car38
            LBCar39.Text = .Car39
            LBCar40.Text = .Car40
            ' Code generation runs only in edit mode. The object code follows it only while Cod01
            ' is ticked.
            If Alterar Then
                ' When an existing record is opened, choosing its original type again restores
                ' NSequencial instead of taking a new number from CalcularCódigoObjecto.
                If Me.Tag.ToString.StartsWith("Abrir") Then
                    If .CodTipoObjecto <> TObjecto Then
                        If .CodTipoObjecto <> "" Then
                            CodEstrutura.Text = CalcularCódigoObjecto(.CodTipoObjecto)
                            ' The structured code is the type code, a hyphen, then the sequence,
                            ' so type "A" with sequence "7" gives "A-7".
                            CodObjecto01.Text = .CodTipoObjecto & "-" & CodEstrutura.Text
                            If Cod01.Checked Then
                                CodObjecto.Text = CodObjecto01.Text
                            End If
                        Else
                            ' Clearing the type clears the generated code and, with Cod01 ticked,
                            ' the object code too.
                            CodEstrutura.Text = ""
                            CodObjecto01.Text = ""
                            If Cod01.Checked Then
                                CodObjecto.Text = ""
                            End If
                        End If
                    Else
                        CodEstrutura.Text = NSequencial
                        CodObjecto01.Text = TObjecto & "-" & NSequencial
                        If Cod01.Checked Then
                            CodObjecto.Text = CodObjecto01.Text
                        End If
                    End If
                Else
                    ' For any other record a new sequence is calculated each time the type
                    ' changes.
                    If .CodTipoObjecto <> "" Then
                        CodEstrutura.Text = CalcularCódigoObjecto(.CodTipoObjecto)
                        CodObjecto01.Text = .CodTipoObjecto & "-" & CodEstrutura.Text
                        If Cod01.Checked Then
                            CodObjecto.Text = CodObjecto01.Text
                        End If
                    Else
                        CodEstrutura.Text = ""
                        CodObjecto01.Text = ""
                        If Cod01.Checked Then
                            CodObjecto.Text = ""
                        End If
                    End If
                End If
            End If
        End With
    End Sub
End Class
