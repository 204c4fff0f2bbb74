' Lets the user filter article movements by date range and movement type, and turns the choices
' into three matching strings. Condição holds a SQL fragment, MovArtigo.CondImprimir holds the
' same filter in brace-field formula syntax, and MovArtigo.FiltroMovimentos holds readable text.
' Each fragment starts with "AND (" so it can be appended to an existing condition.
' ProcurarRegistos validates the dates first, then rebuilds all three strings from scratch and
' sets DialogResult to OK. Escape cancels instead, and LimparFiltro restores the defaults.
Imports System
Imports ObsaRen

Public Class ConjuntoMovArtigo

    Private Funções As New Functions
	Private Propriedades As New Properties
    ''' <summary>
    ''' Public so the caller can read the SQL fragment after the dialog returns OK; it is empty when
    ''' no filter applies.
    ''' </summary>
    Public Condição As String = String.Empty

    Private Sub ConjuntoMovArtigo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If (e.KeyCode = Keys.Escape) Then
            ' Setting DialogResult closes the form when it is shown modally, and leaves all three
            ' filter strings as they were.
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub ConjuntoMovArtigo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Produto is copied from Principal into both helpers before any LoadString call below.
        Funções.Produto = Principal.Produto
		Propriedades.Produto = Principal.Produto

        With Funções
            Me.Icon = ObsaRen.Win32.IconDoBitmap(My.Resources.Filtro)
            Me.Text = .LoadString("F2136")

            Limpar.Text = .LoadString("F0002")
            Procurar.Text = .LoadString("F0003")

            LBData.Text = .LoadString("F2137") & ":"
            LBDE.Text = .LoadString("F0006") & ":"
            LBA.Text = .LoadString("F0007") & ":"

            GBMovimentos.Text = .LoadString("F2138")
            CBEntradas.Text = .LoadString("F1971")
            CBDevFornecedores.Text = .LoadString("F2139")
            CBSaidas.Text = .LoadString("F1985")
            CBDevArmazem.Text = .LoadString("F2140")
            CBInventarios.Text = .LoadString("F2040")
            CBTransferencias.Text = .LoadString("F2039")
        End With
    End Sub

    ''' <summary>
    ''' Pressing Enter in any of the six movement-type checkboxes runs the same search as the
    ''' Procurar button.
    ''' </summary>
    Private Sub CBEntradas_KeyDown(sender As Object, e As KeyEventArgs) Handles CBEntradas.KeyDown, CBSaidas.KeyDown, CBTransferencias.KeyDown, CBDevArmazem.KeyDown, CBInventarios.KeyDown, CBDevFornecedores.KeyDown
        If e.KeyCode = Keys.Enter Then ProcurarRegistos()
    End Sub

    ''' <summary>
    ''' Pressing Enter in either date field also runs the search.
    ''' </summary>
    Private Sub DataInicio_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataInicio.KeyDown, DataFim.KeyDown
        If (e.KeyCode = Keys.Enter) Then ProcurarRegistos()
    End Sub

    Private Sub Limpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Limpar.Click
        LimparFiltro()
    End Sub

    Private Sub Procurar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Procurar.Click
        ProcurarRegistos()
    End Sub

    Public Sub LimparFiltro()

        ' Produto is copied again, so the helpers follow Principal's current value even after the
        ' form has loaded.
        Funções.Produto = Principal.Produto
        Propriedades.Produto = Principal.Produto

        DataInicio.DateValue = ""
        DataFim.DateValue = ""

        ' With all six boxes checked, the mixed-state test in ProcurarRegistos is false, so no
        ' movement-type clause is produced.
        CBEntradas.Checked = True
        CBDevFornecedores.Checked = True
        CBSaidas.Checked = True
        CBDevArmazem.Checked = True
        CBInventarios.Checked = True
        CBTransferencias.Checked = True
    End Sub

    Public Sub ProcurarRegistos()
        Dim SQL As String = String.Empty
        Dim Condções As String = String.Empty

        ' A non-empty value that is not a date shows a message and returns without setting
        ' DialogResult, so the dialog stays open. An empty value counts as "no lower bound".
        If (Not String.IsNullOrEmpty(DataInicio.DateValue) And Not IsDate(DataInicio.DateValue)) Then
            MsgBox(Funções.LoadString("F0019"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataInicio.Focus()
            Return
        End If

        If (Not String.IsNullOrEmpty(DataFim.DateValue) And Not IsDate(DataFim.DateValue)) Then
            MsgBox(Funções.LoadString("F0021"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
            Return
        End If

        ' This check runs only after both dates have passed validation, so CDate cannot fail here.
        ' A start date later than the end date is rejected and focus moves to the end field.
        If (Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso CDate(DataInicio.DateValue) > CDate(DataFim.DateValue)) Then
            MsgBox(Funções.LoadString("F0022"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            DataFim.Focus()
            Return
        End If

        ' The shared strings are cleared before rebuilding, so a repeated search never piles on
        ' clauses from an earlier one.
        Condição = ""
        MovArtigo.CondImprimir = ""
        MovArtigo.FiltroMovimentos = ""

        If (Not String.IsNullOrEmpty(DataInicio.DateValue)) Then
            Condição = Condição & "AND (Movimentos.DatMovMto >= " & Funções.FData(DataInicio.DateValue) & ") "
            ' The formula version wraps the field name in braces and formats the date with
            ' FImpData rather than FData. The readable text gets a label and the raw date instead.
            MovArtigo.CondImprimir = MovArtigo.CondImprimir & "AND ({Movimentos.DatMovMto} >= " & Funções.FImpData(DataInicio.DateValue) & ") "
            MovArtigo.FiltroMovimentos = Funções.LoadString("F0023") & " " & DataInicio.DateValue & " "
        End If

        If (Not String.IsNullOrEmpty(DataFim.DateValue)) Then

            If String.IsNullOrEmpty(Condição) Then
                ' The end date goes through DiaCompleto before it is formatted; the start date
                ' does not. This branch starts the strings fresh because no start date was given.
                Condição = "AND (Movimentos.DatMovMto <= " & Funções.FData(CStr(Funções.DiaCompleto(DataFim.DateValue))) & ") "
                MovArtigo.CondImprimir = "AND ({Movimentos.DatMovMto} <= " & Funções.FImpData(CStr(Funções.DiaCompleto(DataFim.DateValue))) & ") "
                MovArtigo.FiltroMovimentos = Funções.LoadString("F0024") & " " & DataFim.DateValue & " "
            Else
                Condição = Condição & "AND (Movimentos.DatMovMto <= " & Funções.FData(CStr(Funções.DiaCompleto(DataFim.DateValue))) & ") "
                MovArtigo.CondImprimir = MovArtigo.CondImprimir & "AND ({Movimentos.DatMovMto} <= " & Funções.FImpData(CStr(Funções.DiaCompleto(DataFim.DateValue))) & ") "
                ' When both dates are set, the readable text joins the second date using the F0025
                ' label rather than F0024.
                MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Funções.LoadString("F0025") & " " & DataFim.DateValue & " "
            End If

        End If

        ' This is true only when the six checkboxes are not all in the same state. When all are
        ' checked, or all are unchecked, no type clause is added and every movement type passes.
        If Not CBEntradas.Checked = CBDevFornecedores.Checked Or Not CBDevFornecedores.Checked = CBSaidas.Checked Or Not CBSaidas.Checked = CBDevArmazem.Checked Or Not CBDevArmazem.Checked = CBInventarios.Checked Or Not CBInventarios.Checked = CBTransferencias.Checked Then

            If String.IsNullOrEmpty(Condição) Then
                Condição = "AND ("
                MovArtigo.CondImprimir = "AND ("
                ' The readable list starts with the group heading. When date text already exists,
                ' a line break separates the two parts.
                MovArtigo.FiltroMovimentos = Funções.LoadString("F2138") & ":"
            Else
                Condição = Condição & "AND ("
                MovArtigo.CondImprimir = MovArtigo.CondImprimir & "AND ("
                MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F2138") & ":"
            End If
            If CBEntradas.Checked Then
                ' Each type matches both the upper- and lower-case code letter.
                Condição = Condição & "Movimentos.CodMovMto = 'E' OR Movimentos.CodMovMto = 'e' "
                MovArtigo.CondImprimir = MovArtigo.CondImprimir & "{Movimentos.CodMovMto} = 'E' OR {Movimentos.CodMovMto} = 'e' "
                MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F1971")
            End If
            If CBDevFornecedores.Checked Then
                ' A leading OR is added only if an earlier box in the fixed order is checked, so
                ' the first term in the group never starts with OR. For example, with only Saídas
                ' and Inventários checked, the result is "AND (Movimentos.CodMovMto = 'S' OR ...
                ' 's' OR Movimentos.CodMovMto = 'I' OR ... 'i' ) ".
                If CBEntradas.Checked Then
                    Condição = Condição & "OR Movimentos.CodMovMto = 'F' OR Movimentos.CodMovMto = 'f' "
                    MovArtigo.CondImprimir = MovArtigo.CondImprimir & "OR {Movimentos.CodMovMto} = 'F' OR {Movimentos.CodMovMto} = 'f' "
                    MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F2139")
                Else
                    Condição = Condição & "Movimentos.CodMovMto = 'F' OR Movimentos.CodMovMto = 'f' "
                    MovArtigo.CondImprimir = MovArtigo.CondImprimir & "{Movimentos.CodMovMto} = 'F' OR {Movimentos.CodMovMto} = 'f' "
                    MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F2139")
                End If

            End If
            If CBSaidas.Checked Then
                If CBEntradas.Checked Or CBDevFornecedores.Checked Then
                    Condição = Condição & "OR Movimentos.CodMovMto = 'S' OR Movimentos.CodMovMto = 's' "
                    MovArtigo.CondImprimir = MovArtigo.CondImprimir & "OR {Movimentos.CodMovMto} = 'S' OR {Movimentos.CodMovMto} = 's' "
                    MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F1985")
                Else
                    Condição = Condição & "Movimentos.CodMovMto = 'S' OR Movimentos.CodMovMto = 's' "
                    MovArtigo.CondImprimir = MovArtigo.CondImprimir & "{Movimentos.CodMovMto} = 'S' OR {Movimentos.CodMovMto} = 's' "
                    MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F1985")
                End If

            End If

            If CBDevArmazem.Checked Then
                ' Same OR-prefix rule as above. The test checks every box that comes earlier in
                ' the order.
                If CBEntradas.Checked Or CBDevFornecedores.Checked Or CBSaidas.Checked Then
                    Condição = Condição & "OR Movimentos.CodMovMto = 'A' OR Movimentos.CodMovMto = 'a' "
                    MovArtigo.CondImprimir = MovArtigo.CondImprimir & "OR {Movimentos.CodMovMto} = 'A' OR {Movimentos.CodMovMto} = 'a' "
                    MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F2140")
                Else
                    Condição = Condição & "Movimentos.CodMovMto = 'A' OR Movimentos.CodMovMto = 'a' "
                    MovArtigo.CondImprimir = MovArtigo.CondImprimir & "{Movimentos.CodMovMto} = 'A' OR {Movimentos.CodMovMto} = 'a' "
                    MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F2140")
                End If

            End If

            If CBInventarios.Checked Then
                If CBEntradas.Checked Or CBDevFornecedores.Checked Or CBSaidas.Checked Or CBDevArmazem.Checked Then
                    Condição = Condição & "OR Movimentos.CodMovMto = 'I' OR Movimentos.CodMovMto = 'i' "
                    MovArtigo.CondImprimir = MovArtigo.CondImprimir & "OR {Movimentos.CodMovMto} = 'I' OR {Movimentos.CodMovMto} = 'i' "
                    MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F2040")
                Else
                    Condição = Condição & "Movimentos.CodMovMto = 'I' OR Movimentos.CodMovMto = 'i' "
                    MovArtigo.CondImprimir = MovArtigo.CondImprimir & "{Movimentos.CodMovMto} = 'I' OR {Movimentos.CodMovMto} = 'i' "
                    MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F2040")
                End If

            End If

            If CBTransferencias.Checked Then
                ' Transferências comes last, so its test lists all five earlier boxes.
                If CBEntradas.Checked Or CBDevFornecedores.Checked Or CBSaidas.Checked Or CBDevArmazem.Checked Or CBInventarios.Checked Then
                    Condição = Condição & "OR Movimentos.CodMovMto = 'T' OR Movimentos.CodMovMto = 't' "
                    MovArtigo.CondImprimir = MovArtigo.CondImprimir & "OR {Movimentos.CodMovMto} = 'T' OR {Movimentos.CodMovMto} = 't' "
                    MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F2039")
                Else
                    Condição = Condição & "Movimentos.CodMovMto = 'T' OR Movimentos.CodMovMto = 't' "
                    MovArtigo.CondImprimir = MovArtigo.CondImprimir & "{Movimentos.CodMovMto} = 'T' OR {Movimentos.CodMovMto} = 't' "
                    MovArtigo.FiltroMovimentos = MovArtigo.FiltroMovimentos & Environment.NewLine & Funções.LoadString("F2039")
                End If

            End If

            ' Only the SQL and formula strings get a closing parenthesis; the readable text was
            ' never opened with one. The group can't be empty, because the mixed-state test
            ' guarantees at least one box is checked.
            Condição = Condição & ") "
            MovArtigo.CondImprimir = MovArtigo.CondImprimir & ") "

        End If

        'se não adiciona a condição do check relativamente aos tipo de movimentos
        Me.DialogResult = DialogResult.OK

    End Sub
End Class
