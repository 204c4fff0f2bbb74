' Implements the search, repeat, row-selection and open-record actions of the Param2 parameter
' list form. Each Procurar routine turns the search box text into a SQL condition for the matching
' Carregar loader. For some lists it also builds a report filter in CondImprimir. It then clears
' Item so SeleccionarItem highlights the first row, and enables the clear actions. Repetir
' routines open a modal registration form tagged for repeat mode and then refresh the row count in
' the status bar, and VerificarAbrir uses the form's Tag to pick the Abrir routine for the list on
' screen.
Imports System.ComponentModel
Imports CrystalDecisions.CrystalReports.Engine
Imports GalteTra.Methods.DatabaseInfo
Imports GalteTra.Methods.DatabaseProvider
Imports GalteTra.Methods.SQLite
Imports ObsaRen
Imports MyProperties.My

Partial Public Class Param2
    Inherits Form

#Region "Problemas ..."

#Region "Procurar"

#Region "Pedidos Compra"

    ''' <summary>
    ''' Filters the purchase request list on request number, employee code, employee name or request
    ''' description. The condition starts with AND, so CarregarPedidosCompra adds it to its own
    ''' conditions rather than opening a WHERE clause.
    ''' </summary>
    Public Sub ProcurarPedidosCompra()
        Dim Cond As String

        ' The search only runs when the box holds text drawn in black. Empty text or text in any
        ' other colour leaves the list, Item and the clear buttons untouched.
        If Not String.IsNullOrEmpty(ProcurarPor.Text) And (ProcurarPor.ForeColor = Color.Black) Then
            Dim Condicao0 As String
            ' Condicao is the LIKE pattern built from the box text, and it is placed between
            ' single quotes in every clause below.
            Dim Condicao As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)

            ' Whole-number input is matched exactly after padding to seven digits, so "42" becomes
            ' '0000042'; any other text goes through LIKE. The opening parenthesis after AND is
            ' closed at the end of the last Condicao0 line, so the four alternatives are grouped
            ' before being added to the caller's condition.
            Dim NroReq As Long
            Cond = "AND (" & (If(Long.TryParse(ProcurarPor.Text, NroReq), "ReqCompra.NroReqCmp = '" & NroReq.ToString("0000000") & "' ", "ReqCompra.NroReqCmp LIKE '" & Condicao & "' "))
            Condicao0 = "OR ReqCompra.CodFunCnr LIKE '" & Condicao & "' "
            Condicao0 &= "OR Funcionario.NomFunCnr LIKE '" & Condicao & "' "
            Condicao0 &= "OR ReqCompra.DscPedTrb LIKE '" & Condicao & "') "
            Cond &= Condicao0

            ' The list is reloaded before Item is cleared and SeleccionarItem is called, so the
            ' selection is applied to the filtered rows.
            Call CarregarPedidosCompra(Cond)
            ' An empty Item makes SeleccionarItem highlight the first row instead of trying to
            ' keep the old selection.
            Item = ""
            Call SeleccionarItem()
            ' Enabling Limpar and its menu item lets the user drop the filter once one is in
            ' place.
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        End If

    End Sub

#End Region

#Region "Bibliotecas - Plano Manutenção"

    ''' <summary>
    ''' Filters the maintenance plan library on plan code, object type and preparation type, each
    ''' matched by code or by description. It builds a SQL WHERE clause for CarregarPlanosManutencao
    ''' and a parallel report filter in CondImprimir. Both also restrict by object type and keep
    ''' only active plans.
    ''' </summary>
    Public Sub ProcurarPlanoManutencao()
        Dim Cond As String

        If Not String.IsNullOrEmpty(ProcurarPor.Text) And (ProcurarPor.ForeColor = Color.Black) Then
            Dim Condicao0 As String
            ' CondicaoP is the pattern for the report filter and Condicao the pattern for SQL. The
            ' two are built by different extensions because the two filters are evaluated by
            ' different engines.
            Dim CondicaoP As String = Funções.FixString(ProcurarPor.Text.ToSearchBoxPrint)
            Dim Condicao As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)
            ' The DscParam calls return a column list chosen by Idioma. The three lines below
            ' reduce each list to a second description column, or to an empty string when only the
            ' base column is returned.
            Dim DscTipObjecto = DscParam.DscBiblioteca(Idioma)
            Dim DscTpObjecto = DscParam.DscTipObjecto(Idioma)
            Dim DscTipPreper = DscParam.DscTipPreparacao(Idioma)

            ' When the value is exactly "Biblioteca.DscPlnMan", no other description column exists
            ' and the variable becomes empty. A value of the form "Biblioteca.DscPlnMan, X"
            ' becomes just "X".
            DscTipObjecto = If(DscTipObjecto <> "Biblioteca.DscPlnMan", DscTipObjecto.Replace("Biblioteca.DscPlnMan, ", ""), "")
            DscTpObjecto = If(DscTpObjecto <> "TipObjeto.DscTipObj", DscTpObjecto.Replace("TipObjeto.DscTipObj, ", ""), "")
            DscTipPreper = If(DscTipPreper <> "TiposTrbPdr.DscTipPrd", DscTipPreper.Replace("TiposTrbPdr.DscTipPrd, ", ""), "")

            ' When a second description column exists, a row matches on code, or on that column,
            ' or on the base description where the second column is null or blank. This lets rows
            ' that have no text in that column still be found. Without a second column, only code
            ' and base description are tested.
            Cond = "WHERE ((Biblioteca.CodPlnMan LIKE '" & Condicao & "' OR " & If(DscTipObjecto <> "", "((" & DscTipObjecto & " IS NULL OR " & DscTipObjecto & " = '') AND Biblioteca.DscPlnMan LIKE '" & Condicao & "') OR " & DscTipObjecto & " LIKE '" & Condicao & "') ", "Biblioteca.DscPlnMan LIKE '" & Condicao & "') ")
            ' The object-type and preparation-type groups follow the same code, description and
            ' fallback pattern. They are ORed with the plan group inside the outer parenthesis
            ' opened after WHERE.
            Condicao0 = "OR (Biblioteca.CodTipObj LIKE '" & Condicao & "' OR " & If(DscTpObjecto <> "", "((" & DscTpObjecto & " IS NULL OR " & DscTpObjecto & " = '') AND TipObjeto.DscTipObj LIKE '" & Condicao & "') OR " & DscTpObjecto & " LIKE '" & Condicao & "') ", "TipObjeto.DscTipObj LIKE '" & Condicao & "') ")
            Condicao0 &= "OR (Biblioteca.CodTipPrd LIKE '" & Condicao & "' OR " & If(DscTipPreper <> "", "((" & DscTipPreper & " IS NULL OR " & DscTipPreper & " = '') AND TiposTrbPdr.DscTipPrd LIKE '" & Condicao & "') OR " & DscTipPreper & " LIKE '" & Condicao & "') ", "TiposTrbPdr.DscTipPrd LIKE '" & Condicao & "') ")
            ' This parenthesis closes the one opened by "WHERE ((", so the type and active-flag
            ' conditions added later apply to all three groups together.
            Cond &= Condicao0 & ") "

            ' CondImprimir repeats the same logic in the report formula syntax. Fields appear as
            ' {Table.Field}, null tests use IsNull() and CondicaoP replaces Condicao.
            CondImprimir = "(({Biblioteca.CodPlnMan} LIKE '" & CondicaoP & "' OR " & If(DscTipObjecto <> "", "((IsNull({" & DscTipObjecto & "}) OR {" & DscTipObjecto & "} = '') AND {Biblioteca.DscPlnMan} LIKE '" & CondicaoP & "') OR {" & DscTipObjecto & "} LIKE '" & CondicaoP & "') ", "{Biblioteca.DscPlnMan} LIKE '" & CondicaoP & "') ")
            CondImprimir &= "OR ({Biblioteca.CodTipObj} LIKE '" & CondicaoP & "' OR " & If(DscTpObjecto <> "", "((IsNull({" & DscTpObjecto & "}) OR {" & DscTpObjecto & "} = '') AND {TipObjeto.DscTipObj} LIKE '" & CondicaoP & "') OR {" & DscTpObjecto & "} LIKE '" & CondicaoP & "') ", "{TipObjeto.DscTipObj} LIKE '" & CondicaoP & "') ")
            CondImprimir &= "OR ({Biblioteca.CodTipPrd} LIKE '" & CondicaoP & "' OR " & If(DscTipPreper <> "", "((IsNull({" & DscTipPreper & "}) OR {" & DscTipPreper & "} = '') AND {TiposTrbPdr.DscTipPrd} LIKE '" & CondicaoP & "') OR {" & DscTipPreper & "} LIKE '" & CondicaoP & "') ", "{TiposTrbPdr.DscTipPrd} LIKE '" & CondicaoP & "') ")
            CondImprimir &= ") "

            ' With no object type set, TipoObjectoFlg decides whether only plans without an object
            ' type are listed. Either way only plans whose FlgActivo is null or true remain.
            If String.IsNullOrEmpty(TipoObjecto) Then

                ' The boolean literal differs by engine: JET compares with True and SQL with 1. If
                ' MotorBD is neither value, no type or active conditions are added to Cond,
                ' although CondImprimir still gets them.
                If Propriedades.MotorBD = "JET" Then
                    Cond &= If(TipoObjectoFlg = True, "AND (Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') ", "") & "AND (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Cond &= If(TipoObjectoFlg = True, "AND (Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') ", "") & "AND (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = 1) "
                End If

                ' The report filter always uses True, whatever the database engine.
                CondImprimir &= If(TipoObjectoFlg = True, "AND (IsNull({Biblioteca.CodTipObj}) OR {Biblioteca.CodTipObj} = '') ", "") & "AND (IsNull({Biblioteca.FlgActivo}) OR {Biblioteca.FlgActivo} = True) "

            Else

                If Propriedades.MotorBD = "JET" Then
                    ' With an object type set, plans of that type and plans with no type are both
                    ' listed. TipoObjecto is quoted the same way as the search pattern.
                    Cond &= "AND (Biblioteca.CodTipObj = '" & Funções.FixString(TipoObjecto) & "' OR Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') AND (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Cond &= "AND (Biblioteca.CodTipObj = '" & Funções.FixString(TipoObjecto) & "' OR Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') AND (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = 1) "
                End If

                CondImprimir &= "AND (IsNull({Biblioteca.CodTipObj}) OR {Biblioteca.CodTipObj} = '' OR (Not IsNull({Biblioteca.CodTipObj}) AND {Biblioteca.CodTipObj} = '" & Funções.FixString(TipoObjecto) & "')) AND (IsNull({Biblioteca.FlgActivo}) OR {Biblioteca.FlgActivo} = True) "

            End If

            ' Only the SQL condition goes to the loader. CondImprimir stays in the form field for
            ' later report printing.
            Call CarregarPlanosManutencao(Cond)
            Item = ""
            Call SeleccionarItem()
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        End If

    End Sub

#End Region

#Region "Projectos"

    ''' <summary>
    ''' Filters projects by code or description. The clause starts with AND, so it is added to the
    ''' loader's own conditions.
    ''' </summary>
    Public Sub ProcurarProjectos()
        Dim Cond As String

        If Not String.IsNullOrEmpty(ProcurarPor.Text) And (ProcurarPor.ForeColor = Color.Black) Then
            Dim Condicao As String = Funções.FixString(ProcurarPor.Text.ToSearchBox)

            Cond = "AND (Projectos.CodPrjeto LIKE '" & Condicao & "' OR Projectos.DscPrjeto LIKE '" & Condicao & "') "

            Call CarregarProjectos(Cond)
            Item = ""
            Call SeleccionarItem()
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        End If

    End Sub

#End Region

#Region "Sintomas"

    ''' <summary>
    ''' Filters symptoms by code or by description, using the same second-column fallback as the
    ''' plan search. Which loader is called depends on whether the form is in parametrisation mode
    ''' and on the TipObjectoObjecto check box.
    ''' </summary>
    Public Sub ProcurarSintomas()
        Dim Cond As String

        If Not String.IsNullOrEmpty(ProcurarPor.Text) And (ProcurarPor.ForeColor = Color.Black) Then
            Dim DscSintoma = DscParam.DscSintoma(Idioma)
            Dim CondicaoP = Funções.FixString(ProcurarPor.Text.ToSearchBoxPrint)
            Dim Condicao = Funções.FixString(ProcurarPor.Text.ToSearchBox)

            ' A value of exactly "Sintomas.DscSintom" leaves no second description column, so only
            ' code and base description are searched.
            DscSintoma = If(DscSintoma <> "Sintomas.DscSintom", DscSintoma.Replace("Sintomas.DscSintom, ", ""), "")

            Cond = "WHERE (Sintomas.CodSintom LIKE '" & Condicao & "' OR " & If(DscSintoma <> "", "((" & DscSintoma & " IS NULL OR " & DscSintoma & " = '') AND Sintomas.DscSintom LIKE '" & Condicao & "') OR " & DscSintoma & " LIKE '" & Condicao & "') ", "Sintomas.DscSintom LIKE '" & Condicao & "') ")

            CondImprimir = "({Sintomas.CodSintom} LIKE '" & CondicaoP & "' OR " & If(DscSintoma <> "", "((IsNull({" & DscSintoma & "}) OR {" & DscSintoma & "} = '') AND {Sintomas.DscSintom} LIKE '" & CondicaoP & "') OR {" & DscSintoma & "} LIKE '" & CondicaoP & "') ", "{Sintomas.DscSintom} LIKE '" & CondicaoP & "') ")

            ' In parametrisation mode the full symptom list is always searched, whatever the check
            ' box state.
            If Parametrização = True Then
                CarregarSintomas(Cond)
            Else
                If TipObjectoObjecto.Checked = True Then
                    ' The symptom list for one object type is loaded by a different loader.
                    ' Replace turns the leading WHERE into AND so the condition joins that
                    ' loader's own conditions.
                    CarregarSintomasTipoObjecto(Replace(Cond, "WHERE", "AND"))
                    ' Only this branch narrows the report filter to symptoms linked to the current
                    ' TipoObjecto, matching the list on screen.
                    CondImprimir &= "AND {TipObjetoSintomas.CodTipObj} = '" & Funções.FixString(TipoObjecto) & "' "
                Else
                    CarregarSintomas(Cond)
                End If
            End If

            Item = ""
            Call SeleccionarItem()
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        End If

    End Sub

#End Region

#Region "Tipos de Objecto"

    ''' <summary>
    ''' Filters object types by code or by description, with the same fallback to the base
    ''' description when the second description column is null or blank. It sets both the SQL
    ''' condition and CondImprimir.
    ''' </summary>
    Public Sub ProcurarTipoObjectos()
        Dim Cond As String

        If Not String.IsNullOrEmpty(ProcurarPor.Text) And (ProcurarPor.ForeColor = Color.Black) Then
            Dim DscTipObjecto = DscParam.DscTipObjecto(Idioma)
            Dim CondicaoP = Funções.FixString(ProcurarPor.Text.ToSearchBoxPrint)
            Dim Condicao = Funções.FixString(ProcurarPor.Text.ToSearchBox)

            DscTipObjecto = If(DscTipObjecto <> "TipObjeto.DscTipObj", DscTipObjecto.Replace("TipObjeto.DscTipObj, ", ""), "")

            Cond = "WHERE (TipObjeto.CodTipObj LIKE '" & Condicao & "' OR " & If(DscTipObjecto <> "", "((" & DscTipObjecto & " IS NULL OR " & DscTipObjecto & " = '') AND TipObjeto.DscTipObj LIKE '" & Condicao & "') OR " & DscTipObjecto & " LIKE '" & Condicao & "') ", "TipObjeto.DscTipObj LIKE '" & Condicao & "') ")

            CondImprimir = "({TipObjeto.CodTipObj} LIKE '" & CondicaoP & "' OR " & If(DscTipObjecto <> "", "((IsNull({" & DscTipObjecto & "}) OR {" & DscTipObjecto & "} = '') AND {TipObjeto.DscTipObj} LIKE '" & CondicaoP & "') OR {" & DscTipObjecto & "} LIKE '" & CondicaoP & "') ", "{TipObjeto.DscTipObj} LIKE '" & CondicaoP & "') ")

            Call CarregarTiposObjectos(Cond)
            Item = ""
            Call SeleccionarItem()
            Limpar.Enabled = True
            LimparMenuItem.Enabled = True
        End If

    End Sub

#End Region
#End Region

#Region "Repetir"

#Region "Famílias"

    ''' <summary>
    ''' Opens the family registration form in repeat mode, pre-filled with the code of the selected
    ''' row.
    ''' </summary>
    Public Sub RepetirFamilia()

        Dim ReFam As New Reg1 With {.Tag = "RepetirFamilias"}
        ' SelectedItems(0) requires a selected row; with none it throws before the form is shown.
        ReFam.Codigo.Text = LVParam.SelectedItems(0).Text
        ' ShowDialog is modal, so the status text below is refreshed only after the form closes.
        ReFam.ShowDialog()
        ' The status bar shows the row count followed by the localised word for this list, or is
        ' blanked when the list is empty. Each Repetir routine uses its own string key.
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F0225"), "")
        LVParam.Select()
        LVParam.Focus()

    End Sub

#End Region

#Region "Funcionários"

    Public Sub RepetirFuncionario()

        ' Unlike families, no code is pre-filled here; the Tag alone tells the form to run in
        ' repeat mode.
        Dim ReFun As New RegFuncionario With {.Tag = "RepetirFuncionario"}

        ReFun.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F0239"), "")
        LVParam.Select()
        LVParam.Focus()

    End Sub

#End Region

#Region "Planos de Manutenção"

    Public Sub RepetirPlanoManutencao()

        ' The plan registration form gets no pre-filled code either; the Tag alone selects repeat
        ' mode.
        Dim RePlano As New RegPlanManut With {.Tag = "RepetirPlanManut"}

        RePlano.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F2565"), "")
        LVParam.Select()
        LVParam.Focus()

    End Sub

#End Region

#Region "Tipos de Objecto"

    Public Sub RepetirTipoObjecto()

        Dim ReTObj As New RegTipoObjecto With {.Tag = "RepetirTipoObjecto"}

        ReTObj.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F0247"), "")

        ' Focus goes back to the list so keyboard navigation continues after the dialog closes.
        LVParam.Select()
        LVParam.Focus()

    End Sub

#End Region

#Region "Utilizadores"

    Public Sub RepetirUtilizador()

        Dim ReUtil As New RegUtilizador With {.Tag = "RepetirUtilizador"}
        ReUtil.ShowDialog()
        StatusLabel.Text = If(LVParam.Items.Count <> 0, LVParam.Items.Count & " " & Funções.LoadString("F0250"), "")

        LVParam.Select()
        LVParam.Focus()

    End Sub

#End Region
#End Region

#Region "Seleccionar Item"

    ''' <summary>
    ''' Highlights the row whose text starts with Item, or the first row when there is no match. The
    ''' Procurar routines clear Item before calling it, so after a search the first row is chosen.
    ''' </summary>
    Public Sub SeleccionarItem()

        With LVParam
            ' An empty list has no row to select, so nothing is changed and focus is not moved.
            If .Items.Count = 0 Then Exit Sub

            ' Clearing first prevents the new selection from adding to rows selected earlier in a
            ' multi-select list.
            .SelectedItems.Clear()
            ' FindItemWithText matches by prefix, so an Item of "AB" can select a row "ABC" when
            ' no exact "AB" row comes first.
            Dim Item1 = .FindItemWithText(If(Not String.IsNullOrEmpty(Item), Item, ""))

            If Item1 IsNot Nothing Then
                Item1.Selected = True
                Item1.Focused = True
                Item1.EnsureVisible()
            Else
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If

            ' Select and Focus move keyboard focus to the list so the highlighted row is active.
            .Select()
            .Focus()

        End With

    End Sub

#End Region

#Region "Validar"

    ''' <summary>
    ''' Opens the selected record of the list named by the form's Tag. When no row is selected, it
    ''' shows that list's own localised message, titled with F0020, and returns focus to the list.
    ''' </summary>
    Public Sub VerificarAbrir()

        ' Each Tag is tested in its own If, and at most one can match a given Tag. A Tag not
        ' listed here does nothing.
        If Me.Tag = "Armazens" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirArmazem()
            Else
                MsgBox(Funções.LoadString("F1942"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        ' Every branch follows the same pattern; only the Abrir routine and the message key change
        ' per list.
        If Me.Tag = "BiblioPlanManut" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirPlanoManutencao()
            Else
                MsgBox(Funções.LoadString("F2562"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "Causas" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirCausa()
            Else
                MsgBox(Funções.LoadString("F1623"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "CentrosCustoCaract" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirCaracteristica()
            Else
                MsgBox(Funções.LoadString("F2381"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "CondPagamento" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirCondPagamento()
            Else
                MsgBox(Funções.LoadString("F2676"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "Famílias" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirFamilia()
            Else
                MsgBox(Funções.LoadString("F0357"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "HorTrab" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirHorarioTrabalho()
            Else
                MsgBox(Funções.LoadString("F4487"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "LocaisEntrega" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirLocalEntrega()
            Else
                MsgBox(Funções.LoadString("F2669"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "Lotes" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirLote()
            Else
                MsgBox(Funções.LoadString("F3369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "Moedas" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirMoeda()
            Else
                MsgBox(Funções.LoadString("F3436"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "MotivosRepro" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirMotivoRepro()
            Else
                MsgBox(Funções.LoadString("F2331"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "TrabPendente" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirTrabalhoPendente()
            Else
                MsgBox(Funções.LoadString("F2338"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "NotasAdc" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirNotaAdicional()
            Else
                MsgBox(Funções.LoadString("F4252"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "ParamLeitura" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirParamLeitura()
            Else
                MsgBox(Funções.LoadString("F2397"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "Pedidos" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirPedido()
            Else
                MsgBox(Funções.LoadString("F1674"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        ' The PedidosCompra branch opens the same purchase requests that ProcurarPedidosCompra
        ' filters.
        If Me.Tag = "PedidosCompra" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirPedidoCompra()
            Else
                MsgBox(Funções.LoadString("F3279"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "Pessoal" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirFuncionario()
            Else
                MsgBox(Funções.LoadString("F0366"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "Sectores" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirSector()
            Else
                MsgBox(Funções.LoadString("F0367"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        ' The Sintomas branch opens a record from the list that ProcurarSintomas fills through
        ' either of its loaders.
        If Me.Tag = "Sintomas" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirSintoma()
            Else
                MsgBox(Funções.LoadString("F1631"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "TiposDocumentos" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirTipoDocumento()
            Else
                MsgBox(Funções.LoadString("F0368"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "TiposEncomenda" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirTipoEncomenda()
            Else
                MsgBox(Funções.LoadString("F2662"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        ' Object types open through AbrirTipoObjecto; this is the list that ProcurarTipoObjectos
        ' filters.
        If Me.Tag = "TiposObjectos" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirTipoObjecto()
            Else
                MsgBox(Funções.LoadString("F0369"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "TiposOT" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirTipoOT()
            Else
                MsgBox(Funções.LoadString("F3054"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "TiposPreparacao" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirTipoPreparacao()
            Else
                MsgBox(Funções.LoadString("F2507"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "TiposProjecto" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirTipoProjecto()
            Else
                MsgBox(Funções.LoadString("F3698"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        If Me.Tag = "UndRef" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirUnidadeReferência()
            Else
                MsgBox(Funções.LoadString("F1228"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

        ' The Utilizadores branch is the last one tested; when no earlier branch matched either,
        ' the routine ends without any message.
        If Me.Tag = "Utilizadores" Then
            If LVParam.SelectedItems.Count <> 0 Then
                AbrirUtilizador()
            Else
                MsgBox(Funções.LoadString("F0370"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                LVParam.Select()
            End If
        End If

    End Sub
#End Region

#End Region

End Class
