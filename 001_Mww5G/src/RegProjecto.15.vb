' Runs checks on the current project's orders before an action goes ahead, and each check returns
' False to stop it. Most checks query the database for rows tied to CodIntProjecto and match each
' returned code to an LVOT item through the item's Tag. They then select the matching items, bring
' TBProjecto to the list's tab and show a message. The queries use the boolean literal for
' whichever engine Propriedades.MotorBD names, JET or SQL. The checks share the form's LVOT,
' TBProjecto, OTSAcesso and ProjBloqueado.
Imports ObsaRen.Parametros
Imports ObsaRen.Functions

Partial Public Class RegProjecto
    Inherits System.Windows.Forms.Form

    Public Class OTSProj
        Public Property CodOT As String
        Public Property Acesso As Boolean
    End Class

    Public Class SaidasOT
        Public Property CodArmazem As String
        Public Property CodArtigo As String
        Public Property CodIntMovimento As Integer
    End Class

#Region "Verificações"

    ''' <summary>
    ''' Works in two phases. First, if any active unavailability with no end date is linked to the
    ''' project and its item is in LVOT, that item is shown and the method returns False. Otherwise,
    ''' when Propriedades.OTIndisponibilidades is on, it selects the items with no unavailability
    ''' record and asks the user. Yes returns True and No returns False.
    ''' </summary>
    Public Function VerificarIndisponibilidades() As Boolean

        Dim Condicao As String = String.Empty
        Dim Contador As Integer = 0
        Dim RegLxSeleccionada As Boolean = False
        Dim Msg As String = String.Empty

        ' For an engine other than JET or SQL, Condicao stays empty and the query keeps only the
        ' project filter.
        If Propriedades.MotorBD = "JET" Then
            Condicao = "AND Indisponibilidades.FlgIndAct = True " &
                       "AND Indisponibilidades.DatFimInd IS NULL"
        ElseIf Propriedades.MotorBD = "SQL" Then
            Condicao = "AND Indisponibilidades.FlgIndAct = 1 " &
                       "AND Indisponibilidades.DatFimInd IS NULL"
        End If

        ' Condicao is reused to hold the full statement, with CodIntProjecto put directly into the
        ' text.
        Condicao = "SELECT Indisponibilidades.CodOrdClb " &
                   "FROM (Indisponibilidades LEFT JOIN Calibra " &
                   "ON Indisponibilidades.CodOrdClb = Calibra.CodOrdClb) " &
                   "WHERE Calibra.UltPrjeto = " & CodIntProjecto & " " & Condicao

        Using Cursor As DataSet = Funções.BDSelect(Condicao)

            ' Only the first returned row is looked at, so at most one item is shown in this
            ' phase.
            If Cursor.Tables.Count <> 0 AndAlso Cursor.Tables(0).Rows.Count <> 0 Then

                Try

                    With Cursor.Tables(0).Rows(0)

                        If Not .IsNull("CodOrdClb") AndAlso .Item("CodOrdClb") <> "" Then

                            ' A code with no item whose Tag matches leaves selectedLI as Nothing,
                            ' so nothing is shown and the second phase runs.
                            Dim selectedLI = LVOT.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) X.Tag = .Item("CodOrdClb"))

                            If selectedLI IsNot Nothing Then

                                TBProjecto.SelectedIndex = 2

                                ' Lets the tab switch be processed before the modal message box
                                ' appears.
                                Application.DoEvents()

                                LVOT.SelectedItems.Clear()

                                selectedLI.Selected = True
                                selectedLI.Focused = True
                                selectedLI.EnsureVisible()

                                MsgBox(Funções.LoadString("F2618") & Environment.NewLine & Environment.NewLine & " - " & selectedLI.SubItems.Item(1).Text, MsgBoxStyle.Information, Funções.LoadString("F0020"))

                                RegLxSeleccionada = True

                                LVOT.Select()
                                LVOT.Focus()

                            End If

                        End If

                    End With

                Catch Ex As System.Exception
                End Try

            End If

            Cursor.Clear()

        End Using

        ' Set only when the first phase found and showed an item.
        If RegLxSeleccionada Then

            VerificarIndisponibilidades = False

        Else

            If Propriedades.OTIndisponibilidades Then

                ' With the LEFT JOIN, the IS NULL test keeps orders that have no unavailability
                ' row, or whose UltAptInd is null. The ORDER BY decides which names reach the
                ' message.
                Condicao = "SELECT Calibra.CodOrdClb " &
                            "FROM (Calibra LEFT JOIN Indisponibilidades " &
                            "ON Calibra.CodOrdClb = Indisponibilidades.CodOrdClb) " &
                            "WHERE Calibra.UltPrjeto = " & CodIntProjecto & " " &
                            "AND Indisponibilidades.UltAptInd IS NULL " &
                            "ORDER BY Calibra.NroOrdClb"

                Using Cursor As DataSet = Funções.BDSelect(Condicao)

                    If Cursor.Tables.Count <> 0 AndAlso Cursor.Tables(0).Rows.Count <> 0 Then

                        TBProjecto.SelectedIndex = 2

                        Application.DoEvents()

                        LVOT.SelectedItems.Clear()

                        Msg = Funções.LoadString("F3997") & Environment.NewLine & Environment.NewLine

                        Try

                            For Each Linha As DataRow In Cursor.Tables(0).Rows

                                With Linha

                                    If Not .IsNull("CodOrdClb") AndAlso .Item("CodOrdClb") <> "" Then

                                        Dim selectedLI = LVOT.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(X) X.Tag = .Item("CodOrdClb"))

                                        If selectedLI IsNot Nothing Then

                                            selectedLI.Selected = True
                                            selectedLI.Focused = True
                                            selectedLI.EnsureVisible()

                                            ' The count is tested before it is incremented, so up
                                            ' to 11 names are listed. For example, 15 matches list
                                            ' 11 names and then add a total line.
                                            If Contador <= 10 Then
                                                Msg &= " - " & selectedLI.SubItems.Item(1).Text & Environment.NewLine
                                            End If

                                            Contador += 1
                                            RegLxSeleccionada = True

                                        End If

                                    End If

                                End With

                            Next

                            If Contador > 10 Then
                                ' After the earlier Clear, this count is the number of items
                                ' selected in the loop above.
                                Msg &= Environment.NewLine & LVOT.SelectedItems.Count & " " & Funções.LoadString("F3016") & Environment.NewLine
                            End If

                            Msg &= Environment.NewLine & Funções.LoadString("F1065")

                        Catch ex As Exception
                        End Try

                    End If

                    Cursor.Clear()

                End Using

                If RegLxSeleccionada Then

                    ' The default button is No. Yes leaves the focus on the list and falls through
                    ' to Return True.
                    If MsgBox(Msg, vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then

                        LVOT.Select()
                        LVOT.Focus()

                    Else

                        Return False

                    End If

                End If

            End If

            Return True

        End If

    End Function

    ''' <summary>
    ''' The first selected item whose OTSAcesso entry has Acesso False shows a message and returns
    ''' False. Items with no entry pass, and an empty selection returns True.
    ''' </summary>
    Public Function VerificarOTSBloqueadas() As Boolean

        For Each RegLVOT As ListViewItem In LVOT.SelectedItems

            Dim OTAcesso = OTSAcesso.FirstOrDefault(Function(x) x.CodOT = RegLVOT.Tag)

            If OTAcesso IsNot Nothing AndAlso OTAcesso.Acesso = False Then
                MsgBox(Funções.LoadString("F1114"), vbInformation, Funções.LoadString("F0020"))
                Return False
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Condicao is appended straight after the RlzPlnMan filter and is followed directly by GROUP
    ''' BY. It must therefore be empty or start with a clause such as AND and end with a space. Only
    ''' tasks not yet done, of type A or C, are counted.
    ''' </summary>
    Public Function VerificarOTSTarefasPreviasFinais(ByVal Condicao As String) As Boolean

        Dim Campos As String
        Dim MsgPrevias As String
        Dim MsgFinais As String
        Dim ContadorMsgPrevias As Integer
        Dim ContadorMsgFinais As Integer

        Campos = String.Empty
        MsgPrevias = String.Empty
        MsgFinais = String.Empty
        ContadorMsgPrevias = 0
        ContadorMsgFinais = 0

        If Propriedades.MotorBD = "JET" Then
            Campos = "AND TarefasOts.RlzPlnMan = False "
        ElseIf Propriedades.MotorBD = "SQL" Then
            Campos = "AND TarefasOts.RlzPlnMan = 0 "
        End If

        Campos = "SELECT TarefasOts.CodTipTrf, " &
                "TarefasOts.CodOrdClb, Calibra.DscOrdClb " &
                "FROM (TarefasOts LEFT JOIN Calibra " &
                "ON TarefasOts.CodOrdClb = Calibra.CodOrdClb) " &
                "WHERE CodTipTrf IN ('A', 'C') " &
                Campos & Condicao &
                "GROUP BY TarefasOts.CodTipTrf, " &
                "TarefasOts.CodOrdClb, Calibra.DscOrdClb " &
                "ORDER BY TarefasOts.CodTipTrf, " &
                "TarefasOts.CodOrdClb, Calibra.DscOrdClb"

        Using Cursor As DataSet = Funções.BDSelect(Campos)

            If Cursor.Tables.Count <> 0 AndAlso Cursor.Tables(0).Rows.Count <> 0 Then

                Try

                    For Each Linha As DataRow In Cursor.Tables(0).Rows

                        ' Type A rows build the first message and type C rows the second. Rows of
                        ' other types are skipped.
                        If Not Linha.IsNull("CodTipTrf") AndAlso Linha.Item("CodTipTrf").ToString.ToUpper = "A" Then

                            ' The header is added only on the first matching row, while the
                            ' message is still empty.
                            MsgPrevias += If(String.IsNullOrEmpty(MsgPrevias), Funções.LoadString("F4463") & Environment.NewLine & Environment.NewLine, "")

                            ' As in the check above, up to 11 orders are listed, while every row
                            ' still adds to the total.
                            If ContadorMsgPrevias <= 10 Then
                                If Not Linha.IsNull("CodOrdClb") AndAlso Linha.Item("CodOrdClb") <> "" Then
                                    MsgPrevias &= " - " & Linha.Item("CodOrdClb")
                                    If Not Linha.IsNull("DscOrdClb") AndAlso Linha.Item("DscOrdClb") <> "" Then
                                        MsgPrevias &= " - " & Linha.Item("DscOrdClb")
                                    End If
                                    MsgPrevias &= Environment.NewLine
                                End If
                            End If

                            ContadorMsgPrevias += 1

                        ElseIf Not Linha.IsNull("CodTipTrf") AndAlso Linha.Item("CodTipTrf").ToString.ToUpper = "C" Then

                            MsgFinais += If(String.IsNullOrEmpty(MsgFinais), Funções.LoadString("F4464") & Environment.NewLine & Environment.NewLine, "")

                            If ContadorMsgFinais <= 10 Then
                                If Not Linha.IsNull("CodOrdClb") AndAlso Linha.Item("CodOrdClb") <> "" Then
                                    MsgFinais &= " - " & Linha.Item("CodOrdClb")
                                    If Not Linha.IsNull("DscOrdClb") AndAlso Linha.Item("DscOrdClb") <> "" Then
                                        MsgFinais &= " - " & Linha.Item("DscOrdClb")
                                    End If
                                    MsgFinais &= Environment.NewLine
                                End If
                            End If

                            ContadorMsgFinais += 1

                        End If

                    Next

                Catch ex As Exception
                End Try

            End If

            ' Any error while reading rows is swallowed, so only the rows counted before the error
            ' affect the result.
            Cursor.Clear()

        End Using

        ' Type A is checked first. When both types are present, only the type A message is shown
        ' before returning False.
        If ContadorMsgPrevias <> 0 Then
            ' Goes to tab 2 when there are three tabs, otherwise to tab 0.
            TBProjecto.SelectedIndex = If(TBProjecto.TabPages.Count = 3, 2, 0)
            Application.DoEvents()
            ' Adds the full count. For example, 14 rows list 11 orders followed by "14" and the
            ' loaded text.
            MsgPrevias &= Environment.NewLine & ContadorMsgPrevias & " " & Funções.LoadString("F0432")
            MsgBox(MsgPrevias, vbExclamation, Funções.LoadString("F0020"))
            Return False
        End If

        If ContadorMsgFinais <> 0 Then
            TBProjecto.SelectedIndex = If(TBProjecto.TabPages.Count = 3, 2, 0)
            Application.DoEvents()
            MsgFinais &= Environment.NewLine & ContadorMsgFinais & " " & Funções.LoadString("F0432")
            MsgBox(MsgFinais, vbExclamation, Funções.LoadString("F0020"))
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' For the create and manage types, returns the negation of ProjBloqueado and shows a message
    ''' when the project is blocked. The grouping type always passes. Any other type reaches the end
    ''' without a Return, so the function gives the Boolean default, False.
    ''' </summary>
    Public Function VerificarProjectoBloqueado() As Boolean

        ' Or evaluates both comparisons, which only read TipoProjecto.
        If RegTipoProjecto.TipoProjecto = TipoProj.CriarOT Or RegTipoProjecto.TipoProjecto = TipoProj.GerirOT Then

            If ProjBloqueado Then
                MsgBox(Funções.LoadString("F1114"), vbInformation, Funções.LoadString("F0020"))
            End If

            Return Not ProjBloqueado

        ElseIf RegTipoProjecto.TipoProjecto = TipoProj.AgruparOT Then

            Return True

        End If

    End Function

#End Region

End Class
