' A filter dialog for three kinds of time records, chosen by the form's Tag: "ObjectosReq",
' "ObjectosFunc" or "ObjectosInd". The user gives an optional start and end date, an object code
' or a description, or ticks CBListagem to reuse the object condition held in Principal.
' ProcurarRegistos validates these inputs and builds three public strings: Condição, made of SQL
' "AND ..." clauses; CondImprimir, the same filter written with {Table.Field} names; and
' FiltroTempo, a readable summary. It then closes the dialog with OK, and the caller reads those
' fields. The code box keeps the resolved object code in its Tag and shows the loaded text in its
' Text.
Imports ObsaRen

Public Class ConjuntoTempos
    ''' <summary>
    ''' Used for every LoadString lookup and for date and string formatting; its Produto is copied
    ''' from Principal on Load and when the filter is cleared.
    ''' </summary>
    Private Funções As New Functions 'Declarar para efectuar tradução

#Region "Variaveis"
    ''' <summary>
    ''' Record passed to Funções.CarregarObjecto: CodObjecto goes in, and CodObjecto, Texto and
    ''' Activo are read back after the call.
    ''' </summary>
    Private RegObjecto As Functions.Objecto

    ''' <summary>
    ''' Each clause starts with "AND " and ends with a space, so the caller can append the whole
    ''' string to an existing WHERE. An empty string means no restriction.
    ''' </summary>
    Public Condição As String = String.Empty
    Public CondImprimir As String = String.Empty
    Public FiltroTempo As String = String.Empty
#End Region

#Region "Eventos do Form"

    Private Sub ConjuntoTempos_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub ConjuntoTempos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Traduzir
        Funções.Produto = Principal.Produto
        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            ' The Tag must be set before the form loads. If it matches none of the three values,
            ' the designer's title stays.
            If Me.Tag = "ObjectosReq" Then Me.Text = .LoadString("F1459")
            If Me.Tag = "ObjectosFunc" Then Me.Text = .LoadString("F1460")
            If Me.Tag = "ObjectosInd" Then Me.Text = .LoadString("F1461")
            Me.LimparFiltro.Text = .LoadString("F0002")
            Me.Procurar.Text = .LoadString("F0003")
            Me.LBDE.Text = .LoadString("F0006") & ":"
            Me.LBA.Text = .LoadString("F0007") & ":"
            Me.LBData.Text = .LoadString("F0104") & ":"
            ' These two product values pick an alternative set of labels. ProcurarRegistos makes
            ' the same split when it writes the object lines of FiltroTempo.
            If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                Me.CBListagem.Text = .LoadString("F1522")
                Me.Objecto.Text = .LoadString("F0617")
                Me.LBDscObjecto.Text = .LoadString("F1533") & ":"
            Else
                Me.CBListagem.Text = .LoadString("F1084")
                Me.Objecto.Text = .LoadString("F0114")
                Me.LBDscObjecto.Text = .LoadString("F0596") & ":"
            End If
        End With
    End Sub
#End Region

#Region "Objectos Form"

#Region "CheckBox Lista Objectos"
    Private Sub CBListagem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBListagem.CheckedChanged
        ' Ticking the list option disables the single-object controls. ProcurarRegistos checks
        ' Enabled, so it then skips the code and description filters.
        Me.Objecto.Enabled = Not CBListagem.Checked
        Me.CodObjecto.Enabled = Not CBListagem.Checked
        Me.LBDscObjecto.Enabled = Not CBListagem.Checked
        Me.DscObjecto.Enabled = Not CBListagem.Checked
    End Sub

    Private Sub CBListagem_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CBListagem.KeyDown
        ' Enter runs the search from any input field, the same as the Procurar button.
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub
#End Region

#Region "Objectos"
    Private Sub CodObjecto_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.GotFocus, DscObjecto.GotFocus
        ' Selecting all the text on focus means typing replaces the whole code or description.
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub CodObjecto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
        ' F4 opens the object selection list, the same as the Objecto button.
        If e.KeyCode = Keys.F4 Then SeleccionarObjecto()
    End Sub

    ''' <summary>
    ''' Works out the code to load from what was typed. Example: Tag "AB", and the user types "XY".
    ''' TextChanged has already cleared the Tag, so the last branch sets Tag to "XY" and loads it.
    ''' If the text still starts with the old Tag, that Tag is kept and reloaded.
    ''' </summary>
    Private Sub CodObjecto_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.LostFocus
        If Me.CodObjecto.Text = "" Then
            ' An empty box clears the code. CarregarObjecto is still called, so the display is
            ' refilled from an empty CodObjecto.
            Me.CodObjecto.Tag = ""
            CarregarObjecto()
        ElseIf Me.CodObjecto.Tag <> "" Then
            If Not Me.CodObjecto.Text.StartsWith(Me.CodObjecto.Tag) Then Me.CodObjecto.Tag = Me.CodObjecto.Text
            CarregarObjecto()
        Else
            Me.CodObjecto.Tag = Me.CodObjecto.Text
            CarregarObjecto()
        End If
    End Sub

    Private Sub CodObjecto_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodObjecto.TextChanged
        If Not IsNothing(Me.CodObjecto.Tag) Then
            ' Any edit that no longer begins with the stored code drops it. An empty Tag never
            ' gets cleared here, because every string starts with "".
            If Not Me.CodObjecto.Text.StartsWith(Me.CodObjecto.Tag) Then Me.CodObjecto.Tag = ""
        End If
    End Sub
#End Region

#Region "Datas"
    Private Sub DataFim_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub
#End Region

#Region "Descrição Objectos"
    Private Sub DscObjecto_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DscObjecto.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub
#End Region

#End Region

#Region "Barra Ferramentas"
    Private Sub Fechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub LimparFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparFiltro.Click
        Funções.Produto = Principal.Produto
        ' An empty DateValue means "no bound". ProcurarRegistos then skips that side of the date
        ' range.
        Me.DataInicio.DateValue = ""
        Me.DataFim.DateValue = ""
        Me.CBListagem.Checked = False
        Me.CodObjecto.Tag = ""
        Me.CodObjecto.Text = ""
        Me.DscObjecto.Text = ""
    End Sub

    Private Sub Objecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Objecto.Click
        SeleccionarObjecto()
        ' Focus returns to the code box, where GotFocus selects the loaded text.
        CodObjecto.Focus()
    End Sub

    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub
#End Region

#Region "Rotinas"

    Public Sub CarregarObjecto()
        With RegObjecto
            ' The load is scoped by the login entity. "CenCusto" passes "I" and "Cliente" passes
            ' "E", each with the entity code. Otherwise, or when that code is blank, the load is
            ' scoped by the current user.
            .CodObjecto = Me.CodObjecto.Tag
            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If

            ' Tag takes back the CodObjecto returned by the load, and Text shows Texto in upper
            ' case. Inactive objects are greyed but can still be chosen.
            Me.CodObjecto.Tag = .CodObjecto
            Me.CodObjecto.Text = UCase(.Texto)
            If .Activo Then CodObjecto.ForeColor = SystemColors.WindowText Else CodObjecto.ForeColor = Color.Gray
        End With
    End Sub

    Public Sub ProcurarRegistos()
        Dim SubStr As String
        Dim SubStrFilt As String
        Dim SubStrPesq As String
        SubStr = String.Empty
        'Valida os restantes dados do utilizador
        If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" And Not IsDate(DataInicio.DateValue) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.SelectAll()
            DataInicio.Focus()
            Exit Sub
        End If
        If DataFim.DateValue <> String.Empty And DataFim.DateValue <> "" And Not IsDate(DataFim.DateValue) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.SelectAll()
            DataFim.Focus()
            Exit Sub
        End If

        If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" And DataFim.DateValue <> String.Empty And DataFim.DateValue <> "" Then
            If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
                MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                DataFim.SelectAll()
                DataFim.Focus()
                Exit Sub
            End If
        End If

        ' The outputs are reset only after validation passes. Repeated searches therefore rebuild
        ' the strings instead of adding to them.
        Condição = ""
        CondImprimir = ""
        FiltroTempo = ""

        'Inicia Data
        If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
            'Filtro Tempos Requisitados
            If Me.Tag = "ObjectosReq" Then
                'Condição e Filtro
                Condição = "AND (TempoReq.DatAptTmp >= " & Funções.FData(DataInicio.DateValue) & ") "
                ' The start bound uses FData for the SQL text and FImpData for the print text.
                ' Indisponibilidades is filtered on DatIniInd, and the other two tables on
                ' DatAptTmp.
                CondImprimir = "AND ({TempoReq.DatAptTmp} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
                FiltroTempo = Funções.LoadString("F0023") & " " & DataInicio.DateValue
            End If
            'Filtro Tempos Efectuados
            If Me.Tag = "ObjectosFunc" Then
                'Condição e Filtro
                Condição = "AND (TempoFunc.DatAptTmp >= " & Funções.FData(DataInicio.DateValue) & ") "
                CondImprimir = "AND ({TempoFunc.DatAptTmp} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
                FiltroTempo = Funções.LoadString("F0023") & " " & DataInicio.DateValue
            End If
            'Filtro Tempos Indisponibilidades
            If Me.Tag = "ObjectosInd" Then
                'Condição e Filtro
                Condição = "AND (Indisponibilidades.DatIniInd >= " & Funções.FData(DataInicio.DateValue) & ") "
                CondImprimir = "AND ({Indisponibilidades.DatIniInd} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
                FiltroTempo = Funções.LoadString("F0023") & " " & DataInicio.DateValue
            End If
        End If

        'End Data
        If DataFim.DateValue <> String.Empty And DataFim.DateValue <> "" Then
            'Filtro Tempos Requisitados
            If Me.Tag = "ObjectosReq" Then
                'Condição e Filtro
                Condição &= "AND (TempoReq.DatAptTmp <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                ' The upper bound compares against DiaCompleto of the end date, not the raw date.
                ' It is added with &= after any start clause.
                CondImprimir &= "AND ({TempoReq.DatAptTmp} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
                    ' With both dates set, the summary reads "<F0023> D1 <F0025> D2". With only
                    ' the end date set, it reads "<F0024> D2".
                    FiltroTempo &= " " & Funções.LoadString("F0025") & " " & DataFim.DateValue
                Else
                    FiltroTempo = Funções.LoadString("F0024") & " " & DataFim.DateValue
                End If
            End If
            'Filtro Tempos Efectuados
            If Me.Tag = "ObjectosFunc" Then
                'Condição e Filtro
                Condição &= "AND (TempoFunc.DatAptTmp <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                CondImprimir &= "AND ({TempoFunc.DatAptTmp} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
                    FiltroTempo &= " " & Funções.LoadString("F0025") & " " & DataFim.DateValue
                Else
                    FiltroTempo = Funções.LoadString("F0024") & " " & DataFim.DateValue
                End If
            End If
            'Filtro Tempos Indisponibilidades
            If Me.Tag = "ObjectosInd" Then
                'Condição e Filtro
                Condição &= "AND (Indisponibilidades.DatIniInd <= " & Funções.FData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                CondImprimir &= "AND ({Indisponibilidades.DatIniInd} <= " & Funções.FImpData(Funções.DiaCompleto(DataFim.DateValue)) & ") "
                If DataInicio.DateValue <> String.Empty And DataInicio.DateValue <> "" Then
                    FiltroTempo &= " " & Funções.LoadString("F0025") & " " & DataFim.DateValue
                Else
                    FiltroTempo = Funções.LoadString("F0024") & " " & DataFim.DateValue
                End If
            End If
        End If

        If CBListagem.Checked AndAlso Principal.CondiçãoObjecto <> "" Then
            'Condição
            If Me.Tag = "ObjectosReq" Then Condição &= "AND TempoReq.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
            If Me.Tag = "ObjectosFunc" Then Condição &= "AND TempoFunc.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
            If Me.Tag = "ObjectosInd" Then Condição &= "AND Indisponibilidades.CodObjeto IN (SELECT Objectos.CodObjeto " & Principal.CondiçãoObjecto.Substring(Principal.CondiçãoObjecto.IndexOf("FROM")) & ") "
            ' The print filter takes Principal.CondiçãoImpObjecto as it is, and the summary adds
            ' Principal.FObjecto as its own line.
            CondImprimir &= Principal.CondiçãoImpObjecto & " "
            'Filtro
            If FiltroTempo = "" Then FiltroTempo = Principal.FObjecto Else FiltroTempo &= Environment.NewLine & Principal.FObjecto
        End If

        ' This runs only when the list option is off. If the user pressed Enter while still in the
        ' code box, LostFocus has not run yet. In that case, typed text with an empty Tag is used
        ' as the code, and a cleared Text empties the Tag so no code filter is added.
        If CodObjecto.Enabled Then
            'Verifica se tinha sido seleccionado através do Segundo Plano
            If Me.CodObjecto.Tag = String.Empty Or Me.CodObjecto.Tag = "" Then
                If Me.CodObjecto.Text <> String.Empty And Me.CodObjecto.Text <> "" Then Me.CodObjecto.Tag = Me.CodObjecto.Text
            Else
                If Me.CodObjecto.Text = String.Empty Or Me.CodObjecto.Text = "" Then Me.CodObjecto.Tag = Me.CodObjecto.Text
            End If

            'Selecciona Objecto
            If Me.CodObjecto.Tag <> String.Empty And Me.CodObjecto.Tag <> "" Then
                'Filtro Tempos Requisitados
                If Me.Tag = "ObjectosReq" Then
                    'Condição e Filtro
                    Condição &= "AND (TempoReq.CodObjeto = '" & Funções.FixString(Me.CodObjecto.Tag) & "') "
                    CondImprimir &= "AND ({TempoReq.CodObjeto} = '" & Funções.FixString(Me.CodObjecto.Tag) & "') "
                    ' Summary lines are joined with NewLine. The first line filled sets
                    ' FiltroTempo, and later lines are appended.
                    If FiltroTempo = "" Then
                        If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                            FiltroTempo = Funções.LoadString("F1534") & " " & CodObjecto.Text
                        Else
                            FiltroTempo = Funções.LoadString("F0061") & " " & CodObjecto.Text
                        End If
                    ElseIf Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroTempo &= System.Environment.NewLine & Funções.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        FiltroTempo &= System.Environment.NewLine & Funções.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                End If
                'Filtro Tempos Efectuados
                If Me.Tag = "ObjectosFunc" Then
                    'Condição e Filtro
                    Condição &= "AND (TempoFunc.CodObjeto = '" & Funções.FixString(Me.CodObjecto.Tag) & "') "
                    CondImprimir &= "AND ({TempoFunc.CodObjeto} = '" & Funções.FixString(Me.CodObjecto.Tag) & "') "
                    If FiltroTempo = "" Then
                        If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                            FiltroTempo = Funções.LoadString("F1534") & " " & CodObjecto.Text
                        Else
                            FiltroTempo = Funções.LoadString("F0061") & " " & CodObjecto.Text
                        End If
                    ElseIf Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroTempo &= System.Environment.NewLine & Funções.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        FiltroTempo &= System.Environment.NewLine & Funções.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                End If
                'Filtro Tempos Indisponibilidades
                If Me.Tag = "ObjectosInd" Then
                    'Condição e Filtro
                    Condição &= "AND (Indisponibilidades.CodObjeto = '" & Funções.FixString(Me.CodObjecto.Tag) & "') "
                    CondImprimir &= "AND ({Indisponibilidades.CodObjeto} = '" & Funções.FixString(Me.CodObjecto.Tag) & "') "
                    If FiltroTempo = "" Then
                        If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                            FiltroTempo = Funções.LoadString("F1534") & " " & CodObjecto.Text
                        Else
                            FiltroTempo = Funções.LoadString("F0061") & " " & CodObjecto.Text
                        End If
                    ElseIf Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                        FiltroTempo &= System.Environment.NewLine & Funções.LoadString("F1534") & " " & CodObjecto.Text
                    Else
                        FiltroTempo &= System.Environment.NewLine & Funções.LoadString("F0061") & " " & CodObjecto.Text
                    End If
                End If
            End If
        End If

        ' The description filter runs only while the field is enabled. ValidarTextoPesquisa
        ' prepares the text for the SQL LIKE, and ValidarTextoImpressão prepares it for the print
        ' LIKE.
        If DscObjecto.Enabled AndAlso DscObjecto.Text <> String.Empty And DscObjecto.Text <> "" Then
            'Determido Strings
            SubStrFilt = Funções.ValidarTextoImpressão(DscObjecto.Text)
            SubStrPesq = Funções.ValidarTextoPesquisa(DscObjecto.Text)
            If Me.Tag = "ObjectosReq" Then
                ' The SQL filter matches time records whose object code is among the objects whose
                ' description fits the pattern.
                SubStr = "SELECT CodObjeto FROM Objectos WHERE DscObjeto LIKE '" & Funções.FixString(SubStrPesq) & "' "
                Condição &= "AND (TempoReq.CodObjeto IN (" & SubStr & ")) "
            End If
            If Me.Tag = "ObjectosFunc" Then
                SubStr = "SELECT CodObjeto FROM Objectos WHERE DscObjeto LIKE '" & Funções.FixString(SubStrPesq) & "' "
                Condição &= "AND (TempoFunc.CodObjeto IN (" & SubStr & ")) "
            End If
            If Me.Tag = "ObjectosInd" Then
                SubStr = "SELECT CodObjeto FROM Objectos WHERE DscObjeto LIKE '" & Funções.FixString(SubStrPesq) & "' "
                Condição &= "AND (Indisponibilidades.CodObjeto IN (" & SubStr & ")) "
            End If

            ' The print filter tests {Objectos.DscObjeto} directly, so the report must include the
            ' Objectos table.
            CondImprimir &= "AND ({Objectos.DscObjeto} LIKE '" & Funções.FixString(SubStrFilt) & "') "
            If FiltroTempo = "" Then
                If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                    ' The summary shows the description as typed, not the pattern sent to the
                    ' database.
                    FiltroTempo = Funções.LoadString("F1531") & " " & DscObjecto.Text
                Else
                    FiltroTempo = Funções.LoadString("F0597") & " " & DscObjecto.Text
                End If
            ElseIf Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                FiltroTempo &= System.Environment.NewLine & Funções.LoadString("F1531") & " " & DscObjecto.Text
            Else
                FiltroTempo &= System.Environment.NewLine & Funções.LoadString("F0597") & " " & DscObjecto.Text
            End If
        End If

        'Ver se o Filtro para o Tempo foi Seleccionado
        If FiltroTempo = "" Then
            If Me.Tag = "ObjectosReq" Then FiltroTempo = Funções.LoadString("F1462")
            If Me.Tag = "ObjectosFunc" Then FiltroTempo = Funções.LoadString("F1463")
            If Me.Tag = "ObjectosInd" Then FiltroTempo = Funções.LoadString("F1464")
        End If

        'Procura Registos
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Public Sub SeleccionarObjecto()
        ' Uses the shared selection dialog in single-choice mode. It needs at least one selected
        ' item on OK, or SelectedItems(0) throws.
        With Principal.SelObjectos
            .MultiObjectos = False
            .ShowDialog()
            ' Processes pending messages after the selection dialog closes and before the object
            ' is loaded.
            Application.DoEvents()
            If .DialogResult = Windows.Forms.DialogResult.OK Then
                ' The first selected item's text becomes the code. CarregarObjecto then fills the
                ' display text and the colour.
                Me.CodObjecto.Tag = CType(.LVParam, System.Windows.Forms.ListView).SelectedItems(0).Text
                CarregarObjecto()
            End If
        End With
    End Sub
#End Region

End Class
