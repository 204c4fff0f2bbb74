' Partial form logic for a simple indicator record: it checks the user's access code, saves the
' indicator, locks the form's controls and hands the calculation to one of three background
' workers chosen by the period combo. Around that it keeps the bold TOTAL and MEDIA summary rows
' of LVIndicador in step with CBResultado and recomputes their values from the numeric Tags of the
' ordinary rows. It also clears values, derives the analysis start date from the period choice,
' deletes an indicator's stored analyses and reads an object's date from the database. CBPeriodo's
' index picks both the worker and the period dates. Values are only written into summary rows that
' already exist, so the row update must run first for a new CBResultado choice to show numbers.
Imports ObsaRen
Imports WindowsControl
Imports System.Windows.Forms
Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These four wrappers differ only in the access code they pass to CalcularInd.
    ''' </summary>
    Public Sub CalcularIndE()
        CalcularInd("ANE001")
    End Sub
    Public Sub CalcularIndP()
        CalcularInd("ANE004")
    End Sub
    Public Sub CalcularIndO()
        CalcularInd("ANE003")
    End Sub
    Public Sub CalcularIndT()
        CalcularInd("ANE002")
    End Sub
    ''' <summary>
    ''' Runs only when the current user passes the access check for the given code and
    ''' GravarIndicador reports success; a failed save leaves the form untouched and starts no
    ''' worker.
    ''' </summary>
    Public Sub CalcularInd(ByVal Acesso As String)

        'verificar acesso
        If Funções.VerificarAcesso(Principal.Utilizador, Acesso, True) = False Then Exit Sub

        ' The include flag is raised only when the form was opened with an IncluirInd tag and an
        ' indicator code is already held in CodIndicador.Tag.
        If Me.Tag.ToString.StartsWith("IncluirInd") And CodIndicador.Tag <> "" Then
            IncluirIndicador = True
        End If

        If GravarIndicador() Then

            'proteger formulario
            Me.Cursor = Cursors.WaitCursor
            ' Disables every action that could save, change settings or start another run while a
            ' worker is busy, since a BackgroundWorker that is already running throws if it is
            ' started again.
            Aplicar.Enabled = False
            OK.Enabled = False
            CBPeriodo.Enabled = False
            Ano.Enabled = False
            CBResultado.Enabled = False
            FormulaEditor.Enabled = False
            CBAplica.Enabled = False
            Incluir.Enabled = False
            IncluirMenuItem.Enabled = False
            Excluir.Enabled = False
            ExcluirMenuItem.Enabled = False
            Calcular.Enabled = False
            CalcularMenuItem.Enabled = False
            Me.Imprimir.Enabled = False
            ImprimirMenuItem.Enabled = False

            ' The progress label is cleared and moved to a fixed horizontal position before the
            ' progress bar is shown.
            LBPBIndicador.Text = ""
            LBPBIndicador.Location = New System.Drawing.Point(660, LBPBIndicador.Location.Y)
            PBIndicador.Visible = True

            'Executar cálculo
            Select Case CBPeriodo.SelectedIndex
                ' Index 0 is a single year, 1 the last twelve months and 2 the last five years,
                ' matching CalcularPeriodoAnalise; any other index, including -1 with nothing
                ' selected, starts no worker and leaves the controls disabled.
                Case 0
                    BWIndAno.RunWorkerAsync()
                Case 1
                    BWInd12Meses.RunWorkerAsync()
                Case 2
                    BWInd5Anos.RunWorkerAsync()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Removes the stored analysis rows of the current record from both tables. The second DELETE
    ''' runs only if the first returns True, and the result is True only when both do. On success it
    ''' also drops the matching entry from the main form's list.
    ''' </summary>
    Public Function ApagarIndicador() As Boolean

        If Funções.BDDelete("DELETE FROM Analises WHERE UltAnlInd = " & CodRegisto) AndAlso _
           Funções.BDDelete("DELETE FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto) Then

            ApagarIndicador = True

            ' Only forms opened with one of the four IncluirInd tags touch a main-form list; the
            ' item is matched by its first-column text against CodIndicador.Tag, and nothing
            ' happens if no item matches.
            If Me.Tag = "IncluirIndE" Then
                'apagar ind
                Dim lst As ListViewItem = Principal.IndicadorE.LVAnalise.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X As ListViewItem) X.Text = CodIndicador.Tag)
                If lst IsNot Nothing Then
                    Principal.IndicadorE.LVAnalise.Items.Remove(lst)
                End If
            ElseIf Me.Tag = "IncluirIndO" Then
                'apagar ind
                Dim lst As ListViewItem = Principal.IndicadorO.LVAnalise.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X As ListViewItem) X.Text = CodIndicador.Tag)
                If lst IsNot Nothing Then
                    Principal.IndicadorO.LVAnalise.Items.Remove(lst)
                End If
            ElseIf Me.Tag = "IncluirIndP" Then
                'apagar ind
                Dim lst As ListViewItem = Principal.IndicadorP.LVAnalise.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X As ListViewItem) X.Text = CodIndicador.Tag)
                If lst IsNot Nothing Then
                    Principal.IndicadorP.LVAnalise.Items.Remove(lst)
                End If
            ElseIf Me.Tag = "IncluirIndT" Then
                'apagar ind
                Dim lst As ListViewItem = Principal.IndicadorT.LVAnalise.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X As ListViewItem) X.Text = CodIndicador.Tag)
                If lst IsNot Nothing Then
                    Principal.IndicadorT.LVAnalise.Items.Remove(lst)
                End If
            End If
        Else
            ApagarIndicador = False
        End If

    End Function

    ''' <summary>
    ''' Makes the bold summary rows agree with CBResultado: 0 keeps both TOTAL and MEDIA, 1 only
    ''' TOTAL, 2 only MEDIA, 3 neither. A row counts as an existing summary only if its Tag,
    ''' uppercase localized caption and bold font all match, so a plain data row is not taken for
    ''' one.
    ''' </summary>
    Public Sub ActualizarLinhasListagem()

        Dim lstIndMéd As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem). _
                        FirstOrDefault(Function(X As ListViewItem) X.Tag = "MEDIA" And X.Text = Funções.LoadString("F1905").ToUpper _
                        And X.Font.Style = FontStyle.Bold)

        Dim lstIndTot As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem). _
                        FirstOrDefault(Function(X As ListViewItem) X.Tag = "TOTAL" And X.Text = Funções.LoadString("F0100").ToUpper _
                        And X.Font.Style = FontStyle.Bold)

        Select Case CBResultado.SelectedIndex
            ' With both rows wanted, existing ones are removed and re-added so they end up at the
            ' bottom, TOTAL above MEDIA, below any data rows added since.
            Case 0

                'Total 
                If lstIndTot IsNot Nothing Then
                    LVIndicador.Items.Remove(lstIndTot)
                Else
                    ' New summary rows get blank subitems so ActualizarValoresListagem can write
                    ' into SubItems(C) for each column; their Tags stay empty until then.
                    lstIndTot = New ListViewItem
                    lstIndTot.Tag = "TOTAL"
                    lstIndTot.Text = Funções.LoadString("F0100").ToUpper
                    lstIndTot.Font = New System.Drawing.Font(LVIndicador.Font, FontStyle.Bold)
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                End If

                'Média 
                If lstIndMéd IsNot Nothing Then
                    LVIndicador.Items.Remove(lstIndMéd)
                Else
                    lstIndMéd = New ListViewItem
                    lstIndMéd.Tag = "MEDIA"
                    lstIndMéd.Text = Funções.LoadString("F1905").ToUpper
                    lstIndMéd.Font = New System.Drawing.Font(LVIndicador.Font, FontStyle.Bold)
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                End If

                LVIndicador.Items.Add(lstIndTot)
                LVIndicador.Items.Add(lstIndMéd)

            Case 1

                'Total 
                If lstIndTot Is Nothing Then
                    ' Only a missing TOTAL is appended; an existing one keeps its current place in
                    ' the list.
                    lstIndTot = New ListViewItem
                    lstIndTot.Tag = "TOTAL"
                    lstIndTot.Text = Funções.LoadString("F0100").ToUpper
                    lstIndTot.Font = New System.Drawing.Font(LVIndicador.Font, FontStyle.Bold)
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")
                    lstIndTot.SubItems.Add("")

                    LVIndicador.Items.Add(lstIndTot)
                End If

                'Média 
                If lstIndMéd IsNot Nothing Then
                    LVIndicador.Items.Remove(lstIndMéd)
                End If

            Case 2

                'Total 
                If lstIndTot IsNot Nothing Then
                    LVIndicador.Items.Remove(lstIndTot)
                End If

                'Média 
                If lstIndMéd Is Nothing Then
                    ' Only a missing MEDIA is appended; an existing one keeps its current place in
                    ' the list.
                    lstIndMéd = New ListViewItem
                    lstIndMéd.Tag = "MEDIA"
                    lstIndMéd.Text = Funções.LoadString("F1905").ToUpper
                    lstIndMéd.Font = New System.Drawing.Font(LVIndicador.Font, FontStyle.Bold)
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")
                    lstIndMéd.SubItems.Add("")

                    LVIndicador.Items.Add(lstIndMéd)
                End If

            Case 3

                'Total 
                If lstIndTot IsNot Nothing Then
                    LVIndicador.Items.Remove(lstIndTot)
                End If

                'Média 
                If lstIndMéd IsNot Nothing Then
                    LVIndicador.Items.Remove(lstIndMéd)
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Recomputes each column of the summary rows from the numeric Tags of the non-bold rows, so
    ''' the displayed Text is never parsed and summary rows never feed their own results. Example:
    ''' Tags 2, 4 and an empty string in one column give a sum of 6 over a count of 2, so TOTAL
    ''' shows 6 and MEDIA shows 3.
    ''' </summary>
    Public Sub ActualizarValoresListagem()

        Dim lstIndMéd As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem). _
                        FirstOrDefault(Function(X As ListViewItem) X.Tag = "MEDIA" And X.Text = Funções.LoadString("F1905").ToUpper _
                        And X.Font.Style = FontStyle.Bold)

        Dim lstIndTot As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem). _
                        FirstOrDefault(Function(X As ListViewItem) X.Tag = "TOTAL" And X.Text = Funções.LoadString("F0100").ToUpper _
                        And X.Font.Style = FontStyle.Bold)

        Dim C As Integer = 0
        Dim Valor As Boolean = False
        Dim SomaValores As Double = 0
        Dim ContadorValores As Integer = 0

        ' Choice 3 has no summary rows, so nothing is computed.
        If CBResultado.SelectedIndex <> 3 Then

            ' Column 0 holds the row caption and is skipped.
            For C = 1 To LVIndicador.Columns.Count - 1

                SomaValores = 0
                ContadorValores = 0
                Valor = False

                For Each item As ListViewItem In LVIndicador.Items
                    If item.Font.Style <> FontStyle.Bold AndAlso _
                       IsNumeric(item.SubItems(C).Tag) Then
                        SomaValores += CDbl(item.SubItems(C).Tag)
                        ContadorValores += 1
                        Valor = True
                    End If
                Next

                'Total 
                If (CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1) AndAlso lstIndTot IsNot Nothing Then
                    ' A column headed with the average caption gets no total, and a column with no
                    ' numeric value at all gets an empty string.
                    lstIndTot.SubItems(C).Tag = If(Valor And LVIndicador.Columns(C).Text <> Funções.LoadString("F1905"), SomaValores, "")
                    lstIndTot.SubItems(C).Text = If(Valor And LVIndicador.Columns(C).Text <> Funções.LoadString("F1905"), SomaValores.ToDecimal, "")
                End If

                'Média
                If (CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2) AndAlso lstIndMéd IsNot Nothing Then
                    ' If() evaluates only the chosen branch, so the division runs only when Valor
                    ' is True and ContadorValores is at least 1; a column headed with the total
                    ' caption gets no average.
                    lstIndMéd.SubItems(C).Tag = If(Valor And LVIndicador.Columns(C).Text <> Funções.LoadString("F0100"), SomaValores / ContadorValores, "")
                    lstIndMéd.SubItems(C).Text = If(Valor And LVIndicador.Columns(C).Text <> Funções.LoadString("F0100"), (SomaValores / ContadorValores).ToDecimal, "")
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Blanks Tag and Text of every subitem except the first column in all rows, summary rows
    ''' included, then saves through GravarItensAplicados; an empty list returns before anything is
    ''' saved.
    ''' </summary>
    Public Sub ApagarValoresIndicador()

        If LVIndicador.Items.Count = 0 Then Exit Sub

        'apagar valores
        For Each lst As ListViewItem In LVIndicador.Items

            'apagar as colunas 
            For Each subitem As ListViewItem.ListViewSubItem In lst.SubItems
                ' Skipping index 0 keeps each row's caption intact.
                If lst.SubItems.IndexOf(subitem) <> 0 Then
                    subitem.Tag = ""
                    subitem.Text = ""
                End If
            Next
        Next

        'gravar itens alterados
        GravarItensAplicados()

    End Sub

    ''' <summary>
    ''' Sets DataPeriodoAnalise from CBPeriodo, and for the rolling choices also the PInicio and
    ''' PFim captions; any other index changes nothing.
    ''' </summary>
    Public Sub CalcularPeriodoAnalise()

        Select Case CBPeriodo.SelectedIndex
            Case 0
                ' A non-numeric year gives Date.MinValue instead of raising.
                DataPeriodoAnalise = If(IsNumeric(Ano.Text), New Date(CInt(Ano.Text), 1, 1), Date.MinValue)
            Case 1
                ' Covers the twelve whole months before the current one: during March, the start
                ' shows March of last year, the end shows February of this year, and the date is
                ' the first of that earlier March.
                PInicio.Text = Now.Date.AddMonths(-12).ToString("MM-yyyy")
                PFim.Text = Now.Date.AddMonths(-1).ToString("MM-yyyy")
                Me.DataPeriodoAnalise = New Date(Now.Date.AddMonths(-12).Year, Now.Date.AddMonths(-12).Month, 1)
            Case 2
                ' Covers the five whole years before the current one: in year N the captions show
                ' N-5 to N-1 and the date is 1 January of N-5.
                PInicio.Text = Now.Date.AddYears(-5).ToString("yyyy")
                PFim.Text = Now.Date.AddYears(-1).ToString("yyyy")
                Me.DataPeriodoAnalise = New Date(Now.Date.AddYears(-5).Year, 1, 1)
        End Select
    End Sub

    ''' <summary>
    ''' Returns the DatObjeto of the object with the given code, or Nothing (the default Date) when
    ''' no row is found, the column is null, or reading it throws, because that exception is
    ''' swallowed.
    ''' </summary>
    Public Function DataObjeto(ByVal CodObjeto As String) As Date

        DataObjeto = Nothing

        ' The code goes through FixString before it is placed inside the quoted SQL literal.
        Using dsUt As DataSet = Funções.BDSelect("SELECT DatObjeto FROM Objectos WHERE CodObjeto = '" & Funções.FixString(CodObjeto) & "'")
            If dsUt.Tables.Count <> 0 AndAlso dsUt.Tables(0).Rows.Count <> 0 Then
                Try

                    DataObjeto = If(dsUt.Tables(0).Rows(0).IsNull("DatObjeto"), Nothing, dsUt.Tables(0).Rows(0).Item("DatObjeto"))

                Catch ex As Exception

                End Try
            End If
            dsUt.Clear()
        End Using
    End Function
End Class
