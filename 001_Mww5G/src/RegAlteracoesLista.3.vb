' Fills the LVAlteracoes list view with the field-level audit entries stored in LogAuditFichasDet
' for the log record given by CodRegisto. CarregarDetalhesFichas reads each detail row and files
' it into a list view group chosen by CodTipTbl (and, for "TU", by CodPlnMan). It then adds a
' localized field label looked up from CodCampo through Funcoes.LoadString, followed by the old
' and new values, formatted by CodTipReg as text, date/time, number or flag. Groups live in the
' control and are created only the first time their tag is needed, so rows of the same kind share
' one group. Items are buffered and added in one batch between BeginUpdate and EndUpdate, and an
' exception while building them is shown in the ObsaRen.Erro dialog.
Imports System.Globalization

Partial Public Class RegAlteracoesLista
    Inherits Form

#Region "Detalhes Ficha Periódica"

    ''' <summary>
    ''' Builds one ListViewItem per audit detail row: Text holds the raw CodCampo, the first subitem
    ''' its translated label, and the next two the previous and the new value. It only adds items
    ''' and groups and never clears LVAlteracoes, so a caller that reloads must clear the items
    ''' itself; existing groups are found again by tag and reused.
    ''' </summary>
    Public Sub CarregarDetalhesFichas()

        Dim strBDSelect As String = String.Empty
        ' The date and number holders are shared across loop passes, so each CodTipReg branch
        ' resets them to its marker (Date.MinValue or NaN) before parsing. This keeps a value
        ' parsed for one row from showing up on the next.
        Dim dateValorAnt As DateTime = Nothing
        Dim dateValorNovo As DateTime = Nothing
        ' Items are collected here rather than added one at a time, so LVAlteracoes receives them
        ' in a single AddRange after the loop; if the loop throws, none of them reach the control.
        Dim ListaItems As New List(Of ListViewItem)

        Dim decValorAnt As Double = Nothing
        Dim decValorNovo As Double = Nothing

        ' Suspends redrawing while groups and items are added; EndUpdate at the end of the method
        ' resumes it after RedimListView has run.
        LVAlteracoes.BeginUpdate()

        ' Selects only the detail rows whose UltAptLog equals the current CodRegisto; these six
        ' columns are all the loop below reads.
        strBDSelect = "SELECT CodTipTbl, CodPlnMan, CodCampo, CodTipReg, ValorAnt, ValorNovo FROM LogAuditFichasDet WHERE UltAptLog = " & CodRegisto

        ' The dataset is disposed when the Using block ends. A result with no tables skips the
        ' whole loop, and only RedimListView and EndUpdate run afterwards.
        Using dataSet As DataSet = Funcoes.BDSelect(strBDSelect)
            If dataSet.Tables.Count <> 0 Then
            Try

                For Each dfi As DataRow In dataSet.Tables(0).Rows


                    ' Rows with a null or empty CodCampo are skipped entirely, because the field
                    ' code becomes the item text and drives every label lookup below.
                    If Not dfi.IsNull("CodCampo") AndAlso dfi.Item("CodCampo") <> "" Then

                        ' Text keeps the raw field code; the later PrdFicha_ and FlgPlnMan checks
                        ' compare against TR.Text instead of re-reading the row.
                        Dim TR As New ListViewItem With {.Text = dfi.Item("CodCampo")}

                        'TIPO TABELA: FICHAS MANUTEÇÃO PERIÓDICA
                        If dfi.IsNull("CodTipTbl") OrElse dfi.Item("CodTipTbl") = "" Then

                            ' A null or empty CodTipTbl files the row under tag "FMP". The group
                            ' is looked up by Tag and created only if it is missing, so all such
                            ' rows share one group whose header comes from resource F0228.
                            If LVAlteracoes.Groups.Cast(Of ListViewGroup).FirstOrDefault(Function(X) X.Tag = "FMP") Is Nothing Then
                                LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "FMP", .Header = Funcoes.LoadString("F0228"), .HeaderAlignment = HorizontalAlignment.Left})
                            End If
                            ' Searching again after the conditional Add returns either the group
                            ' just created or the one that already existed, so rows never end up
                            ' in two groups with the same tag.
                            TR.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup).FirstOrDefault(Function(X) X.Tag = "FMP")

                            'TIPO TABELA: FICHAS MANUTEÇÃO PERIÓDICA TEXTOS ESPECIFICOS
                        ElseIf Not dfi.IsNull("CodTipTbl") AndAlso dfi.Item("CodTipTbl") = "TI" Then

                            ' CodTipTbl "TI" is filed under tag "T1". The code and the tag differ,
                            ' so lookups must use the tag value, not CodTipTbl.
                            If LVAlteracoes.Groups.Cast(Of ListViewGroup).FirstOrDefault(Function(X) X.Tag = "T1") Is Nothing Then
                                LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T1", .Header = Funcoes.LoadString("F5178"), .HeaderAlignment = HorizontalAlignment.Left})
                            End If
                            TR.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup).FirstOrDefault(Function(X) X.Tag = "T1")

                            'TIPO TABELA: FICHAS MANUTEÇÃO PERIÓDICA TAREFAS DAS PLANTAS MANUTEÇÃO PERIÓDICA
                        ElseIf Not dfi.IsNull("CodTipTbl") AndAlso dfi.Item("CodTipTbl") = "TU" _
                                    AndAlso Not dfi.IsNull("CodPlnMan") AndAlso dfi.Item("CodPlnMan") <> "" Then

                            ' Task rows get one group per plan: the tag is "T2" followed by
                            ' CodPlnMan, and the header shows the plan code before the F5179 text.
                            ' For example, CodPlnMan "P7" gives tag "T2P7" and a header of "P7 - "
                            ' plus that text, while a second plan code gets its own group.
                            If LVAlteracoes.Groups.Cast(Of ListViewGroup).FirstOrDefault(Function(X) X.Tag = "T2" & dfi.Item("CodPlnMan")) Is Nothing Then
                                LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T2" & dfi.Item("CodPlnMan"), .Header = dfi.Item("CodPlnMan") & " - " & Funcoes.LoadString("F5179"), .HeaderAlignment = HorizontalAlignment.Left})
                            End If
                            TR.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup).FirstOrDefault(Function(X) X.Tag = "T2" & dfi.Item("CodPlnMan"))

                            'TIPO TABELA: FICHAS DE DIÁRIO PARTES DE MATERIAS
                        ElseIf Not dfi.IsNull("CodTipTbl") AndAlso dfi.Item("CodTipTbl") = "TD" Then

                            ' CodTipTbl "TD" goes into the single "T3" group, which is created on
                            ' first use like the others.
                            If LVAlteracoes.Groups.Cast(Of ListViewGroup).FirstOrDefault(Function(X) X.Tag = "T3") Is Nothing Then
                                LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T3", .Header = Funcoes.LoadString("F5180"), .HeaderAlignment = HorizontalAlignment.Left})
                            End If
                            TR.Group = LVAlteracoes.Groups.Cast(Of ListViewGroup).FirstOrDefault(Function(X) X.Tag = "T3")

                        End If

                        ' A CodTipTbl matching no branch above, or "TU" with an empty CodPlnMan,
                        ' leaves Group unset. Such a row is listed without a group and with an
                        ' empty label, so its values still land in their own columns.
                        If TR.Group Is Nothing Then
                            TR.SubItems.Add("")
                        ElseIf TR.Group.Tag = "FMP" Then

                            ' Labels in the form group come from a fixed chain that maps each code
                            ' to a resource. Language variants combine a shared prefix resource
                            ' with a language resource; for example, "DscFichaFR" becomes the
                            ' F5182 text, " - ", then the F5016 text. A CodCampo not in this chain
                            ' adds no label subitem.
                            If dfi.Item("CodCampo") = "CodFicha_" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5181"))
                            ElseIf dfi.Item("CodCampo") = "DscFicha_" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5011"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaBA" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5320"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaBR" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5012"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaCN" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5213"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaCZ" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5013"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaDE" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5214"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaEN" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5014"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaES" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5015"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaFR" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5016"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaHR" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5321"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaHU" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5322"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaIT" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5017"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaNL" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5215"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaNO" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5018"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaPL" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5019"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaRO" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5020"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaRU" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5021"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaSA" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5216"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaSR" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5323"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaTH" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5022"))
                            ElseIf dfi.Item("CodCampo") = "DscFichaVN" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5182") & " - " & Funcoes.LoadString("F5023"))
                            ElseIf dfi.Item("CodCampo") = "Tempo_Fic" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0277"))
                            ElseIf dfi.Item("CodCampo") = "PrdFicha_" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5183"))
                            ElseIf dfi.Item("CodCampo") = "NroPrdFic" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5184"))
                                'TAREFAS DE MANUTENÇÃO PERIÓDICA
                            ElseIf dfi.Item("CodCampo") = "TxtTarefa" Then
                                ' Task text codes in the form group use the same language
                                ' resources as the description codes above, with F0284 as the
                                ' prefix instead of F5182.
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5011"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaBA" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5320"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaBR" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5012"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaCN" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5213"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaCZ" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5013"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaDE" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5214"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaEN" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5014"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaES" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5015"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaFR" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5016"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaHR" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5321"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaHU" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5322"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaIT" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5017"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaNL" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5215"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaNO" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5018"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaPL" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5019"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaRO" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5020"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaRU" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5021"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaSA" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5216"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaSR" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5323"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaTH" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5022"))
                            ElseIf dfi.Item("CodCampo") = "TxtTarefaVN" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5023"))

                            ElseIf dfi.Item("CodCampo") = "CodObjeto" Then
                                ' The label for CodObjeto depends on the running product: the two
                                ' product codes tested here use F1532, and any other
                                ' Principal.Produto uses F1346.
                                TR.SubItems.Add(Funcoes.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1532", "F1346")))
                            ElseIf dfi.Item("CodCampo") = "CodTipTrb" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5186"))
                            ElseIf dfi.Item("CodCampo") = "NroPrdReg" Then
                                TR.SubItems.Add(Funcoes.LoadString("F5185"))
                            ElseIf dfi.Item("CodCampo") = "NroHH_Fic" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0125"))
                            ElseIf dfi.Item("CodCampo") = "CstTotFic" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0672"))
                            ElseIf dfi.Item("CodCampo") = "CodFicPrx" Then
                                TR.SubItems.Add(Funcoes.LoadString("F0283"))
                            ElseIf dfi.Item("CodCampo") = "FlgActivo" Then
                                ' FlgActivo is labelled with F5187 here but with F5189 in the
                                ' T-prefixed groups, so the same field code reads differently
                                ' depending on which group the row was filed in.
                                TR.SubItems.Add(Funcoes.LoadString("F5187"))
                            End If
                        Else
                            ' Each non-FMP group created above has a tag starting with "T" ("T1",
                            ' "T2" plus a plan code, "T3"), so all three kinds share this one
                            ' label chain.
                            If TR.Group.Tag.ToString.StartsWith("T") Then

                                'PLANO MANUTENÇÃO PERIODICA TABELA DE PROPRIEDADES
                                If dfi.Item("CodCampo") = "CodTipPrp" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F2508"))
                                ElseIf dfi.Item("CodCampo") = "CodPlnMan" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F5188"))
                                ElseIf dfi.Item("CodCampo") = "FlgPlnMan" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F2567"))
                                ElseIf dfi.Item("CodCampo") = "FlgActivo" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F5189"))
                                ElseIf dfi.Item("CodCampo") = "CodPlnPrp" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F5190"))
                                ElseIf dfi.Item("CodCampo") = "DscPlnPrp" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F5191"))
                                ElseIf dfi.Item("CodCampo") = "TdmPlnPrp" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0277"))
                                    'PLANO MANUTENÇÃO PERIODICA TAREFAS
                                ElseIf dfi.Item("CodCampo") = "TxtPlnMan" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5011"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManBA" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5320"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManBR" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5012"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManCN" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5213"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManCZ" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5013"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManDE" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5214"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManEN" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5014"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManES" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5015"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManFR" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5016"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManHR" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5321"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManHU" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5322"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManIT" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5017"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManNL" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5215"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManNO" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5018"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManPL" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5019"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManRO" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5020"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManRU" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5021"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManSA" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5216"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManSR" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5323"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManTH" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5022"))
                                ElseIf dfi.Item("CodCampo") = "TxtPlnManVN" Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0284") & " - " & Funcoes.LoadString("F5023"))
                                End If

                            End If
                        End If

                        'CAMPOS "TEXTO"
                        If Not dfi.IsNull("CodTipReg") AndAlso dfi.Item("CodTipReg") = "T" Then

                            ' Text values are shown exactly as stored. A null becomes an empty
                            ' cell, so the new value still lands in the last column.
                            TR.SubItems.Add(If(Not dfi.IsNull("ValorAnt"), dfi.Item("ValorAnt"), ""))
                            TR.SubItems.Add(If(Not dfi.IsNull("ValorNovo"), dfi.Item("ValorNovo"), ""))

                            'CAMPOS "DATA/HORA"
                        ElseIf Not dfi.IsNull("CodTipReg") AndAlso dfi.Item("CodTipReg") = "D" Then

                            ' Date.MinValue is the "no value" marker. A null, or a string
                            ' Convert.ToDateTime cannot parse, leaves the marker in place and the
                            ' cell empty; a stored value that really equals Date.MinValue is also
                            ' shown empty.
                            dateValorAnt = Date.MinValue
                            If Not dfi.IsNull("ValorAnt") Then
                                Try
                                    ' Stored dates are parsed with the invariant culture, so
                                    ' reading the log text does not depend on the user's regional
                                    ' settings. A parse failure is swallowed and the marker is
                                    ' kept.
                                    dateValorAnt = Convert.ToDateTime(dfi.Item("ValorAnt"), CultureInfo.InvariantCulture)
                                Catch ex As Exception
                                End Try
                            End If
                            ' Display uses the application's date format plus a 24-hour HH:mm
                            ' time, so any seconds in the stored value are not shown.
                            TR.SubItems.Add(If(dateValorAnt <> Date.MinValue, dateValorAnt.ToString(Propriedades.DateFormat & " HH:mm"), ""))

                            ' The new value follows the same reset, parse and blank-on-marker
                            ' rules as the old one.
                            dateValorNovo = Date.MinValue
                            If Not dfi.IsNull("ValorNovo") Then
                                Try
                                    dateValorNovo = Convert.ToDateTime(dfi.Item("ValorNovo"), CultureInfo.InvariantCulture)
                                Catch ex As Exception
                                End Try
                            End If
                            TR.SubItems.Add(If(dateValorNovo <> Date.MinValue, dateValorNovo.ToString(Propriedades.DateFormat & " HH:mm"), ""))


                        ElseIf Not dfi.IsNull("CodTipReg") AndAlso dfi.Item("CodTipReg") = "N" Then

                            ' NaN marks a missing or unparsable number. Parsing uses the invariant
                            ' culture, so a stored "12.5" reads as twelve and a half even where
                            ' the user's decimal separator is a comma.
                            decValorAnt = Double.NaN
                            If Not dfi.IsNull("ValorAnt") Then
                                Try
                                    decValorAnt = Convert.ToDouble(dfi.Item("ValorAnt"), CultureInfo.InvariantCulture)
                                Catch ex As Exception
                                End Try
                            End If

                            ' PrdFicha_ stores a coded period type: 0, 1 and 2 map to the F0280,
                            ' F0281 and F0282 labels. A missing or unparsable value stays NaN,
                            ' equals none of them and reaches the final branch, as does any other
                            ' number such as 3.
                            If TR.Text = "PrdFicha_" Then
                                If decValorAnt <> Double.NaN AndAlso decValorAnt = 0 Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0280"))
                                ElseIf decValorAnt <> Double.NaN AndAlso decValorAnt = 1 Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0281"))
                                ElseIf decValorAnt <> Double.NaN AndAlso decValorAnt = 2 Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0282"))
                                Else
                                    TR.SubItems.Add(Funcoes.LoadString(""))
                                End If
                            Else
                                ' Other numeric fields show the parsed value through ToDecimal, or
                                ' an empty cell when it stayed NaN.
                                TR.SubItems.Add(If(Not Double.IsNaN(decValorAnt), decValorAnt.ToDecimal, ""))
                            End If

                            ' The new value is reset per row for the same reason as the old one,
                            ' then parsed and shown with the same PrdFicha_ mapping.
                            decValorNovo = Double.NaN
                            If Not dfi.IsNull("ValorNovo") Then
                                Try
                                    decValorNovo = Convert.ToDouble(dfi.Item("ValorNovo"), CultureInfo.InvariantCulture)
                                Catch ex As Exception
                                End Try
                            End If

                            If TR.Text = "PrdFicha_" Then
                                If decValorNovo <> Double.NaN AndAlso decValorNovo = 0 Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0280"))
                                ElseIf decValorNovo <> Double.NaN AndAlso decValorNovo = 1 Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0281"))
                                ElseIf decValorNovo <> Double.NaN AndAlso decValorNovo = 2 Then
                                    TR.SubItems.Add(Funcoes.LoadString("F0282"))
                                Else
                                    TR.SubItems.Add(Funcoes.LoadString(""))
                                End If
                            Else
                                TR.SubItems.Add(If(Not Double.IsNaN(decValorNovo), decValorNovo.ToDecimal, ""))
                            End If

                        ElseIf Not dfi.IsNull("CodTipReg") AndAlso dfi.Item("CodTipReg") = "B" Then

                            ' Flags have two display modes. FlgPlnMan shows the F0067 label only
                            ' for a stored "1" and F0068 for anything else, including null.
                            If TR.Text = "FlgPlnMan" Then
                                TR.SubItems.Add(If(Not dfi.IsNull("ValorAnt") AndAlso dfi.Item("ValorAnt") = "1", Funcoes.LoadString("F0067"), Funcoes.LoadString("F0068")))
                            Else
                                ' Other flags convert only "1" or "0" through CBool, which gives
                                ' the Boolean's text ("True" for "1", "False" for "0"). A null or
                                ' any other string also shows False, so an unrecognized value
                                ' reads as unset.
                                TR.SubItems.Add(If(Not dfi.IsNull("ValorAnt") AndAlso (dfi.Item("ValorAnt") = "1" OrElse dfi.Item("ValorAnt") = "0"), CBool(dfi.Item("ValorAnt")).ToString(), False.ToString()))
                            End If

                            If TR.Text = "FlgPlnMan" Then
                                TR.SubItems.Add(If(Not dfi.IsNull("ValorNovo") AndAlso dfi.Item("ValorNovo") = "1", Funcoes.LoadString("F0067"), Funcoes.LoadString("F0068")))
                            Else
                                TR.SubItems.Add(If(Not dfi.IsNull("ValorNovo") AndAlso (dfi.Item("ValorNovo") = "1" OrElse dfi.Item("ValorNovo") = "0"), CBool(dfi.Item("ValorNovo")).ToString(), False.ToString()))
                            End If

                        End If

                        ' Each row that passed the CodCampo check is kept, even when no branch
                        ' above added a label or values. A CodTipReg other than T, D, N or B adds
                        ' no value cells, so the row shows only its code and label.
                        ListaItems.Add(TR)

                    End If

                Next

                ' All buffered items are added in one call, which runs only if the loop finished
                ' without an exception.
                LVAlteracoes.Items.AddRange(ListaItems.ToArray)

            Catch ex As Exception
                ' Any exception inside the loop stops processing of the remaining rows and is
                ' shown with its message in the ObsaRen.Erro dialog. Groups already created stay
                ' in the control, while the buffered items are never added.
                With New ObsaRen.Erro With {.Produto = Principal.Produto}
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
            End If
            ' Clears the dataset's rows before the Using block disposes it.
            dataSet.Clear()
        End Using

        ' Runs inside the BeginUpdate/EndUpdate pair. It also runs when the query returned no
        ' tables or when the loop failed and its error was shown.
        Funcoes.RedimListView(LVAlteracoes)
        LVAlteracoes.EndUpdate()

    End Sub

#End Region

End Class
