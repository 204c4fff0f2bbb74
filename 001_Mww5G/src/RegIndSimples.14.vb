' Loads one indicator record into the form and, when no formula text is stored for it, builds one
' from its parameter rows. LerIndicador reads the Analises row for CodRegisto into the form's
' controls and falls back to LerFormula when FrmAnlInd is null. LerFormula reads the AnalisesParam
' rows, splits them into numerator and denominator lists by CodTipPrm, and joins PAuto/PMan terms
' and their operators into one expression string. After loading, LerIndicador runs
' LerItensAplicados and CalcularPeriodoAnalise, then calls ApagarValoresIndicador if the analysis
' date moved.
#Region "Imports"

Imports ObsaRen

#End Region 'Imports

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

#Region "Variáveis "
#End Region 'Variáveis 


#Region "Métodos Privados"

    ''' <summary>
    ''' Builds the expression from AnalisesParam rows whose UltAnlInd equals CodRegisto. It returns
    ''' an empty string when there are no usable rows or when reading any row throws.
    ''' </summary>
    Public Function LerFormula() As String
        Dim CmdTxt As String
        Dim formula As String = String.Empty
        Dim exp As String = String.Empty
        Dim item As Parametro
        Dim IndNum As New List(Of Parametro)
        Dim IndDen As New List(Of Parametro)

        ' The ORDER BY on UltPrmInd fixes the order of the terms inside each part, so changing it
        ' reorders the written formula.
        CmdTxt = "SELECT CodTipPrm, FlgPrmInd, PrmAutInd, PrmManInd, OprPrmInd FROM AnalisesParam WHERE UltAnlInd = " & CodRegisto
        CmdTxt = CmdTxt & " ORDER BY CodTipPrm, UltPrmInd"

        Using SqlDtr As Data.DataSet = Funções.BDSelect(CmdTxt)
            If SqlDtr.Tables.Count <> 0 AndAlso SqlDtr.Tables(0).Rows.Count <> 0 Then
                Try
                    For Each campo As DataRow In SqlDtr.Tables(0).Rows
                        item = New Parametro
                        ' TipoParam True marks an automatic parameter whose name comes from a
                        ' resource string; a null FlgPrmInd is treated as a manual parameter.
                        item.TipoParam = CBool(If(campo.IsNull("FlgPrmInd"), False, campo("FlgPrmInd")))
                        If item.TipoParam Then
                            ' PrmAutInd values 0 to 18 each select a LoadString key; a null or any
                            ' other value falls back to the same key as 0.
                            If Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 0 Then
                                item.Param = Funções.LoadString("F1280")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 1 Then
                                item.Param = Funções.LoadString("F1317")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 2 Then
                                item.Param = Funções.LoadString("F1319")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 3 Then
                                item.Param = Funções.LoadString("F1321")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 4 Then
                                item.Param = Funções.LoadString("F1323")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 5 Then
                                item.Param = Funções.LoadString("F1325")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 6 Then
                                item.Param = Funções.LoadString("F1327")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 7 Then
                                item.Param = Funções.LoadString("F1329")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 8 Then
                                item.Param = Funções.LoadString("F1331")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 9 Then
                                item.Param = Funções.LoadString("F1333")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 10 Then
                                item.Param = Funções.LoadString("F1456")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 11 Then
                                item.Param = Funções.LoadString("F1335")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 12 Then
                                item.Param = Funções.LoadString("F1337")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 13 Then
                                item.Param = Funções.LoadString("F1339")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 14 Then
                                item.Param = Funções.LoadString("F1341")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 15 Then
                                item.Param = Funções.LoadString("F1442")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 16 Then
                                item.Param = Funções.LoadString("F1444")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 17 Then
                                item.Param = Funções.LoadString("F1446")
                            ElseIf Not campo.IsNull("PrmAutInd") AndAlso campo("PrmAutInd") = 18 Then
                                item.Param = Funções.LoadString("F1449")
                            Else
                                item.Param = Funções.LoadString("F1280")
                            End If
                        Else
                            ' A manual parameter uses the PrmManInd text as it is; a null gives an
                            ' empty Param, and the term is then skipped when the expression is
                            ' written.
                            item.Param = If(campo.IsNull("PrmManInd"), "", campo("PrmManInd"))
                        End If

                        ' The operator stored on a term is written after that term, so it links it
                        ' to the next one. A null, -1 or any value other than 0 or 1 means no
                        ' operator.
                        If Not campo.IsNull("OprPrmInd") AndAlso campo("OprPrmInd") = -1 Then
                            item.Operação = OpAritmética.Nenhuma
                        ElseIf Not campo.IsNull("OprPrmInd") AndAlso campo("OprPrmInd") = 0 Then
                            item.Operação = OpAritmética.Soma
                        ElseIf Not campo.IsNull("OprPrmInd") AndAlso campo("OprPrmInd") = 1 Then
                            item.Operação = OpAritmética.Subtracção
                        Else
                            item.Operação = OpAritmética.Nenhuma
                        End If

                        ' CodTipPrm is compared case-insensitively; rows with a null code or a
                        ' code other than N or D are read but never used.
                        If Not campo.IsNull("CodTipPrm") AndAlso campo("CodTipPrm").ToString.ToUpper = "N" Then
                            IndNum.Add(item)
                        ElseIf Not campo.IsNull("CodTipPrm") AndAlso campo("CodTipPrm").ToString.ToUpper = "D" Then
                            IndDen.Add(item)
                        End If
                    Next
                Catch es As Exception
                    ' Any failure discards both partial lists and leaves the method at once; the
                    ' Using block still disposes the DataSet.
                    Return String.Empty
                End Try
            End If

            SqlDtr.Clear()
        End Using

        ' Several numerator terms are wrapped in parentheses. For example, X automatic with Soma,
        ' Y manual with Subtracção and Z automatic with no operator give "(PAuto(X) + PMan(Y) -
        ' PAuto(Z))". Terms with an empty Param are dropped together with their operator.
        If IndNum.Count > 1 Then
            exp = "("
            For Each PrmNum As Parametro In IndNum
                If PrmNum.TipoParam Then
                    If Not String.IsNullOrEmpty(PrmNum.Param) Then
                        exp = exp & "PAuto(" & PrmNum.Param & ")"
                        If PrmNum.Operação = OpAritmética.Soma Then
                            exp = exp & " + "
                        ElseIf PrmNum.Operação = OpAritmética.Subtracção Then
                            exp = exp & " - "
                        End If
                    End If
                Else
                    If Not String.IsNullOrEmpty(PrmNum.Param) Then
                        exp = exp & "PMan(" & PrmNum.Param & ")"
                        If PrmNum.Operação = OpAritmética.Soma Then
                            exp = exp & " + "
                        ElseIf PrmNum.Operação = OpAritmética.Subtracção Then
                            exp = exp & " - "
                        End If
                    End If
                End If
            Next
            exp = exp & ")"
        ElseIf IndNum.Count = 1 AndAlso IndNum(0).TipoParam Then
            If Not String.IsNullOrEmpty(IndNum(0).Param) Then exp = "PAuto(" & IndNum(0).Param & ")"
        ElseIf IndNum.Count = 1 Then
            If Not String.IsNullOrEmpty(IndNum(0).Param) Then exp = "PMan(" & IndNum(0).Param & ")"
        End If

        ' The slash is added only when both a numerator and a denominator are written. With no
        ' numerator, the denominator stands alone: a single automatic denominator "X" gives
        ' "PAuto(X)" with no " / ".
        If Not String.IsNullOrEmpty(exp) AndAlso (IndDen.Count > 1 OrElse (IndDen.Count = 1 AndAlso Not String.IsNullOrEmpty(IndDen(0).Param))) Then exp = exp & " / "

        ' The denominator follows the same layout as the numerator and is appended after the " / "
        ' when one was added.
        If IndDen.Count > 1 Then
            exp = exp & "("
            For Each PrmDen As Parametro In IndDen
                If PrmDen.TipoParam Then
                    If Not String.IsNullOrEmpty(PrmDen.Param) Then
                        exp = exp & "PAuto(" & PrmDen.Param & ")"
                        If PrmDen.Operação = OpAritmética.Soma Then
                            exp = exp & " + "
                        ElseIf PrmDen.Operação = OpAritmética.Subtracção Then
                            exp = exp & " - "
                        End If
                    End If
                Else
                    If Not String.IsNullOrEmpty(PrmDen.Param) Then
                        exp = exp & "PMan(" & PrmDen.Param & ")"
                        If PrmDen.Operação = OpAritmética.Soma Then
                            exp = exp & " + "
                        ElseIf PrmDen.Operação = OpAritmética.Subtracção Then
                            exp = exp & " - "
                        End If
                    End If
                End If
            Next
            exp = exp & ")"
        ElseIf IndDen.Count = 1 AndAlso IndDen(0).TipoParam Then
            ' As with the numerator, a lone denominator gets no parentheses and its operator is
            ' not written.
            If Not String.IsNullOrEmpty(IndDen(0).Param) Then exp = exp & "PAuto(" & IndDen(0).Param & ")"
        ElseIf IndDen.Count = 1 Then
            If Not String.IsNullOrEmpty(IndDen(0).Param) Then exp = exp & "PMan(" & IndDen(0).Param & ")"
        End If

        ' The result can be empty when neither list holds a term with a non-empty Param.
        formula = exp
        Return formula

    End Function

    ''' <summary>
    ''' Fills the form from the Analises row for CodRegisto. Alterar is held False while the
    ''' controls are filled and is set True only at the very end.
    ''' </summary>
    Public Sub LerIndicador()
        Dim CmdTxt As String = String.Empty
        Dim mDataPeriodoAnalise As Date = Nothing
        Dim IndRow As DataRow

        Alterar = False

        CmdTxt = "SELECT CodTipInd, CodAnlInd, DscAnlInd, PrdAnlInd, DatAnlInd, AnoAnlInd, FrmAnlInd, VlrAnlInd, DesAnlInd, LngAnlInd " &
                " FROM Analises WHERE UltAnlInd = " & CodRegisto
        Using SqlDtr As Data.DataSet = Funções.BDSelect(CmdTxt)
            If SqlDtr.Tables.Count <> 0 AndAlso SqlDtr.Tables(0).Rows.Count <> 0 Then
                IndRow = SqlDtr.Tables(0).Rows(0)
                Try
                    ' CodIndicador.Tag keeps the code as loaded, and the text box shows the same
                    ' value.
                    CodTipoIndicador = If(IndRow.IsNull("CodTipInd"), "", IndRow("CodTipInd"))
                    CodIndicador.Tag = If(IndRow.IsNull("CodAnlInd"), "", IndRow("CodAnlInd"))
                    CodIndicador.Text = CodIndicador.Tag
                    DscIndicador.Text = If(IndRow.IsNull("DscAnlInd"), "", IndRow("DscAnlInd"))

                    ' A null DatAnlInd leaves the default Date. In that case a non-null AnoAnlInd
                    ' supplies 1 January of that year, so a stored year Y gives 1/1/Y.
                    DataPeriodoAnalise = If(IndRow.IsNull("DatAnlInd"), CType(Nothing, Date), CType(IndRow("DatAnlInd"), Date))
                    If DataPeriodoAnalise = Nothing AndAlso Not IndRow.IsNull("AnoAnlInd") Then
                        DataPeriodoAnalise = New Date(CInt(IndRow("AnoAnlInd")), 1, 1)
                    End If
                    ' This snapshot of the loaded date is compared after CalcularPeriodoAnalise to
                    ' see whether the period moved.
                    mDataPeriodoAnalise = DataPeriodoAnalise

                    ' Ano stays blank when neither a date nor a year was stored.
                    Ano.Text = If(DataPeriodoAnalise <> Nothing, DataPeriodoAnalise.Year, "")

                    ' PrdAnlInd is used as the index only when it lies in 0 to 2, otherwise the
                    ' index is 0. The Tag keeps the index that was loaded.
                    CBPeriodo.SelectedIndex = If(Not IndRow.IsNull("PrdAnlInd") AndAlso (IndRow("PrdAnlInd") >= 0 And IndRow("PrdAnlInd") <= 2), IndRow("PrdAnlInd"), CType(0, Integer))
                    CBPeriodo.Tag = CBPeriodo.SelectedIndex
                    ' A null LngAnlInd gives language value 2.
                    IdiomaFormula = If(IndRow.IsNull("LngAnlInd"), 2, CInt(IndRow("LngAnlInd")))
                    ' A stored formula always wins, and LerFormula runs only when FrmAnlInd is
                    ' null. Both IdiomaFormula and Formula.Tag are set before VisualizarFormula is
                    ' called.
                    Formula.Tag = If(IndRow.IsNull("FrmAnlInd"), LerFormula(), IndRow("FrmAnlInd"))
                    VisualizarFormula()
                    ' VlrAnlInd is accepted as an index only in 0 to 3, and DesAnlInd on the next
                    ' combo only in 0 to 6. Anything else selects index 0.
                    CBResultado.SelectedIndex = If(Not IndRow.IsNull("VlrAnlInd") AndAlso (IndRow("VlrAnlInd") >= 0 And IndRow("VlrAnlInd") <= 3), IndRow("VlrAnlInd"), CType(0, Integer))
                    CBResultado.Tag = CBResultado.SelectedIndex
                    CBAplica.SelectedIndex = If(Not IndRow.IsNull("DesAnlInd") AndAlso (IndRow("DesAnlInd") >= 0 And IndRow("DesAnlInd") <= 6), IndRow("DesAnlInd"), CType(0, Integer))
                    CBAplica.Tag = CBAplica.SelectedIndex

                Catch Ex As Exception

                    ' A failure shows the exception message in the Erro dialog. Fields assigned
                    ' before the failure keep their values, and loading carries on with the steps
                    ' below.
                    Dim FChild As New Erro
                    FChild.Produto = Principal.Produto
                    FChild.CodErro.Text = Ex.Message
                    FChild.ShowDialog()
                End Try
                IndRow = Nothing
            End If
            SqlDtr.Clear()
        End Using

        ' These calls run even when no Analises row was found.
        LerItensAplicados()
        CalcularPeriodoAnalise()

        ' When no row was loaded, the snapshot keeps the default Date, so any date set by
        ' CalcularPeriodoAnalise also triggers ApagarValoresIndicador.
        If mDataPeriodoAnalise <> DataPeriodoAnalise Then
            ApagarValoresIndicador()
        End If

        Alterar = True
    End Sub

#End Region 'Métodos Privados


End Class
