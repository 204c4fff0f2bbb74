' Fills the audit list on the RegAlteracoesLista form with the field-level changes of one log
' entry, read from LogAuditFuncionarioDet using the entry number in Me.CodRegisto.
' CarregarDetalhesUtilizador carries the data the whole way. It runs one query through
' Funcoes.BDSelect and turns each row into a ListViewItem: the group comes from CodTipTbl, the
' label comes from CodCampo or CodCampoUser through Funcoes.LoadString, and the two value columns
' are formatted according to CodTipReg. Items are collected in a local list and added to
' LVAlteracoes in one batch, and then Funcoes.RedimListView resizes the columns. The method reads
' shared state from CodRegisto, Principal.Produto and Propriedades.DateFormat, and it keeps
' BeginUpdate and EndUpdate paired around all changes to the control.
Imports WinCtrl
Imports ObsaRen
Imports System.Data.SqlClient
Imports System.Globalization

Partial Public Class RegAlteracoesLista
    Inherits System.Windows.Forms.Form

    ' *******************************
    ' CARREGAMENTO  DADOS UTILIZADOR
    ' *******************************
    Public Sub CarregarDetalhesUtilizador()
        ' Loads the audit detail rows of the log entry Me.CodRegisto into LVAlteracoes, one item
        ' per changed field, grouped by area. Columns in order are field code, description, old
        ' value and new value. The list is not cleared here, so existing items stay and groups
        ' with the same tag are reused.
        Dim Qry As String = String.Empty
        ' Shared by all rows, and reset before every parse so no value carries over from an
        ' earlier row.
        Dim DtValor As Date = Nothing
        ' Collects the items so they can be added to the list in one call.
        Dim ListLvItem As New List(Of ListViewItem)
        ' Shared by all rows; it is set to NaN before every parse.
        Dim NumValor As Double = 0

        ' Redraw is suspended while groups and items are added, and resumed by EndUpdate at the
        ' end of the method.
        LVAlteracoes.BeginUpdate()

        ' Reads every changed field of a single audit entry. The old and new values come back as
        ' stored, and CodTipReg says how to read them.
        Qry = "SELECT CodTipTbl, CodCampoUser, CodCampo, CodTipReg, ValorAnt, ValorNovo " &
              "FROM LogAuditFuncionarioDet " &
              "WHERE UltAptLog = " & Me.CodRegisto

        ' The DataSet is disposed when the load ends, whether or not rows were processed.
        Using dtsDados As DataSet = Funcoes.BDSelect(Qry)

            ' With no tables nothing is added, but the list is still resized and redrawn below.
            If dtsDados.Tables.Count <> 0 Then

                ' One Try covers every row, so a single exception stops the loop, skips the
                ' AddRange and goes to the Catch below. Groups behave differently: they are added
                ' to LVAlteracoes.Groups directly inside the loop, so any group created before the
                ' failure stays in the control even though no item from this load is added. The
                ' inner Try blocks around each date and number parse keep badly stored values from
                ' reaching this outer handler.
                Try

                    ' Rows are shown in the order the query returns them, because the query has no
                    ' sort.
                    For Each row As DataRow In dtsDados.Tables(0).Rows

                        ' Rows with a null or empty field code are skipped entirely. The code
                        ' becomes the item text, which the profile and flag checks below compare
                        ' against.
                        If Not row.IsNull("CodCampo") AndAlso row("CodCampo") <> "" Then

                            ' Item text is the raw field code, not a translation; the translated
                            ' label goes in the next column.
                            Dim TmpLvwItem As New ListViewItem With {.Text = row("CodCampo")}

                            ' Lines below read TmpLvwItem.Group.Tag, so a new CodTipTbl code needs
                            ' its own branch here that assigns a group. An empty or null code
                            ' means the user record itself, and each two-letter code maps to one
                            ' of the tags T1 to T8.
                            If row.IsNull("CodTipTbl") OrElse row("CodTipTbl") = "" Then
                                ' GRUPO UTILIZADORID
                                If LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "Utilizador") Is Nothing Then
                                    ' Groups are created lazily, the first time a row of that area
                                    ' appears. Only areas with changes get a header, in the order
                                    ' their first row arrives, and the Tag lookup keeps one group
                                    ' per area.
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "Utilizador", .Header = Funcoes.LoadString("F0579"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If

                                ' Looked up again so the item gets the existing group or the one
                                ' just added.
                                TmpLvwItem.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "Utilizador")

                            ElseIf Not row.IsNull("CodTipTbl") AndAlso row("CodTipTbl") = "II" Then
                                ' GRUPO PESSOAL T1
                                If LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T1") Is Nothing Then
                                    ' The eight two-letter CodTipTbl codes form pairs. II and ID
                                    ' go to T1 and T2, EI and ED to T3 and T4, SI and SD to T5 and
                                    ' T6, and AI and AD to T7 and T8. Each tag has its own header
                                    ' key here, F5205 to F5212 in tag order. Later, the
                                    ' description step treats both members of a pair the same way,
                                    ' so only the header separates them.
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T1", .Header = Funcoes.LoadString("F5205"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If

                                ' FirstOrDefault compares each group's Tag, an Object, with a
                                ' string, so the match is on the tag text. This method creates at
                                ' most nine groups, Utilizador and T1 to T8, so the repeated scans
                                ' stay short. If two groups ever carried the same tag, the one
                                ' added first would be returned.
                                TmpLvwItem.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T1")

                            ElseIf Not row.IsNull("CodTipTbl") AndAlso row("CodTipTbl") = "ID" Then
                                ' GRUPO PESSOAL T2
                                If LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T2") Is Nothing Then
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T2", .Header = Funcoes.LoadString("F5206"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If

                                ' An ID row goes into T2 under its own header. In the description
                                ' step below, it still gets the same single label as a T1 row,
                                ' whatever its CodCampo.
                                TmpLvwItem.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T2")

                            ElseIf Not row.IsNull("CodTipTbl") AndAlso row("CodTipTbl") = "EI" Then
                                ' GRUPO EMPRESARIAL T3
                                If LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T3") Is Nothing Then
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T3", .Header = Funcoes.LoadString("F5207"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If

                                ' For example, an EI row with any CodCampo lands in T3 and
                                ' receives the one shared T3/T4 description. Two different EI
                                ' fields therefore show the same label and differ only by the
                                ' field code in the first column.
                                TmpLvwItem.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T3")

                            ElseIf Not row.IsNull("CodTipTbl") AndAlso row("CodTipTbl") = "ED" Then
                                ' GRUPO EMPRESARIAL T4
                                If LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T4") Is Nothing Then
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T4", .Header = Funcoes.LoadString("F5208"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If

                                ' ED rows join T4, the second member of the T3/T4 pair. Only the
                                ' group header separates them from EI rows.
                                TmpLvwItem.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T4")

                            ElseIf Not row.IsNull("CodTipTbl") AndAlso row("CodTipTbl") = "SI" Then
                                ' GRUPO SEGURANCA T5
                                If LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T5") Is Nothing Then
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T5", .Header = Funcoes.LoadString("F5209"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If

                                ' SI rows go to T5. As with the other pairs, the description below
                                ' is shared with T6, so the field code in the first column is what
                                ' tells the rows apart.
                                TmpLvwItem.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T5")

                            ElseIf Not row.IsNull("CodTipTbl") AndAlso row("CodTipTbl") = "SD" Then
                                ' GRUPO SEGURANCA T6
                                If LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T6") Is Nothing Then
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T6", .Header = Funcoes.LoadString("F5210"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If

                                ' SD rows go to T6, the last group whose description ignores both
                                ' CodCampo and CodCampoUser.
                                TmpLvwItem.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T6")

                            ElseIf Not row.IsNull("CodTipTbl") AndAlso row("CodTipTbl") = "AI" Then
                                ' GRUPO APLICACOES T7
                                If LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T7") Is Nothing Then
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T7", .Header = Funcoes.LoadString("F5211"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If

                                ' AI rows go to T7. T7 and T8 are handled specially later: their
                                ' description is looked up by CodCampoUser, and their text values
                                ' are blanked.
                                TmpLvwItem.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T7")

                            ElseIf Not row.IsNull("CodTipTbl") AndAlso row("CodTipTbl") = "AD" Then
                                ' GRUPO APLICACOES T8
                                If LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T8") Is Nothing Then
                                    ' Each header string is loaded only once, when its group is
                                    ' first created. Later rows of the same area reuse the group
                                    ' and do not load the header again.
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T8", .Header = Funcoes.LoadString("F5212"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If

                                ' CodTipTbl values other than empty, II, ID, EI, ED, SI, SD, AI
                                ' and AD match none of the branches above, so no group is assigned
                                ' to the item at this point.
                                TmpLvwItem.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup)().FirstOrDefault(Function(X) X.Tag = "T8")

                            End If

                            ' Each description branch adds exactly one subitem, so the old and new
                            ' values land in the third and fourth columns. A code that matches no
                            ' branch adds no description, and the values that follow move one
                            ' column to the left.
                            If TmpLvwItem.Group.Tag = "Utilizador" Then
                                ' GRUPO UTILIZADOR
                                ' DESCRICAO
                                If row("CodCampo") = "CodEspCld" Then
                                    ' Inside the Utilizador group, the label is chosen by an exact
                                    ' match on CodCampo. For example, a row whose CodCampo is
                                    ' DatNascim gets the text of key F0499 in the second column.
                                    ' The chain stops at the first match, so each row gets at most
                                    ' one label from it.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0273"))

                                ElseIf row("CodCampo") = "CodFunCnr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0181"))

                                ElseIf row("CodCampo") = "NomFunCnr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0298"))

                                ElseIf row("CodCampo") = "MoradaFcn" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0264"))

                                ElseIf row("CodCampo") = "CodPstFcn" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0265"))

                                ElseIf row("CodCampo") = "LclFunCnr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0266"))

                                ElseIf row("CodCampo") = "PasFunCnr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0268"))

                                ElseIf row("CodCampo") = "BidFunCnr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0500"))

                                ElseIf row("CodCampo") = "CcdFunCnr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0503"))

                                ElseIf row("CodCampo") = "CtrFunCnr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0501"))

                                ElseIf row("CodCampo") = "NisFunCnr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0502"))

                                ElseIf row("CodCampo") = "DatNascim" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0499"))

                                ElseIf row("CodCampo") = "DatAdmiss" Then
                                    ' The date fields here only choose the label. Whether their
                                    ' values are shown as dates depends only on CodTipReg, so a
                                    ' DatAdmiss row stored with CodTipReg T is shown as its raw
                                    ' stored text.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0505"))

                                ElseIf row("CodCampo") = "DatDemiss" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3533"))

                                ElseIf row("CodCampo") = "TelFunCnr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0261"))

                                ElseIf row("CodCampo") = "TlmFunCnr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0274"))

                                ElseIf row("CodCampo") = "FotFunCnr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5154"))

                                ElseIf row("CodCampo") = "CodHorTrb" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4500"))

                                ElseIf row("CodCampo") = "CstEspCld" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0127"))

                                ElseIf row("CodCampo") = "PrcEspCld" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3418"))

                                ElseIf row("CodCampo") = "CodConta_" Then
                                    ' The match is exact, so the trailing underscore in CodConta_
                                    ' must also be present in the stored CodCampo for this label
                                    ' to appear. The same holds for FlgRegHH_ and Email_Fun.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0054"))

                                ElseIf row("CodCampo") = "CodGastos" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0041"))

                                ElseIf row("CodCampo") = "Email_Fun" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0263"))

                                ElseIf row("CodCampo") = "Op1SnhUsr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0562"))

                                ElseIf row("CodCampo") = "Op2SnhUsr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0563"))

                                ElseIf row("CodCampo") = "Op3SnhUsr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2601"))

                                ElseIf row("CodCampo") = "Op4SnhUsr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2625"))

                                ElseIf row("CodCampo") = "Op5SnhUsr" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2602"))

                                ElseIf row("CodCampo") = "PrfFunCnr" Then
                                    ' PrfFunCnr is checked again further down by item text. When
                                    ' its CodTipReg is N, its stored numbers 0 to 4 are replaced
                                    ' with translated labels instead of being shown as numbers.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0567"))

                                ElseIf row("CodCampo") = "FlgRegHH_" Then
                                    ' Compound descriptions join two or more translated strings
                                    ' with " - " or " / ", and each still adds only one subitem.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2380") & " - " & Funcoes.LoadString("F0723"))

                                ElseIf row("CodCampo") = "FlgCenCst" Then
                                    ' The Flg codes get their labels here, but their values are
                                    ' read as flags only when the row's CodTipReg is B. That value
                                    ' branch does not look at the group at all.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3137"))

                                ElseIf row("CodCampo") = "FlgManute" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5220"))

                                ElseIf row("CodCampo") = "NamActDir" Then
                                    ' A Utilizador code not listed in this chain ends up with only
                                    ' three columns. For example, a field XYZ with CodTipReg T
                                    ' shows XYZ, the old text and the new text, so the old value
                                    ' sits under the description header.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3451"))

                                End If

                            ElseIf TmpLvwItem.Group.Tag = "T1" Or TmpLvwItem.Group.Tag = "T2" Then
                                ' GRUPO PESSOAL T1 T2
                                ' DESCRICAO
                                TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0141"))

                            ElseIf TmpLvwItem.Group.Tag = "T3" Or TmpLvwItem.Group.Tag = "T4" Then
                                ' GRUPO EMPRESARIA T3 T4
                                ' DESCRICAO
                                TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0053"))

                            ElseIf TmpLvwItem.Group.Tag = "T5" Or TmpLvwItem.Group.Tag = "T6" Then
                                ' GRUPO SEGURANCA T5 T6
                                ' DESCRICAO
                                TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0528"))

                            ElseIf TmpLvwItem.Group.Tag = "T7" Or TmpLvwItem.Group.Tag = "T8" Then
                                ' GRUPO APLICACOES T7 T8
                                ' DESCRICAO
                                If row("CodCampoUser") = "WIZ001" Then
                                    ' In the application-option groups the description is keyed by
                                    ' CodCampoUser, not CodCampo. Several option codes can then
                                    ' share one CodCampo and still get separate labels.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0365"))

                                ElseIf row("CodCampoUser") = "WIZ002" Then
                                    ' The T7/T8 chain is keyed on CodCampoUser, while the item's
                                    ' visible text stays CodCampo, so the option code itself never
                                    ' appears in the list.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4300"))

                                ElseIf row("CodCampoUser") = "WIZ101" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0235"))

                                ElseIf row("CodCampoUser") = "WIZ102" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0220"))

                                ElseIf row("CodCampoUser") = "WIZ103" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0229"))

                                ElseIf row("CodCampoUser") = "WIZ104" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0221"))

                                ElseIf row("CodCampoUser") = "WIZ105" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0243"))

                                ElseIf row("CodCampoUser") = "WIZ106" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0237"))

                                ElseIf row("CodCampoUser") = "WIZ107" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0364"))

                                ElseIf row("CodCampoUser") = "WIZ108" Then
                                    ' WIZ108, WIZ109 and WIZ110 join the WIZ101 label with the
                                    ' labels that PAR011, PAR012 and PAR013 use alone. Each
                                    ' composed text is the F0235 string, a spaced hyphen, and one
                                    ' of those three strings.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0235") & " - " & Funcoes.LoadString("F1249"))

                                ElseIf row("CodCampoUser") = "WIZ109" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0235") & " - " & Funcoes.LoadString("F1453"))

                                ElseIf row("CodCampoUser") = "WIZ110" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0235") & " - " & Funcoes.LoadString("F0951"))

                                ElseIf row("CodCampoUser") = "WIZ111" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4486"))

                                ElseIf row("CodCampoUser") = "WIZ201" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0247"))

                                ElseIf row("CodCampoUser") = "WIZ202" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0225"))

                                ElseIf row("CodCampoUser") = "WIZ203" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2395"))

                                ElseIf row("CodCampoUser") = "WIZ204" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4089"))

                                ElseIf row("CodCampoUser") = "WIZ301" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0245"))

                                ElseIf row("CodCampoUser") = "WIZ302" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1622"))

                                ElseIf row("CodCampoUser") = "WIZ303" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1630"))

                                ElseIf row("CodCampoUser") = "WIZ304" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2561"))

                                ElseIf row("CodCampoUser") = "WIZ305" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2329"))

                                ElseIf row("CodCampoUser") = "WIZ306" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2330"))

                                ElseIf row("CodCampoUser") = "WIZ307" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2506"))

                                ElseIf row("CodCampoUser") = "WIZ308" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3053"))

                                ElseIf row("CodCampoUser") = "WIZ309" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3697"))

                                ElseIf row("CodCampoUser") = "WIZ401" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0232"))

                                ElseIf row("CodCampoUser") = "WIZ402" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1941"))

                                ElseIf row("CodCampoUser") = "WIZ701" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2659"))

                                ElseIf row("CodCampoUser") = "WIZ702" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2660"))

                                ElseIf row("CodCampoUser") = "WIZ703" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2661"))

                                ElseIf row("CodCampoUser") = "WIZ704" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4251"))

                                ElseIf row("CodCampoUser") = "WIZ501" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0242"))

                                ElseIf row("CodCampoUser") = "WIZ502" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0244"))

                                ElseIf row("CodCampoUser") = "WIZ503" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3434"))

                                ElseIf row("CodCampoUser") = "WIZ601" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1223"))

                                ElseIf row("CodCampoUser") = "PAR001" Then
                                    Dim VarTit As String

                                    ' This label and several below depend on the running product.
                                    ' "AWW" and "AWWE" get one string, and every other product
                                    ' gets the alternative.
                                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                        VarTit = "F1520"
                                    Else
                                        VarTit = "F0196"
                                    End If

                                    ' VarTit is declared inside each ElseIf block, so each branch
                                    ' gets its own block-scoped variable. The same name can then
                                    ' be reused in PAR016, PAR018 to PAR021, PAR023 and MAT002
                                    ' without a clash. Principal.Produto is read each time one of
                                    ' these branches runs.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString(VarTit))

                                ElseIf row("CodCampoUser") = "PAR002" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0226"))

                                ElseIf row("CodCampoUser") = "PAR003" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0432"))

                                ElseIf row("CodCampoUser") = "PAR004" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0224"))

                                ElseIf row("CodCampoUser") = "PAR005" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0219"))

                                ElseIf row("CodCampoUser") = "PAR006" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0582"))

                                ElseIf row("CodCampoUser") = "PAR007" Then
                                    ' PAR007 and PAR009 put different first parts before the same
                                    ' F1982 suffix, in the same way several later codes share
                                    ' F2295.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0109") & " - " & Funcoes.LoadString("F1982"))

                                ElseIf row("CodCampoUser") = "PAR008" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0110"))

                                ElseIf row("CodCampoUser") = "PAR009" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0583") & " - " & Funcoes.LoadString("F1982"))

                                ElseIf row("CodCampoUser") = "PAR010" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0584"))

                                ElseIf row("CodCampoUser") = "PAR011" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1249"))

                                ElseIf row("CodCampoUser") = "PAR012" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1453"))

                                ElseIf row("CodCampoUser") = "PAR013" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0951"))

                                ElseIf row("CodCampoUser") = "PAR014" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2396"))

                                ElseIf row("CodCampoUser") = "PAR015" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2277"))

                                ElseIf row("CodCampoUser") = "PAR016" Then
                                    Dim VarTit As String

                                    ' Product-dependent label, same rule as PAR001.
                                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                        ' For PAR016, PAR018 to PAR021 and PAR023, the two
                                        ' candidate keys are adjacent numbers, and the higher one
                                        ' goes to AWW and AWWE. PAR001 and MAT002 use pairs that
                                        ' are not adjacent.
                                        VarTit = "F3033"
                                    Else
                                        VarTit = "F3032"
                                    End If

                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString(VarTit))

                                ElseIf row("CodCampoUser") = "PAR017" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3892"))

                                ElseIf row("CodCampoUser") = "PAR018" Then
                                    ' Product-dependent label, same rule as PAR001.
                                    Dim VarTit As String

                                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                        VarTit = "F4009"
                                    Else
                                        VarTit = "F4008"
                                    End If

                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString(VarTit))

                                ElseIf row("CodCampoUser") = "PAR019" Then
                                    ' Product-dependent label, same rule as PAR001.
                                    Dim VarTit As String

                                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                        VarTit = "F4011"
                                    Else
                                        VarTit = "F4010"
                                    End If

                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString(VarTit))

                                ElseIf row("CodCampoUser") = "PAR020" Then
                                    ' Product-dependent label, same rule as PAR001.
                                    Dim VarTit As String

                                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                        VarTit = "F4013"
                                    Else
                                        VarTit = "F4012"
                                    End If

                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString(VarTit))

                                ElseIf row("CodCampoUser") = "PAR021" Then
                                    ' Product-dependent label, same rule as PAR001.
                                    Dim VarTit As String

                                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                        VarTit = "F4025"
                                    Else
                                        VarTit = "F4024"
                                    End If

                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString(VarTit))

                                ElseIf row("CodCampoUser") = "PAR022" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2540"))

                                ElseIf row("CodCampoUser") = "PAR023" Then
                                    ' Product-dependent label, same rule as PAR001.
                                    Dim VarTit As String

                                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                        VarTit = "F5232"
                                    Else
                                        VarTit = "F5231"
                                    End If

                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString(VarTit))

                                ElseIf row("CodCampoUser") = "MAN001" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0050"))

                                ElseIf row("CodCampoUser") = "MAN002" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0585"))

                                ElseIf row("CodCampoUser") = "MAN003" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1659"))

                                ElseIf row("CodCampoUser") = "MAN004" Then
                                    ' MAN004 builds its text from three keys with two different
                                    ' separators: the first string, a spaced slash, the second
                                    ' string, a single space, then the third string. PMAN03 below
                                    ' reuses the same first two keys, with F2297 in place of
                                    ' F1645.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1697") & " / " & Funcoes.LoadString("F1698") & " " & Funcoes.LoadString("F1645"))

                                ElseIf row("CodCampoUser") = "MAN005" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2294"))

                                ElseIf row("CodCampoUser") = "MAN006" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1000"))

                                ElseIf row("CodCampoUser") = "MAN007" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1001"))

                                ElseIf row("CodCampoUser") = "MAN008" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1002") & " / " & Funcoes.LoadString("F2359"))

                                ElseIf row("CodCampoUser") = "MAN009" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2868"))

                                ElseIf row("CodCampoUser") = "MAN011" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2941"))

                                ElseIf row("CodCampoUser") = "MAN012" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2987"))

                                ElseIf row("CodCampoUser") = "MAN014" Then
                                    ' MAN014 comes before MAN013. Each test is an exact match, so
                                    ' order does not change the result.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3030"))

                                ElseIf row("CodCampoUser") = "MAN013" Then
                                    ' F3027 is shown alone for MAN013 and is also the first part
                                    ' of the MAN025 label, so those two options begin with the
                                    ' same text.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3027"))

                                ElseIf row("CodCampoUser") = "MAN015" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3031"))

                                ElseIf row("CodCampoUser") = "MAN016" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3422"))

                                ElseIf row("CodCampoUser") = "MAN017" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3705"))

                                ElseIf row("CodCampoUser") = "MAN018" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4080"))

                                ElseIf row("CodCampoUser") = "MAN019" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4432"))

                                ElseIf row("CodCampoUser") = "MAN020" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4476"))

                                ElseIf row("CodCampoUser") = "MAN021" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5001"))

                                ElseIf row("CodCampoUser") = "MAN022" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5051"))

                                ElseIf row("CodCampoUser") = "MAN023" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5057"))

                                ElseIf row("CodCampoUser") = "MAN024" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5111"))

                                ElseIf row("CodCampoUser") = "MAN025" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3027") & " - " & Funcoes.LoadString("F2943") & " - " & Funcoes.LoadString("F0419"))

                                ElseIf row("CodCampoUser") = "MAN026" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5217"))

                                ElseIf row("CodCampoUser") = "MAN027" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5254"))

                                ElseIf row("CodCampoUser") = "MAN028" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5255"))

                                ElseIf row("CodCampoUser") = "MAN029" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5256"))

                                ElseIf row("CodCampoUser") = "MAN030" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3745"))

                                ElseIf row("CodCampoUser") = "MAN031" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5257"))

                                ElseIf row("CodCampoUser") = "MAN032" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F5336"))

                                ElseIf row("CodCampoUser") = "MAT001" Then
                                    ' MAT001, MAT004 and MAT018 all start with the F0431 text and
                                    ' differ only in the part after the hyphen. MAT006 puts F0431
                                    ' after the hyphen instead.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0431") & " - " & Funcoes.LoadString("F1949"))

                                ElseIf row("CodCampoUser") = "MAT002" Then
                                    ' Product-dependent label, same rule as PAR001.
                                    Dim VarTit As String

                                    If Principal.Produto = "AWW" Or Principal.Produto = "AWWE" Then
                                        VarTit = "F1521"
                                    Else
                                        VarTit = "F0185"
                                    End If

                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString(VarTit))

                                ElseIf row("CodCampoUser") = "MAT003" Then
                                    ' MAT003 uses the same key as PAR004, so those two options get
                                    ' identical descriptions. Because the item text is CodCampo
                                    ' and not CodCampoUser, they can only be told apart if their
                                    ' CodCampo values differ.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0224"))

                                ElseIf row("CodCampoUser") = "MAT004" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0431") & " - " & Funcoes.LoadString("F1943"))

                                ElseIf row("CodCampoUser") = "MAT005" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1971"))

                                ElseIf row("CodCampoUser") = "MAT006" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1985") & " - " & Funcoes.LoadString("F0431"))

                                ElseIf row("CodCampoUser") = "MAT007" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2039"))

                                ElseIf row("CodCampoUser") = "MAT008" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2040"))

                                ElseIf row("CodCampoUser") = "MAT009" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1985") & " - " & Funcoes.LoadString("F0043"))

                                ElseIf row("CodCampoUser") = "MAT010" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0229"))

                                ElseIf row("CodCampoUser") = "MAT011" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3159"))

                                ElseIf row("CodCampoUser") = "MAT012" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2164"))

                                ElseIf row("CodCampoUser") = "MAT013" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3234"))

                                ElseIf row("CodCampoUser") = "MAT014" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3347"))

                                ElseIf row("CodCampoUser") = "MAT015" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3366"))

                                ElseIf row("CodCampoUser") = "MAT016" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2135"))

                                ElseIf row("CodCampoUser") = "MAT017" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2134"))

                                ElseIf row("CodCampoUser") = "MAT018" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0431") & " - " & Funcoes.LoadString("F5233"))

                                ElseIf row("CodCampoUser") = "ENC001" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2658"))

                                ElseIf row("CodCampoUser") = "ENC002" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2716"))

                                ElseIf row("CodCampoUser") = "ENC003" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3273"))

                                ElseIf row("CodCampoUser") = "ENC004" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3310"))

                                ElseIf row("CodCampoUser") = "ENC005" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4070"))

                                ElseIf row("CodCampoUser") = "ENC006" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4473"))

                                ElseIf row("CodCampoUser") = "ENC007" Then
                                    ' F2295 is appended after a spaced hyphen in ENC007, CST010,
                                    ' PMAN01, PMAT01, PCMP01 and GMAO01, each time after a
                                    ' different first part.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2658") & " - " & Funcoes.LoadString("F2295"))

                                ElseIf row("CodCampoUser") = "CST001" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0421"))

                                ElseIf row("CodCampoUser") = "CST002" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2469"))

                                ElseIf row("CodCampoUser") = "CST003" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2989"))

                                ElseIf row("CodCampoUser") = "CST004" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3622"))

                                ElseIf row("CodCampoUser") = "CST005" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3643"))

                                ElseIf row("CodCampoUser") = "CST006" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3692"))

                                ElseIf row("CodCampoUser") = "CST007" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4076"))

                                ElseIf row("CodCampoUser") = "CST008" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4193"))

                                ElseIf row("CodCampoUser") = "CST009" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F4372"))

                                ElseIf row("CodCampoUser") = "CST010" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0577") & " - " & Funcoes.LoadString("F2295"))

                                ElseIf row("CodCampoUser") = "ANE001" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1279"))

                                ElseIf row("CodCampoUser") = "ANE002" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1288"))

                                ElseIf row("CodCampoUser") = "ANE003" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1289"))

                                ElseIf row("CodCampoUser") = "ANE004" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1907"))

                                ElseIf row("CodCampoUser") = "ANE005" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2270"))

                                ElseIf row("CodCampoUser") = "PMAN01" Then
                                    ' All PMAN labels start with the F1659 text, which is also the
                                    ' MAN003 label on its own. In the same way, PMAT01 and PCMP01
                                    ' start with the labels of MAT012 and ENC003.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1659") & " - " & Funcoes.LoadString("F2295"))

                                ElseIf row("CodCampoUser") = "PMAN02" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1659") & " - " & Funcoes.LoadString("F2296"))

                                ElseIf row("CodCampoUser") = "PMAN03" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1659") & " - " & Funcoes.LoadString("F1697") & " / " & Funcoes.LoadString("F1698") & " " & Funcoes.LoadString("F2297"))

                                ElseIf row("CodCampoUser") = "PMAN04" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1659") & " - " & Funcoes.LoadString("F4332"))

                                ElseIf row("CodCampoUser") = "PMAN05" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1659") & " - " & Funcoes.LoadString("F5131"))

                                ElseIf row("CodCampoUser") = "PMAT01" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F2164") & " - " & Funcoes.LoadString("F2295"))

                                ElseIf row("CodCampoUser") = "PCMP01" Then
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3273") & " - " & Funcoes.LoadString("F2295"))

                                ElseIf row("CodCampoUser") = "GMAO01" Then
                                    ' GMAO01 is the last code tested. Any other CodCampoUser in T7
                                    ' or T8 adds no description, and since the text branch still
                                    ' adds two blanks, that row ends with three columns.
                                    TmpLvwItem.SubItems.Add(Funcoes.LoadString("F3457") & " - " & Funcoes.LoadString("F2295"))

                                End If

                            End If

                            ' CodTipReg picks how both values are shown: T text, D date, N number,
                            ' B yes/no. A null or other code adds no value columns.
                            If Not row.IsNull("CodTipReg") AndAlso row("CodTipReg") = "T" Then
                                ' VALOR TEXTO
                                If TmpLvwItem.Group.Tag <> "T7" And TmpLvwItem.Group.Tag <> "T8" Then
                                    ' Text values of the application-option groups T7 and T8 are
                                    ' shown blank in both value columns, so only the description
                                    ' shows.
                                    TmpLvwItem.SubItems.Add(If(Not row.IsNull("ValorAnt"), row("ValorAnt"), ""))
                                Else
                                    ' The two blanks keep a T7 or T8 text row at four columns, the
                                    ' same count as rows in other groups, even though nothing is
                                    ' shown in them.
                                    TmpLvwItem.SubItems.Add("")
                                End If

                                ' The group test is repeated for the new value instead of being
                                ' shared with the old one. Both columns must follow the same rule,
                                ' or T7/T8 rows would show text in only one of them.
                                If TmpLvwItem.Group.Tag <> "T7" And TmpLvwItem.Group.Tag <> "T8" Then
                                    ' In every other group, the stored text is copied as is, with
                                    ' no parsing or translation. A value stored as ABC shows ABC,
                                    ' and a null shows an empty string.
                                    TmpLvwItem.SubItems.Add(If(Not row.IsNull("ValorNovo"), row("ValorNovo"), ""))
                                Else
                                    TmpLvwItem.SubItems.Add("")
                                End If

                            ElseIf Not row.IsNull("CodTipReg") AndAlso row("CodTipReg") = "D" Then
                                ' VALOR DATA
                                DtValor = Nothing
                                ' A null ValorAnt skips the parse entirely, so DtValor keeps the
                                ' Nothing set just above and the column comes out blank.
                                If Not row.IsNull("ValorAnt") Then
                                    ' This inner Try catches the parse error of one value only.
                                    ' Without it, a single badly stored date would jump to the
                                    ' outer Catch and drop every item of this load.
                                    Try
                                        ' Parsed with the invariant culture, so the stored text is
                                        ' read the same way whatever the user's regional settings.
                                        ' A parse failure is swallowed and leaves DtValor as
                                        ' Nothing.
                                        DtValor = Convert.ToDateTime((row("ValorAnt")), CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If

                                ' A Date compared with Nothing is compared with Date.MinValue. A
                                ' missing or unparsable value, or one stored as that minimum,
                                ' shows blank. Output is the app date format plus a 24-hour time;
                                ' with "dd/MM/yyyy" the pattern is "dd/MM/yyyy HH:mm".
                                TmpLvwItem.SubItems.Add(If(DtValor <> Nothing, DtValor.ToString(Propriedades.DateFormat & " HH:mm"), ""))

                                ' Reset before parsing the new value, so a failed parse shows
                                ' blank instead of repeating the old date.
                                DtValor = Nothing
                                If Not row.IsNull("ValorNovo") Then
                                    Try
                                        ' The new value is parsed with the same invariant culture
                                        ' as the old one, so both columns come from the same
                                        ' reading of the stored text.
                                        DtValor = Convert.ToDateTime((row("ValorNovo")), CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If

                                ' Both date columns use the same pattern, so the old and new
                                ' values line up on screen. If only the new date parses, the old
                                ' column is blank and the new one is filled.
                                TmpLvwItem.SubItems.Add(If(DtValor <> Nothing, DtValor.ToString(Propriedades.DateFormat & " HH:mm"), ""))

                            ElseIf Not row.IsNull("CodTipReg") AndAlso row("CodTipReg") = "N" Then
                                ' VALOR NUMERO
                                NumValor = Double.NaN
                                ' NaN marks a missing or unparsable number; it is set just before
                                ' this check.
                                If Not row.IsNull("ValorAnt") Then
                                    ' As with dates, the inner Try keeps a bad number, such as the
                                    ' text abc, from aborting the whole load. It leaves NaN in
                                    ' place, and the display steps below treat NaN as missing.
                                    Try
                                        ' Invariant culture means "1.5" is read as one and a half
                                        ' even where the UI uses a comma as the decimal separator.
                                        ' A failure leaves NaN.
                                        NumValor = Convert.ToDouble((row("ValorAnt")), CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If

                                ' The profile field stores a number. The values 0, 1, 2, 3 and 4
                                ' each get their own label, and any other value, including NaN,
                                ' falls to the last branch.
                                If TmpLvwItem.Text = "PrfFunCnr" Then
                                    ' The check is an exact Double equality. A stored 3 or 3.0
                                    ' both parse to 3 and give F0571, while 2.5 matches none of
                                    ' the five values and falls to the Else.
                                    If NumValor <> Double.NaN AndAlso NumValor = 0 Then
                                        ' Each label branch adds exactly one subitem, as the Else
                                        ' does, so the column positions never depend on the stored
                                        ' number.
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0568"))

                                    ElseIf NumValor <> Double.NaN AndAlso NumValor = 1 Then
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0569"))

                                    ElseIf NumValor <> Double.NaN AndAlso NumValor = 2 Then
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0570"))

                                    ElseIf NumValor <> Double.NaN AndAlso NumValor = 3 Then
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0571"))

                                    ElseIf NumValor <> Double.NaN AndAlso NumValor = 4 Then
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1450"))

                                    Else
                                        ' This branch takes every other case, such as 7, 2.5, a
                                        ' null or an unparsable value. It still adds one subitem,
                                        ' so the new value below stays in the fourth column.
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString(""))

                                    End If

                                Else
                                    ' Other numbers go through ToDecimal; a NaN value shows as an
                                    ' empty string.
                                    TmpLvwItem.SubItems.Add(If(Not Double.IsNaN(NumValor), NumValor.ToDecimal(), ""))

                                End If

                                ' Reset so a failed parse of the new value cannot reuse the old
                                ' number.
                                NumValor = Double.NaN
                                If Not row.IsNull("ValorNovo") Then
                                    Try
                                        ' The new value is parsed separately from the old one. A
                                        ' row can therefore show a label or number in one value
                                        ' column and the fallback or a blank in the other.
                                        NumValor = Convert.ToDouble((row("ValorNovo")), CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If

                                ' Same profile mapping as for the old value, applied to the new
                                ' one.
                                If TmpLvwItem.Text = "PrfFunCnr" Then
                                    ' For example, a profile change stored as 1 to 4 shows the
                                    ' F0569 text as the old value and the F1450 text as the new
                                    ' value.
                                    If NumValor <> Double.NaN AndAlso NumValor = 0 Then
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0568"))

                                    ElseIf NumValor <> Double.NaN AndAlso NumValor = 1 Then
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0569"))

                                    ElseIf NumValor <> Double.NaN AndAlso NumValor = 2 Then
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0570"))

                                    ElseIf NumValor <> Double.NaN AndAlso NumValor = 3 Then
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString("F0571"))

                                    ElseIf NumValor <> Double.NaN AndAlso NumValor = 4 Then
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString("F1450"))

                                    Else
                                        TmpLvwItem.SubItems.Add(Funcoes.LoadString(""))

                                    End If

                                Else
                                    ' Double.IsNaN detects the NaN set before the parse, so a null
                                    ' or unparsable new value shows empty. A stored 12.5 is parsed
                                    ' to 12.5 and passed through ToDecimal before display.
                                    TmpLvwItem.SubItems.Add(If(Not Double.IsNaN(NumValor), NumValor.ToDecimal(), ""))

                                End If

                            ElseIf Not row.IsNull("CodTipReg") AndAlso row("CodTipReg") = "B" Then
                                ' VALOR LOGICO
                                If TmpLvwItem.Text = "FlgPlnMan" Then
                                    ' FlgPlnMan shows a translated label. "1" gets F0067, and
                                    ' anything else, including null, gets F0068.
                                    TmpLvwItem.SubItems.Add(If(Not row.IsNull("ValorAnt") AndAlso row("ValorAnt") = "1", Funcoes.LoadString("F0067"), Funcoes.LoadString("F0068")))
                                Else
                                    ' Other flags accept only "1" or "0", and CBool turns these
                                    ' into "True" or "False". Null or any other text shows
                                    ' "False", so a missing value reads the same as an explicit
                                    ' "0".
                                    TmpLvwItem.SubItems.Add(If(Not row.IsNull("ValorAnt") AndAlso (row("ValorAnt") = "1" OrElse row("ValorAnt") = "0"), CBool(row("ValorAnt")).ToString, "False"))
                                End If

                                ' The FlgPlnMan test uses the item text, which is CodCampo, so the
                                ' F0067/F0068 labels apply in whatever group the row was placed.
                                If TmpLvwItem.Text = "FlgPlnMan" Then
                                    ' Same rule as for the old value, applied to the new one.
                                    TmpLvwItem.SubItems.Add(If(Not row.IsNull("ValorNovo") AndAlso row("ValorNovo") = "1", Funcoes.LoadString("F0067"), Funcoes.LoadString("F0068")))
                                Else
                                    ' Same "1"/"0" rule as for the old value; anything else shows
                                    ' "False".
                                    TmpLvwItem.SubItems.Add(If(Not row.IsNull("ValorNovo") AndAlso (row("ValorNovo") = "1" OrElse row("ValorNovo") = "0"), CBool(row("ValorNovo")).ToString, "False"))
                                End If

                            End If

                            ' Items are only collected here and added in one AddRange after the
                            ' loop. If any row throws, AddRange is skipped and none of the rows
                            ' from this load appear.
                            ListLvItem.Add(TmpLvwItem)
                        End If

                    Next

                    ' AddRange runs only when the loop finishes without an exception. Each item
                    ' already carries its group, so once added it appears under that header, after
                    ' any items already in the list.
                    LVAlteracoes.Items.AddRange(ListLvItem.ToArray)

                Catch Exc As Exception
                    ' Any failure while building the items is shown in the error dialog with its
                    ' message, and the method returns normally afterwards.
                    Dim FormErro As New ObsaRen.Erro() With {.Produto = Principal.Produto}
                    ' Only the exception's message text reaches the dialog. The error form also
                    ' receives Principal.Produto through its Produto property.
                    FormErro.CodErro.Text = Exc.Message
                    ' ShowDialog is modal, so the method waits here until the user closes the
                    ' dialog. BeginUpdate is still in effect during that time, so the list is not
                    ' redrawn until the dialog closes and EndUpdate runs below.
                    FormErro.ShowDialog()
                End Try

            End If

            ' Empties the DataSet before the Using block disposes it.
            dtsDados.Clear()

        End Using

        ' Runs after all items are in place, and also when no rows were loaded.
        Funcoes.RedimListView(LVAlteracoes)

        ' Pairs with BeginUpdate above; the list repaints once with all groups and items.
        LVAlteracoes.EndUpdate()

    End Sub

End Class
