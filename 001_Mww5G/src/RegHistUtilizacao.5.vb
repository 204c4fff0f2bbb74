' Edits one usage-history row of an object. Each Carregar routine takes a code kept in a control's
' Tag, loads the matching record into a form-level Reg record, and writes its code, upper-cased
' text and active or inactive colour back into that control. CarregarObjecto runs when a different
' object is picked: it chains into the parent, system, cost-centre or client, operator, location
' and family loaders, and copies the object's loaded values into ObjOrigem. Every loader calls
' ActualizarAlteracoes at the end when Alterar is set. GravarHistUtilizacao validates, writes the
' gathered fields into the MoviObj row keyed by the selected list item, then refreshes that list
' row; GravarObservacoes writes only the observations.
Partial Public Class RegHistUtilizacao
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reloads on every call without comparing against a stored code, so callers must set
    ''' RegCentroCusto.CodCenCusto first, as CarregarObjecto and CarregarObjectoPai do. The search
    ''' is scoped by the logged-in entity code when one is filled, otherwise by the current user,
    ''' and an inactive cost centre is drawn in grey.
    ''' </summary>
    Public Sub CarregarCentroCusto()

        Dim registo = RegCentroCusto

        If Principal.LoginEntidade.CodeText <> "" Then
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText)
        Else
            Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
        End If

        'preenche controlos
        CodCenCusto.ForeColor = If(registo.Inactivo, Color.Gray, SystemColors.WindowText)
        CodCenCusto.Tag = registo.CodCenCusto
        CodCenCusto.Text = registo.Texto.ToUpper
        If Alterar Then ActualizarAlteracoes()

        registo = Nothing

    End Sub
    ''' <summary>
    ''' Fills the same CodCenCusto control as CarregarCentroCusto; CenCusto.Tag tells which of the
    ''' two the control currently holds. Like the cost-centre loader it always reloads, so
    ''' RegCliente.CodCliente must be set first, and the text always gets the normal colour because
    ''' no inactive state is read here.
    ''' </summary>
    Public Sub CarregarCliente()

        With RegCliente

            If Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarCliente(RegCliente, Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarCliente(RegCliente, Principal.Utilizador)
            End If

            'preenche controlos
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
            If Alterar Then ActualizarAlteracoes()

        End With

    End Sub
    Public Sub CarregarFamilia()

        Dim registo = RegFamilia

        ' Reloads only when the record is empty or holds a code different from the control's Tag,
        ' so reselecting the same family reuses the loaded record; the location, object, parent,
        ' operator and system loaders use the same test.
        If String.IsNullOrEmpty(registo.CodFamilia) OrElse registo.CodFamilia <> CodFamilia.Tag Then

            registo.CodFamilia = CStr(CodFamilia.Tag)
            Parametros.CarregarFamilia(RegFamilia)

        End If

        ' Writing the record's code back keeps the Tag and the loaded record in step after the
        ' load.
        CodFamilia.Tag = registo.CodFamilia
        CodFamilia.Text = registo.Texto.ToUpper

        registo = Nothing

        If Alterar Then ActualizarAlteracoes()

    End Sub
    Public Sub CarregarLocalizacao()

        Dim registo = RegLocalizacao

        ' Same reload test as the family; the location lookup takes no user or entity scope.
        If String.IsNullOrEmpty(registo.CodLocalizacao) OrElse registo.CodLocalizacao <> CodLocal.Tag Then

            registo.CodLocalizacao = CStr(CodLocal.Tag)
            Parametros.CarregarLocalObjecto(RegLocalizacao)

        End If

        CodLocal.Tag = registo.CodLocalizacao
        CodLocal.Text = registo.Texto.ToUpper

        registo = Nothing

        If Alterar Then ActualizarAlteracoes()

    End Sub
    Public Sub CarregarObjecto()

        ' Set only when a different object is loaded, so reselecting the current object refreshes
        ' its text and labels but leaves the other edited fields on the form untouched.
        Dim CarregarDados = False

        With RegObjecto

            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodObjecto.Tag Then

                .CodObjecto = CStr(CodObjecto.Tag)

                ' With a cost-centre login and a code, objects are searched as type "I"; with a
                ' client login and a code, as "E"; otherwise by user.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
                End If

                CarregarDados = True

            End If

            CodObjecto.Tag = .CodObjecto
            CodObjecto.Text = .Texto.ToUpper
            CodObjecto.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            ' Each label gets the object's unit in brackets when it has one: with unit "h" it ends
            ' in " (h):", with an empty unit just ":". These lines run even when the same object
            ' is reselected.
            LBRegFunc.Text = Funções.LoadString("F2462") & If(.UndFuncionamento <> "", " (" & .UndFuncionamento & "):", ":")
            LBContadorAntigo.Text = Funções.LoadString("F3034") & If(.UndFuncionamento <> "", " (" & .UndFuncionamento & "):", ":")
            LBContadorNovo.Text = Funções.LoadString("F3035") & If(.UndFuncionamento <> "", " (" & .UndFuncionamento & "):", ":")

            If CarregarDados Then

                'Estado do E-Objecto
                If .Activo Then
                    CBEstadoObjecto.Checked = False
                    ObjOrigem.FlgActivo = True
                    DataEstadoObjecto.DateValue = ""
                    DataEstadoObjecto.Tag = ""
                    ObjOrigem.DatActivo = Nothing
                Else
                    CBEstadoObjecto.Checked = True
                    ObjOrigem.FlgActivo = False
                    ' An unset DataInactivo equals the default Date, which leaves the date field
                    ' empty instead of showing a formatted default date.
                    DataEstadoObjecto.DateValue = If(.DataInactivo <> Nothing, .DataInactivo.ToString(Propriedades.DateFormat), "")
                    DataEstadoObjecto.Tag = If(.DataInactivo <> Nothing, .DataInactivo.ToString(Propriedades.DateFormat), "")
                    ObjOrigem.DatActivo = If(.DataInactivo <> Nothing, .DataInactivo, Nothing)
                End If

                RegFunc.Text = Funções.FormatarNumero(.RegTotal)
                ContadorAntigo.Text = Funções.FormatarNumero(.RegInicial)
                ContadorNovo.Text = Funções.FormatarNumero(.RegContador)
                ' The parent is loaded before the system and entity because CarregarObjectoPai
                ' copies the parent's system and cost centre or client onto the form; loading the
                ' object's own values afterwards makes them override the parent's.
                CodPai.Tag = .CodObjectoPai
                CarregarObjectoPai()
                ObjOrigem.CodPaiObj = .CodObjectoPai

                CodSistema.Tag = .CodSistema
                CarregarSistema()
                ObjOrigem.CodSistem = .CodSistema

                ' Only "I" and "E" are handled; any other type leaves CenCusto.Tag and the entity
                ' control as they were. The tag is set and VerificarOrigem runs before loading so
                ' the right loader fills CodCenCusto.
                If .TipoEntidade = "I" Then
                    CenCusto.Tag = "CenCusto"
                    VerificarOrigem()
                    ' Set on the record itself because the cost-centre and client loaders read the
                    ' record's code, not a Tag.
                    RegCentroCusto.CodCenCusto = .CodCenCusto
                    CarregarCentroCusto()
                    ObjOrigem.FlgTipEnt = "I"
                    ObjOrigem.CodCenCst = .CodCenCusto
                    ObjOrigem.CodCliNte = ""
                ElseIf .TipoEntidade = "E" Then
                    CenCusto.Tag = "Cliente"
                    VerificarOrigem()
                    RegCliente.CodCliente = .CodCliente
                    CarregarCliente()
                    ObjOrigem.FlgTipEnt = "E"
                    ObjOrigem.CodCenCst = ""
                    ObjOrigem.CodCliNte = .CodCliente
                End If

                CodOperador.Tag = .CodOperador
                CarregarOperador()
                ObjOrigem.CodFunCnr = .CodOperador

                CodLocal.Tag = .CodLocal
                CarregarLocalizacao()
                ObjOrigem.CodLocObj = .CodLocal

                CodFamilia.Tag = .CodFamilia
                CarregarFamilia()
                ObjOrigem.CodFmlObj = .CodFamilia

                If Alterar Then ActualizarAlteracoes()

            End If

        End With

    End Sub
    Public Sub CarregarObjectoPai()

        With RegObjectoPai

            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodPai.Tag Then

                .CodObjecto = CStr(CodPai.Tag)

                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjectoPai, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjectoPai, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjectoPai, Principal.Utilizador)
                End If

            End If

            'preenche controlos
            CodPai.Tag = .CodObjecto
            CodPai.Text = .Texto.ToUpper
            CodPai.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            ' With a parent, the child takes the parent's system and cost centre or client. Unless
            ' RegBloqueado is set, those controls are then disabled; with no parent they are
            ' enabled again. Example: parent type "E" while CenCusto.Tag is "CenCusto" switches
            ' the tag to "Cliente", runs VerificarOrigem, loads the client and disables CenCusto
            ' and CodCenCusto.
            If .CodObjecto <> "" Then

                CodSistema.Tag = .CodSistema
                CarregarSistema()

                If Not RegBloqueado Then
                    Sistema.Enabled = False
                    CodSistema.Enabled = False
                End If

                If .TipoEntidade = "I" Then

                    ' VerificarOrigem runs only when the entity type actually changes.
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

                If Not RegBloqueado Then
                    CenCusto.Enabled = False
                    CodCenCusto.Enabled = False
                End If

            Else

                If Not RegBloqueado Then
                    Sistema.Enabled = True
                    CodSistema.Enabled = True
                    CenCusto.Enabled = True
                    CodCenCusto.Enabled = True
                End If

            End If

            If Alterar Then ActualizarAlteracoes()

        End With

    End Sub
    Public Sub CarregarOperador()

        Dim registo = RegFuncionario

        If String.IsNullOrEmpty(registo.CodFuncionario) OrElse registo.CodFuncionario <> CodOperador.Tag Then

            registo.CodFuncionario = CStr(CodOperador.Tag)

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Parametros.CarregarFuncionario(RegFuncionario, "E", Principal.LoginEntidade.CodeText)
            Else
                Parametros.CarregarFuncionario(RegFuncionario, Principal.Utilizador)
            End If

        End If

        'preenche controlos
        CodOperador.Tag = registo.CodFuncionario
        CodOperador.Text = registo.Texto.ToUpper
        ' Grey only for an inactive operator under product code AWW, IWW or MWW; under any other
        ' product the normal colour is used.
        CodOperador.ForeColor = If(registo.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.WindowText)

        If Alterar Then ActualizarAlteracoes()

        registo = Nothing

    End Sub
    Public Sub CarregarSistema()

        Dim registo = RegSistema

        If String.IsNullOrEmpty(registo.CodSistema) OrElse registo.CodSistema <> CodSistema.Tag Then

            registo.CodSistema = CStr(CodSistema.Tag)
            ' Unlike the other scoped loaders, the system is always searched by user, never by
            ' logged-in entity.
            Parametros.CarregarSistema(RegSistema, Principal.Utilizador)

        End If

        'preenche controlos
        CodSistema.ForeColor = If(registo.Inactivo, Color.Gray, SystemColors.WindowText)
        CodSistema.Tag = registo.CodSistema
        CodSistema.Text = registo.Texto.ToUpper

        registo = Nothing

        If Alterar Then ActualizarAlteracoes()

    End Sub
    Public Function GravarHistUtilizacao() As Boolean

        ' Bounds 0 to 21 give 22 parameters, one per MoviObj column written below; adding a column
        ' means raising this bound and filling the new slot.
        Dim Param(21) As ObsaRen.Functions.Param

        ' Nothing is written when validation fails, and the function then returns False.
        If ValidarDados() Then

            Param(0).Campo = "ObjRegAtu"
            Param(0).Tipo = DbType.Double
            Param(0).Valor = RegFunc.Text

            Param(1).Campo = "ObjRegIni"
            Param(1).Tipo = DbType.Double
            Param(1).Valor = ContadorAntigo.Text

            Param(2).Campo = "ObjRegCon"
            Param(2).Tipo = DbType.Double
            Param(2).Valor = ContadorNovo.Text

            Param(3).Campo = "FlgActivo"
            Param(3).Tipo = DbType.Boolean
            ' The stored active flag is the inverse of the inactive checkbox, matching how
            ' CarregarObjecto filled it.
            Param(3).Valor = Not CBEstadoObjecto.Checked

            Param(4).Campo = "DatActivo"
            Param(4).Tipo = DbType.DateTime
            Param(4).Valor = DataEstadoObjecto.DateValue

            Param(5).Campo = "ObsMovMto"
            Param(5).Tipo = DbType.String
            Param(5).Valor = Alteracoes.Text

            Param(6).Campo = "CodPaiObj"
            Param(6).Tipo = DbType.String
            Param(6).Valor = RegObjectoPai.CodObjecto

            Param(7).Campo = "DscPaiObj"
            Param(7).Tipo = DbType.String
            Param(7).Valor = RegObjectoPai.DscObjecto

            Param(8).Campo = "CodSistem"
            Param(8).Tipo = DbType.String
            Param(8).Valor = RegSistema.CodSistema

            Param(9).Campo = "DscSistem"
            Param(9).Tipo = DbType.String
            Param(9).Valor = RegSistema.DscSistema

            ' If CenCusto.Tag is neither value, this Valor stays at its default.
            Param(10).Campo = "FlgTipEnt"
            Param(10).Tipo = DbType.String
            If CenCusto.Tag = "CenCusto" Then
                Param(10).Valor = "I"
            ElseIf CenCusto.Tag = "Cliente" Then
                Param(10).Valor = "E"
            End If

            Param(11).Campo = "CodCenCst"
            Param(11).Tipo = DbType.String
            ' Only the active entity type's code and description are written and the other pair is
            ' blanked, so switching from client to cost centre clears the client columns.
            Param(11).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")

            Param(12).Campo = "DscCenCst"
            Param(12).Tipo = DbType.String
            Param(12).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.DscCenCusto, "")

            Param(13).Campo = "CodCliNte"
            Param(13).Tipo = DbType.String
            Param(13).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

            Param(14).Campo = "NomFtsFcd"
            Param(14).Tipo = DbType.String
            Param(14).Valor = If(CenCusto.Tag = "Cliente", RegCliente.DscCliente, "")

            Param(15).Campo = "CodLocObj"
            Param(15).Tipo = DbType.String
            Param(15).Valor = RegLocalizacao.CodLocalizacao

            Param(16).Campo = "DscLocObj"
            Param(16).Tipo = DbType.String
            Param(16).Valor = RegLocalizacao.DscLocalizacao

            Param(17).Campo = "CodFunCnr"
            Param(17).Tipo = DbType.String
            Param(17).Valor = RegFuncionario.CodFuncionario

            Param(18).Campo = "NomFunCnr"
            Param(18).Tipo = DbType.String
            Param(18).Valor = RegFuncionario.NomFuncionario

            Param(19).Campo = "CodFmlObj"
            Param(19).Tipo = DbType.String
            Param(19).Valor = RegFamilia.CodFamilia

            Param(20).Campo = "DscFmlObj"
            Param(20).Tipo = DbType.String
            Param(20).Valor = RegFamilia.DscFamilia

            Param(21).Campo = "ObsUser__"
            Param(21).Tipo = DbType.String
            Param(21).Valor = Observacoes.Text

            ' The row is found from the selected list item: its text is the object code, passed
            ' through FixString before quoting, and its Tag is the movement date formatted by
            ' FData. Reg must index the item being edited.
            If Funções.BDActualizar("MoviObj", Param, "CodObjeto = '" & Funções.FixString(HistUtilizacao.ListView.Items(Reg).Text) & "' AND DatMovMto = " & Funções.FData(CStr(HistUtilizacao.ListView.Items(Reg).Tag))) Then

                ' After a successful write the object record is updated, then the list row gets
                ' the new texts, so the grid matches the stored values without a reload.
                ActualizarFichaObjecto()

                With HistUtilizacao.ListView.Items(Reg)
                    .SubItems(2).Text = RegObjectoPai.Texto
                    .SubItems(3).Text = RegSistema.Texto
                    If CenCusto.Tag = "CenCusto" Then
                        .SubItems(4).Text = RegCentroCusto.Texto
                    ElseIf CenCusto.Tag = "Cliente" Then
                        .SubItems(4).Text = RegCliente.Texto
                    End If
                    .SubItems(5).Text = RegLocalizacao.Texto
                    .SubItems(6).Text = RegFuncionario.Texto
                    .SubItems(7).Text = RegFamilia.Texto
                    ' Column 8 shows resource F0703 when the inactive box is checked and F0954
                    ' otherwise; column 9 stays blank when the counter text is not numeric.
                    .SubItems(8).Text = Funções.LoadString(If(CBEstadoObjecto.Checked, "F0703", "F0954"))
                    .SubItems(9).Text = If(IsNumeric(RegFunc.Text), Funções.FormatarNumero(CDbl(RegFunc.Text)), "")
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With

                Return True

            End If

        End If

        Return False

    End Function
    ''' <summary>
    ''' Writes only the user observations to the same MoviObj row and skips ValidarDados, so notes
    ''' can be saved even when other fields would fail validation; the result is that of the update.
    ''' </summary>
    Public Function GravarObservacoes() As Boolean

        Dim Param(0) As ObsaRen.Functions.Param

        Param(0).Campo = "ObsUser__"
        Param(0).Tipo = DbType.String
        Param(0).Valor = Observacoes.Text

        If Funções.BDActualizar("MoviObj", Param, "CodObjeto = '" & Funções.FixString(HistUtilizacao.ListView.Items(Reg).Text) & "' AND DatMovMto = " & Funções.FData(CStr(HistUtilizacao.ListView.Items(Reg).Tag))) Then

            Return True

        Else

            Return False

        End If

    End Function

End Class
