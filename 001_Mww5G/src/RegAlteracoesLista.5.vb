' Fills the LVAlteracoes list view with the audit changes logged in LogAuditCalibra for the record
' whose code is held in CodRegisto, read through BDSelect. Each row that has a field code becomes
' one ListViewItem. Its text is the raw field code, and it is placed in a group chosen by the
' row's table type. A localized field label follows, then the old and new values, formatted by the
' row's value type: text, date, number or boolean. Groups are created on first use and found again
' by their Tag, so groups already on the list view are reused. Items are buffered and added in one
' AddRange between BeginUpdate and EndUpdate, and an exception while building them shows the Erro
' form instead.
Imports Mww5G.Funcoes
Imports Mww5G.Principal
Imports ObsaRen
Imports System.Globalization
Imports System.Linq

Partial Public Class RegAlteracoesLista
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends to LVAlteracoes and clears neither its Items nor its Groups, so calling it twice
    ''' shows each logged change twice under the same groups. CodRegisto must already hold the
    ''' record code when this runs, because its value is appended directly into the WHERE clause.
    ''' </summary>
    Public Sub CarregarDetalhesOT()

        Dim ssql As String = String.Empty
        Dim LVItem As ListViewItem
        ' Holds the parsed date for the 'D' value type. It is reset to Date.MinValue before each
        ' of its two parses, so an old value can never carry over into the new-value column.
        Dim ValorInicial As New Date
        ' Items are gathered here and handed to the list view only after the loop, so the control
        ' receives them in one call. If the loop throws, nothing gathered so far is added.
        Dim ListaLVItensParaAdicionar As New List(Of ListViewItem)
        ' Holds the parsed number for the 'N' value type. Double.NaN marks a value that is missing
        ' or could not be parsed.
        Dim ValorNumerico As Double = 0

        ' Suspends repainting until the EndUpdate at the end. That EndUpdate follows the Using
        ' block whether the query returned nothing or the Try caught an error.
        LVAlteracoes.BeginUpdate()

        ' Each row describes one changed field: the table type (CodTipTbl), the plan code for plan
        ' rows (CodPlnMan), the field code (CodCampo), the value type (CodTipReg), and the old and
        ' new values, which the branches below parse according to CodTipReg.
        ssql = "SELECT CodTipTbl, CodPlnMan, CodCampo, CodTipReg, ValorAnt, ValorNovo" &
               " FROM LogAuditCalibra"
        ' UltAptLog selects the log entries of a single record. CodRegisto's text form is
        ' concatenated as it stands.
        ssql &= " WHERE UltAptLog = " & CodRegisto
        ' The DataSet is disposed at End Using, and the Clear call just before it empties its
        ' tables.
        Using DsRegAltCab As DataSet = BDSelect(ssql)

            ' When no table comes back, no items are built, but the list view is still resized and
            ' EndUpdate still runs.
            If DsRegAltCab.Tables.Count <> 0 Then

                ' Load data to the table from the DataSet
                Try
                    ' Rows are handled in the order the query returns them. The SQL has no ORDER
                    ' BY, so that order is not fixed by this code.
                    For Each DrCab As DataRow In DsRegAltCab.Tables(0).Rows

                        ' A row with a null or empty field code is skipped entirely and produces
                        ' no item. The null test must come first, because AndAlso is what keeps
                        ' the empty-string comparison from running on DBNull.
                        If Not DrCab.IsNull("CodCampo") AndAlso DrCab("CodCampo") <> "" Then
                            ' The item's text is the raw field code. The label chains and the
                            ' value branches below key on this text, or on CodCampo directly.
                            LVItem = New ListViewItem With {
                                .Text = CStr(DrCab("CodCampo"))
                            }

                            ' Verifica se a alteração é da OT ou do Tipo Interligação ou das Uns Comerciais
                            If DrCab.IsNull("CodTipTbl") OrElse DrCab("CodTipTbl") = "" Then
                                ' A null or empty table type marks a change to the order itself,
                                ' which is filed under the group tagged 'OT'. The group is
                                ' searched by its Tag and created only when absent, so every such
                                ' row shares one group.
                                If CType(LVAlteracoes.Groups, System.Collections.IEnumerable).Cast(Of ListViewGroup).FirstOrDefault(Function(X As ListViewGroup) X.Tag = "OT") Is Nothing Then
                                    ' New groups are left-aligned and titled with the F0973 text.
                                    ' The Tag, not the Header, is what the lookups and the label
                                    ' chain match on.
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "OT", .Header = LoadString("F0973"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If
                                ' The second lookup returns the group just found or just added.
                                ' The item joins that group, and the label chain after these
                                ' branches reads it.
                                LVItem.Group = CType(LVAlteracoes.Groups, System.Collections.IEnumerable).Cast(Of ListViewGroup).FirstOrDefault(Function(X As ListViewGroup) X.Tag = "OT")
                            ElseIf Not DrCab.IsNull("CodTipTbl") AndAlso DrCab("CodTipTbl") = "TI" Then
                                ' Table type 'TI' maps to a single group tagged 'T1'.
                                If CType(LVAlteracoes.Groups, System.Collections.IEnumerable).Cast(Of ListViewGroup).FirstOrDefault(Function(X As ListViewGroup) X.Tag = "T1") Is Nothing Then
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T1", .Header = LoadString("F5178"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If
                                LVItem.Group = CType(LVAlteracoes.Groups, System.Collections.IEnumerable).Cast(Of ListViewGroup).FirstOrDefault(Function(X As ListViewGroup) X.Tag = "T1")
                            ElseIf Not DrCab.IsNull("CodTipTbl") AndAlso DrCab("CodTipTbl") = "TU" AndAlso Not DrCab.IsNull("CodPlnMan") AndAlso DrCab("CodPlnMan") <> "" Then
                                ' Table type 'TU' gets one group per plan code. For CodPlnMan
                                ' 'P01', the tag is 'T2P01' and the header is 'P01 - ' followed by
                                ' the F5179 text. A 'TU' row with a null or empty plan code
                                ' matches none of these branches and stays ungrouped.
                                If CType(LVAlteracoes.Groups, System.Collections.IEnumerable).Cast(Of ListViewGroup).FirstOrDefault(Function(X As ListViewGroup) X.Tag = "T2" & DrCab("CodPlnMan")) Is Nothing Then
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T2" & DrCab("CodPlnMan"), .Header = DrCab("CodPlnMan") & " - " & LoadString("F5179"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If
                                ' The tag is rebuilt from this same row, so the lookup returns the
                                ' group for this plan code and not another plan's.
                                LVItem.Group = CType(LVAlteracoes.Groups, System.Collections.IEnumerable).Cast(Of ListViewGroup).FirstOrDefault(Function(X As ListViewGroup) X.Tag = "T2" & DrCab("CodPlnMan"))
                            ElseIf Not DrCab.IsNull("CodTipTbl") AndAlso DrCab("CodTipTbl") = "TD" Then
                                ' Table type 'TD' maps to a single group tagged 'T3'. Any table
                                ' type other than empty, TI, TU or TD leaves the item ungrouped.
                                If CType(LVAlteracoes.Groups, System.Collections.IEnumerable).Cast(Of ListViewGroup).FirstOrDefault(Function(X As ListViewGroup) X.Tag = "T3") Is Nothing Then
                                    LVAlteracoes.Groups.Add(New ListViewGroup With {.Tag = "T3", .Header = LoadString("F5180"), .HeaderAlignment = HorizontalAlignment.Left})
                                End If
                                LVItem.Group = CType(LVAlteracoes.Groups, System.Collections.IEnumerable).Cast(Of ListViewGroup).FirstOrDefault(Function(X As ListViewGroup) X.Tag = "T3")
                            End If

                            ' Only the tag "OT" takes the order field labels; "T1", "T3" and every
                            ' "T2" plus plan code go to the second chain through StartsWith("T"),
                            ' and "OT" never matches there. This reads LVItem.Group, so a row that
                            ' none of the four branches above placed in a group gets an empty label. Each chain adds at
                            ' most one label subitem, and the value columns are added after it. A
                            ' field code absent from its chain therefore puts the old value in the
                            ' label column.
                            If LVItem.Group Is Nothing Then
                                LVItem.SubItems.Add("")
                            ElseIf LVItem.Group.Tag = "OT" Then
                                ' The same field code gets a different label by product: when
                                ' Produto is 'AWW' or 'AWWE' the label comes from F1532, otherwise
                                ' from F1346.
                                If DrCab("CodCampo") = "CodObjeto" Then 'F1346 "Cód. Objeto"
                                    LVItem.SubItems.Add(LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1532", "F1346")))
                                ElseIf DrCab("CodCampo") = "UltOrdClb" Then 'F0974 "Cod. Objeto do Imediatamente Acima"
                                    LVItem.SubItems.Add(LoadString("F0974"))
                                ElseIf DrCab("CodCampo") = "CodOrdClb" Then 'F0906 "Cód. Ordem Calibração"
                                    LVItem.SubItems.Add(LoadString("F0906"))
                                ElseIf DrCab("CodCampo") = "CodTipClb" Then 'F2898 "Cód. Tipo Calibração"
                                    LVItem.SubItems.Add(LoadString("F2898"))
                                ElseIf DrCab("CodCampo") = "DscOrdClb" Then 'F0907 "Descrição Ordem Calibração"
                                    LVItem.SubItems.Add(LoadString("F0907"))
                                ElseIf DrCab("CodCampo") = "CodFunCnr" Then 'F0908 "Cód. Função Centro"
                                    LVItem.SubItems.Add(LoadString("F0908"))
                                ElseIf DrCab("CodCampo") = "CodForNcd" Then 'F0013 "Nível Criticidade"
                                    LVItem.SubItems.Add(LoadString("F0013"))
                                ElseIf DrCab("CodCampo") = "BlqOrdClb" Then 'F4080 "Bloqueada"
                                    LVItem.SubItems.Add(LoadString("F4080"))
                                ElseIf DrCab("CodCampo") = "Tempo_Clb" Then 'F0277 "Tempo Calibração"
                                    LVItem.SubItems.Add(LoadString("F0277"))
                                ElseIf DrCab("CodCampo") = "NroPrdClb" Then 'F5184 "Número Períodos"
                                    LVItem.SubItems.Add(LoadString("F5184"))
                                ElseIf DrCab("CodCampo") = "PrdOrdClb" Then 'F5183 "Cód. Períodos"
                                    LVItem.SubItems.Add(LoadString("F5183"))
                                ElseIf DrCab("CodCampo") = "DatUltClb" Then 'F5192 "Data Última Calibração"
                                    LVItem.SubItems.Add(LoadString("F5192"))
                                ElseIf DrCab("CodCampo") = "DatProClb" Then 'F1828 "Propos. Realização"
                                    LVItem.SubItems.Add(LoadString("F1828"))
                                ElseIf DrCab("CodCampo") = "DatPrfClb" Then 'F1829 "Preferen. Realização"
                                    LVItem.SubItems.Add(LoadString("F1829"))
                                ElseIf DrCab("CodCampo") = "StaOrdClb" Then 'F0416 "Estado"
                                    ' StaOrdClb's label is F0416. Its old and new status codes are
                                    ' turned into localized names further down, in the 'T' branch.
                                    LVItem.SubItems.Add(LoadString("F0416"))
                                ElseIf DrCab("CodCampo") = "TxtTarefa" Then 'F0936 "Tarefa"
                                    LVItem.SubItems.Add(LoadString("F0936"))
                                ElseIf DrCab("CodCampo") = "DatEmiClb" Then 'F3175 "Data Emissão"
                                    LVItem.SubItems.Add(LoadString("F3175"))
                                ElseIf DrCab("CodCampo") = "CodFicha_" Then 'F0671 "Cód. Ficha"
                                    LVItem.SubItems.Add(LoadString("F0671"))
                                ElseIf DrCab("CodCampo") = "CodTipTrb" Then 'F0276 "Tipo Tarefa"
                                    LVItem.SubItems.Add(LoadString("F0276"))
                                ElseIf DrCab("CodCampo") = "CodEspCld" Then 'F0273 "Espaço Calendário"
                                    LVItem.SubItems.Add(LoadString("F0273"))
                                ElseIf DrCab("CodCampo") = "NroPrdReg" Then 'F5185 "Número Registos Período
                                    LVItem.SubItems.Add(LoadString("F5185"))
                                ElseIf DrCab("CodCampo") = "RegUltClb" Then 'F0189 "Registo Última Calibração"
                                    LVItem.SubItems.Add(LoadString("F0189"))
                                ElseIf DrCab("CodCampo") = "RegProClb" Then 'F5193 "Registo Proposto" - & F0100 "Período"
                                    ' RegProClb and RegProPar share the F5193 text and are told
                                    ' apart by what follows ' - ': F0100 or F5194. RegFimClb and
                                    ' RegFimPar below follow the same pattern with F3690.
                                    LVItem.SubItems.Add(LoadString("F5193") & " - " & LoadString("F0100"))
                                ElseIf DrCab("CodCampo") = "RegProPar" Then 'F5193 "Registo Proposto" - & F5194 "Parcial"
                                    LVItem.SubItems.Add(LoadString("F5193") & " - " & LoadString("F5194"))
                                ElseIf DrCab("CodCampo") = "DatIniClb" Then 'F3252 "Data Início"
                                    LVItem.SubItems.Add(LoadString("F3252"))
                                ElseIf DrCab("CodCampo") = "FlgDatIni" Then 'F5195 "Manter Data Início"
                                    LVItem.SubItems.Add(LoadString("F5195"))
                                ElseIf DrCab("CodCampo") = "DatFimClb" Then 'F3688 "Data Fim"
                                    LVItem.SubItems.Add(LoadString("F3688"))
                                ElseIf DrCab("CodCampo") = "FlgDatFim" Then 'F5196 "Manter Data Fim"
                                    LVItem.SubItems.Add(LoadString("F5196"))
                                ElseIf DrCab("CodCampo") = "RegFimClb" Then 'F3690 "Registo Fim" - & F0100 "Período"
                                    LVItem.SubItems.Add(LoadString("F3690") & " - " & LoadString("F0100"))
                                ElseIf DrCab("CodCampo") = "RegFimPar" Then 'F3690 "Registo Fim" - & F5194 "Parcial"
                                    LVItem.SubItems.Add(LoadString("F3690") & " - " & LoadString("F5194"))
                                ElseIf DrCab("CodCampo") = "DatEncClb" Then 'F5197 "Data Enc. Técnico"
                                    LVItem.SubItems.Add(LoadString("F5197"))
                                ElseIf DrCab("CodCampo") = "ObsOrdClb" Then 'F0937 "Observações"
                                    LVItem.SubItems.Add(LoadString("F0937"))
                                ElseIf DrCab("CodCampo") = "Tempo_TDE" Then 'F0991 "Tempo Trabalho Individual Estimado"
                                    LVItem.SubItems.Add(LoadString("F0991"))
                                ElseIf DrCab("CodCampo") = "Tempo_TDM" Then 'F0993 "Tempo Trabalho Individual Manutenção"
                                    LVItem.SubItems.Add(LoadString("F0993"))
                                ElseIf DrCab("CodCampo") = "Tempo_PDI" Then 'F0992 "Período Diurno Individual"
                                    LVItem.SubItems.Add(LoadString("F0992"))
                                ElseIf DrCab("CodCampo") = "Tempo_TIA" Then 'F1339 "Tempo Total Individual Acréscimo"
                                    LVItem.SubItems.Add(LoadString("F1339"))
                                ElseIf DrCab("CodCampo") = "Tempo_TDR" Then 'F0994 "Tempo Trabalho Individual Real"
                                    LVItem.SubItems.Add(LoadString("F0994"))
                                ElseIf DrCab("CodCampo") = "DatProCld" Then 'F3177 "Data Projecto" F0279 "Calendário"
                                    ' DatProCld and DatProReg share the F3177 prefix and are told
                                    ' apart only by F0279 or F0112 after ' - '.
                                    LVItem.SubItems.Add(LoadString("F3177") & " - " & LoadString("F0279"))
                                ElseIf DrCab("CodCampo") = "DatProReg" Then 'F3177 "Data Projecto" - F0112 "Registos"
                                    LVItem.SubItems.Add(LoadString("F3177") & " - " & LoadString("F0112"))
                                ElseIf DrCab("CodCampo") = "RegProReg" Then 'F5193 "Registo Projecto"
                                    LVItem.SubItems.Add(LoadString("F5193"))
                                ElseIf DrCab("CodCampo") = "CodSistem" Then 'F0528 "Cód. Sistema"
                                    LVItem.SubItems.Add(LoadString("F0528"))
                                ElseIf DrCab("CodCampo") = "CodCenCst" Then 'F0141 "Cód. Centro Custo"
                                    LVItem.SubItems.Add(LoadString("F0141"))
                                ElseIf DrCab("CodCampo") = "CodCliNte" Then 'F0053 "Cliente"
                                    LVItem.SubItems.Add(LoadString("F0053"))
                                ElseIf DrCab("CodCampo") = "FlgTipEnt" Then 'F5142 "Pertence a Grupo"
                                    LVItem.SubItems.Add(LoadString("F5142"))
                                ElseIf DrCab("CodCampo") = "CodLocObj" Then 'F2018 "Cod. Localização Objeto"
                                    LVItem.SubItems.Add(LoadString("F2018"))
                                ElseIf DrCab("CodCampo") = "FlgDatFix" Then 'F0979 "Flag Data Fixa"
                                    LVItem.SubItems.Add(LoadString("F0979"))
                                ElseIf DrCab("CodCampo") = "FlgRegFix" Then 'F0980 "Flag Registo Fixo"
                                    LVItem.SubItems.Add(LoadString("F0980"))
                                ElseIf DrCab("CodCampo") = "CstPrvClb" Then 'F0821 "Custo Previsional"
                                    LVItem.SubItems.Add(LoadString("F0821"))
                                ElseIf DrCab("CodCampo") = "CstTotClb" Then 'F0672 "Custo Total"
                                    LVItem.SubItems.Add(LoadString("F0672"))
                                ElseIf DrCab("CodCampo") = "DatLimExe" Then 'F0986 "Data Limite Execução"
                                    LVItem.SubItems.Add(LoadString("F0986"))
                                ElseIf DrCab("CodCampo") = "DatPedido" Then 'F1664 "Data Pedido"
                                    LVItem.SubItems.Add(LoadString("F1664"))
                                ElseIf DrCab("CodCampo") = "RegPedido" Then
                                    LVItem.SubItems.Add(LoadString("F5198"))

                                ElseIf DrCab("CodCampo") = "FlgIntExt" Then 'F0755 "Interna/Externa"
                                    LVItem.SubItems.Add(LoadString("F0755"))
                                ElseIf DrCab("CodCampo") = "CodFicPrx" Then 'F0283 "Próxima Ficha"
                                    LVItem.SubItems.Add(LoadString("F0283"))
                                ElseIf DrCab("CodCampo") = "FlgDatClb" Then 'F0959 "Obriga Data "
                                    LVItem.SubItems.Add(LoadString("F0959"))
                                ElseIf DrCab("CodCampo") = "CodCausa_" Then 'F1624 "Cód. Causa"
                                    LVItem.SubItems.Add(LoadString("F1624"))
                                ElseIf DrCab("CodCampo") = "CodOrgao_" Then 'F1639 "Órgão"
                                    LVItem.SubItems.Add(LoadString("F1639"))
                                ElseIf DrCab("CodCampo") = "CodSintom" Then 'F1632 "Sintoma"
                                    LVItem.SubItems.Add(LoadString("F1632"))
                                ElseIf DrCab("CodCampo") = "CodOrdNxt" Then 'F5199 "Ordem Seguinte"
                                    LVItem.SubItems.Add(LoadString("F5199"))
                                ElseIf DrCab("CodCampo") = "MotTrbPnd" Then 'F2339 "Motivo Trabalho Pendente"
                                    LVItem.SubItems.Add(LoadString("F2339"))
                                ElseIf DrCab("CodCampo") = "CodRepro_" Then 'F2332 "Cód. Reprovação"
                                    LVItem.SubItems.Add(LoadString("F2332"))
                                ElseIf DrCab("CodCampo") = "DatNaoRel" Then 'F5200 "Dt Não Realização"
                                    LVItem.SubItems.Add(LoadString("F5200"))
                                ElseIf DrCab("CodCampo") = "CertifClb" Then 'F2587 "Requer certificação"
                                    LVItem.SubItems.Add(LoadString("F2587"))
                                ElseIf DrCab("CodCampo") = "DatCertif" Then 'F5201 "Dt Certificação"
                                    LVItem.SubItems.Add(LoadString("F5201"))
                                ElseIf DrCab("CodCampo") = "CodQualde" Then 'F0622 "Cód. Operador"
                                    LVItem.SubItems.Add(LoadString("F0622"))
                                ElseIf DrCab("CodCampo") = "OtsUsr01_" Then 'F1768 "Outros"
                                    ' The two user fields share the F1768 text and differ only by
                                    ' the literal suffix ' 01' or ' 02'.
                                    LVItem.SubItems.Add(LoadString("F1768") & " 01")
                                ElseIf DrCab("CodCampo") = "OtsUsr02_" Then 'F1768 "Outros"
                                    LVItem.SubItems.Add(LoadString("F1768") & " 02")
                                ElseIf DrCab("CodCampo") = "CriOrdClb" Then 'F0928 "Criticidade"
                                    LVItem.SubItems.Add(LoadString("F0928"))
                                ElseIf DrCab("CodCampo") = "CodPrjeto" Then 'F3710 "Código Projecto"
                                    LVItem.SubItems.Add(LoadString("F3710"))
                                ElseIf DrCab("CodCampo") = "CodContra" Then 'F0620 "Código Contrato"
                                    LVItem.SubItems.Add(LoadString("F0620"))
                                ElseIf DrCab("CodCampo") = "NroHorCon" Then 'F1250 "Horas de Condução"
                                    LVItem.SubItems.Add(LoadString("F1250"))
                                ElseIf DrCab("CodCampo") = "NroDiaCon" Then 'F1251 "Dias de Condução"
                                    LVItem.SubItems.Add(LoadString("F1251"))
                                ElseIf DrCab("CodCampo") = "NroEvtCon" Then 'F4391 "Total de Eventos de Condução"
                                    LVItem.SubItems.Add(LoadString("F4391"))
                                ElseIf DrCab("CodCampo") = "DesMaobra" Then 'F3423 "Cód. "Mão Obra" - F2733 "Descrição
                                    ' DesMaobra, DesArtigo and DesCodSrv all get the same F3423 -
                                    ' F2733 label. The three IVA fields after them all get the
                                    ' same F3423 - F0138 label. Within the group, these rows are
                                    ' therefore distinguished only by the field code in the first
                                    ' column.
                                    LVItem.SubItems.Add(LoadString("F3423") & " - " & LoadString("F2733"))
                                ElseIf DrCab("CodCampo") = "DesArtigo" Then 'F3423 "Cód. "Mão Obra" - F2733 "Descrição
                                    LVItem.SubItems.Add(LoadString("F3423") & " - " & LoadString("F2733"))
                                ElseIf DrCab("CodCampo") = "DesCodSrv" Then 'F3423 "Cód. "Mão Obra" - F2733 "Descrição
                                    LVItem.SubItems.Add(LoadString("F3423") & " - " & LoadString("F2733"))
                                ElseIf DrCab("CodCampo") = "IVAMaobra" Then 'F3423 "Cód. "Mão Obra" - F0138 "IVA
                                    LVItem.SubItems.Add(LoadString("F3423") & " - " & LoadString("F0138"))
                                ElseIf DrCab("CodCampo") = "IVAArtigo" Then 'F3423 "Cód. "Mão Obra" - F0138 "IVA
                                    LVItem.SubItems.Add(LoadString("F3423") & " - " & LoadString("F0138"))
                                ElseIf DrCab("CodCampo") = "IVACodSrv" Then 'F3423 "Cód. "Mão Obra" - F0138 "IVA
                                    LVItem.SubItems.Add(LoadString("F3423") & " - " & LoadString("F0138"))
                                ElseIf DrCab("CodCampo") = "StaOrClEx" Then 'F5267 "Estado Execução "
                                    ' StaOrClEx gets the F5267 label here. Its values are
                                    ' translated to approval names by the status rule in the 'T'
                                    ' branch below.
                                    LVItem.SubItems.Add(LoadString("F5267"))
                                ElseIf DrCab("CodCampo") = "ExecutPor" Then 'F5110 "Executado Por"
                                    LVItem.SubItems.Add(LoadString("F5110"))
                                ElseIf DrCab("CodCampo") = "ExecutDat" Then 'F5268 "Dt Execução"
                                    LVItem.SubItems.Add(LoadString("F5268"))
                                ElseIf DrCab("CodCampo") = "AprovaPor" Then 'F2467 "Aprovado Por"
                                    LVItem.SubItems.Add(LoadString("F2467"))
                                ElseIf DrCab("CodCampo") = "AprovaDat" Then 'F5269 "Dt Aprovação"
                                    LVItem.SubItems.Add(LoadString("F5269"))
                                End If
                            ElseIf LVItem.Group.Tag.ToString().StartsWith("T") Then
                                ' Reached for the tags 'T1' and 'T3' and for any 'T2' plus plan
                                ' code. CodOrdClb appears in both chains with the same F0906
                                ' label, so it is labelled the same whichever group it falls in.
                                If DrCab("CodCampo") = "CodOrdClb" Then 'F0906 "Cód. Ordem Calibração"
                                    LVItem.SubItems.Add(LoadString("F0906"))
                                ElseIf DrCab("CodCampo") = "CodTipTrf" Then 'F5202 "Código Tipo Tarefa"
                                    LVItem.SubItems.Add(LoadString("F5202"))
                                ElseIf DrCab("CodCampo") = "CodTipPrp" Then 'F2508 "Proposta"
                                    LVItem.SubItems.Add(LoadString("F2508"))
                                ElseIf DrCab("CodCampo") = "CodPlnMan" Then 'F5188 "Código Plano Manutenção"
                                    ' This is the plan code as a changed field. It is separate
                                    ' from the group tag, which is built from the row's CodPlnMan
                                    ' column.
                                    LVItem.SubItems.Add(LoadString("F5188"))
                                ElseIf DrCab("CodCampo") = "FlgPlnMan" Then 'F2567 "Está incluído"
                                    ' FlgPlnMan is the one boolean field whose values are shown as
                                    ' the localized texts F0067 and F0068 in the 'B' branch below.
                                    LVItem.SubItems.Add(LoadString("F2567"))
                                ElseIf DrCab("CodCampo") = "CodPlnPrp" Then 'F5190 "Código Plano a Propor"
                                    LVItem.SubItems.Add(LoadString("F5190"))
                                ElseIf DrCab("CodCampo") = "DscPlnPrp" Then 'F5191 "Descrição Plano a Propor"
                                    LVItem.SubItems.Add(LoadString("F5191"))
                                ElseIf DrCab("CodCampo") = "TdmPlnPrp" Then 'F0277 "Tempo Médio"
                                    ' TdmPlnPrp reuses F0277, the same text the order chain shows
                                    ' for Tempo_Clb.
                                    LVItem.SubItems.Add(LoadString("F0277"))
                                ElseIf DrCab("CodCampo") = "TxtPlnMan" Then 'F0284 "Plano Manutenção"
                                    ' The plain TxtPlnMan field and each suffixed variant share
                                    ' the F0284 prefix and differ only in the string appended
                                    ' after ' - '.
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5011"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManBA" Then 'F0284 "Plano Manutenção" - "BA"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5320"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManBR" Then 'F0284 "Plano Manutenção" - "BR"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5012"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManCN" Then 'F0284 "Plano Manutenção" - "CN"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5213"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManCZ" Then 'F0284 "Plano Manutenção" - "CZ"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5013"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManDE" Then 'F0284 "Plano Manutenção" - "DE"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5214"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManEN" Then 'F0284 "Plano Manutenção" - "EN"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5014"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManES" Then 'F0284 "Plano Manutenção" - "ES"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5015"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManFR" Then 'F0284 "Plano Manutenção" - "FR"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5016"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManHR" Then 'F0284 "Plano Manutenção" - "HR"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5321"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManHU" Then 'F0284 "Plano Manutenção" - "HU"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5322"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManIT" Then 'F0284 "Plano Manutenção" - "IT"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5017"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManNL" Then 'F0284 "Plano Manutenção" - "NL"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5215"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManNO" Then 'F0284 "Plano Manutenção" - "NO"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5018"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManPL" Then 'F0284 "Plano Manutenção" - "PL"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5019"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManRO" Then 'F0284 "Plano Manutenção" - "RO"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5020"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManRU" Then 'F0284 "Plano Manutenção" - "RU"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5021"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManSA" Then 'F0284 "Plano Manutenção" - "SA"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5216"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManSR" Then 'F0284 "Plano Manutenção" - "SR"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5323"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManTH" Then 'F0284 "Plano Manutenção" - "TH"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5022"))
                                ElseIf DrCab("CodCampo") = "TxtPlnManVN" Then 'F0284 "Plano Manutenção" - "VN"
                                    LVItem.SubItems.Add(LoadString("F0284") & " - " & LoadString("F5023"))
                                ElseIf DrCab("CodCampo") = "ObsPlnMan" Then 'F0134 "Observações"
                                    LVItem.SubItems.Add(LoadString("F0134"))
                                ElseIf DrCab("CodCampo") = "RlzPlnMan" Then 'F5203 "Estado Plano de Manutenção"
                                    LVItem.SubItems.Add(LoadString("F5203"))
                                ElseIf DrCab("CodCampo") = "ResPlnMan" Then 'F5204 "Resultado Plano de Manutenção"
                                    LVItem.SubItems.Add(LoadString("F5204"))
                                End If
                            End If

                            ' The two value columns follow the label. The 'T' type shows the
                            ' stored strings, except that the two status fields translate their
                            ' codes into localized names. A null or empty CodTipReg, or any type
                            ' other than T, D, N and B, adds no value columns at all.
                            If Not DrCab.IsNull("CodTipReg") AndAlso DrCab("CodTipReg") = "T" Then
                                ' Valor inicial
                                If LVItem.Text = "StaOrdClb" Then
                                    ' Status codes PR, EM, TM, HI and NR each map to one localized
                                    ' name. A null old value or any other code adds no subitem
                                    ' here, so the new value that follows lands in the old-value
                                    ' column.
                                    If Not DrCab.IsNull("ValorAnt") AndAlso DrCab("ValorAnt") = "PR" Then 'F0417 "Pré-reg."
                                        LVItem.SubItems.Add(LoadString("F0417"))
                                    ElseIf Not DrCab.IsNull("ValorAnt") AndAlso DrCab("ValorAnt") = "EM" Then 'F0418 "Emitido"
                                        LVItem.SubItems.Add(LoadString("F0418"))
                                    ElseIf Not DrCab.IsNull("ValorAnt") AndAlso DrCab("ValorAnt") = "TM" Then 'F0419 "Termin."
                                        LVItem.SubItems.Add(LoadString("F0419"))
                                    ElseIf Not DrCab.IsNull("ValorAnt") AndAlso DrCab("ValorAnt") = "HI" Then 'F2943 "Hist."
                                        LVItem.SubItems.Add(LoadString("F2943"))
                                    ElseIf Not DrCab.IsNull("ValorAnt") AndAlso DrCab("ValorAnt") = "NR" Then 'F2349 "Não Relac."
                                        LVItem.SubItems.Add(LoadString("F2349"))
                                    End If
                                ElseIf LVItem.Text = "StaOrClEx" Then 'F5267 "Estado Execução "
                                    ' For the execution status, 'A' and 'R' map to localized
                                    ' names. Any other or null value adds no subitem, with the
                                    ' same column shift as for StaOrdClb.
                                    If Not DrCab.IsNull("ValorAnt") AndAlso DrCab("ValorAnt") = "A" Then 'F4020 "Aprovada"
                                        LVItem.SubItems.Add(LoadString("F4020"))
                                    ElseIf Not DrCab.IsNull("ValorAnt") AndAlso DrCab("ValorAnt") = "R" Then 'F4019 "Reprovada"
                                        LVItem.SubItems.Add(LoadString("F4019"))
                                    End If
                                Else
                                    ' Every other text field shows the old value unchanged, or an
                                    ' empty string when it is null, so for these fields this
                                    ' column is always filled.
                                    LVItem.SubItems.Add(If(Not DrCab.IsNull("ValorAnt"), DrCab("ValorAnt"), ""))
                                End If

                                ' Valor novo
                                If LVItem.Text = "StaOrdClb" Then
                                    ' The new status value is translated with the same five codes,
                                    ' and an unknown code again adds no subitem.
                                    If Not DrCab.IsNull("ValorNovo") AndAlso DrCab("ValorNovo") = "PR" Then 'F0417 "Pré-reg."
                                        LVItem.SubItems.Add(LoadString("F0417"))
                                    ElseIf Not DrCab.IsNull("ValorNovo") AndAlso DrCab("ValorNovo") = "EM" Then 'F0418 "Emitido"
                                        LVItem.SubItems.Add(LoadString("F0418"))
                                    ElseIf Not DrCab.IsNull("ValorNovo") AndAlso DrCab("ValorNovo") = "TM" Then 'F0419 "Termin."
                                        LVItem.SubItems.Add(LoadString("F0419"))
                                    ElseIf Not DrCab.IsNull("ValorNovo") AndAlso DrCab("ValorNovo") = "HI" Then 'F2943 "Hist."
                                        LVItem.SubItems.Add(LoadString("F2943"))
                                    ElseIf Not DrCab.IsNull("ValorNovo") AndAlso DrCab("ValorNovo") = "NR" Then 'F2349 "Não Relac."
                                        LVItem.SubItems.Add(LoadString("F2349"))
                                    End If
                                ElseIf LVItem.Text = "StaOrClEx" Then 'F5267 "Estado Execução "
                                    If Not DrCab.IsNull("ValorNovo") AndAlso DrCab("ValorNovo") = "A" Then 'F4020 "Aprovada"
                                        LVItem.SubItems.Add(LoadString("F4020"))
                                    ElseIf Not DrCab.IsNull("ValorNovo") AndAlso DrCab("ValorNovo") = "R" Then 'F4019 "Reprovada"
                                        LVItem.SubItems.Add(LoadString("F4019"))
                                    End If
                                Else
                                    LVItem.SubItems.Add(If(Not DrCab.IsNull("ValorNovo"), DrCab("ValorNovo"), ""))
                                End If

                            ElseIf Not DrCab.IsNull("CodTipReg") AndAlso DrCab("CodTipReg") = "D" Then
                                ' Valor inicial
                                ValorInicial = Date.MinValue
                                ' Date.MinValue is the marker for "no value". A null column skips
                                ' parsing. A value Convert.ToDateTime cannot read throws, the
                                ' exception is swallowed, and the marker stays in place.
                                If Not DrCab.IsNull("ValorAnt") Then
                                    Try
                                        ' The invariant culture is used for parsing, so the stored
                                        ' text is read the same way whatever the user's regional
                                        ' settings. Only the display below uses the application's
                                        ' DateFormat.
                                        ValorInicial = Convert.ToDateTime(DrCab("ValorAnt"), CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If
                                ' The marker becomes an empty cell. A real date is shown as
                                ' DateFormat followed by a 24-hour time, so an afternoon change at
                                ' five past two displays as 14:05. A stored value equal to
                                ' Date.MinValue itself cannot be told apart from a missing one and
                                ' also shows empty.
                                LVItem.SubItems.Add(If(Date.Compare(ValorInicial, Date.MinValue) <> 0, ValorInicial.ToString(DateFormat & " HH:mm"), ""))

                                ' Valor novo
                                ValorInicial = Date.MinValue
                                ' The new value repeats the same reset, parse and format steps, so
                                ' a failed parse in one column does not affect the other.
                                If Not DrCab.IsNull("ValorNovo") Then
                                    Try
                                        ValorInicial = Convert.ToDateTime(DrCab("ValorNovo"), CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If
                                LVItem.SubItems.Add(If(Date.Compare(ValorInicial, Date.MinValue) <> 0, ValorInicial.ToString(DateFormat & " HH:mm"), ""))
                            ElseIf Not DrCab.IsNull("CodTipReg") AndAlso DrCab("CodTipReg") = "N" Then
                                ' Valor inicial
                                ValorNumerico = Double.NaN
                                If Not DrCab.IsNull("ValorAnt") Then
                                    Try
                                        ValorNumerico = Convert.ToDouble(DrCab("ValorAnt"), CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If
                                ' The PrdFicha_ field gets no value columns. It also has no entry
                                ' in either label chain, so when it is grouped its item shows only
                                ' the field code.
                                If LVItem.Text <> "PrdFicha_" Then
                                    ' A parsed number is shown through the ToDecimal conversion,
                                    ' and NaN becomes an empty cell.
                                    LVItem.SubItems.Add(If(Not Double.IsNaN(ValorNumerico), ValorNumerico.ToDecimal(), ""))
                                End If

                                ' Valor novo
                                ValorNumerico = Double.NaN
                                ' Reset to NaN again, so a value parsed for the old column never
                                ' appears as the new one.
                                If Not DrCab.IsNull("ValorNovo") Then
                                    Try
                                        ValorNumerico = Convert.ToDouble(DrCab("ValorNovo"), CultureInfo.InvariantCulture)
                                    Catch ex As Exception
                                    End Try
                                End If
                                If LVItem.Text <> "PrdFicha_" Then
                                    LVItem.SubItems.Add(If(Not Double.IsNaN(ValorNumerico), ValorNumerico.ToDecimal(), ""))
                                End If
                            ElseIf Not DrCab.IsNull("CodTipReg") AndAlso DrCab("CodTipReg") = "B" Then
                                ' strFalse is shown for any boolean value that is null or is not
                                ' exactly '1' or '0'. It is the same text Boolean.ToString gives
                                ' for False.
                                Const strFalse As String = "False"
                                ' Valor inicial
                                If LVItem.Text = "FlgPlnMan" Then
                                    ' FlgPlnMan shows localized text: F0067 for '1', and F0068 for
                                    ' everything else, including null and '0'.
                                    LVItem.SubItems.Add(If(Not DrCab.IsNull("ValorAnt") AndAlso DrCab("ValorAnt") = "1", LoadString("F0067"), LoadString("F0068")))
                                Else
                                    ' Only '1' and '0' are converted. VB's string-to-Boolean
                                    ' conversion reads '1' as True and '0' as False, giving 'True'
                                    ' or 'False'. Anything else, such as 'S' or null, is shown as
                                    ' 'False' without being converted.
                                    LVItem.SubItems.Add(If(Not DrCab.IsNull("ValorAnt") AndAlso (DrCab("ValorAnt") = "1" OrElse DrCab("ValorAnt") = "0"), CType(DrCab("ValorAnt"), Boolean).ToString(), strFalse))
                                End If

                                ' Valor novo
                                If LVItem.Text = "FlgPlnMan" Then
                                    ' The same rule as for the old value, applied to ValorNovo.
                                    LVItem.SubItems.Add(If(Not DrCab.IsNull("ValorNovo") AndAlso DrCab("ValorNovo") = "1", LoadString("F0067"), LoadString("F0068")))
                                Else
                                    LVItem.SubItems.Add(If(Not DrCab.IsNull("ValorNovo") AndAlso (DrCab("ValorNovo") = "1" OrElse DrCab("ValorNovo") = "0"), CType(DrCab("ValorNovo"), Boolean).ToString(), strFalse))
                                End If
                            End If

                            ' Every row that passed the field-code check is kept, even when its
                            ' type matched no value branch and the item carries fewer subitems.
                            ListaLVItensParaAdicionar.Add(LVItem)
                        End If

                    Next
                    ' The single AddRange sits inside the Try, so a failure on any row means no
                    ' items from this call are shown.
                    LVAlteracoes.Items.AddRange(ListaLVItensParaAdicionar.ToArray())
                Catch ex As Exception
                    ' The error form is modal, so the resize and EndUpdate below are reached only
                    ' after the user closes it.
                    Dim FormErro As New Erro With {
                        .Produto = Produto
                    }

                    ' Only the exception's message is passed to the form.
                    FormErro.CodErro.Text = ex.Message
                    FormErro.ShowDialog()
                End Try

            End If

            ' Empties the DataSet's tables before the Using block disposes it.
            DsRegAltCab.Clear()
        End Using

        ' Called with the list view whatever happened above, including when no table came back or
        ' an error was shown.
        RedimListView(LVAlteracoes)

        ' Matches the BeginUpdate at the top and lets the list view repaint with all the items
        ' added.
        LVAlteracoes.EndUpdate()

    End Sub

End Class
