' Turns the filter controls of a materials search dialog into three parallel outputs. The form's
' Tag picks one of two modes, "Armazem" or "MestreArtigos". The outputs are a SQL WHERE fragment
' in Condicao, a Crystal Reports selection formula using {Table.Field} syntax, and a readable
' summary backed by paired key and value lists. ProcurarRegistos first checks the date ranges,
' then clears the current mode's outputs, then adds one clause per filled control in a fixed
' order. At the end it copies Condicao into the mode's stored condition and sets DialogResult to
' OK. Boolean literals follow Propriedades.MotorBD: True for JET, 1 for SQL.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports System.Windows.Forms.DataVisualization.Charting
Imports Timer = System.Windows.Forms.Timer
Imports System.Threading
Imports Queue = System.Collections.Queue

Partial Public Class ConjuntoMateriais
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds every filter output in one pass. All date checks come first and each failure returns
    ''' early. The outputs are only cleared after every check passes, so a rejected search leaves
    ''' the previous Condicao, print condition and summary untouched. DialogResult is set only on
    ''' the last line, so an early Exit Sub never reports OK. Clauses are appended in the order the
    ''' blocks appear. Reordering them changes which clause gets "WHERE" and which lines appear
    ''' first in the summary, but not which rows match.
    ''' </summary>
    Sub ProcurarRegistos()

        ' A disabled picker is skipped completely, and an empty DateValue is allowed because an
        ' empty bound means that side of the range is open. Only a non-empty value that IsDate
        ' rejects stops the search. Focus then returns to the offending picker so it can be
        ' corrected.
        If DataDeComMovimentos.Enabled = True Then
            If DataDeComMovimentos.DateValue <> "" Then
                If Not IsDate(DataDeComMovimentos.DateValue) Then
                    MsgBox(LoadString("F0019"), vbExclamation, LoadString("F0020"))
                    DataDeComMovimentos.Focus()
                    Exit Sub
                End If
            End If
        End If
        ' Same rule as the lower bound, but with a different message key so the user can tell
        ' which end of the range is wrong. Both checks share the title key F0020.
        If DataAComMovimentos.Enabled = True Then
            If DataAComMovimentos.DateValue <> "" Then
                If Not IsDate(DataAComMovimentos.DateValue) Then
                    MsgBox(LoadString("F0021"), vbExclamation, LoadString("F0020"))
                    DataAComMovimentos.Focus()
                    Exit Sub
                End If
            End If
        End If
        ' The order check runs only when the "with movements" option is checked and both bounds
        ' are filled; one open bound can never be out of order. Example: from 10/05 and to 01/05
        ' gives CDate(from) > CDate(to), so the message is shown and focus goes to the upper-bound
        ' picker. Equal dates pass, which allows a single-day range.
        If CBComMovimentos.Checked = True Then
            If DataDeComMovimentos.DateValue <> "" And DataAComMovimentos.DateValue <> "" Then
                If CDate(DataDeComMovimentos.DateValue) > CDate(DataAComMovimentos.DateValue) Then
                    MsgBox(LoadString("F0022"), vbExclamation, LoadString("F0020"))
                    DataAComMovimentos.Focus()
                    Exit Sub
                End If
            End If
        End If

        ' The "without movements" pickers are validated separately from the "with movements" pair,
        ' using the same message keys. Each pair can hold its own range independently.
        If DataDeSemMovimentos.Enabled = True Then
            If DataDeSemMovimentos.DateValue <> "" Then
                If Not IsDate(DataDeSemMovimentos.DateValue) Then
                    MsgBox(LoadString("F0019"), vbExclamation, LoadString("F0020"))
                    DataDeSemMovimentos.Focus()
                    Exit Sub
                End If
            End If
        End If
        If DataASemMovimentos.Enabled = True Then
            If DataASemMovimentos.DateValue <> "" Then
                If Not IsDate(DataASemMovimentos.DateValue) Then
                    MsgBox(LoadString("F0021"), vbExclamation, LoadString("F0020"))
                    DataASemMovimentos.Focus()
                    Exit Sub
                End If
            End If
        End If
        ' Same ordering rule as the movements range above, applied only when CBSemMovimentos is
        ' checked and both of its bounds are non-empty.
        If CBSemMovimentos.Checked = True Then
            If DataDeSemMovimentos.DateValue <> "" And DataASemMovimentos.DateValue <> "" Then
                If CDate(DataDeSemMovimentos.DateValue) > CDate(DataASemMovimentos.DateValue) Then
                    MsgBox(LoadString("F0022"), vbExclamation, LoadString("F0020"))
                    DataASemMovimentos.Focus()
                    Exit Sub
                End If
            End If
        End If

        ' Condicao is shared by both modes and is rebuilt from empty on every search. The first
        ' clause appended below therefore gets the "WHERE " prefix from the IIf tests.
        Condicao = ""

        ' Resets only the outputs of the active mode, so the other mode's saved condition and
        ' summary survive. The Param and Valor lists are cleared together because every later step
        ' adds to them in pairs. Each index in one list must keep matching the same index in the
        ' other.
        If Me.Tag = "Armazem" Then
            CondiçãoImpMateriaisArmazem = ""
            FMateriaisArmazemParam.Clear()
            FMateriaisArmazemValor.Clear()
            FMateriaisArmazem = ""
        ElseIf Me.Tag = "MestreArtigos" Then
            ' Same reset as the Armazem branch, but for the master-article outputs.
            CondiçãoImpMateriaisMestreArtigos = ""
            FMateriaisMestreArtigosParam.Clear()
            FMateriaisMestreArtigosValor.Clear()
            FMateriaisMestreArtigos = ""
        End If

        ' Tag holds the code actually used in the queries, while Text is what the box shows. Tag
        ' is copied from Text only when Tag is empty, and it is cleared when Text is emptied.
        ' Example: Tag "" and Text "A1" gives Tag "A1". Tag "X" and Text "Y" keeps Tag "X", so the
        ' query filters on X while the summary shows Y.
        If String.IsNullOrEmpty(CodClasse.Tag) And Not String.IsNullOrEmpty(CodClasse.Text) Then
            CodClasse.Tag = CodClasse.Text
        ElseIf String.IsNullOrEmpty(CodClasse.Text) Then
            CodClasse.Tag = CodClasse.Text
        End If
        ' Class is the first possible clause, so it is written with "WHERE " directly instead of
        ' the IIf test the later blocks use. The print formula never gets a WHERE keyword, because
        ' the report selection formula is a bare boolean expression.
        If CodClasse.Tag <> "" Then
            Condicao = "WHERE MestreArtigos.CodClasse = '" & FixString(CodClasse.Tag) & "' "
            ' The summary's first line is written without a newline. Param receives the resource
            ' key rather than its loaded text, while FMateriais receives the text already resolved
            ' through LoadString.
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = "{MestreArtigos.CodClasse} = '" & FixString(CodClasse.Tag) & "' "
                FMateriaisArmazemParam.Add("F0168")
                FMateriaisArmazemValor.Add(CodClasse.Text)
                FMateriaisArmazem = LoadString("F0168") & " " & CodClasse.Text
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = "{MestreArtigos.CodClasse} = '" & FixString(CodClasse.Tag) & "' "
                FMateriaisMestreArtigosParam.Add("F0168")
                FMateriaisMestreArtigosValor.Add(CodClasse.Text)
                FMateriaisMestreArtigos = LoadString("F0168") & " " & CodClasse.Text
            End If
        End If

        ' Same Tag and Text rule as the class box: an existing Tag is kept while Text is
        ' non-empty, and both become empty together.
        If String.IsNullOrEmpty(CodFamilia.Tag) And Not String.IsNullOrEmpty(CodFamilia.Text) Then
            CodFamilia.Tag = CodFamilia.Text
        ElseIf String.IsNullOrEmpty(CodFamilia.Text) Then
            CodFamilia.Tag = CodFamilia.Text
        End If
        If CodFamilia.Tag <> "" Then
            ' The IIf picks "WHERE " only while Condicao is still empty. Example: class A and
            ' family B give "WHERE MestreArtigos.CodClasse = 'A' AND MestreArtigos.CodFamLia = 'B'
            ' ". Each fragment ends with a space so the next keyword never runs into the previous
            ' value.
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CodFamLia = '" & FixString(CodFamilia.Tag) & "' "
            If Me.Tag = "Armazem" Then
                ' The print formula uses "AND " as its only joiner and an empty prefix for its
                ' first term. The summary separates entries with Environment.NewLine, so each
                ' filter appears on its own line.
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CodFamLia} = '" & FixString(CodFamilia.Tag) & "' "
                FMateriaisArmazemParam.Add("F0169")
                FMateriaisArmazemValor.Add(CodFamilia.Text)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0169") & " " & CodFamilia.Text
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CodFamLia} = '" & FixString(CodFamilia.Tag) & "' "
                FMateriaisMestreArtigosParam.Add("F0169")
                FMateriaisMestreArtigosValor.Add(CodFamilia.Text)
                FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0169") & " " & CodFamilia.Text
            End If
        End If

        ' Subfamily follows the same Tag and Text rule and the same three-way append as class and
        ' family.
        If String.IsNullOrEmpty(CodSubFamilia.Tag) And Not String.IsNullOrEmpty(CodSubFamilia.Text) Then
            CodSubFamilia.Tag = CodSubFamilia.Text
        ElseIf String.IsNullOrEmpty(CodSubFamilia.Text) Then
            CodSubFamilia.Tag = CodSubFamilia.Text
        End If
        If CodSubFamilia.Tag <> "" Then
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CodSubFml = '" & FixString(CodSubFamilia.Tag) & "' "
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CodSubFml} = '" & FixString(CodSubFamilia.Tag) & "' "
                FMateriaisArmazemParam.Add("F0170")
                FMateriaisArmazemValor.Add(CodSubFamilia.Text)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0170") & " " & CodSubFamilia.Text
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CodSubFml} = '" & FixString(CodSubFamilia.Tag) & "' "
                FMateriaisMestreArtigosParam.Add("F0170")
                FMateriaisMestreArtigosValor.Add(CodSubFamilia.Text)
                FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0170") & " " & CodSubFamilia.Text
            End If
        End If

        ' The article code is matched against Artigos in warehouse mode and against MestreArtigos
        ' in master mode. Each mode's SQL is therefore built around a different table for this
        ' column.
        If CodArtigo.Text <> "" Then
            ' Each target gets its own transformed copy. ValidarTextoPesquisa's result goes into
            ' the SQL LIKE and ValidarTextoImpressão's into the report formula. The raw text is
            ' what the Valor list and the summary keep.
            Dim FormatoTextoImp As String = ValidarTextoImpressão(CodArtigo.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(CodArtigo.Text)
            If Me.Tag = "Armazem" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{Artigos.CodArtigo} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisArmazemParam.Add("F0171")
                FMateriaisArmazemValor.Add(CodArtigo.Text)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0171") & " " & CodArtigo.Text
            ElseIf Me.Tag = "MestreArtigos" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CodArtigo LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CodArtigo} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisMestreArtigosParam.Add("F0171")
                FMateriaisMestreArtigosValor.Add(CodArtigo.Text)
                FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0171") & " " & CodArtigo.Text
            End If
        End If

        ' Unlike the article code, the structured code is always matched on
        ' MestreArtigos.CodArtMww in both modes. Only the output lists it writes to differ.
        If CodEstruturado.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(CodEstruturado.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(CodEstruturado.Text)
            If Me.Tag = "Armazem" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CodArtMww LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CodArtMww} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisArmazemParam.Add("F2021")
                FMateriaisArmazemValor.Add(CodEstruturado.Text)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F2021") & " " & CodEstruturado.Text
            ElseIf Me.Tag = "MestreArtigos" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CodArtMww LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CodArtMww} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisMestreArtigosParam.Add("F2021")
                FMateriaisMestreArtigosValor.Add(CodEstruturado.Text)
                FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F2021") & " " & CodEstruturado.Text
            End If
        End If

        ' Manufacturer code uses the same LIKE pattern handling and the same column in both modes.
        If CodFabricante.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(CodFabricante.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(CodFabricante.Text)
            If Me.Tag = "Armazem" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CodFabArt LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CodFabArt} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisArmazemParam.Add("F0172")
                FMateriaisArmazemValor.Add(CodFabricante.Text)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0172") & " " & CodFabricante.Text
            ElseIf Me.Tag = "MestreArtigos" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CodFabArt LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CodFabArt} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisMestreArtigosParam.Add("F0172")
                FMateriaisMestreArtigosValor.Add(CodFabricante.Text)
                FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0172") & " " & CodFabricante.Text
            End If
        End If

        ' The external code is stored untransformed in the Valor list, as with every text filter
        ' here. Only the query strings see the transformed patterns.
        If CodExterno.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(CodExterno.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(CodExterno.Text)
            If Me.Tag = "Armazem" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CodExtArt LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CodExtArt} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisArmazemParam.Add("F2022")
                FMateriaisArmazemValor.Add(CodExterno.Text)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F2022") & " " & CodExterno.Text
            ElseIf Me.Tag = "MestreArtigos" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CodExtArt LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CodExtArt} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisMestreArtigosParam.Add("F2022")
                FMateriaisMestreArtigosValor.Add(CodExterno.Text)
                FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F2022") & " " & CodExterno.Text
            End If
        End If

        ' Description filter. Same LIKE handling on MestreArtigos.DscArtigo in both modes.
        If DscArtigo.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(DscArtigo.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(DscArtigo.Text)
            If Me.Tag = "Armazem" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.DscArtigo LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.DscArtigo} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisArmazemParam.Add("F0174")
                FMateriaisArmazemValor.Add(DscArtigo.Text)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0174") & " " & DscArtigo.Text
            ElseIf Me.Tag = "MestreArtigos" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.DscArtigo LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.DscArtigo} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisMestreArtigosParam.Add("F0174")
                FMateriaisMestreArtigosValor.Add(DscArtigo.Text)
                FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0174") & " " & DscArtigo.Text
            End If
        End If

        ' Unit filter, matched on MestreArtigos.UndArtigo with the same paired outputs.
        If UndArtigo.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(UndArtigo.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(UndArtigo.Text)
            If Me.Tag = "Armazem" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.UndArtigo LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.UndArtigo} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisArmazemParam.Add("F0173")
                FMateriaisArmazemValor.Add(UndArtigo.Text)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0173") & " " & UndArtigo.Text
            ElseIf Me.Tag = "MestreArtigos" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.UndArtigo LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.UndArtigo} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisMestreArtigosParam.Add("F0173")
                FMateriaisMestreArtigosValor.Add(UndArtigo.Text)
                FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0173") & " " & UndArtigo.Text
            End If
        End If

        ' The location lives on Artigos, so in master mode this box is ignored entirely, with no
        ' clause and no summary line. The transformed strings are computed inside the Armazem
        ' branch for the same reason.
        If Localizacao.Text <> "" Then
            If Me.Tag = "Armazem" Then
                Dim FormatoTextoImp As String = ValidarTextoImpressão(Localizacao.Text)
                Dim FormatoTextoBD As String = ValidarTextoPesquisa(Localizacao.Text)
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.LocLzcArt LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{Artigos.LocLzcArt} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisArmazemParam.Add("F2143")
                FMateriaisArmazemValor.Add(Localizacao.Text)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F2143") & " " & Localizacao.Text
            End If
        End If

        ' In warehouse mode a match in either the warehouse row or the master row is enough. The
        ' OR pair is wrapped in parentheses so it stays one term when ANDed with the other
        ' clauses. Master mode checks only MestreArtigos.EspCmpArt.
        If EspCmpCompra.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(EspCmpCompra.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(EspCmpCompra.Text)
            If Me.Tag = "Armazem" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "(Artigos.EspCmpArt LIKE '" & FixString(FormatoTextoBD) & "' OR MestreArtigos.EspCmpArt LIKE '" & FixString(FormatoTextoBD) & "') "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "({Artigos.EspCmpArt} LIKE '" & FixString(FormatoTextoImp) & "' OR {MestreArtigos.EspCmpArt} LIKE '" & FixString(FormatoTextoImp) & "') "
                FMateriaisArmazemParam.Add("F3663")
                FMateriaisArmazemValor.Add(EspCmpCompra.Text)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F3663") & " " & EspCmpCompra.Text
            ElseIf Me.Tag = "MestreArtigos" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.EspCmpArt LIKE '" & FixString(FormatoTextoBD) & "' "
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.EspCmpArt} LIKE '" & FixString(FormatoTextoImp) & "' "
                FMateriaisMestreArtigosParam.Add("F3663")
                FMateriaisMestreArtigosValor.Add(EspCmpCompra.Text)
                FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F3663") & " " & EspCmpCompra.Text
            End If
        End If

        ' The applied-objects filter only runs when CBObjectos is checked. An empty object code is
        ' still a valid state and gives a different clause and summary key below.
        If CBObjectos.Checked = True Then

            ' CarregarObjecto runs only when Tag is taken from Text or cleared. A Tag already set
            ' while Text is non-empty is kept as is, and no reload happens.
            If String.IsNullOrEmpty(CodObjecto.Tag) And Not String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text

                CarregarObjecto()

            ElseIf String.IsNullOrEmpty(CodObjecto.Text) Then
                CodObjecto.Tag = CodObjecto.Text

                CarregarObjecto()

            End If

            ' The SQL depends on ModoVisualizacaoArtigosTV. "ArtigosObjeto" compares
            ' Auxpeca.CodObjeto directly, so the base query must include Auxpeca. "NormaMateriais"
            ' uses a subquery instead. Any other mode value adds no SQL clause, although the print
            ' formula and summary are still written below.
            If ModoVisualizacaoArtigosTV = "ArtigosObjeto" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Auxpeca.CodObjeto = '" & FixString(CodObjecto.Tag) & "' "
            ElseIf ModoVisualizacaoArtigosTV = "NormaMateriais" Then
                ' With object code "OBJ1" this produces "MestreArtigos.CodArtigo IN (SELECT
                ' CodArtigo FROM Auxpeca WHERE CodObjeto = 'OBJ1' GROUP BY CodArtigo)". With an
                ' empty Tag the inner WHERE is dropped, so any article used by any object matches.
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CodArtigo IN (SELECT CodArtigo FROM Auxpeca " & IIf(CodObjecto.Tag <> "", "WHERE CodObjeto = '" & FixString(CodObjecto.Tag) & "' ", "") & "GROUP BY CodArtigo) "
            End If

            ' The report clause comes from ProcurarObjectosAplicados rather than from Tag
            ' directly. The SQL and the print formula for this filter are built by different code.
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & ProcurarObjectosAplicados()
                ' The summary key depends on two things: Produto ("AWW" or "AWWE" against anything
                ' else) and whether an object code is set. That gives four possible keys. The same
                ' key goes to Param and, through LoadString, to the summary text.
                If Produto = "AWW" Or Produto = "AWWE" Then
                    FMateriaisArmazemParam.Add(IIf(Not String.IsNullOrEmpty(CodObjecto.Tag), "F1534", "F4456"))
                    FMateriaisArmazemValor.Add(CodObjecto.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString(IIf(Not String.IsNullOrEmpty(CodObjecto.Tag), "F1534", "F4456")) & " " & CodObjecto.Text
                Else
                    FMateriaisArmazemParam.Add(IIf(Not String.IsNullOrEmpty(CodObjecto.Tag), "F0061", "F4455"))
                    FMateriaisArmazemValor.Add(CodObjecto.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString(IIf(Not String.IsNullOrEmpty(CodObjecto.Tag), "F0061", "F4455")) & " " & CodObjecto.Text
                End If
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & ProcurarObjectosAplicados()
                If Produto = "AWW" Or Produto = "AWWE" Then
                    FMateriaisMestreArtigosParam.Add(IIf(Not String.IsNullOrEmpty(CodObjecto.Tag), "F1534", "F4456"))
                    FMateriaisMestreArtigosValor.Add(CodObjecto.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString(IIf(Not String.IsNullOrEmpty(CodObjecto.Tag), "F1534", "F4456")) & " " & CodObjecto.Text
                Else
                    FMateriaisMestreArtigosParam.Add(IIf(Not String.IsNullOrEmpty(CodObjecto.Tag), "F0061", "F4455"))
                    FMateriaisMestreArtigosValor.Add(CodObjecto.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString(IIf(Not String.IsNullOrEmpty(CodObjecto.Tag), "F0061", "F4455")) & " " & CodObjecto.Text
                End If
            End If

        End If

        ' Checking the box restricts master articles to inactive ones. The SQL literal follows
        ' MotorBD. The report formula adds an explicit IsNull guard before comparing to True.
        If CBArtigosInactivosMestre.Checked = True And Me.Tag = "MestreArtigos" Then

            If Propriedades.MotorBD = "JET" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.FlgArtIna = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.FlgArtIna = 1 "
            End If
            CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "(Not IsNUll({MestreArtigos.FlgArtIna}) AND {MestreArtigos.FlgArtIna} = True) "
            FMateriaisMestreArtigosParam.Add("F3062")
            FMateriaisMestreArtigosValor.Add("")
            FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F3062")
        ElseIf CBArtigosInactivosMestre.Checked = False And Me.Tag = "MestreArtigos" Then
            ' When unchecked, inactive articles are excluded and NULL counts as active, but no
            ' summary line is written. In master mode one of these two branches always appends a
            ' print clause, so the print condition is never empty after this block.
            If Propriedades.MotorBD = "JET" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "(MestreArtigos.FlgArtIna IS NULL OR MestreArtigos.FlgArtIna = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "(MestreArtigos.FlgArtIna IS NULL OR MestreArtigos.FlgArtIna = 0) "
            End If
            CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "(IsNUll({MestreArtigos.FlgArtIna}) OR {MestreArtigos.FlgArtIna} = False) "
        End If

        ' Characteristic filters add their SQL clause before checking the mode, so Condicao gets
        ' it whatever Tag holds. Only the print formula and summary are mode-specific.
        If Car01.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(Car01.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(Car01.Text)
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CarArt01_ LIKE '" & FixString(FormatoTextoBD) & "' "
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CarArt01_} LIKE '" & FixString(FormatoTextoImp) & "' "
                ' When the characteristic's caption label has text, the Param entry combines that
                ' label and the key F0635, separated by a newline. Whatever reads the Param list
                ' must split on Environment.NewLine and resolve only the key parts.
                If Not String.IsNullOrEmpty(LBCar01.Text) Then
                    FMateriaisArmazemParam.Add(LBCar01.Text & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car01.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LBCar01.Text & " " & LoadString("F0635") & " " & Car01.Text
                Else
                    ' Without a caption, the entry becomes three newline-separated parts: key
                    ' F0636, the literal " 01 " and key F0635. In the summary string both keys are
                    ' resolved, giving "<F0636 text> 01 <F0635 text> <value>".
                    FMateriaisArmazemParam.Add("F0636" & Environment.NewLine & " 01 " & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car01.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0636") & " 01 " & LoadString("F0635") & " " & Car01.Text
                End If
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CarArt01_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar01.Text) Then
                    FMateriaisMestreArtigosParam.Add(LBCar01.Text & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car01.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LBCar01.Text & " " & LoadString("F0635") & " " & Car01.Text
                Else
                    FMateriaisMestreArtigosParam.Add("F0636" & Environment.NewLine & " 01 " & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car01.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0636") & " 01 " & LoadString("F0635") & " " & Car01.Text
                End If
            End If
        End If
        ' Characteristics 02 to 10 repeat the 01 block exactly, changing only the column suffix
        ' (CarArt02_ and so on), the label control and the number literal in the fallback entry.
        If Car02.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(Car02.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(Car02.Text)
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CarArt02_ LIKE '" & FixString(FormatoTextoBD) & "' "
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CarArt02_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar02.Text) Then
                    FMateriaisArmazemParam.Add(LBCar02.Text & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car02.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LBCar02.Text & " " & LoadString("F0635") & " " & Car02.Text
                Else
                    FMateriaisArmazemParam.Add("F0636" & Environment.NewLine & " 02 " & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car02.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0636") & " 02 " & LoadString("F0635") & " " & Car02.Text
                End If
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CarArt02_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar02.Text) Then
                    FMateriaisMestreArtigosParam.Add(LBCar02.Text & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car02.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LBCar02.Text & " " & LoadString("F0635") & " " & Car02.Text
                Else
                    FMateriaisMestreArtigosParam.Add("F0636" & Environment.NewLine & " 02 " & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car02.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0636") & " 02 " & LoadString("F0635") & " " & Car02.Text
                End If
            End If
        End If
        ' Characteristic 03, same handling as 01.
        If Car03.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(Car03.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(Car03.Text)
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CarArt03_ LIKE '" & FixString(FormatoTextoBD) & "' "
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CarArt03_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar03.Text) Then
                    FMateriaisArmazemParam.Add(LBCar03.Text & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car03.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LBCar03.Text & " " & LoadString("F0635") & " " & Car03.Text
                Else
                    FMateriaisArmazemParam.Add("F0636" & Environment.NewLine & " 03 " & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car03.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0636") & " 03 " & LoadString("F0635") & " " & Car03.Text
                End If
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CarArt03_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar03.Text) Then
                    FMateriaisMestreArtigosParam.Add(LBCar03.Text & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car03.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LBCar03.Text & " " & LoadString("F0635") & " " & Car03.Text
                Else
                    FMateriaisMestreArtigosParam.Add("F0636" & Environment.NewLine & " 03 " & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car03.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0636") & " 03 " & LoadString("F0635") & " " & Car03.Text
                End If
            End If
        End If
        ' Characteristic 04, same handling as 01.
        If Car04.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(Car04.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(Car04.Text)
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CarArt04_ LIKE '" & FixString(FormatoTextoBD) & "' "
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CarArt04_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar04.Text) Then
                    FMateriaisArmazemParam.Add(LBCar04.Text & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car04.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LBCar04.Text & " " & LoadString("F0635") & " " & Car04.Text
                Else
                    FMateriaisArmazemParam.Add("F0636" & Environment.NewLine & " 04 " & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car04.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0636") & " 04 " & LoadString("F0635") & " " & Car04.Text
                End If
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CarArt04_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar04.Text) Then
                    FMateriaisMestreArtigosParam.Add(LBCar04.Text & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car04.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LBCar04.Text & " " & LoadString("F0635") & " " & Car04.Text
                Else
                    FMateriaisMestreArtigosParam.Add("F0636" & Environment.NewLine & " 04 " & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car04.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0636") & " 04 " & LoadString("F0635") & " " & Car04.Text
                End If
            End If
        End If
        ' Characteristic 05, same handling as 01.
        If Car05.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(Car05.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(Car05.Text)
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CarArt05_ LIKE '" & FixString(FormatoTextoBD) & "' "
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CarArt05_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar05.Text) Then
                    FMateriaisArmazemParam.Add(LBCar05.Text & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car05.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LBCar05.Text & " " & LoadString("F0635") & " " & Car05.Text
                Else
                    FMateriaisArmazemParam.Add("F0636" & Environment.NewLine & " 05 " & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car05.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0636") & " 05 " & LoadString("F0635") & " " & Car05.Text
                End If
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CarArt05_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar05.Text) Then
                    FMateriaisMestreArtigosParam.Add(LBCar05.Text & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car05.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LBCar05.Text & " " & LoadString("F0635") & " " & Car05.Text
                Else
                    FMateriaisMestreArtigosParam.Add("F0636" & Environment.NewLine & " 05 " & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car05.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0636") & " 05 " & LoadString("F0635") & " " & Car05.Text
                End If
            End If
        End If
        ' Characteristic 06, same handling as 01.
        If Car06.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(Car06.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(Car06.Text)
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CarArt06_ LIKE '" & FixString(FormatoTextoBD) & "' "
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CarArt06_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar06.Text) Then
                    FMateriaisArmazemParam.Add(LBCar06.Text & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car06.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LBCar06.Text & " " & LoadString("F0635") & " " & Car06.Text
                Else
                    FMateriaisArmazemParam.Add("F0636" & Environment.NewLine & " 06 " & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car06.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0636") & " 06 " & LoadString("F0635") & " " & Car06.Text
                End If
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CarArt06_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar06.Text) Then
                    FMateriaisMestreArtigosParam.Add(LBCar06.Text & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car06.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LBCar06.Text & " " & LoadString("F0635") & " " & Car06.Text
                Else
                    FMateriaisMestreArtigosParam.Add("F0636" & Environment.NewLine & " 06 " & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car06.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0636") & " 06 " & LoadString("F0635") & " " & Car06.Text
                End If
            End If
        End If
        ' Characteristic 07, same handling as 01.
        If Car07.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(Car07.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(Car07.Text)
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CarArt07_ LIKE '" & FixString(FormatoTextoBD) & "' "
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CarArt07_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar07.Text) Then
                    FMateriaisArmazemParam.Add(LBCar07.Text & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car07.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LBCar07.Text & " " & LoadString("F0635") & " " & Car07.Text
                Else
                    FMateriaisArmazemParam.Add("F0636" & Environment.NewLine & " 07 " & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car07.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0636") & " 07 " & LoadString("F0635") & " " & Car07.Text
                End If
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CarArt07_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar07.Text) Then
                    FMateriaisMestreArtigosParam.Add(LBCar07.Text & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car07.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LBCar07.Text & " " & LoadString("F0635") & " " & Car07.Text
                Else
                    FMateriaisMestreArtigosParam.Add("F0636" & Environment.NewLine & " 07 " & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car07.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0636") & " 07 " & LoadString("F0635") & " " & Car07.Text
                End If
            End If
        End If
        ' Characteristic 08, same handling as 01.
        If Car08.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(Car08.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(Car08.Text)
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CarArt08_ LIKE '" & FixString(FormatoTextoBD) & "' "
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CarArt08_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar08.Text) Then
                    FMateriaisArmazemParam.Add(LBCar08.Text & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car08.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LBCar08.Text & " " & LoadString("F0635") & " " & Car08.Text
                Else
                    FMateriaisArmazemParam.Add("F0636" & Environment.NewLine & " 08 " & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car08.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0636") & " 08 " & LoadString("F0635") & " " & Car08.Text
                End If
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CarArt08_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar08.Text) Then
                    FMateriaisMestreArtigosParam.Add(LBCar08.Text & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car08.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LBCar08.Text & " " & LoadString("F0635") & " " & Car08.Text
                Else
                    FMateriaisMestreArtigosParam.Add("F0636" & Environment.NewLine & " 08 " & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car08.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0636") & " 08 " & LoadString("F0635") & " " & Car08.Text
                End If
            End If
        End If
        ' Characteristic 09, same handling as 01.
        If Car09.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(Car09.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(Car09.Text)
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CarArt09_ LIKE '" & FixString(FormatoTextoBD) & "' "
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CarArt09_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar09.Text) Then
                    FMateriaisArmazemParam.Add(LBCar09.Text & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car09.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LBCar09.Text & " " & LoadString("F0635") & " " & Car09.Text
                Else
                    FMateriaisArmazemParam.Add("F0636" & Environment.NewLine & " 09 " & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car09.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0636") & " 09 " & LoadString("F0635") & " " & Car09.Text
                End If
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CarArt09_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar09.Text) Then
                    FMateriaisMestreArtigosParam.Add(LBCar09.Text & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car09.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LBCar09.Text & " " & LoadString("F0635") & " " & Car09.Text
                Else
                    FMateriaisMestreArtigosParam.Add("F0636" & Environment.NewLine & " 09 " & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car09.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0636") & " 09 " & LoadString("F0635") & " " & Car09.Text
                End If
            End If
        End If
        ' Last characteristic. After this, every remaining block applies only in warehouse mode,
        ' apart from the final master-mode step.
        If Car10.Text <> "" Then
            Dim FormatoTextoImp As String = ValidarTextoImpressão(Car10.Text)
            Dim FormatoTextoBD As String = ValidarTextoPesquisa(Car10.Text)
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "MestreArtigos.CarArt10_ LIKE '" & FixString(FormatoTextoBD) & "' "
            If Me.Tag = "Armazem" Then
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "{MestreArtigos.CarArt10_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar10.Text) Then
                    FMateriaisArmazemParam.Add(LBCar10.Text & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car10.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LBCar10.Text & " " & LoadString("F0635") & " " & Car10.Text
                Else
                    FMateriaisArmazemParam.Add("F0636" & Environment.NewLine & " 10 " & Environment.NewLine & "F0635")
                    FMateriaisArmazemValor.Add(Car10.Text)
                    FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F0636") & " 10 " & LoadString("F0635") & " " & Car10.Text
                End If
            ElseIf Me.Tag = "MestreArtigos" Then
                CondiçãoImpMateriaisMestreArtigos = CondiçãoImpMateriaisMestreArtigos & IIf(CondiçãoImpMateriaisMestreArtigos = "", "", "AND ") & "{MestreArtigos.CarArt10_} LIKE '" & FixString(FormatoTextoImp) & "' "
                If Not String.IsNullOrEmpty(LBCar10.Text) Then
                    FMateriaisMestreArtigosParam.Add(LBCar10.Text & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car10.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LBCar10.Text & " " & LoadString("F0635") & " " & Car10.Text
                Else
                    FMateriaisMestreArtigosParam.Add("F0636" & Environment.NewLine & " 10 " & Environment.NewLine & "F0635")
                    FMateriaisMestreArtigosValor.Add(Car10.Text)
                    FMateriaisMestreArtigos = FMateriaisMestreArtigos & IIf(FMateriaisMestreArtigos = "", "", Environment.NewLine) & LoadString("F0636") & " 10 " & LoadString("F0635") & " " & Car10.Text
                End If
            End If
        End If

        ' Keeps rows whose stock is at or below a non-zero minimum. Example: stock 3 with minimum
        ' 5 matches. Stock 5 with minimum 5 matches. Minimum 0, or a NULL in either column, never
        ' matches.
        If CBArtigosMinimo.Checked = True And Me.Tag = "Armazem" Then
            Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "(Not Artigos.SldExsArt IS NULL AND Not Artigos.SitMinArt IS NULL AND Artigos.SitMinArt <> 0 AND Artigos.SldExsArt <= Artigos.SitMinArt) "
            CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "(Not IsNull({Artigos.SldExsArt}) AND Not IsNull({Artigos.SitMinArt}) AND {Artigos.SitMinArt} <> 0 AND {Artigos.SldExsArt} <= {Artigos.SitMinArt}) "
            FMateriaisArmazemParam.Add("F2177")
            FMateriaisArmazemValor.Add("")
            FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F2177")
        End If

        ' This option adds no SQL or print clause. It records its summary line and then calls
        ' ProcurarArtigosAbaixoSituacao, so it comes after every clause above has already been
        ' appended.
        If CBArtigosSituacao.Checked = True And Me.Tag = "Armazem" Then
            FMateriaisArmazemParam.Add("F4475")
            FMateriaisArmazemValor.Add("")
            FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F4475")
            ProcurarArtigosAbaixoSituacao()
        End If

        ' If both the with-stock and without-stock options are checked, neither adds a clause, so
        ' all stock levels match. Both summary lines are still written. Example: only "with stock"
        ' checked keeps rows with stock not NULL and not 0.
        If CBComExistencia.Checked = True And Me.Tag = "Armazem" Then
            If CBSemExistencia.Checked = False Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "(NOT Artigos.SldExsArt IS NULL AND Artigos.SldExsArt <> 0) "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "(Not IsNull({Artigos.SldExsArt}) AND {Artigos.SldExsArt} <> 0) "
            End If
            FMateriaisArmazemParam.Add("F3013")
            FMateriaisArmazemValor.Add("")
            FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F3013")
        End If
        ' The mirror of the previous block: a NULL stock is excluded here as well, because only an
        ' explicit 0 counts as having no stock.
        If CBSemExistencia.Checked = True And Me.Tag = "Armazem" Then
            If CBComExistencia.Checked = False Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "(NOT Artigos.SldExsArt IS NULL AND Artigos.SldExsArt = 0) "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "(Not IsNull({Artigos.SldExsArt}) AND {Artigos.SldExsArt} = 0) "
            End If
            FMateriaisArmazemParam.Add("F3014")
            FMateriaisArmazemValor.Add("")
            FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F3014")
        End If
        ' Critical-articles filter on the warehouse row. The SQL literal is chosen by MotorBD, and
        ' the print formula guards against NULL before comparing.
        If CBArtigosCriticos.Checked = True And Me.Tag = "Armazem" Then
            If Propriedades.MotorBD = "JET" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.FlgArtCri = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.FlgArtCri = 1 "
            End If
            CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "(Not IsNUll({Artigos.FlgArtCri}) AND {Artigos.FlgArtCri} = True) "
            FMateriaisArmazemParam.Add("F3009")
            FMateriaisArmazemValor.Add("")
            FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F3009")
        End If

        ' With-cost and without-cost average cost follow the same pairing as the stock options:
        ' both checked adds no clause but records both summary lines.
        If CBComCustoMedio.Checked = True And Me.Tag = "Armazem" Then
            If CBSemCustoMedio.Checked = False Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "(NOT Artigos.CstMedArt IS NULL AND Artigos.CstMedArt <> 0) "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "(Not IsNull({Artigos.CstMedArt}) AND {Artigos.CstMedArt} <> 0) "
            End If
            FMateriaisArmazemParam.Add("F3015")
            FMateriaisArmazemValor.Add("")
            FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F3015")
        End If

        ' Without-cost matches only an explicit zero average cost; NULL cost rows are excluded.
        If CBSemCustoMedio.Checked = True And Me.Tag = "Armazem" Then
            If CBComCustoMedio.Checked = False Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "(NOT Artigos.CstMedArt IS NULL AND Artigos.CstMedArt = 0) "
                CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "(Not IsNull({Artigos.CstMedArt}) AND {Artigos.CstMedArt} = 0) "
            End If
            FMateriaisArmazemParam.Add("F4136")
            FMateriaisArmazemValor.Add("")
            FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F4136")
        End If

        ' In warehouse mode exactly one of these two branches always runs. The print condition
        ' therefore always gains a clause here. Condicao also gains one whenever MotorBD is JET or
        ' SQL. The final warehouse clause relies on this to start with a plain "AND ".
        If CBArtigosInactivosArmazem.Checked = True And Me.Tag = "Armazem" Then
            If Propriedades.MotorBD = "JET" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.FlgArtIna = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.FlgArtIna = 1 "
            End If
            CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "(Not IsNUll({Artigos.FlgArtIna}) AND {Artigos.FlgArtIna} = True) "
            FMateriaisArmazemParam.Add("F3062")
            FMateriaisArmazemValor.Add("")
            FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F3062")
        ElseIf CBArtigosInactivosArmazem.Checked = False And Me.Tag = "Armazem" Then
            If Propriedades.MotorBD = "JET" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "(Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = False) "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "(Artigos.FlgArtIna IS NULL OR Artigos.FlgArtIna = 0) "
            End If
            CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "(IsNUll({Artigos.FlgArtIna}) OR {Artigos.FlgArtIna} = False) "
        End If

        ' Lot-managed articles only. The SQL literal is chosen by MotorBD, with the IsNull guard
        ' on the report side.
        If CBArtigosLotes.Checked = True And Me.Tag = "Armazem" Then
            If Propriedades.MotorBD = "JET" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.FlgArtLot = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.FlgArtLot = 1 "
            End If
            CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & IIf(CondiçãoImpMateriaisArmazem = "", "", "AND ") & "(Not IsNUll({Artigos.FlgArtLot}) AND {Artigos.FlgArtLot} = True) "
            FMateriaisArmazemParam.Add("F5112")
            FMateriaisArmazemValor.Add("")
            FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F5112")
        End If

        ' The movement filters change only the SQL and the summary. The print condition is left as
        ' it is here. Each case limits the Movimentos subquery to the current warehouse and to
        ' rows whose FlgCnsLid is set. Which of the four cases runs depends on which bounds are
        ' empty.
        If CBComMovimentos.Checked = True And Me.Tag = "Armazem" Then
            'Procurar Se Existem Movimentos De Todos Os Artigos Acima Do Armazem sem Parametros
            If DataDeComMovimentos.DateValue = "" And DataAComMovimentos.DateValue = "" Then
                If Propriedades.MotorBD = "JET" Then
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND FlgCnsLid = 1) "
                End If
                FMateriaisArmazemParam.Add("F4137")
                FMateriaisArmazemValor.Add("")
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F4137")
                'Procurar Se Existem Movimentos De Todos Os Artigos Acima Do Armazem com a Data De
            ElseIf DataDeComMovimentos.DateValue <> "" And DataAComMovimentos.DateValue = "" Then
                If Propriedades.MotorBD = "JET" Then
                    ' Only a lower bound is given, so the subquery keeps movements on or after
                    ' that date. The value returned by FData is spliced in directly as the date
                    ' literal.
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto >= " & FData(DataDeComMovimentos.DateValue) & "AND FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto >= " & FData(DataDeComMovimentos.DateValue) & "AND FlgCnsLid = 1) "
                End If
                FMateriaisArmazemParam.Add("F4138")
                FMateriaisArmazemValor.Add(DataDeComMovimentos.DateValue)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F4138") & " " & DataDeComMovimentos.DateValue
                'Procurar Se Existem Movimentos De Todos Os Artigos Acima Do Armazem com a Data Ate
            ElseIf DataDeComMovimentos.DateValue = "" And DataAComMovimentos.DateValue <> "" Then
                If Propriedades.MotorBD = "JET" Then
                    ' Only an upper bound is given. It goes through DiaCompleto before FData,
                    ' while lower bounds are never passed through it.
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto <= " & FData(DiaCompleto(DataAComMovimentos.DateValue)) & "AND FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto <= " & FData(DiaCompleto(DataAComMovimentos.DateValue)) & "AND FlgCnsLid = 1) "
                End If
                FMateriaisArmazemParam.Add("F4139")
                FMateriaisArmazemValor.Add(DataAComMovimentos.DateValue)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F4139") & " " & DataAComMovimentos.DateValue
                'Procurar Se Existem Movimentos De Todos Os Artigos Acima Do Armazem entre Datas
            ElseIf DataDeComMovimentos.DateValue <> "" And DataAComMovimentos.DateValue <> "" Then
                If Propriedades.MotorBD = "JET" Then
                    ' Both bounds are given. The movement date must fall inside the closed range,
                    ' with the upper bound adjusted by DiaCompleto as in the single-bound case.
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto >= " & FData(DataDeComMovimentos.DateValue) & " AND DatMovMto <= " & FData(DiaCompleto(DataAComMovimentos.DateValue)) & " AND FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto >= " & FData(DataDeComMovimentos.DateValue) & " AND DatMovMto <= " & FData(DiaCompleto(DataAComMovimentos.DateValue)) & " AND FlgCnsLid = 1) "
                End If
                ' The Param and Valor pair records only the lower date under F4138. The upper date
                ' and the F0025 joining text appear only in the FMateriais summary string.
                FMateriaisArmazemParam.Add("F4138")
                FMateriaisArmazemValor.Add(DataDeComMovimentos.DateValue)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F4138") & " " & DataDeComMovimentos.DateValue & " " & LoadString("F0025") & " " & DataAComMovimentos.DateValue
            End If
            ' Called after this block's SQL and summary entries are in place, and before the
            ' without-movements block.
            ProcurarArtigosComMovimentos()
        End If

        ' The same four date cases as above, but with NOT IN. Articles having any matching
        ' movement in the range are excluded. Example: with no dates, every article with at least
        ' one flagged movement in this warehouse is removed.
        If CBSemMovimentos.Checked = True And Me.Tag = "Armazem" Then
            'Procurar Se Existem Movimentos De Todos Os Artigos Acima Do Armazem sem Parametros
            If DataDeSemMovimentos.DateValue = "" And DataASemMovimentos.DateValue = "" Then
                If Propriedades.MotorBD = "JET" Then
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo NOT IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo NOT IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND FlgCnsLid = 1) "
                End If
                FMateriaisArmazemParam.Add("F4055")
                FMateriaisArmazemValor.Add("")
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F4055")
                'Procurar Se Existem Movimentos De Todos Os Artigos Acima Do Armazem com a Data De
            ElseIf DataDeSemMovimentos.DateValue <> "" And DataASemMovimentos.DateValue = "" Then
                If Propriedades.MotorBD = "JET" Then
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo NOT IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto >= " & FData(DataDeSemMovimentos.DateValue) & "AND FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo NOT IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto >= " & FData(DataDeSemMovimentos.DateValue) & "AND FlgCnsLid = 1) "
                End If
                FMateriaisArmazemParam.Add("F4140")
                FMateriaisArmazemValor.Add(DataDeSemMovimentos.DateValue)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F4140") & " " & DataDeSemMovimentos.DateValue
                'Procurar Se Existem Movimentos De Todos Os Artigos Acima Do Armazem com a Data Ate
            ElseIf DataDeSemMovimentos.DateValue = "" And DataASemMovimentos.DateValue <> "" Then
                If Propriedades.MotorBD = "JET" Then
                    ' Upper bound only: articles with a flagged movement up to the adjusted end
                    ' date are excluded, and those moving only later remain.
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo NOT IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto <= " & FData(DiaCompleto(DataASemMovimentos.DateValue)) & " AND FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo NOT IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto <= " & FData(DiaCompleto(DataASemMovimentos.DateValue)) & " AND FlgCnsLid = 1) "
                End If
                FMateriaisArmazemParam.Add("F4141")
                FMateriaisArmazemValor.Add(DataASemMovimentos.DateValue)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F4141") & " " & DataASemMovimentos.DateValue
                'Procurar Se Existem Movimentos De Todos Os Artigos Acima Do Armazem entre Datas
            ElseIf DataDeSemMovimentos.DateValue <> "" And DataASemMovimentos.DateValue <> "" Then
                If Propriedades.MotorBD = "JET" Then
                    ' Both bounds: an article stays only if it has no flagged movement inside the
                    ' range in this warehouse.
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo NOT IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto >= " & FData(DataDeSemMovimentos.DateValue) & " AND DatMovMto <= " & FData(DiaCompleto(DataASemMovimentos.DateValue)) & " AND FlgCnsLid = True) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = Condicao & IIf(Condicao = "", "WHERE ", "AND ") & "Artigos.CodArtigo NOT IN (SELECT CodArtigo FROM Movimentos WHERE CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' AND DatMovMto >= " & FData(DataDeSemMovimentos.DateValue) & " AND DatMovMto <= " & FData(DiaCompleto(DataASemMovimentos.DateValue)) & " AND FlgCnsLid = 1) "
                End If
                FMateriaisArmazemParam.Add("F4140")
                FMateriaisArmazemValor.Add(DataDeSemMovimentos.DateValue)
                FMateriaisArmazem = FMateriaisArmazem & IIf(FMateriaisArmazem = "", "", Environment.NewLine) & LoadString("F4140") & " " & DataDeSemMovimentos.DateValue & " " & LoadString("F0025") & " " & DataASemMovimentos.DateValue
            End If
            ' Runs after the without-movements clause and summary are recorded, and before the
            ' warehouse restriction is added.
            ProcurarArtigosSemMovimentos()
        End If

        ' The warehouse restriction is always added last in warehouse mode, so every row is
        ' limited to RegArmazem.CodArmazem.
        If Me.Tag = "Armazem" Then
            ' The clause is appended with a leading "AND " and no IIf test. It depends on the
            ' inactive-articles block having already started the WHERE clause.
            Condicao = Condicao & "AND Artigos.CodArmaze = '" & FixString(RegArmazem.CodArmazem) & "' "
            CondiçãoImpMateriaisArmazem = CondiçãoImpMateriaisArmazem & "AND {Artigos.CodArmaze} = '" & FixString(RegArmazem.CodArmazem) & "' "
            ' If no filter wrote a summary line, a default F0175 line is recorded first. The
            ' summary then never starts with a bare warehouse line.
            If String.IsNullOrEmpty(FMateriaisArmazem) Then
                FMateriaisArmazemParam.Add("F0175")
                FMateriaisArmazemValor.Add("")
                FMateriaisArmazem = LoadString("F0175")
            End If
            ' The warehouse line is always the last summary entry and is always preceded by a
            ' newline, because the summary is non-empty by this point.
            FMateriaisArmazemParam.Add("F3063")
            FMateriaisArmazemValor.Add(RegArmazem.Texto)
            FMateriaisArmazem = FMateriaisArmazem & Environment.NewLine & LoadString("F3063") & " " & RegArmazem.Texto
            ' Stores the finished SQL fragment for warehouse mode. Condicao itself is rebuilt on
            ' the next call, so this copy is what persists.
            CondiçãoMateriaisArmazem = Condicao
        End If

        If Me.Tag = "MestreArtigos" Then
            ' F0175 is recorded here when no filter wrote a summary line.
            If String.IsNullOrEmpty(FMateriaisMestreArtigos) Then
                FMateriaisMestreArtigosParam.Add("F0175")
                FMateriaisMestreArtigosValor.Add("")
                FMateriaisMestreArtigos = LoadString("F0175")
            End If
            ' Stores the finished SQL fragment for master mode. The summary default above runs
            ' before this, so both outputs are complete when it is saved.
            CondiçãoMateriaisMestreArtigos = Condicao
        End If

        ' Setting DialogResult reports success to the caller and, on a form shown modally, closes
        ' it. It is reached only when every validation check passed.
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

End Class
