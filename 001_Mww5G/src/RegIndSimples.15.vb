' Loads one record's monthly analysis values from AnalisesInd (rows whose UltAnlInd equals
' CodRegisto) into the LVIndicador list. CBAplica picks the data source: index 0 fills the
' existing first item in place, and indexes 1 to 6 join a description table and add one item per
' entity code. CBPeriodo and CBResultado decide which month, total and average columns are filled
' and at which subitem positions. Summary rows tagged TOTAL and MEDIA are taken out first and put
' back after the sort, so they always end up last. Two listing refresh routines then run on the
' finished list.
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Properties
Imports ObsaRen.ListViewSorter
Imports ObsaRen.DscParametros

Imports WindowsControl
Imports GalteTra

Partial Public Class RegIndSimples
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais"
#End Region

#Region "Rotinas"
    ''' <summary>
    ''' Rebuilds the list contents for the current CodRegisto and the current CBAplica, CBPeriodo
    ''' and CBResultado selections, then keeps the existing summary rows at the bottom. It can be
    ''' called repeatedly, because the summary rows are found again on each call.
    ''' </summary>
    Sub LerItensAplicados()

        'Variáveis Locais
        Dim Strsql As String = String.Empty
        ' The language index is used twice: in the SQL, where DscParam supplies the description
        ' column, and when each row's description text is built.
        Dim Idioma As Integer = Propriedades.Idioma

        ' A summary row must match its Tag, its localized upper-case caption and bold font. A data
        ' row that only shares the caption text is therefore never mistaken for it. The references
        ' are kept so the same items can be added back later.
        Dim LVIMedia As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = "MEDIA" And X.Text = Funções.LoadString("F1905").ToUpper And X.Font.Style = FontStyle.Bold)
        Dim LVITotal As ListViewItem = LVIndicador.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = "TOTAL" And X.Text = Funções.LoadString("F0100").ToUpper And X.Font.Style = FontStyle.Bold)

        ' The summary rows are removed before new items are added and sorted. Otherwise the sort
        ' would mix them with data rows and they would no longer sit at the end of the list.
        If LVITotal IsNot Nothing Then LVIndicador.Items.Remove(LVITotal)
        If LVIMedia IsNot Nothing Then LVIndicador.Items.Remove(LVIMedia)

        ' With no sorter attached, items added below stay in insertion order. Ordering then
        ' happens once, in the explicit Sort near the end.
        LVIndicador.ListViewItemSorter = Nothing

        ' Each index chooses a different join table for the entity code CodEntInd. Every query
        ' returns the same twelve month columns plus TotAnlInd and MedAnlInd.
        Select Case CBAplica.SelectedIndex

            ' Index 0 has no join and no ORDER BY. Only the first returned row is read further
            ' down.
            Case Is = 0
                Strsql = "SELECT CodEntInd, JanAnlInd, FevAnlInd, MarAnlInd, AbrAnlInd, MaiAnlInd, JunAnlInd, JulAnlInd, " _
                         & "AgoAnlInd, SetAnlInd, OutAnlInd, NovAnlInd, DezAnlInd, TotAnlInd, " _
                         & "MedAnlInd FROM AnalisesInd WHERE UltAnlInd = " & CodRegisto

            Case Is = 1
                ' DscParam.DscSistema(Idioma) is inserted as the second column expression. The
                ' same helper is called later with the row to build the description text.
                Strsql = "SELECT AnalisesInd.CodEntInd, " & DscParam.DscSistema(Idioma) & ", AnalisesInd.JanAnlInd, " _
                         & "AnalisesInd.FevAnlInd, AnalisesInd.MarAnlInd, AnalisesInd.AbrAnlInd, AnalisesInd.MaiAnlInd, " _
                         & "AnalisesInd.JunAnlInd, AnalisesInd.JulAnlInd, AnalisesInd.AgoAnlInd, AnalisesInd.SetAnlInd, " _
                         & "AnalisesInd.OutAnlInd, AnalisesInd.NovAnlInd, AnalisesInd.DezAnlInd, AnalisesInd.TotAnlInd, " _
                         & "AnalisesInd.MedAnlInd " _
                         & "FROM (AnalisesInd LEFT JOIN Sistemas ON AnalisesInd.CodEntInd = Sistemas.CodSistem) " _
                         & "WHERE UltAnlInd = " & CodRegisto _
                         & " ORDER BY AnalisesInd.CodEntInd"

            Case Is = 2
                ' Here the description column DscObjeto is named directly. The fill loop reads it
                ' by that name.
                Strsql = "SELECT AnalisesInd.CodEntInd, Objectos.DscObjeto, AnalisesInd.JanAnlInd, " _
                         & "AnalisesInd.FevAnlInd, AnalisesInd.MarAnlInd, AnalisesInd.AbrAnlInd, AnalisesInd.MaiAnlInd, " _
                         & "AnalisesInd.JunAnlInd, AnalisesInd.JulAnlInd, AnalisesInd.AgoAnlInd, AnalisesInd.SetAnlInd, " _
                         & "AnalisesInd.OutAnlInd, AnalisesInd.NovAnlInd, AnalisesInd.DezAnlInd, AnalisesInd.TotAnlInd, " _
                         & "AnalisesInd.MedAnlInd " _
                         & "FROM (AnalisesInd LEFT JOIN Objectos ON AnalisesInd.CodEntInd = Objectos.CodObjeto) " _
                         & "WHERE UltAnlInd = " & CodRegisto _
                         & " ORDER BY AnalisesInd.CodEntInd"

            Case Is = 3
                ' The description column expression comes from DscParam.DscCentroCusto for the
                ' chosen language.
                Strsql = "SELECT AnalisesInd.CodEntInd, " & DscParam.DscCentroCusto(Idioma) & ", AnalisesInd.JanAnlInd, " _
                         & "AnalisesInd.FevAnlInd, AnalisesInd.MarAnlInd, AnalisesInd.AbrAnlInd, AnalisesInd.MaiAnlInd, " _
                         & "AnalisesInd.JunAnlInd, AnalisesInd.JulAnlInd, AnalisesInd.AgoAnlInd, AnalisesInd.SetAnlInd, " _
                         & "AnalisesInd.OutAnlInd, AnalisesInd.NovAnlInd, AnalisesInd.DezAnlInd, AnalisesInd.TotAnlInd, " _
                         & "AnalisesInd.MedAnlInd " _
                         & "FROM (AnalisesInd LEFT JOIN Cencusto ON AnalisesInd.CodEntInd = Cencusto.CodCenCst) " _
                         & "WHERE UltAnlInd = " & CodRegisto _
                         & " ORDER BY AnalisesInd.CodEntInd"

            Case Is = 4
                ' NomFtsFcd is the column read later by name for this option.
                Strsql = "SELECT AnalisesInd.CodEntInd, Forneced.NomFtsFcd, AnalisesInd.JanAnlInd, AnalisesInd.FevAnlInd, AnalisesInd.MarAnlInd, " _
                         & "AnalisesInd.AbrAnlInd, AnalisesInd.MaiAnlInd, AnalisesInd.JunAnlInd, AnalisesInd.JulAnlInd, AnalisesInd.AgoAnlInd, " _
                         & "AnalisesInd.SetAnlInd, AnalisesInd.OutAnlInd, AnalisesInd.NovAnlInd, AnalisesInd.DezAnlInd, AnalisesInd.TotAnlInd, " _
                         & "AnalisesInd.MedAnlInd " _
                         & "FROM (AnalisesInd LEFT JOIN Forneced ON AnalisesInd.CodEntInd = Forneced.CodForNcd) " _
                         & "WHERE UltAnlInd = " & CodRegisto _
                         & " AND Forneced.CodTipEnt = 'C' " _
                         & "ORDER BY AnalisesInd.CodEntInd"

            Case Is = 5
                ' The description column expression comes from DscParam.DscTipManut for the chosen
                ' language.
                Strsql = "SELECT AnalisesInd.CodEntInd, " & DscParam.DscTipManut(Idioma) & ", AnalisesInd.JanAnlInd, AnalisesInd.FevAnlInd, AnalisesInd.MarAnlInd, " _
                         & "AnalisesInd.AbrAnlInd, AnalisesInd.MaiAnlInd, AnalisesInd.JunAnlInd, AnalisesInd.JulAnlInd, AnalisesInd.AgoAnlInd, " _
                         & "AnalisesInd.SetAnlInd, AnalisesInd.OutAnlInd, AnalisesInd.NovAnlInd, AnalisesInd.DezAnlInd, AnalisesInd.TotAnlInd, " _
                         & "AnalisesInd.MedAnlInd " _
                         & "FROM (AnalisesInd LEFT JOIN TipManut ON AnalisesInd.CodEntInd = TipManut.CodTipMan) " _
                         & "WHERE UltAnlInd = " & CodRegisto _
                         & " ORDER BY AnalisesInd.CodEntInd"

            Case Is = 6
                ' The description column expression comes from DscParam.DscTipTrabalho for the
                ' chosen language.
                Strsql = "SELECT AnalisesInd.CodEntInd, " & DscParam.DscTipTrabalho(Idioma) & ", AnalisesInd.JanAnlInd, AnalisesInd.FevAnlInd, AnalisesInd.MarAnlInd, " _
                         & "AnalisesInd.AbrAnlInd, AnalisesInd.MaiAnlInd, AnalisesInd.JunAnlInd, AnalisesInd.JulAnlInd, AnalisesInd.AgoAnlInd, " _
                         & "AnalisesInd.SetAnlInd, AnalisesInd.OutAnlInd, AnalisesInd.NovAnlInd, AnalisesInd.DezAnlInd, AnalisesInd.TotAnlInd, " _
                         & "AnalisesInd.MedAnlInd " _
                         & "FROM (AnalisesInd LEFT JOIN TipTrabalho ON AnalisesInd.CodEntInd = TipTrabalho.CodTipTrb) " _
                         & "WHERE UltAnlInd = " & CodRegisto _
                         & " ORDER BY AnalisesInd.CodEntInd"

        End Select

        'LER REGISTO
        Using DtsTabela As DataSet = Funções.BDSelect(Strsql)

            ' With no table or no rows, nothing is filled. The sort, the re-adding of summary rows
            ' and the refresh calls still run below.
            If DtsTabela.Tables.Count <> 0 Then
                If DtsTabela.Tables(0).Rows.Count <> 0 Then

                    ' Any exception while filling is shown in the Erro dialog with its message.
                    ' The method then continues, so partly filled items stay in the list.
                    Try

                        Dim DtrIndicador As DataRow
                        Dim LvtIndicador As ListViewItem

                        ' Index 0 writes into LVIndicador.Items(0) rather than adding items. That
                        ' item must already exist with enough subitems, or the indexer throws and
                        ' the Catch below reports it.
                        If CBAplica.SelectedIndex = 0 Then

                            DtrIndicador = DtsTabela.Tables(0).Rows(0)

                            LvtIndicador = LVIndicador.Items(0)

                            ' Each cell keeps the raw database value in Tag and the ToDecimal text
                            ' in Text. A NULL column gives an empty string in both.
                            LvtIndicador.SubItems.Item(1).Tag = If(Not DtrIndicador.IsNull("JanAnlInd"), DtrIndicador("JanAnlInd"), "")
                            LvtIndicador.SubItems.Item(1).Text = If(Not DtrIndicador.IsNull("JanAnlInd"), CDbl(DtrIndicador("JanAnlInd")).ToDecimal, "")
                            LvtIndicador.SubItems.Item(2).Tag = If(Not DtrIndicador.IsNull("FevAnlInd"), DtrIndicador("FevAnlInd"), "")
                            LvtIndicador.SubItems.Item(2).Text = If(Not DtrIndicador.IsNull("FevAnlInd"), CDbl(DtrIndicador("FevAnlInd")).ToDecimal, "")
                            LvtIndicador.SubItems.Item(3).Tag = If(Not DtrIndicador.IsNull("MarAnlInd"), DtrIndicador("MarAnlInd"), "")
                            LvtIndicador.SubItems.Item(3).Text = If(Not DtrIndicador.IsNull("MarAnlInd"), CDbl(DtrIndicador("MarAnlInd")).ToDecimal, "")
                            LvtIndicador.SubItems.Item(4).Tag = If(Not DtrIndicador.IsNull("AbrAnlInd"), DtrIndicador("AbrAnlInd"), "")
                            LvtIndicador.SubItems.Item(4).Text = If(Not DtrIndicador.IsNull("AbrAnlInd"), CDbl(DtrIndicador("AbrAnlInd")).ToDecimal, "")
                            LvtIndicador.SubItems.Item(5).Tag = If(Not DtrIndicador.IsNull("MaiAnlInd"), DtrIndicador("MaiAnlInd"), "")
                            LvtIndicador.SubItems.Item(5).Text = If(Not DtrIndicador.IsNull("MaiAnlInd"), CDbl(DtrIndicador("MaiAnlInd")).ToDecimal, "")

                            ' CBPeriodo indexes 0 and 1 also fill June to December at subitems 6
                            ' to 12. Any other index leaves only January to May at subitems 1 to
                            ' 5.
                            If CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1 Then

                                LvtIndicador.SubItems.Item(6).Tag = If(Not DtrIndicador.IsNull("JunAnlInd"), DtrIndicador("JunAnlInd"), "")
                                LvtIndicador.SubItems.Item(6).Text = If(Not DtrIndicador.IsNull("JunAnlInd"), CDbl(DtrIndicador("JunAnlInd")).ToDecimal, "")
                                LvtIndicador.SubItems.Item(7).Tag = If(Not DtrIndicador.IsNull("JulAnlInd"), DtrIndicador("JulAnlInd"), "")
                                LvtIndicador.SubItems.Item(7).Text = If(Not DtrIndicador.IsNull("JulAnlInd"), CDbl(DtrIndicador("JulAnlInd")).ToDecimal, "")
                                LvtIndicador.SubItems.Item(8).Tag = If(Not DtrIndicador.IsNull("AgoAnlInd"), DtrIndicador("AgoAnlInd"), "")
                                LvtIndicador.SubItems.Item(8).Text = If(Not DtrIndicador.IsNull("AgoAnlInd"), CDbl(DtrIndicador("AgoAnlInd")).ToDecimal, "")
                                LvtIndicador.SubItems.Item(9).Tag = If(Not DtrIndicador.IsNull("SetAnlInd"), DtrIndicador("SetAnlInd"), "")
                                LvtIndicador.SubItems.Item(9).Text = If(Not DtrIndicador.IsNull("SetAnlInd"), CDbl(DtrIndicador("SetAnlInd")).ToDecimal, "")
                                LvtIndicador.SubItems.Item(10).Tag = If(Not DtrIndicador.IsNull("OutAnlInd"), DtrIndicador("OutAnlInd"), "")
                                LvtIndicador.SubItems.Item(10).Text = If(Not DtrIndicador.IsNull("OutAnlInd"), CDbl(DtrIndicador("OutAnlInd")).ToDecimal, "")
                                LvtIndicador.SubItems.Item(11).Tag = If(Not DtrIndicador.IsNull("NovAnlInd"), DtrIndicador("NovAnlInd"), "")
                                LvtIndicador.SubItems.Item(11).Text = If(Not DtrIndicador.IsNull("NovAnlInd"), CDbl(DtrIndicador("NovAnlInd")).ToDecimal, "")
                                LvtIndicador.SubItems.Item(12).Tag = If(Not DtrIndicador.IsNull("DezAnlInd"), DtrIndicador("DezAnlInd"), "")
                                LvtIndicador.SubItems.Item(12).Text = If(Not DtrIndicador.IsNull("DezAnlInd"), CDbl(DtrIndicador("DezAnlInd")).ToDecimal, "")

                            End If

                            ' The result columns follow the last month column. With twelve months,
                            ' the total goes at 13 and the average follows it.
                            If CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1 Then

                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then

                                    LvtIndicador.SubItems.Item(13).Tag = If(Not DtrIndicador.IsNull("TotAnlInd"), DtrIndicador("TotAnlInd"), "")
                                    LvtIndicador.SubItems.Item(13).Text = If(Not DtrIndicador.IsNull("TotAnlInd"), CDbl(DtrIndicador("TotAnlInd")).ToDecimal, "")

                                End If

                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then

                                    ' The average goes at 14 when CBResultado is 0, because the
                                    ' total took 13. When CBResultado is 2 the total is skipped,
                                    ' so the average moves to 13.
                                    LvtIndicador.SubItems.Item(If(CBResultado.SelectedIndex = 0, 14, 13)).Tag = If(Not DtrIndicador.IsNull("MedAnlInd"), DtrIndicador("MedAnlInd"), "")
                                    LvtIndicador.SubItems.Item(If(CBResultado.SelectedIndex = 0, 14, 13)).Text = If(Not DtrIndicador.IsNull("MedAnlInd"), CDbl(DtrIndicador("MedAnlInd")).ToDecimal, "")

                                End If

                            Else

                                ' With only five months, the result columns start at subitem 6
                                ' instead of 13.
                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then

                                    LvtIndicador.SubItems.Item(6).Tag = If(Not DtrIndicador.IsNull("TotAnlInd"), DtrIndicador("TotAnlInd"), "")
                                    LvtIndicador.SubItems.Item(6).Text = If(Not DtrIndicador.IsNull("TotAnlInd"), CDbl(DtrIndicador("TotAnlInd")).ToDecimal, "")

                                End If

                                If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then

                                    ' The same shift applies here: CBResultado 0 puts the total at
                                    ' 6 and the average at 7, and CBResultado 2 puts the average
                                    ' alone at 6.
                                    LvtIndicador.SubItems.Item(If(CBResultado.SelectedIndex = 0, 7, 6)).Tag = If(Not DtrIndicador.IsNull("MedAnlInd"), DtrIndicador("MedAnlInd"), "")
                                    LvtIndicador.SubItems.Item(If(CBResultado.SelectedIndex = 0, 7, 6)).Text = If(Not DtrIndicador.IsNull("MedAnlInd"), CDbl(DtrIndicador("MedAnlInd")).ToDecimal, "")

                                End If

                            End If

                        Else

                            ' For indexes 1 to 6, every returned row becomes a new item. The rows
                            ' arrive ordered by CodEntInd, but the list is re-sorted afterwards
                            ' anyway.
                            For Each DtrIndicador In DtsTabela.Tables(0).Rows

                                ' Rows whose code is NULL or empty are skipped, so a left-join row
                                ' with no code adds no item.
                                If Not DtrIndicador.IsNull("CodEntInd") Then

                                    If DtrIndicador("CodEntInd") <> "" Then

                                        ' Tag holds the raw code and Text starts with the code. A
                                        ' description suffix is appended next.
                                        LvtIndicador = New ListViewItem With {
                                            .Tag = DtrIndicador("CodEntInd"),
                                            .Text = CStr(DtrIndicador("CodEntInd"))
                                        }

                                        ' Indexes 2 and 4 append " - " and the description only
                                        ' when it is non-empty. The other indexes leave the suffix
                                        ' to the DscParam row overloads with the same language.
                                        Select Case CBAplica.SelectedIndex

                                            Case Is = 1
                                                LvtIndicador.Text &= DscParam.DscSistema(DtrIndicador, Idioma, True)

                                            Case Is = 2
                                                LvtIndicador.Text &= If(Not DtrIndicador.IsNull("DscObjeto") AndAlso DtrIndicador("DscObjeto") <> "", " - " & DtrIndicador("DscObjeto"), "")

                                            Case Is = 3
                                                LvtIndicador.Text &= DscParam.DscCentroCusto(DtrIndicador, Idioma, True)

                                            Case Is = 4
                                                LvtIndicador.Text &= If(Not DtrIndicador.IsNull("NomFtsFcd") AndAlso DtrIndicador("NomFtsFcd") <> "", " - " & DtrIndicador("NomFtsFcd"), "")

                                            Case Is = 5
                                                LvtIndicador.Text &= DscParam.DscTipManut(DtrIndicador, Idioma, True)

                                            Case Is = 6
                                                LvtIndicador.Text &= DscParam.DscTipTrabalho(DtrIndicador, Idioma, True)

                                        End Select

                                        'Ano
                                        LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("JanAnlInd"), CDbl(DtrIndicador("JanAnlInd")).ToDecimal, ""))
                                        LvtIndicador.SubItems.Item(1).Tag = If(Not DtrIndicador.IsNull("JanAnlInd"), DtrIndicador("JanAnlInd"), "")
                                        LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("FevAnlInd"), CDbl(DtrIndicador("FevAnlInd")).ToDecimal, ""))
                                        LvtIndicador.SubItems.Item(2).Tag = If(Not DtrIndicador.IsNull("FevAnlInd"), DtrIndicador("FevAnlInd"), "")
                                        LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("MarAnlInd"), CDbl(DtrIndicador("MarAnlInd")).ToDecimal, ""))
                                        LvtIndicador.SubItems.Item(3).Tag = If(Not DtrIndicador.IsNull("MarAnlInd"), DtrIndicador("MarAnlInd"), "")
                                        LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("AbrAnlInd"), CDbl(DtrIndicador("AbrAnlInd")).ToDecimal, ""))
                                        LvtIndicador.SubItems.Item(4).Tag = If(Not DtrIndicador.IsNull("AbrAnlInd"), DtrIndicador("AbrAnlInd"), "")
                                        LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("MaiAnlInd"), CDbl(DtrIndicador("MaiAnlInd")).ToDecimal, ""))
                                        LvtIndicador.SubItems.Item(5).Tag = If(Not DtrIndicador.IsNull("MaiAnlInd"), DtrIndicador("MaiAnlInd"), "")

                                        ' The same CBPeriodo rule applies as for index 0: June to
                                        ' December become subitems 6 to 12 only for indexes 0 and
                                        ' 1.
                                        If CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1 Then

                                            LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("JunAnlInd"), CDbl(DtrIndicador("JunAnlInd")).ToDecimal, ""))
                                            LvtIndicador.SubItems.Item(6).Tag = If(Not DtrIndicador.IsNull("JunAnlInd"), DtrIndicador("JunAnlInd"), "")
                                            LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("JulAnlInd"), CDbl(DtrIndicador("JulAnlInd")).ToDecimal, ""))
                                            LvtIndicador.SubItems.Item(7).Tag = If(Not DtrIndicador.IsNull("JulAnlInd"), DtrIndicador("JulAnlInd"), "")
                                            LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("AgoAnlInd"), CDbl(DtrIndicador("AgoAnlInd")).ToDecimal, ""))
                                            LvtIndicador.SubItems.Item(8).Tag = If(Not DtrIndicador.IsNull("AgoAnlInd"), DtrIndicador("AgoAnlInd"), "")
                                            LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("SetAnlInd"), CDbl(DtrIndicador("SetAnlInd")).ToDecimal, ""))
                                            LvtIndicador.SubItems.Item(9).Tag = If(Not DtrIndicador.IsNull("SetAnlInd"), DtrIndicador("SetAnlInd"), "")
                                            LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("OutAnlInd"), CDbl(DtrIndicador("OutAnlInd")).ToDecimal, ""))
                                            LvtIndicador.SubItems.Item(10).Tag = If(Not DtrIndicador.IsNull("OutAnlInd"), DtrIndicador("OutAnlInd"), "")
                                            LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("NovAnlInd"), CDbl(DtrIndicador("NovAnlInd")).ToDecimal, ""))
                                            LvtIndicador.SubItems.Item(11).Tag = If(Not DtrIndicador.IsNull("NovAnlInd"), DtrIndicador("NovAnlInd"), "")
                                            LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("DezAnlInd"), CDbl(DtrIndicador("DezAnlInd")).ToDecimal, ""))
                                            LvtIndicador.SubItems.Item(12).Tag = If(Not DtrIndicador.IsNull("DezAnlInd"), DtrIndicador("DezAnlInd"), "")

                                        End If

                                        ' Columns are appended, not indexed, so the total must be
                                        ' added before the average. This keeps the positions
                                        ' consistent with the header layout used for index 0.
                                        If CBPeriodo.SelectedIndex = 0 Or CBPeriodo.SelectedIndex = 1 Then

                                            If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then

                                                LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("TotAnlInd"), CDbl(DtrIndicador("TotAnlInd")).ToDecimal, ""))
                                                LvtIndicador.SubItems.Item(13).Tag = If(Not DtrIndicador.IsNull("TotAnlInd"), DtrIndicador("TotAnlInd"), "")

                                            End If

                                            If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then

                                                LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("MedAnlInd"), CDbl(DtrIndicador("MedAnlInd")).ToDecimal, ""))
                                                ' The average's position matches the Add just made.
                                                ' It is 14 after a total at 13 when CBResultado is
                                                ' 0, and 13 when CBResultado is 2.
                                                LvtIndicador.SubItems(If(CBResultado.SelectedIndex = 0, 14, 13)).Tag = If(Not DtrIndicador.IsNull("MedAnlInd"), DtrIndicador("MedAnlInd"), "")

                                            End If

                                        Else

                                            If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 1 Then

                                                ' In the five-month layout, the total is the sixth
                                                ' subitem added, so its index is 6.
                                                LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("TotAnlInd"), CDbl(DtrIndicador("TotAnlInd")).ToDecimal, ""))
                                                LvtIndicador.SubItems.Item(6).Tag = If(Not DtrIndicador.IsNull("TotAnlInd"), DtrIndicador("TotAnlInd"), "")

                                            End If

                                            If CBResultado.SelectedIndex = 0 Or CBResultado.SelectedIndex = 2 Then

                                                LvtIndicador.SubItems.Add(If(Not DtrIndicador.IsNull("MedAnlInd"), CDbl(DtrIndicador("MedAnlInd")).ToDecimal, ""))
                                                ' For example, with CBResultado 0 the total is at 6
                                                ' and this average at 7, and with CBResultado 2 the
                                                ' average alone is at 6.
                                                LvtIndicador.SubItems(If(CBResultado.SelectedIndex = 0, 7, 6)).Tag = If(Not DtrIndicador.IsNull("MedAnlInd"), DtrIndicador("MedAnlInd"), "")

                                            End If

                                        End If

                                        ' No sorter is attached yet, so the item is appended at
                                        ' the end of the list.
                                        LVIndicador.Items.Add(LvtIndicador)

                                    End If

                                End If

                            Next

                        End If

                    Catch ex As Exception

                        Dim Frm As New Erro With {.Produto = Principal.Produto}
                        Frm.CodErro.Text = ex.Message
                        Frm.ShowDialog()

                    End Try

                End If

            End If

            ' The DataSet contents are cleared before the Using block disposes it.
            DtsTabela.Clear()

        End Using

        'Adicionar Total e Média
        If LVIndicador.Items.Count <> 0 Then

            'Ordenar Itens
            With LVIndicador
                ' CSIndicador orders only the data rows, since the summary rows are still
                ' detached. The sorter is attached only for this single Sort call.
                .ListViewItemSorter = CSIndicador
                .Sort()
                ' The last item is selected, focused and scrolled into view after sorting. This
                ' happens before the summary rows return, so it is the last data row.
                .Items(.Items.Count - 1).Selected = True
                .Items(.Items.Count - 1).Focused = True
                .Items(.Items.Count - 1).EnsureVisible()
                ' Removing the sorter again lets the summary rows added below stay at the end
                ' instead of being sorted into place.
                .ListViewItemSorter = Nothing
            End With

        End If

        'Atribuir novamente
        If LVITotal IsNot Nothing Then LVIndicador.Items.Add(LVITotal)
        ' Total is added before average, so when both existed they keep that order at the bottom.
        ' A row that was not found before is not recreated.
        If LVIMedia IsNot Nothing Then LVIndicador.Items.Add(LVIMedia)

        ' Both refresh routines run only after the data rows and summary rows are in their final
        ' positions.
        ActualizarItensListagem()
        ActualizarValoresListagem()

    End Sub
#End Region

End Class
