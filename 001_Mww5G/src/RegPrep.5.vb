' Loads the forecast rows of a work order into three list views and copies a preparation into a
' standard library entry. CarregarOTPrev reads PrevisaoPlan for the current CodIntPrep and CodOT.
' It splits the rows by CodTipReg into LVMaoObra, LVArtigos and LVOutros, totals their values and
' adds hours into the form-level HH. CriarPrepPadrao inserts a Biblioteca row under a newly
' calculated code, then calls CriarPrepPadraoPrev and CriarPrepPadraoDocs in that order to copy
' forecast rows and document links under the same code. Both copy methods pick their source tables
' from the suffix of the form's Tag, FMP or OT.
Imports ObsaRen

Imports Microsoft.VisualBasic.CompilerServices

Partial Public Class RegPrep
    Inherits System.Windows.Forms.Form

#Region "Dec Var"

#End Region

    ''' <summary>
    ''' Freezes and empties the three grids, runs one query, and sorts each row into a grid by
    ''' record type. It then selects each grid's first item, restores its sorter, sorts it and ends
    ''' the update. The three cost totals are written last.
    ''' </summary>
    Public Sub CarregarOTPrev()

        Dim BD As String = String.Empty
        Dim CustoMaoObra As Double = 0
        Dim CustoArtigos As Double = 0
        Dim CustoOutros As Double = 0

        Dim MaoObra As New List(Of ListViewItem)
        Dim Artigos As New List(Of ListViewItem)
        Dim Outros As New List(Of ListViewItem)

        Dim TipReg As String = String.Empty

        ' HH is form-level state, so it is reset here; otherwise reloading would add the same
        ' hours again.
        HH = 0

        '//Limpar
        LVMaoObra.Items.Clear()
        ' The sorter is removed while items are added and reassigned after loading, so the list is
        ' sorted once rather than on each insertion; BeginUpdate is paired with the EndUpdate
        ' calls further down, which sit outside the Try so they run even after an error.
        LVMaoObra.ListViewItemSorter = Nothing
        LVMaoObra.BeginUpdate()

        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        LVArtigos.BeginUpdate()

        LVOutros.Items.Clear()
        LVOutros.ListViewItemSorter = Nothing
        LVOutros.BeginUpdate()

        '//Carregar grelhas
        BD = "SELECT PrevisaoPlan.UltAptPrv, PrevisaoPlan.CodTipReg, PrevisaoPlan.CodEspCld, Especialidade.DscEspCld, PrevisaoPlan.NroHorPrv, PrevisaoPlan.ValAptPrv, PrevisaoPlan.CodConta_, PrevisaoPlan.CodArtigo," +
             DscParam.DscMestreArtigos(Idioma) + ", PrevisaoPlan.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoPlan.CodSrvico, PrevisaoPlan.CodForNcd, PrevisaoPlan.DscSrvico FROM ((PrevisaoPlan LEFT JOIN Especialidade ON PrevisaoPlan.CodEspCld = Especialidade.CodEspCld) LEFT JOIN MestreArtigos ON PrevisaoPlan.CodArtigo = MestreArtigos.CodArtigo) " +
             "WHERE PrevisaoPlan.UltAptTrf = " + CodIntPrep.ToString + " AND PrevisaoPlan.CodOrdClb = '" + Funções.FixString(CodOT) + "'"

        ' The DataSet is disposed at the end of the Using block; Tables.Count is used as a
        ' Boolean, so any non-zero table count counts as a result.
        Using True_Count = Funções.BDSelect(BD)

            If True_Count.Tables.Count Then

                Try
                    For Each LinhaAtual As DataRow In True_Count.Tables(0).Rows

                        ' The Tag keeps the row's UltAptPrv, or an empty string when it is null,
                        ' so each item stays linked to its forecast record.
                        Dim Linha As New ListViewItem With {.Tag = If(Not LinhaAtual.IsNull("UltAptPrv"), LinhaAtual("UltAptPrv"), "")}

                        ' The type is upper-cased, so "h" and "H" match alike; a null type or any
                        ' value other than H, M or O matches no Case and the row is dropped.
                        TipReg = If(Not LinhaAtual.IsNull("CodTipReg"), LinhaAtual("CodTipReg").ToString.ToUpper, "")

                        Select Case TipReg
                            Case "H"
                                Linha.Text = If(Not LinhaAtual.IsNull("CodEspCld"), LinhaAtual("CodEspCld"), "")
                                ' The description is appended only when both code and description
                                ' are non-empty, e.g. code "E1" with description "X" gives "E1 -
                                ' X", while "E1" with an empty description stays "E1".
                                If Linha.Text <> "" Then Linha.Text &= If(Not LinhaAtual.IsNull("DscEspCld") AndAlso LinhaAtual("DscEspCld") <> "", " - " & LinhaAtual("DscEspCld"), "")
                                ' A null hour count adds 0 to HH and shows as 0. The same
                                ' ValAptPrv value feeds both the running total and the displayed
                                ' column, so the total label always equals the column's sum.
                                HH += If(Not LinhaAtual.IsNull("NroHorPrv"), LinhaAtual("NroHorPrv"), 0)
                                Linha.SubItems.Add(CDbl(If(Not LinhaAtual.IsNull("NroHorPrv"), LinhaAtual("NroHorPrv"), 0)).ToDecimal)
                                CustoMaoObra += If(Not LinhaAtual.IsNull("ValAptPrv"), LinhaAtual("ValAptPrv"), 0)
                                Linha.SubItems.Add(CDbl(If(Not LinhaAtual.IsNull("ValAptPrv"), LinhaAtual("ValAptPrv"), 0)).ToDecimal)
                                Linha.SubItems.Add(If(Not LinhaAtual.IsNull("CodConta_"), LinhaAtual("CodConta_"), ""))
                                MaoObra.Add(Linha)
                            Case "M"
                                Linha.Text = If(Not LinhaAtual.IsNull("CodArtigo"), LinhaAtual("CodArtigo"), "")
                                ' The description comes from the column the same DscParam helper
                                ' added to the SELECT for the current Idioma.
                                Linha.SubItems.Add(DscParam.DscMestreArtigos(LinhaAtual, Idioma, False))
                                Linha.SubItems.Add(CDbl(If(Not LinhaAtual.IsNull("QtdArtigo"), LinhaAtual("QtdArtigo"), 0)).ToDecimal)
                                Linha.SubItems.Add(If(Not LinhaAtual.IsNull("UndArtigo"), LinhaAtual("UndArtigo"), ""))
                                CustoArtigos += If(Not LinhaAtual.IsNull("ValAptPrv"), LinhaAtual("ValAptPrv"), 0)
                                Linha.SubItems.Add(CDbl(If(Not LinhaAtual.IsNull("ValAptPrv"), LinhaAtual("ValAptPrv"), 0)).ToDecimal)
                                Linha.SubItems.Add(If(Not LinhaAtual.IsNull("CodConta_"), LinhaAtual("CodConta_"), ""))
                                Artigos.Add(Linha)
                            Case "O"
                                Linha.Text = If(Not LinhaAtual.IsNull("CodSrvico"), LinhaAtual("CodSrvico"), "")
                                Linha.SubItems.Add(If(Not LinhaAtual.IsNull("CodForNcd"), LinhaAtual("CodForNcd"), ""))
                                Linha.SubItems.Add(If(Not LinhaAtual.IsNull("DscSrvico"), LinhaAtual("DscSrvico"), ""))
                                CustoOutros += If(Not LinhaAtual.IsNull("ValAptPrv"), LinhaAtual("ValAptPrv"), 0)
                                Linha.SubItems.Add(CDbl(If(Not LinhaAtual.IsNull("ValAptPrv"), LinhaAtual("ValAptPrv"), 0)).ToDecimal)
                                Linha.SubItems.Add(If(Not LinhaAtual.IsNull("CodConta_"), LinhaAtual("CodConta_"), ""))
                                Outros.Add(Linha)
                        End Select
                    Next

                    ' Items are added only after the whole loop, so an exception on any row leaves
                    ' all three grids empty instead of partly filled.
                    LVMaoObra.Items.AddRange(MaoObra.ToArray)
                    LVArtigos.Items.AddRange(Artigos.ToArray)
                    LVOutros.Items.AddRange(Outros.ToArray)

                Catch Erro As Exception
                    ' The error is shown modally and the method then carries on, so the grids are
                    ' still unfrozen and the totals still written with whatever was summed before
                    ' the failure.
                    Dim TelaDeErro As New Erro With {.Produto = Principal.Produto}
                    TelaDeErro.CodErro.Text = Erro.Message
                    TelaDeErro.ShowDialog()
                End Try

            End If

            True_Count.Clear()

        End Using

        'Posicao Maoobra
        With LVMaoObra
            ' Item 0 is the first row returned by the query; it is selected before the sorter is
            ' reapplied, so after the sort the selected item may sit anywhere in the list.
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSMaoObra
            .Sort()
            .EndUpdate()

        End With

        ' Called after EndUpdate, so it works on the final, sorted set of items.
        Call Funções.RedimListView(LVMaoObra)

        With LVArtigos
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSArtigos
            .Sort()
            .EndUpdate()

        End With

        Call Funções.RedimListView(LVArtigos)

        With LVOutros
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSOutros
            .Sort()
            .EndUpdate()
        End With

        Call Funções.RedimListView(LVOutros)

        ' Me is needed because the local totals have the same names as the form's controls and
        ' hide them inside this method.
        Me.CustoMaoObra.Text = CustoMaoObra.ToDecimal
        Me.CustoArtigos.Text = CustoArtigos.ToDecimal
        Me.CustoOutros.Text = CustoOutros.ToDecimal
    End Sub

    ''' <summary>
    ''' Inserts the library header and then its children under one new code. It returns True only
    ''' when the header insert, the forecast copy and the document copy all succeed. A False from
    ''' either copy still leaves the Biblioteca row, and any child rows already inserted, in place.
    ''' </summary>
    Public Function CriarPrepPadrao() As Boolean

        ' Bounds are inclusive in VB, so (8) gives nine parameters, indices 0 to 8.
        Dim Parâmetros(8) As Functions.Param

        ' The code is calculated before the insert, so the same value can be passed to both copy
        ' methods as the parent key of their rows.
        Dim CódigoNovo As Integer = Funções.CalcularCódigoPlanManutInterno()

        Parâmetros(0).Campo = "UltPlnMan"
        Parâmetros(0).Tipo = DbType.Double
        Parâmetros(0).Valor = CódigoNovo

        Parâmetros(1).Campo = "CodPlnMan"
        Parâmetros(1).Tipo = DbType.String
        Parâmetros(1).Valor = Me.CodPrep.Text

        Parâmetros(2).Campo = "DscPlnMan"
        Parâmetros(2).Tipo = DbType.String
        Parâmetros(2).Valor = Me.DscPrep.Text

        Parâmetros(3).Campo = "CodTipObj"
        Parâmetros(3).Tipo = DbType.String
        Parâmetros(3).Valor = ""

        Parâmetros(4).Campo = "TdmPlnMan"
        Parâmetros(4).Tipo = DbType.Double
        ' The text box's string is passed in a Double-typed parameter; any conversion happens
        ' inside BDInserir.
        Parâmetros(4).Valor = Me.TDM.Text

        Parâmetros(5).Campo = "TxtPlnMan"
        Parâmetros(5).Tipo = DbType.String
        Parâmetros(5).Valor = Me.Tarefas.Text

        Parâmetros(6).Campo = "CodTipPrd"
        Parâmetros(6).Tipo = DbType.String
        Parâmetros(6).Valor = ""

        Parâmetros(7).Campo = "CriPlnMan"
        Parâmetros(7).Tipo = DbType.Double
        Parâmetros(7).Valor = 2

        Parâmetros(8).Campo = "FlgActivo"
        Parâmetros(8).Tipo = DbType.Boolean
        Parâmetros(8).Valor = True

        If Funções.BDInserir("Biblioteca", Parâmetros) Then

            If Not CriarPrepPadraoPrev(CódigoNovo) Then Return False

            If Not CriarPrepPadraoDocs(CódigoNovo) Then Return False

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Copies document links into LinksBiblio under CodIntBiblio. With a Tag ending in FMP, they
    ''' come from LinksFichas, keyed by CodIntPrep and CodIntFicha. With a Tag ending in OT, they
    ''' come from LinksOts, keyed by CodIntPrep and CodOT. Rows without a NomDocMto are skipped. One
    ''' parameter array is reused, and every element is overwritten for each row.
    ''' </summary>
    Public Function CriarPrepPadraoDocs(ByVal CodIntBiblio As Integer) As Boolean

        Dim BD As String = String.Empty

        Dim Parâmetros(3) As Functions.Param

        ' Me.Tag must be set, since ToString is called on it; FMP is checked before OT.
        If Me.Tag.ToString.EndsWith("FMP") Then
            BD = "SELECT CodDocMto, URLDocMto, NomDocMto FROM LinksFichas WHERE UltAptTrf = " & CodIntPrep & " AND UltAptFic = " & CodIntFicha
        Else
            If Me.Tag.ToString.EndsWith("OT") Then
                BD = "SELECT CodDocMto, URLDocMto, NomDocMto FROM LinksOts WHERE " &
                     "UltAptTrf = " & CodIntPrep & " AND CodOrdClb = '" & Funções.FixString(CodOT) & "'"
            End If
        End If

        Using True_Count = Funções.BDSelect(BD)

            If True_Count.Tables.Count Then

                Try

                    For Each LinhaAtual As DataRow In True_Count.Tables(0).Rows

                        If Not LinhaAtual.IsNull("NomDocMto") Then

                            Parâmetros(0).Campo = "UltPlnMan"
                            Parâmetros(0).Tipo = DbType.Double
                            Parâmetros(0).Valor = CodIntBiblio

                            Parâmetros(1).Campo = "CodDocMto"
                            Parâmetros(1).Tipo = DbType.String
                            Parâmetros(1).Valor = If(Not LinhaAtual.IsNull("CodDocMto"), LinhaAtual("CodDocMto"), "")

                            Parâmetros(2).Campo = "URLDocMto"
                            Parâmetros(2).Tipo = DbType.Boolean
                            ' URLDocMto is passed as a Boolean, and a null value becomes False.
                            Parâmetros(2).Valor = If(Not LinhaAtual.IsNull("URLDocMto"), LinhaAtual("URLDocMto"), False)

                            Parâmetros(3).Campo = "NomDocMto"
                            Parâmetros(3).Tipo = DbType.String
                            Parâmetros(3).Valor = LinhaAtual("NomDocMto")

                            ' Stops at the first failed insert; links already inserted for earlier
                            ' rows are not removed here.
                            If Not Funções.BDInserir("LinksBiblio", Parâmetros) Then Return False

                        End If

                    Next

                Catch Erro As Exception
                    ' An exception clears the DataSet and returns False; the Using block still
                    ' disposes it.
                    True_Count.Clear()
                    Return False
                End Try

            End If

            True_Count.Clear()
        End Using

        Return True

    End Function

    ''' <summary>
    ''' Copies forecast rows into PrevisaoBiblio under CodIntBiblio. With a Tag ending in FMP, they
    ''' come from PrevisaoFicha, keyed by CodIntPrep and CodIntFicha. With a Tag ending in OT, they
    ''' come from PrevisaoPlan, keyed by CodIntPrep and CodOT. Each row gets its own UltAptPrv plus
    ''' the library code, then its twelve selected columns.
    ''' </summary>
    Public Function CriarPrepPadraoPrev(ByVal CodIntBiblio As Integer) As Boolean

        Dim BD As String = String.Empty

        If Me.Tag.ToString.EndsWith("FMP") Then
            BD = "SELECT CodTipReg, CodEspCld, NroHorPrv, CstEspCld, CodArtigo, QtdArtigo, CstArtigo, CodSrvico, DscSrvico, CodForNcd, ValAptPrv, CodConta_ FROM PrevisaoFicha " +
                "WHERE UltAptTrf = " + CodIntPrep.ToString + " AND UltAptFic = " + CodIntFicha.ToString
        Else
            If Me.Tag.ToString.EndsWith("OT") Then
                BD = "SELECT CodTipReg, CodEspCld, NroHorPrv, CstEspCld, CodArtigo, QtdArtigo, CstArtigo, CodSrvico, DscSrvico, CodForNcd, ValAptPrv, CodConta_ FROM PrevisaoPlan " +
                   "WHERE UltAptTrf = " + CodIntPrep.ToString + " AND CodOrdClb = '" + Funções.FixString(CodOT) + "'"
            End If
        End If

        Using True_Count = Funções.BDSelect(BD)

            If True_Count.Tables.Count Then

                Try

                    For Each LinhaAtual As DataRow In True_Count.Tables(0).Rows

                        ' A fresh fourteen-element array (0 to 13) is built for every row, so no
                        ' value carries over from the previous row.
                        Dim Parâmetros(13) As Functions.Param

                        Parâmetros(0).Campo = "UltAptPrv"
                        Parâmetros(0).Tipo = DbType.Double
                        ' The code is requested once per row, inside the loop, so each inserted
                        ' forecast row gets its own value for this library entry.
                        Parâmetros(0).Valor = Funções.CalcularCódigoPrevisãoBiblioteca(CodIntBiblio)

                        Parâmetros(1).Campo = "UltPlnMan"
                        Parâmetros(1).Tipo = DbType.Double
                        Parâmetros(1).Valor = CodIntBiblio

                        Parâmetros(2).Campo = "CodTipReg"
                        Parâmetros(2).Tipo = DbType.String
                        ' Null columns become an empty string for text fields and 0 for numeric
                        ' ones.
                        Parâmetros(2).Valor = If(Not LinhaAtual.IsNull("CodTipReg"), LinhaAtual("CodTipReg"), "")

                        Parâmetros(3).Campo = "CodEspCld"
                        Parâmetros(3).Tipo = DbType.String
                        Parâmetros(3).Valor = If(Not LinhaAtual.IsNull("CodEspCld"), LinhaAtual("CodEspCld"), "")

                        Parâmetros(4).Campo = "NroHorPrv"
                        Parâmetros(4).Tipo = DbType.Double
                        Parâmetros(4).Valor = If(Not LinhaAtual.IsNull("NroHorPrv"), LinhaAtual("NroHorPrv"), 0)

                        Parâmetros(5).Campo = "CstEspCld"
                        Parâmetros(5).Tipo = DbType.Double
                        Parâmetros(5).Valor = If(Not LinhaAtual.IsNull("CstEspCld"), LinhaAtual("CstEspCld"), 0)

                        Parâmetros(6).Campo = "CodArtigo"
                        Parâmetros(6).Tipo = DbType.String
                        Parâmetros(6).Valor = If(Not LinhaAtual.IsNull("CodArtigo"), LinhaAtual("CodArtigo"), "")

                        Parâmetros(7).Campo = "QtdArtigo"
                        Parâmetros(7).Tipo = DbType.Double
                        Parâmetros(7).Valor = If(Not LinhaAtual.IsNull("QtdArtigo"), LinhaAtual("QtdArtigo"), 0)

                        Parâmetros(8).Campo = "CstArtigo"
                        Parâmetros(8).Tipo = DbType.Double
                        Parâmetros(8).Valor = If(Not LinhaAtual.IsNull("CstArtigo"), LinhaAtual("CstArtigo"), 0)

                        Parâmetros(9).Campo = "CodSrvico"
                        Parâmetros(9).Tipo = DbType.String
                        Parâmetros(9).Valor = If(Not LinhaAtual.IsNull("CodSrvico"), LinhaAtual("CodSrvico"), "")

                        Parâmetros(10).Campo = "DscSrvico"
                        Parâmetros(10).Tipo = DbType.String
                        Parâmetros(10).Valor = If(Not LinhaAtual.IsNull("DscSrvico"), LinhaAtual("DscSrvico"), "")

                        Parâmetros(11).Campo = "CodForNcd"
                        Parâmetros(11).Tipo = DbType.String
                        Parâmetros(11).Valor = If(Not LinhaAtual.IsNull("CodForNcd"), LinhaAtual("CodForNcd"), "")

                        Parâmetros(12).Campo = "ValAptPrv"
                        Parâmetros(12).Tipo = DbType.Double
                        Parâmetros(12).Valor = If(Not LinhaAtual.IsNull("ValAptPrv"), LinhaAtual("ValAptPrv"), 0)

                        Parâmetros(13).Campo = "CodConta_"
                        Parâmetros(13).Tipo = DbType.String
                        Parâmetros(13).Valor = If(Not LinhaAtual.IsNull("CodConta_"), LinhaAtual("CodConta_"), "")

                        'Provisório Tendo em conta as novas regras
                        If Not Funções.BDInserir("PrevisaoBiblio", Parâmetros) Then Return False

                    Next

                Catch Erro As Exception
                    True_Count.Clear()
                    Return False
                End Try

            End If

            True_Count.Clear()

        End Using

        ' An empty result, or a query returning no table, still counts as success, so a
        ' preparation without forecast rows is not treated as an error.
        Return True

    End Function

End Class
