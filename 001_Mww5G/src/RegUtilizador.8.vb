' Saves a user record from this form to the database and then rebuilds the tables that hang off
' it. GravarUtilizador runs validation, fills a 41-entry parameter array and mirrors most values
' into LogFuncDestino for audit. It then updates the Funcionario row when the form Tag is
' "AbrirUtilizador", or inserts it for "IncluirUtilizador" and "RepetirUtilizador". Only after
' that write succeeds are the link tables rewritten and the row in Principal.SelUtilizadores
' refreshed or added. GravarSistemas walks the systems tree depth-first and saves each highlighted
' node.
Imports GalteTra.Extensions
Imports Mww5G.Principal
Imports ObsaRen
Imports PluginAcessos

Partial Public Class RegUtilizador
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recursion is depth-first and visits every node, so a highlighted child is saved even when
    ''' its parent is not.
    ''' </summary>
    Public Sub GravarSistemas(Nodes As TreeNode)

        'Função que grava os sistemas do funcionario
        Dim Param(2) As Functions.Param

        Param(0).Campo = "CodFunCnr"
        Param(0).Tipo = DbType.String
        Param(0).Valor = CodUtilizador.Text

        Param(1).Campo = "CodSistem"
        Param(1).Tipo = DbType.String

        Param(2).Campo = "FlgActivo"
        Param(2).Tipo = DbType.Boolean

        '***********************************************************
        'Gravar as SistemasFunc
        For Each Nod As TreeNode In Nodes.Nodes

            ' A node is saved only when it is black, bold and has a non-empty Tag. Because And
            ' does not short-circuit, all three tests are evaluated every time.
            If Nod.ForeColor = Color.Black And
                Nod.NodeFont.Style = FontStyle.Bold And
                Not String.IsNullOrEmpty(Nod.Tag) Then

                Param(1).Valor = Nod.Tag
                Param(2).Valor = True

                ' NroSistemas is counted before the insert, so a failed insert still adds to it.
                NroSistemas += 1

                If Funções.BDInserir("SistemasFunc", Param) Then

                    ' Runs only after the node's own row is inserted. It copies every Sistemas row
                    ' whose CodSistem matches the pattern that ToChildTree builds from the escaped
                    ' Tag plus ".", with FlgActivo 0. FixString is applied before ToChildTree, so
                    ' the pattern is built from already-escaped text.
                    Dim InsereMãe = "INSERT INTO SistemasFunc (CodFunCnr, CodSistem, FlgActivo) SELECT '" &
                                    Funções.FixString(CodUtilizador.Text) & "', CodSistem, 0 FROM Sistemas WHERE CodSistem LIKE '" &
                                    Funções.FixString(Nod.Tag & ".").ToChildTree & "'"
                    Funções.BDInserir(InsereMãe)

                    ' This list is later compared with LogSistemasOrigem under the "S" audit code.
                    LogSistemasDestino.Add(Nod.Tag)

                End If

            End If

            ' Recurses into the children whether or not this node was saved.
            GravarSistemas(Nod)

        Next
    End Sub

    ''' <summary>
    ''' Returns True only when validation passes and the Funcionario row is written. The results of
    ''' the later link-table saves do not change the return value.
    ''' </summary>
    Public Function GravarUtilizador() As Boolean

        'Função que grava os dados gerais do utilizador
        Dim Param(40) As Functions.Param

        ' If validation fails, nothing is written and the function falls through to Return False.
        If ValidarDados() Then

            'Grava na Func
            Param(0).Campo = "CodFunCnr"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodUtilizador.Text
            ' LogFuncDestino mirrors the new values. It is compared with LogFuncOrigem after an
            ' update when change logging is on.
            LogFuncDestino.CodFunCnr = CodUtilizador.Text

            Param(1).Campo = "NomFunCnr"
            Param(1).Tipo = DbType.String
            Param(1).Valor = NomeUtilizador.Text
            LogFuncDestino.NomFunCnr = NomeUtilizador.Text

            Param(2).Campo = "MoradaFcn"
            Param(2).Tipo = DbType.String
            Param(2).Valor = Morada.Text
            LogFuncDestino.MoradaFcn = Morada.Text

            Param(3).Campo = "CodPstFcn"
            Param(3).Tipo = DbType.String
            Param(3).Valor = CodPostal.Text
            LogFuncDestino.CodPstFcn = CodPostal.Text

            Param(4).Campo = "LclFunCnr"
            Param(4).Tipo = DbType.String
            Param(4).Valor = Localidade.Text
            LogFuncDestino.LclFunCnr = Localidade.Text

            Param(5).Campo = "PasFunCnr"
            Param(5).Tipo = DbType.String
            Param(5).Valor = Pais.Text
            LogFuncDestino.PasFunCnr = Pais.Text

            Param(6).Campo = "DatNascim"
            Param(6).Tipo = DbType.DateTime
            Param(6).Valor = DataNascimento.DateValue
            ' The database gets the raw DateValue, but the log copy is set only when IsDate
            ' accepts it and is Nothing otherwise.
            LogFuncDestino.DatNascim = If(IsDate(DataNascimento.DateValue), CDate(DataNascimento.DateValue), Nothing)

            Param(7).Campo = "BidFunCnr"
            Param(7).Tipo = DbType.String
            Param(7).Valor = BI.Text
            LogFuncDestino.BidFunCnr = BI.Text

            Param(8).Campo = "CtrFunCnr"
            Param(8).Tipo = DbType.String
            Param(8).Valor = Contribuinte.Text
            LogFuncDestino.CtrFunCnr = Contribuinte.Text

            Param(9).Campo = "NisFunCnr"
            Param(9).Tipo = DbType.String
            Param(9).Valor = SegSocial.Text
            LogFuncDestino.NisFunCnr = SegSocial.Text

            Param(10).Campo = "CcdFunCnr"
            Param(10).Tipo = DbType.String
            Param(10).Valor = CartaConducao.Text
            LogFuncDestino.CcdFunCnr = CartaConducao.Text

            Param(11).Campo = "FotFunCnr"
            Param(11).Tipo = DbType.String
            Param(11).Valor = Imagem.ImageLocation
            LogFuncDestino.FotFunCnr = Imagem.ImageLocation

            Param(12).Campo = "CodEspCld"
            Param(12).Tipo = DbType.String
            Param(12).Valor = CodEspecialidade.Tag
            LogFuncDestino.CodEspCld = CodEspecialidade.Tag

            Param(13).Campo = "DatAdmiss"
            Param(13).Tipo = DbType.DateTime
            Param(13).Valor = DataAdmissao.DateValue
            LogFuncDestino.DatAdmiss = If(IsDate(DataAdmissao.DateValue), DataAdmissao.DateValue, Nothing)

            Param(14).Campo = "FlgManute"
            Param(14).Tipo = DbType.Boolean
            Param(14).Valor = CBFuncManut.Checked
            LogFuncDestino.FlgManute = CBFuncManut.Checked

            Param(15).Campo = "CodGastos"
            Param(15).Tipo = DbType.String
            Param(15).Valor = CodIntDocCusto
            LogFuncDestino.CodGastos = CodIntDocCusto

            Param(16).Campo = "CodConta_"
            Param(16).Tipo = DbType.String
            Param(16).Valor = CodRubrica.Tag
            LogFuncDestino.CodConta_ = CodRubrica.Tag

            Param(17).Campo = "CstEspCld"
            Param(17).Tipo = DbType.Double
            Param(17).Valor = CustoHH.Text
            ' The database receives the text as typed, while the log copy falls back to 0 when the
            ' text is not numeric, so an entry like "abc" logs 0.
            LogFuncDestino.CstEspCld = If(IsNumeric(CustoHH.Text), CDbl(CustoHH.Text), 0)

            Param(18).Campo = "HorEntFun"
            Param(18).Tipo = DbType.String
            ' Today's date is prefixed so CDate can read a bare time. For example, "08:30" gives
            ' Hour 8 and Minute 30, which go into string columns. These four work-time fields are
            ' not mirrored into the log.
            Param(18).Valor = CDate(Now.Date & " " & HoraInicio.Text).Hour

            Param(19).Campo = "MinEntFun"
            Param(19).Tipo = DbType.String
            Param(19).Valor = CDate(Now.Date & " " & HoraInicio.Text).Minute

            Param(20).Campo = "HorFimFun"
            Param(20).Tipo = DbType.String
            Param(20).Valor = CDate(Now.Date & " " & HoraFim.Text).Hour

            Param(21).Campo = "MinFimFun"
            Param(21).Tipo = DbType.String
            Param(21).Valor = CDate(Now.Date & " " & HoraFim.Text).Minute

            Param(22).Campo = "HorEntAlm"
            Param(22).Tipo = DbType.String
            ' An empty lunch time stores "". CObj gives both branches of If a common Object type,
            ' so the hour or minute can sit beside the empty string.
            Param(22).Valor = If(HoraInicioAlmoço.Text = String.Empty, "", CObj(CDate(Now.Date & " " & HoraInicioAlmoço.Text).Hour))

            Param(23).Campo = "MinEntAlm"
            Param(23).Tipo = DbType.String
            Param(23).Valor = If(HoraInicioAlmoço.Text = String.Empty, "", CObj(CDate(Now.Date & " " & HoraInicioAlmoço.Text).Minute))

            Param(24).Campo = "HorFimAlm"
            Param(24).Tipo = DbType.String
            Param(24).Valor = If(HoraFimAlmoço.Text = String.Empty, "", CObj(CDate(Now.Date & " " & HoraFimAlmoço.Text).Hour))

            Param(25).Campo = "MinFimAlm"
            Param(25).Tipo = DbType.String
            Param(25).Valor = If(HoraFimAlmoço.Text = String.Empty, "", CObj(CDate(Now.Date & " " & HoraFimAlmoço.Text).Minute))

            Param(26).Campo = "CodHorTrb"
            Param(26).Tipo = DbType.String
            Param(26).Valor = CodHorTrab.Tag
            LogFuncDestino.CodHorTrb = CodHorTrab.Tag

            Param(27).Campo = "FlgRegHH_"
            Param(27).Tipo = DbType.Boolean
            Param(27).Valor = CBRegistosHH.Checked
            LogFuncDestino.FlgRegHH_ = CBRegistosHH.Checked

            Param(28).Campo = "TelFunCnr"
            Param(28).Tipo = DbType.String
            Param(28).Valor = Telefone.Text
            LogFuncDestino.TelFunCnr = Telefone.Text

            Param(29).Campo = "TlmFunCnr"
            Param(29).Tipo = DbType.String
            Param(29).Valor = Telemovel.Text
            LogFuncDestino.TlmFunCnr = Telemovel.Text

            Param(30).Campo = "Email_Fun"
            Param(30).Tipo = DbType.String
            Param(30).Valor = Email.Text
            LogFuncDestino.Email_Fun = Email.Text

            Param(31).Campo = "FlgCenCst"
            Param(31).Tipo = DbType.Boolean
            Param(31).Valor = CBVerCenCusto.Checked
            LogFuncDestino.FlgCenCst = CBVerCenCusto.Checked

            Param(32).Campo = "Op1SnhUsr"
            Param(32).Tipo = DbType.Boolean
            Param(32).Valor = CBPalavraPasse1.Checked
            LogFuncDestino.Op1SnhUsr = CBPalavraPasse1.Checked

            Param(33).Campo = "Op2SnhUsr"
            Param(33).Tipo = DbType.Boolean
            Param(33).Valor = CBPalavraPasse2.Checked
            LogFuncDestino.Op2SnhUsr = CBPalavraPasse2.Checked

            Param(34).Campo = "Op3SnhUsr"
            Param(34).Tipo = DbType.Boolean
            ' The checkbox is stored inverted, so a checked box writes False for Op3SnhUsr.
            Param(34).Valor = Not CBPalavraPasse3.Checked
            LogFuncDestino.Op3SnhUsr = Not CBPalavraPasse3.Checked

            Param(35).Campo = "Op4SnhUsr"
            Param(35).Tipo = DbType.Boolean
            Param(35).Valor = CBPalavraPasse4.Checked
            LogFuncDestino.Op4SnhUsr = CBPalavraPasse4.Checked

            Param(36).Campo = "Op5SnhUsr"
            Param(36).Tipo = DbType.Boolean
            Param(36).Valor = CBPalavraPasse5.Checked
            LogFuncDestino.Op5SnhUsr = CBPalavraPasse5.Checked

            Param(37).Campo = "NroSnhUsr"
            Param(37).Tipo = DbType.Double
            ' The attempt count is written only when option 5 is checked, otherwise "".
            Param(37).Valor = If(CBPalavraPasse5.Checked, CObj(NroTentativas), "")

            Param(38).Campo = "NamActDir"
            Param(38).Tipo = DbType.String
            Param(38).Valor = NomeUtilizadorDominio.Text
            LogFuncDestino.NamActDir = NomeUtilizadorDominio.Text

            Param(39).Campo = "CodMwwWeb"
            Param(39).Tipo = DbType.String

            Param(40).Campo = "NroMwwWeb"
            Param(40).Tipo = DbType.Double

            ' When the licence type is USEIT, MWEB01 is set and option 4 is unchecked, the web
            ' code is built. It joins the trimmed user code, the licence end date as dd-MM-yyyy
            ' and the company name with "ÿ", then encrypts the result. The count is both post
            ' totals plus one; for example, 5 and 2 give 8.
            If PrdLicenciado.TipoLicTorneLinWeb = License.TipoLic.USEIT And RegFuncionario.MWEB01 And Not CBPalavraPasse4.Checked Then
                Param(39).Valor = Funções.Encriptar(CodUtilizador.Text.Trim & "ÿ" & PrdLicenciado.DataLicFimTorneLinWeb.ToString("dd-MM-yyyy") & "ÿ" & Propriedades.NomeEmpresa)
                Param(40).Valor = PrdLicenciado.PostosTorneLinWeb + PrdLicenciado.PostosTorneLinWebEmp + 1
            ElseIf PrdLicenciado.TipoLicTorneLinWeb = License.TipoLic.USEIT And RegFuncionario.MWEB01 And CBPalavraPasse4.Checked Then
                ' When option 4 is checked, the user is asked for confirmation. Yes clears the web
                ' fields and MWEB01, while No keeps the same values as the unchecked case.
                If MsgBox(Funções.LoadString("F4423"), vbQuestion + vbYesNo, Funções.LoadString("F0020")) = vbYes Then
                    Param(39).Valor = ""
                    Param(40).Valor = ""
                    ' Clearing MWEB01 matters on the insert path, where GravarAcessosTorneLinWeb
                    ' runs only while MWEB01 is True.
                    RegFuncionario.MWEB01 = False
                Else
                    Param(39).Valor = Funções.Encriptar(CodUtilizador.Text.Trim & "ÿ" & PrdLicenciado.DataLicFimTorneLinWeb.ToString("dd-MM-yyyy") & "ÿ" & Propriedades.NomeEmpresa)
                    Param(40).Valor = PrdLicenciado.PostosTorneLinWeb + PrdLicenciado.PostosTorneLinWebEmp + 1
                End If
            Else
                Param(39).Valor = ""
                Param(40).Valor = ""
            End If

            'Actualizar Func
            If Me.Tag = "AbrirUtilizador" Then
                ' The update is matched on the escaped user code. All link-table work below
                ' depends on this returning True.
                If Funções.BDActualizar("Funcionario", Param, "CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'", Utilizador) Then

                    ' The field-level audit runs only when change logging is enabled.
                    If RegAlteracoes.RegAlteracoes Then LogAudit.CompararFuncionarios(LogFuncOrigem, LogFuncDestino)

                    ' The cost centre holder and counters are reset so the values shown in the
                    ' list reflect this save only. GravarSistemas increments NroSistemas during
                    ' the tree walk.
                    RegCentroCustoFinal = New Parametros.CentroCusto
                    NroEntidades = 0
                    NroSistemas = 0
                    NroNormaMateriais = 0

                    ' Link tables are rewritten by deleting and then reinserting. With And, the
                    ' delete always runs, even if the tree is empty, but the tree is saved only if
                    ' the delete succeeded and a root node exists.
                    If Funções.BDDelete("DELETE FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'") And Not TVCenCustos.Nodes.Count = 0 Then
                        GravarCentrosCusto(TVCenCustos.Nodes(0))
                    End If
                    If Funções.BDDelete("DELETE FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'") Then
                        GravarClientes()
                    End If
                    If Funções.BDDelete("DELETE FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'") And Not TVSistemas.Nodes.Count = 0 Then
                        GravarSistemas(TVSistemas.Nodes(0))
                    End If
                    ' AndAlso chains the three deletes, so ARQ02Func is cleared only after
                    ' ARQ01Func succeeds, and ARQ03Func only after both. The materials are saved
                    ' only when all three succeed and the tree is not empty.
                    If Funções.BDDelete("DELETE FROM ARQ01Func WHERE CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'") AndAlso
                        Funções.BDDelete("DELETE FROM ARQ02Func WHERE CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'") AndAlso
                        Funções.BDDelete("DELETE FROM ARQ03Func WHERE CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'") AndAlso
                        Not TVNormaMateriais.Nodes.Count = 0 Then
                        GravarNormaMateriais()
                    End If
                    ' On the update path these three saves run unconditionally, even when MWEB01
                    ' was just cleared.
                    GravarEntidadesFuncionario()
                    CBPerfisUtilizador.Save(CodUtilizador.Text)
                    GravarAcessosTorneLinWeb()
                    ' Documents are rewritten only if clearing LinksFuncionario succeeded.
                    If Funções.BDDelete("DELETE FROM LinksFuncionario WHERE CodFunCnr = '" & Funções.FixString(CodUtilizador.Text) & "'") Then
                        GravarDocumentos()
                    End If

                    ' Each list pair is compared under its own code: "I" for cost centres, "E" for
                    ' clients, "S" for systems and "A" for accesses.
                    If RegAlteracoes.RegAlteracoes Then
                        LogAudit.CompararFuncionariosParam(LogCentrosCustoOrigem, LogCentrosCustoDestino, "I")
                        LogAudit.CompararFuncionariosParam(LogClientesOrigem, LogClientesDestino, "E")
                        LogAudit.CompararFuncionariosParam(LogSistemasOrigem, LogSistemasDestino, "S")
                        LogAudit.CompararFuncionariosParam(LogAcessosOrigem, LogAcessosDestino, "A")
                    End If

                    ' The existing row at index Reg in the selection list is overwritten in place.
                    With Principal.SelUtilizadores.LVParam.Items(Reg)
                        .Text = CodUtilizador.Text
                        .SubItems(1).Text = NomeUtilizador.Text.Trim
                        .SubItems(2).Text = RegEspecialidade.Texto

                        ' The entity column is chosen by count. Zero gives a blank. One uses the
                        ' cost centre when CBCenCustos is checked, then the first client when
                        ' CBClientes is checked, then whichever of the two has data. More than one
                        ' shows the count with a localized text, so 3 gives "3 " plus that text.
                        If NroEntidades = 0 Then
                            .SubItems(3).Text = ""
                        ElseIf NroEntidades = 1 Then
                            If CBCenCustos.Checked Then
                                .SubItems(3).Text = RegCentroCustoFinal.Texto
                            ElseIf CBClientes.Checked Then
                                .SubItems(3).Text = LVClientes.Items(0).Text & " - " & LVClientes.Items(0).SubItems(1).Text
                            ElseIf Not String.IsNullOrEmpty(RegCentroCustoFinal.Texto) Then
                                .SubItems(3).Text = RegCentroCustoFinal.Texto
                            ElseIf LVClientes.Items.Count > 0 Then
                                .SubItems(3).Text = LVClientes.Items(0).Text & " - " & LVClientes.Items(0).SubItems(1).Text
                            Else
                                .SubItems(3).Text = ""
                            End If
                        Else
                            .SubItems(3).Text = NroEntidades & " " & Funções.LoadString("F2318")
                        End If

                        ' A user with option 4 checked is shown in gray with image 1.
                        .ForeColor = If(CBPalavraPasse4.Checked, Color.Gray, SystemColors.ControlText)
                        .ImageIndex = If(CBPalavraPasse4.Checked, 1, 0)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                    ' Editing the record of the logged-in user sets RegAlterado.
                    If Principal.Utilizador.CodFuncionario = CodUtilizador.Text Then RegAlterado = True

                    Return True
                End If

            ElseIf Me.Tag = "IncluirUtilizador" Or Me.Tag = "RepetirUtilizador" Then
                ' The insert path does not reset RegCentroCustoFinal; only the counters are
                ' zeroed.
                If Funções.BDInserir("Funcionario", Param, Principal.Utilizador) Then

                    NroEntidades = 0
                    NroSistemas = 0
                    NroNormaMateriais = 0

                    If Not TVCenCustos.Nodes.Count = 0 Then
                        GravarCentrosCusto(TVCenCustos.Nodes(0))
                    End If
                    ' A new user has no existing link rows, so nothing is deleted before saving.
                    GravarClientes()
                    If Not TVSistemas.Nodes.Count = 0 Then
                        GravarSistemas(TVSistemas.Nodes(0))
                    End If
                    If Not TVNormaMateriais.Nodes.Count = 0 Then
                        GravarNormaMateriais()
                    End If
                    GravarEntidadesFuncionario()
                    CBPerfisUtilizador.Save(CodUtilizador.Text)
                    If RegFuncionario.MWEB01 Then GravarAcessosTorneLinWeb()
                    GravarDocumentos()

                    ' The password is written only on insert and only when GravarPalavraPasse is
                    ' set.
                    If GravarPalavraPasse Then Funções.GravarPalavraPasse(PalavraPasse, CodUtilizador.Text, CBPalavraPasse5.Checked, False)

                    Dim It As New ListViewItem With {
                        .Text = CodUtilizador.Text.Trim
                    }
                    It.SubItems.Add(NomeUtilizador.Text.Trim)
                    It.SubItems.Add(RegEspecialidade.Texto)
                    ' Uses the same entity-column rules as the update path above.
                    If NroEntidades = 0 Then
                        It.SubItems.Add("")
                    ElseIf NroEntidades = 1 Then
                        If CBCenCustos.Checked Then
                            It.SubItems.Add(RegCentroCustoFinal.Texto)
                        ElseIf CBClientes.Checked Then
                            It.SubItems.Add(LVClientes.Items(0).Text & " - " & LVClientes.Items(0).SubItems(1).Text)
                        ElseIf Not String.IsNullOrEmpty(RegCentroCustoFinal.Texto) Then
                            It.SubItems.Add(RegCentroCustoFinal.Texto)
                        ElseIf LVClientes.Items.Count > 0 Then
                            It.SubItems.Add(LVClientes.Items(0).Text & " - " & LVClientes.Items(0).SubItems(1).Text)
                        Else
                            It.SubItems.Add("")
                        End If
                    Else
                        It.SubItems.Add(NroEntidades & " " & Funções.LoadString("F2318"))
                    End If
                    It.ForeColor = If(CBPalavraPasse4.Checked, Color.Gray, SystemColors.ControlText)
                    It.ImageIndex = If(CBPalavraPasse4.Checked, 1, 0)
                    ' Items.Add returns the item it added, and It is reassigned to that returned
                    ' item.
                    It = Principal.SelUtilizadores.LVParam.Items.Add(It)

                    If It IsNot Nothing Then
                        It.Selected = True
                        It.Focused = True
                        It.EnsureVisible()
                    End If

                    ' The print condition is extended only when one already exists. An empty
                    ' condition stays empty, so the new code is ORed onto an existing filter and
                    ' its label appended.
                    If Principal.SelUtilizadores.CondImprimir <> "" Then
                        Principal.SelUtilizadores.CondImprimir &= " OR {Funcionario.CodFunCnr} = '" & Funções.FixString(CodUtilizador.Text) & "'"
                        Principal.SelUtilizadores.FiltroFuncionário &= Environment.NewLine & Funções.LoadString("F0492") & " " & CodUtilizador.Text.Trim
                    End If

                    Return True

                End If
            End If
        End If

        ' Reached when validation fails, when the main write fails, or when the Tag matches none
        ' of the three modes.
        Return False

    End Function
End Class
