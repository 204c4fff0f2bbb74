' Loads, validates, saves and prints one composite indicator analysis, identified by the shared
' number CodRegisto. IncluirInd reserves a new CodRegisto with a bare Analises row. LerIndicador
' fills the header controls from Analises and then calls LerResultadoIndicador for the monthly
' values in AnalisesInd, which uses the same key. Each month, total and average control keeps the
' raw stored number in its Tag and the formatted number in its Text, and GravarResultadosIndicador
' writes those Tags back. The period combo decides whether June to December take part, so it must
' be set before results are read or written. The four print actions share one pattern: check an
' access code, save through GravarIndicador, then open the matching report form for CodRegisto.
Partial Public Class RegIndComposto
    Inherits System.Windows.Forms.Form

#Region "Acções dos botões"
    ''' <summary>
    ''' Replaces the results of the current record by deleting every AnalisesInd row for CodRegisto
    ''' and inserting one new row built from the control Tags. The delete runs before the insert and
    ''' is not undone if the insert fails.
    ''' </summary>
    Public Function GravarResultadosIndicador() As Boolean

        ' P(15) gives 16 slots, indexes 0 to 15, one per column written below.
        Dim P(15) As ObsaRen.Functions.Param
        Funções.BDDelete("DELETE FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto)

        P(0).Campo = "UltAnlInd"
        P(0).Tipo = DbType.Double
        P(0).Valor = CodRegisto
        P(1).Campo = "CodEntInd"
        P(1).Tipo = DbType.String
        ' The entity column is always stored as an empty string here.
        P(1).Valor = ""
        P(2).Campo = "JanAnlInd"
        P(2).Tipo = DbType.Double
        P(2).Valor = Janeiro.Tag
        P(3).Campo = "FevAnlInd"
        P(3).Tipo = DbType.Double
        P(3).Valor = Fevereiro.Tag
        P(4).Campo = "MarAnlInd"
        P(4).Tipo = DbType.Double
        P(4).Valor = Março.Tag
        P(5).Campo = "AbrAnlInd"
        P(5).Tipo = DbType.Double
        P(5).Valor = Abril.Tag
        P(6).Campo = "MaiAnlInd"
        P(6).Tipo = DbType.Double
        P(6).Valor = Maio.Tag
        P(7).Campo = "JunAnlInd"
        P(7).Tipo = DbType.Double
        ' June to December are kept only for period indexes 0 and 1. For index 2 each of P(7) to
        ' P(13) gets an empty string, which matches LerResultadoIndicador leaving those months
        ' blank for that period.
        P(7).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, Junho.Tag, "")
        P(8).Campo = "JulAnlInd"
        P(8).Tipo = DbType.Double
        P(8).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, Julho.Tag, "")
        P(9).Campo = "AgoAnlInd"
        P(9).Tipo = DbType.Double
        P(9).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, Agosto.Tag, "")
        P(10).Campo = "SetAnlInd"
        P(10).Tipo = DbType.Double
        P(10).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, Setembro.Tag, "")
        P(11).Campo = "OutAnlInd"
        P(11).Tipo = DbType.Double
        P(11).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, Outubro.Tag, "")
        P(12).Campo = "NovAnlInd"
        P(12).Tipo = DbType.Double
        P(12).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, Novembro.Tag, "")
        P(13).Campo = "DezAnlInd"
        P(13).Tipo = DbType.Double
        P(13).Valor = If(CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1, Dezembro.Tag, "")
        P(14).Campo = "TotAnlInd"
        P(14).Tipo = DbType.Double
        ' Total and average are stored only while their controls are visible; a hidden control
        ' saves an empty string whatever its Tag holds.
        P(14).Valor = If(Total.Visible = True, Total.Tag, "")
        P(15).Campo = "MedAnlInd"
        P(15).Tipo = DbType.Double
        P(15).Valor = If(Media.Visible = True, Media.Tag, "")
        ' The result is BDInserir's success flag; the earlier delete has already run either way.
        Return Funções.BDInserir("AnalisesInd", P)

    End Function
    Public Sub ImprimirIndE()
        ' Leaves silently unless the user holds access code ANE001. The other three print actions
        ' check ANE003, ANE004 and ANE002 in the same way.
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE001", True) = False Then Exit Sub
        ' The flag is raised only on an include form whose CodIndicador.Tag is not empty, as it is
        ' after LerIndicador has read a stored code. It is set before GravarIndicador runs so that
        ' the save sees it.
        If Me.Tag = "IncluirIndE" And CodIndicador.Tag <> "" Then IncluirIndicador = True
        ' The report form receives only CodRegisto and the label text, so the record is saved
        ' first; a failed save stops printing.
        If GravarIndicador() = False Then Exit Sub
        With Principal.ImpIndEconómico
            .Tag = "IndEIndividual"
            .Opcao1.Tag = CodRegisto
            .Opcao1.Text = CodIndicador.Text & " - " & DscIndicador.Text
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With

    End Sub
    Public Sub ImprimirIndO()
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE003", True) = False Then Exit Sub
        ' Same sequence as ImprimirIndE, for the organisational report form and the IncluirIndO
        ' tag.
        If Me.Tag = "IncluirIndO" And CodIndicador.Tag <> "" Then IncluirIndicador = True
        If GravarIndicador() = False Then Exit Sub
        With Principal.ImpIndOrganizacional
            .Tag = "IndOIndividual"
            .Opcao1.Tag = CodRegisto
            .Opcao1.Text = CodIndicador.Text & " - " & DscIndicador.Text
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With

    End Sub
    Public Sub ImprimirIndP()
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE004", True) = False Then Exit Sub
        ' Same sequence as ImprimirIndE, for the personalised report form and the IncluirIndP tag.
        If Me.Tag = "IncluirIndP" And CodIndicador.Tag <> "" Then IncluirIndicador = True
        If GravarIndicador() = False Then Exit Sub
        With Principal.ImpIndPersonalizado
            .Tag = "IndPIndividual"
            .Opcao1.Tag = CodRegisto
            .Opcao1.Text = CodIndicador.Text & " - " & DscIndicador.Text
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With

    End Sub
    Public Sub ImprimirIndT()
        If Funções.VerificarAcesso(Principal.Utilizador, "ANE002", True) = False Then Exit Sub
        ' Same sequence as ImprimirIndE, for the technical report form and the IncluirIndT tag.
        If Me.Tag = "IncluirIndT" And CodIndicador.Tag <> "" Then IncluirIndicador = True
        If GravarIndicador() = False Then Exit Sub
        With Principal.ImpIndTécnico
            .Tag = "IndTIndividual"
            .Opcao1.Tag = CodRegisto
            .Opcao1.Text = CodIndicador.Text & " - " & DscIndicador.Text
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With
    End Sub
#End Region
#Region "Acções da base de dados"
    Public Function IncluirInd() As Boolean
        Dim P(0) As ObsaRen.Functions.Param
        ' CodRegisto takes the new number before the insert and keeps it even if the insert fails.
        CodRegisto = Funções.CalcularCódigoAnalise()
        P(0).Campo = "UltAnlInd"
        P(0).Tipo = DbType.Double
        P(0).Valor = CodRegisto
        ' Only the key column is written; the remaining header fields are left for a later save.
        If Funções.BDInserir("Analises", P) = True Then
            IncluirInd = True
        Else
            IncluirInd = False
        End If
    End Function
    Public Sub LerIndicador()
        Dim SQL As String = String.Empty
        Dim TmpDataPeriodoAnalise As Date = Nothing
        ' Alterar stays False while the controls are filled and becomes True only after the whole
        ' load, including result reading, has finished.
        Alterar = False
        SQL = "SELECT CodAnlInd, DscAnlInd, PrdAnlInd, DatAnlInd, FrmAnlInd, VlrAnlInd, LngAnlInd " &
                " FROM Analises WHERE UltAnlInd = " & CodRegisto
        Using TmpDSet = Funções.BDSelect(SQL)
            If TmpDSet.Tables.Count <> 0 AndAlso
               TmpDSet.Tables(0).Rows.Count <> 0 Then
                Try
                    With TmpDSet.Tables(0).Rows(0)
                        ' The Tag keeps the code as stored. ValidarDados compares it with the
                        ' edited text to decide whether a duplicate check is needed.
                        CodIndicador.Tag = If(.IsNull("CodAnlInd") = False, .Item("CodAnlInd"), "")
                        CodIndicador.Text = CodIndicador.Tag
                        DscIndicador.Text = If(.IsNull("DscAnlInd") = False, .Item("DscAnlInd"), "")
                        ' A null date becomes Date.MinValue.
                        DataPeriodoAnalise = If(.IsNull("DatAnlInd") = False, .Item("DatAnlInd"), Date.MinValue)
                        TmpDataPeriodoAnalise = DataPeriodoAnalise
                        ' Nothing for a Date equals Date.MinValue, so a null stored date leaves
                        ' the year box blank instead of showing year 1.
                        Ano.Text = If(DataPeriodoAnalise <> Nothing, DataPeriodoAnalise.Year, "")
                        ' Only stored periods 0 to 2 are accepted; anything else, such as 5 or
                        ' null, falls back to 0.
                        CBPeriodo.SelectedIndex = If(.IsNull("PrdAnlInd") = False AndAlso .Item("PrdAnlInd") >= 0 AndAlso .Item("PrdAnlInd") <= 2, .Item("PrdAnlInd"), 0)
                        ' Keeps the loaded period index in the Tag, apart from the live selection.
                        CBPeriodo.Tag = CBPeriodo.SelectedIndex
                        ' A missing language value defaults to 2.
                        IdiomaFormula = If(.IsNull("LngAnlInd") = False, .Item("LngAnlInd"), 2)
                        Formula.Tag = If(.IsNull("FrmAnlInd") = False, .Item("FrmAnlInd"), "")
                        ' Runs only after both IdiomaFormula and Formula.Tag are set, because it
                        ' displays the formula from them.
                        VisualizarFormula()
                        ' Only stored results 0 to 3 are accepted; anything else falls back to 0.
                        CBResultado.SelectedIndex = If(.IsNull("VlrAnlInd") = False AndAlso .Item("VlrAnlInd") >= 0 AndAlso .Item("VlrAnlInd") <= 3, .Item("VlrAnlInd"), 0)
                        CBResultado.Tag = CBResultado.SelectedIndex
                    End With
                Catch ex As Exception
                    ' A failure while reading shows the message in the error dialog. Controls
                    ' assigned before the failing column keep their new values, and the rest of
                    ' the method still runs.
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            TmpDSet.Clear()
        End Using
        ' Must follow the load above, because LerResultadoIndicador reads CBPeriodo.SelectedIndex
        ' to decide whether June to December are filled.
        LerResultadoIndicador()
        CalcularPeriodoAnalise()
        ' If CalcularPeriodoAnalise gives a period date different from the stored one, the loaded
        ' values no longer fit that period and are erased.
        If TmpDataPeriodoAnalise <> DataPeriodoAnalise Then
            ApagarValoresIndicador()
        End If
        Alterar = True
    End Sub
    Public Sub LerResultadoIndicador()
        Dim SQL As String = String.Empty
        ' Every month, total and average control is cleared first, so nothing from a previous
        ' record remains when AnalisesInd has no row or a column is null.
        Janeiro.Tag = ""
        Janeiro.Text = ""
        Fevereiro.Tag = ""
        Fevereiro.Text = ""
        Março.Tag = ""
        Março.Text = ""
        Abril.Tag = ""
        Abril.Text = ""
        Maio.Tag = ""
        Maio.Text = ""
        Junho.Tag = ""
        Junho.Text = ""
        Julho.Tag = ""
        Julho.Text = ""
        Agosto.Tag = ""
        Agosto.Text = ""
        Setembro.Tag = ""
        Setembro.Text = ""
        Outubro.Tag = ""
        Outubro.Text = ""
        Novembro.Tag = ""
        Novembro.Text = ""
        Dezembro.Tag = ""
        Dezembro.Text = ""
        Total.Tag = ""
        Total.Text = ""
        Media.Tag = ""
        Media.Text = ""
        SQL = "SELECT JanAnlInd, FevAnlInd, MarAnlInd, AbrAnlInd, MaiAnlInd, JunAnlInd, " &
            "JulAnlInd, AgoAnlInd, SetAnlInd, OutAnlInd, NovAnlInd, DezAnlInd, TotAnlInd, MedAnlInd " &
            "FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto
        Using TmpDSet = Funções.BDSelect(SQL)
            If TmpDSet.Tables.Count <> 0 AndAlso
               TmpDSet.Tables(0).Rows.Count <> 0 Then
                Try
                    With TmpDSet.Tables(0).Rows(0)
                        ' The Tag holds the raw database value for saving; the Text shows the same
                        ' number converted to Double and formatted by ToDecimal. The If operator
                        ' evaluates only the chosen branch, so CDbl never sees a null.
                        Janeiro.Tag = If(.IsNull("JanAnlInd") = False, .Item("JanAnlInd"), "")
                        Janeiro.Text = If(.IsNull("JanAnlInd") = False, CDbl(.Item("JanAnlInd")).ToDecimal, "")
                        Fevereiro.Tag = If(.IsNull("FevAnlInd") = False, .Item("FevAnlInd"), "")
                        Fevereiro.Text = If(.IsNull("FevAnlInd") = False, CDbl(.Item("FevAnlInd")).ToDecimal, "")
                        Março.Tag = If(.IsNull("MarAnlInd") = False, .Item("MarAnlInd"), "")
                        Março.Text = If(.IsNull("MarAnlInd") = False, CDbl(.Item("MarAnlInd")).ToDecimal, "")
                        Abril.Tag = If(.IsNull("AbrAnlInd") = False, .Item("AbrAnlInd"), "")
                        Abril.Text = If(.IsNull("AbrAnlInd") = False, CDbl(.Item("AbrAnlInd")).ToDecimal, "")
                        Maio.Tag = If(.IsNull("MaiAnlInd") = False, .Item("MaiAnlInd"), "")
                        Maio.Text = If(.IsNull("MaiAnlInd") = False, CDbl(.Item("MaiAnlInd")).ToDecimal, "")
                        ' For period 2 the second-half months are not read and stay blank from the
                        ' reset above.
                        If CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1 Then
                            Junho.Tag = If(.IsNull("JunAnlInd") = False, .Item("JunAnlInd"), "")
                            Junho.Text = If(.IsNull("JunAnlInd") = False, CDbl(.Item("JunAnlInd")).ToDecimal, "")
                            Julho.Tag = If(.IsNull("JulAnlInd") = False, .Item("JulAnlInd"), "")
                            Julho.Text = If(.IsNull("JulAnlInd") = False, CDbl(.Item("JulAnlInd")).ToDecimal, "")
                            Agosto.Tag = If(.IsNull("AgoAnlInd") = False, .Item("AgoAnlInd"), "")
                            Agosto.Text = If(.IsNull("AgoAnlInd") = False, CDbl(.Item("AgoAnlInd")).ToDecimal, "")
                            Setembro.Tag = If(.IsNull("SetAnlInd") = False, .Item("SetAnlInd"), "")
                            Setembro.Text = If(.IsNull("SetAnlInd") = False, CDbl(.Item("SetAnlInd")).ToDecimal, "")
                            Outubro.Tag = If(.IsNull("OutAnlInd") = False, .Item("OutAnlInd"), "")
                            Outubro.Text = If(.IsNull("OutAnlInd") = False, CDbl(.Item("OutAnlInd")).ToDecimal, "")
                            Novembro.Tag = If(.IsNull("NovAnlInd") = False, .Item("NovAnlInd"), "")
                            Novembro.Text = If(.IsNull("NovAnlInd") = False, CDbl(.Item("NovAnlInd")).ToDecimal, "")
                            Dezembro.Tag = If(.IsNull("DezAnlInd") = False, .Item("DezAnlInd"), "")
                            Dezembro.Text = If(.IsNull("DezAnlInd") = False, CDbl(.Item("DezAnlInd")).ToDecimal, "")
                        End If
                        ' A hidden total or average is left blank even when the row holds a value.
                        Total.Tag = If(Total.Visible = True And .IsNull("TotAnlInd") = False, .Item("TotAnlInd"), "")
                        Total.Text = If(Total.Visible = True And .IsNull("TotAnlInd") = False, CDbl(.Item("TotAnlInd")).ToDecimal, "")
                        Media.Tag = If(Media.Visible = True And .IsNull("MedAnlInd") = False, .Item("MedAnlInd"), "")
                        Media.Text = If(Media.Visible = True And .IsNull("MedAnlInd") = False, CDbl(.Item("MedAnlInd")).ToDecimal, "")

                    End With
                Catch ex As Exception
                    With New ObsaRen.Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            TmpDSet.Clear()
        End Using
    End Sub
    Public Function ValidarDados() As Boolean
        Dim SQL As String = String.Empty

        ' Checks run in a fixed order: code, code uniqueness, description, year, then formula. The
        ' first failure shows a message, focuses its field and returns False.
        If CodIndicador.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1384"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodIndicador.Focus()
            Return False
        Else
            ' The uniqueness query runs only when the code differs from the one loaded. An
            ' unchanged code is never compared with the record's own row.
            If CodIndicador.Tag <> CodIndicador.Text.Trim Then
                ' The form Tag suffix picks the indicator type family. For example, a Tag of
                ' IncluirIndO limits the search to types O, OC and OS. A Tag with none of the four
                ' suffixes adds no filter, so the code is checked against every analysis.
                If Me.Tag.ToString.EndsWith("IndE") Then
                    SQL = "AND (CodTipInd = 'E' OR CodTipInd = 'EC' OR CodTipInd = 'ES')"
                End If
                If Me.Tag.ToString.EndsWith("IndO") Then
                    SQL = "AND (CodTipInd = 'O' OR CodTipInd = 'OC' OR CodTipInd = 'OS')"
                End If
                If Me.Tag.ToString.EndsWith("IndP") Then
                    SQL = "AND (CodTipInd = 'P' OR CodTipInd = 'PC' OR CodTipInd = 'PS')"
                End If
                If Me.Tag.ToString.EndsWith("IndT") Then
                    SQL = "AND (CodTipInd = 'T' OR CodTipInd = 'TC' OR CodTipInd = 'TS')"
                End If
                ' Any matching row, in any other record of the same family, makes the new code a
                ' duplicate.
                SQL = "SELECT UltAnlInd FROM Analises WHERE CodAnlInd = '" & Funções.FixString(CodIndicador.Text) & "' " & SQL
                Using TmpDSet = Funções.BDSelect(SQL)
                    If TmpDSet.Tables.Count <> 0 AndAlso
                       TmpDSet.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F1385"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                        CodIndicador.Focus()
                        TmpDSet.Clear()
                        Return False
                    Else
                        TmpDSet.Clear()
                    End If
                End Using
            End If
        End If
        If DscIndicador.Text.Trim = "" Then
            MsgBox(Funções.LoadString("F1386"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            DscIndicador.Focus()
            ValidarDados = False
            Exit Function
        End If
        ' Year is required and must be numeric only while the year box is visible.
        If Ano.Visible = True Then
            If Ano.Text.Trim = "" Then
                MsgBox(Funções.LoadString("F1387"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                Ano.Focus()
                Return False
            Else
                If IsNumeric(Ano.Text.Trim) = False Then
                    MsgBox(Funções.LoadString("F1408"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Ano.Focus()
                    Return False
                End If
                ' Recomputes the analysis period from the accepted year before the formula is
                ' validated.
                CalcularPeriodoAnalise()
            End If
        End If
        ' Returns True only when the formula check also passes.
        If ValidarFormula() = False Then Return False
        ValidarDados = True
    End Function
#End Region
End Class
