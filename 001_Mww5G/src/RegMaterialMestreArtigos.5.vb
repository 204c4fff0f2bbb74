' Inserts a new master article from the form's fields and then passes it back to whichever screen
' opened the form, as chosen by the form's Tag. IncluirArtigo does the insert and the branching.
' The two helper functions rewrite the request line that was waiting for this article, using the
' CodIntPedido and CodIntArtigo fields. Depending on the branch, the code also writes to state on
' Principal (its list view, print condition and filter lists), to the selection list behind
' Principal.SelArtigos, or to the selected row of RegPedidoMat or RegPedidoCmp.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports ObsaRen

Partial Public Class RegMaterialMestreArtigos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when ValidarDados passes, the insert succeeds and the Tag matches a
    ''' handled branch. For the two request branches, the request-line update must also succeed.
    ''' Otherwise execution falls through to Return False, even after a successful insert.
    ''' </summary>
    Public Function IncluirArtigo() As Boolean
        If ValidarDados() Then
            ' The upper bound of 48 gives 49 slots, indices 0 to 48, one per MestreArtigos column.
            ' Adding a column means raising the bound and using the next free index.
            Dim Param(48) As Functions.Param
            Param(00).Campo = "CodArtigo" : Param(00).Tipo = DbType.String : Param(00).Valor = CodArtigo.Text
            Param(01).Campo = "CodClasse" : Param(01).Tipo = DbType.String : Param(01).Valor = CodClasse.Text
            Param(02).Campo = "CodFamLia" : Param(02).Tipo = DbType.String : Param(02).Valor = CodFamilia.Text
            Param(03).Campo = "CodSubFml" : Param(03).Tipo = DbType.String : Param(03).Valor = CodSubFamilia.Text
            Param(04).Campo = "NroSeqArt" : Param(04).Tipo = DbType.String : Param(04).Valor = CodEstrutura.Text
            Param(05).Campo = "UndArtigo" : Param(05).Tipo = DbType.String : Param(05).Valor = CBUndArtigo.Text
            ' The column is declared Double, but the value passed is the raw text box string.
            Param(06).Campo = "CstMedArt" : Param(06).Tipo = DbType.Double : Param(06).Valor = CstArtigo.Text
            Param(07).Campo = "DscArtigoBA" : Param(07).Tipo = DbType.String : Param(07).Valor = DscParam.DescricaoBA
            Param(08).Campo = "DscArtigoBR" : Param(08).Tipo = DbType.String : Param(08).Valor = DscParam.DescricaoBR
            Param(09).Campo = "DscArtigoCN" : Param(09).Tipo = DbType.String : Param(09).Valor = DscParam.DescricaoCN
            Param(10).Campo = "DscArtigoCZ" : Param(10).Tipo = DbType.String : Param(10).Valor = DscParam.DescricaoCZ
            Param(11).Campo = "DscArtigoDE" : Param(11).Tipo = DbType.String : Param(11).Valor = DscParam.DescricaoDE
            Param(12).Campo = "DscArtigoEN" : Param(12).Tipo = DbType.String : Param(12).Valor = DscParam.DescricaoEN
            Param(13).Campo = "DscArtigoES" : Param(13).Tipo = DbType.String : Param(13).Valor = DscParam.DescricaoES
            Param(14).Campo = "DscArtigoFR" : Param(14).Tipo = DbType.String : Param(14).Valor = DscParam.DescricaoFR
            Param(15).Campo = "DscArtigoHR" : Param(15).Tipo = DbType.String : Param(15).Valor = DscParam.DescricaoHR
            Param(16).Campo = "DscArtigoHU" : Param(16).Tipo = DbType.String : Param(16).Valor = DscParam.DescricaoHU
            Param(17).Campo = "DscArtigoIT" : Param(17).Tipo = DbType.String : Param(17).Valor = DscParam.DescricaoIT
            Param(18).Campo = "DscArtigoNL" : Param(18).Tipo = DbType.String : Param(18).Valor = DscParam.DescricaoNL
            Param(19).Campo = "DscArtigoNO" : Param(19).Tipo = DbType.String : Param(19).Valor = DscParam.DescricaoNO
            Param(20).Campo = "DscArtigoPL" : Param(20).Tipo = DbType.String : Param(20).Valor = DscParam.DescricaoPL
            ' The DescricaoPT text goes to the column with no language suffix, unlike every other
            ' description column.
            Param(21).Campo = "DscArtigo" : Param(21).Tipo = DbType.String : Param(21).Valor = DscParam.DescricaoPT
            Param(22).Campo = "DscArtigoRO" : Param(22).Tipo = DbType.String : Param(22).Valor = DscParam.DescricaoRO
            Param(23).Campo = "DscArtigoRU" : Param(23).Tipo = DbType.String : Param(23).Valor = DscParam.DescricaoRU
            Param(24).Campo = "DscArtigoSA" : Param(24).Tipo = DbType.String : Param(24).Valor = DscParam.DescricaoSA
            Param(25).Campo = "DscArtigoSR" : Param(25).Tipo = DbType.String : Param(25).Valor = DscParam.DescricaoSR
            Param(26).Campo = "DscArtigoTH" : Param(26).Tipo = DbType.String : Param(26).Valor = DscParam.DescricaoTH
            Param(27).Campo = "DscArtigoVN" : Param(27).Tipo = DbType.String : Param(27).Valor = DscParam.DescricaoVN
            Param(28).Campo = "FotArtigo" : Param(28).Tipo = DbType.String : Param(28).Valor = Figura.Text
            Param(29).Campo = "CodArtMww" : Param(29).Tipo = DbType.String : Param(29).Valor = CodInterno.Text
            Param(30).Campo = "CodFabArt" : Param(30).Tipo = DbType.String : Param(30).Valor = CodFabricante.Text
            Param(31).Campo = "CodExtArt" : Param(31).Tipo = DbType.String : Param(31).Valor = CodExterno.Text
            ' The radio buttons map to 0, 1 or 2 (Cod01, Cod02, Cod03). If none is checked, Valor
            ' is never assigned for this slot.
            Param(32).Campo = "NroCodSel" : Param(32).Tipo = DbType.Double
            If Cod01.Checked Then
                Param(32).Valor = 0
            ElseIf Cod02.Checked Then
                Param(32).Valor = 1
            ElseIf Cod03.Checked Then
                Param(32).Valor = 2
            End If
            Param(33).Campo = "EspCmpArt" : Param(33).Tipo = DbType.String : Param(33).Valor = EspCmpCompra.Text
            Param(34).Campo = "FlgArtObj" : Param(34).Tipo = DbType.Boolean : Param(34).Valor = CBAplObjectos.Checked
            Param(35).Campo = "FlgArtIna" : Param(35).Tipo = DbType.Boolean : Param(35).Valor = CBInactivo.Checked
            Param(36).Campo = "CarArt01_" : Param(36).Tipo = DbType.String : Param(36).Valor = Car01.Text
            Param(37).Campo = "CarArt02_" : Param(37).Tipo = DbType.String : Param(37).Valor = Car02.Text
            Param(38).Campo = "CarArt03_" : Param(38).Tipo = DbType.String : Param(38).Valor = Car03.Text
            Param(39).Campo = "CarArt04_" : Param(39).Tipo = DbType.String : Param(39).Valor = Car04.Text
            Param(40).Campo = "CarArt05_" : Param(40).Tipo = DbType.String : Param(40).Valor = Car05.Text
            Param(41).Campo = "CarArt06_" : Param(41).Tipo = DbType.String : Param(41).Valor = Car06.Text
            Param(42).Campo = "CarArt07_" : Param(42).Tipo = DbType.String : Param(42).Valor = Car07.Text
            Param(43).Campo = "CarArt08_" : Param(43).Tipo = DbType.String : Param(43).Valor = Car08.Text
            Param(44).Campo = "CarArt09_" : Param(44).Tipo = DbType.String : Param(44).Valor = Car09.Text
            Param(45).Campo = "CarArt10_" : Param(45).Tipo = DbType.String : Param(45).Valor = Car10.Text
            Param(46).Campo = "ObsArtigo" : Param(46).Tipo = DbType.String : Param(46).Valor = Observacoes.Text
            ' The record is stamped with the logged-in user's code and the local time from Now.
            Param(47).Campo = "CodRegFun" : Param(47).Tipo = DbType.String : Param(47).Valor = Principal.Utilizador.CodFuncionario
            Param(48).Campo = "DatRegFun" : Param(48).Tipo = DbType.DateTime : Param(48).Valor = Now
            ' ActualizarArmazens and the caller refresh run only if the insert reports success.
            If Funções.BDInserir("MestreArtigos", Param) Then
                ' This runs before the Tag check, so it happens for every Tag, including one that
                ' no branch handles.
                ActualizarArmazens(CodArtigo.Text)
                If Tag = "IncluirMaterial" Then
                    Dim Lista As New ListViewItem With {.Text = CodArtigo.Text.Trim}
                    Lista.SubItems.Add(DscArtigo.Text.Trim)
                    Lista.SubItems.Add(CBUndArtigo.Text.Trim)
                    ' CDbl throws if the cost text is not numeric. The format gives three decimals
                    ' with grouping, e.g. 1234.5 becomes "1,234.500" (separators follow the
                    ' current culture).
                    Lista.SubItems.Add(CDbl(CstArtigo.Text).ToString("#,##0.000"))

                    Lista.ForeColor = If(CBInactivo.Checked, Color.Gray, SystemColors.ControlText)
                    ' In the main list, inactive articles get image 29 and active ones get image
                    ' 2.
                    Lista.ImageIndex = If(CBInactivo.Checked, 29, 2)
                    ' Items.Add returns the item it added. Reassigning Lista keeps a reference to
                    ' that item, which is then selected and scrolled into view.
                    Lista = Principal.ListView.Items.Add(Lista)

                    If Lista IsNot Nothing Then
                        Lista.Selected = True
                        Lista.Focused = True
                        Lista.EnsureVisible()
                    End If

                    ' Builds an OR-chained condition, one clause per article added. After A1 and
                    ' then B2 it reads "{MestreArtigos.CodArtigo} = 'A1' OR
                    ' {MestreArtigos.CodArtigo} = 'B2' ". The code passes through FixString before
                    ' being quoted.
                    Principal.CondiçãoImpMateriaisMestreArtigos += If(Principal.CondiçãoImpMateriaisMestreArtigos = "", "", "OR ") + "{MestreArtigos.CodArtigo} = '" +
                                                                   Funções.FixString(CodArtigo.Text) + "' "
                    ' The Param and Valor lists are appended together, so each index pairs the
                    ' filter key F0204 with its article code.
                    Principal.FMateriaisMestreArtigosParam.Add("F0204")
                    Principal.FMateriaisMestreArtigosValor.Add(CodArtigo.Text.Trim)
                    ' The readable filter summary gets one line per article, joined with newlines
                    ' and labelled with the text loaded for F0204.
                    Principal.FMateriaisMestreArtigos += If(Principal.FMateriaisMestreArtigos = "", "", Environment.NewLine) +
                                           Funções.LoadString("F0204") + " " + CodArtigo.Text.Trim
                    Return True

                ElseIf Tag = "IncluirMaterialNormaMateriais" Then
                    ' Tag also holds the trimmed code so the selection list can identify the row.
                    Dim Lista As New ListViewItem With {.Tag = CodArtigo.Text.Trim, .Text = CodArtigo.Text.Trim}
                    Lista.SubItems.Add(DscArtigo.Text.Trim)
                    Lista.SubItems.Add(CBUndArtigo.Text.Trim)
                    Lista.SubItems.Add(CDbl(CstArtigo.Text).ToString("#,##0.000"))

                    Lista.ForeColor = If(CBInactivo.Checked, Color.Gray, SystemColors.ControlText)
                    ' The selection list uses image 41 for inactive articles, where the main list
                    ' uses 29.
                    Lista.ImageIndex = If(CBInactivo.Checked, 41, 2)
                    Lista = CType(Principal.SelArtigos.LVParam, ListView).Items.Add(Lista)

                    If Lista IsNot Nothing Then
                        Lista.Selected = True
                        Lista.Focused = True
                        Lista.EnsureVisible()
                    End If
                    Return True

                ElseIf Tag = "IncluirMaterialPedido" Then
                    ' The request line is rewritten in the database before the UI is touched. If
                    ' that update fails, nothing is changed on screen and the function returns
                    ' False.
                    If IncluirArtigoPedido() Then
                        ' Requires a selected row in LVArtReq, because SelectedItems(0) throws
                        ' when the selection is empty. That row is taken as the line being
                        ' resolved.
                        Dim Lista As ListViewItem = RegPedidoMat.LVArtReq.SelectedItems(0)
                        ' The row's Tag is reset to 0. Subitem 1 shows "code - description", e.g.
                        ' "A100 - Bolt", and keeps the bare code in its Tag.
                        Lista.Tag = 0
                        Lista.SubItems(1).Text = CodArtigo.Text.Trim + " - " + DscArtigo.Text.Trim
                        Lista.SubItems(1).Tag = CodArtigo.Text.Trim
                        Lista.SubItems(4).Text = CBUndArtigo.Text.Trim

                        Lista.Selected = True
                        Lista.Focused = True
                        Lista.EnsureVisible()
                        Return True
                    End If

                ElseIf Tag = "IncluirMaterialPedidoCmp" Then
                    If IncluirArtigoPedidoCompra() Then
                        ' Requires a selected row in RegPedidoCmp.LVArt for the same reason as the
                        ' material request branch.
                        Dim Lista As ListViewItem = RegPedidoCmp.LVArt.SelectedItems(0)
                        Lista.SubItems(1).Text = CodArtigo.Text.Trim + " - " + DscArtigo.Text.Trim
                        Lista.SubItems(1).Tag = CodArtigo.Text.Trim
                        ' In this list the unit is in column 5, whereas the material request list
                        ' uses column 4.
                        Lista.SubItems(5).Text = CBUndArtigo.Text.Trim

                        Lista.Selected = True
                        Lista.Focused = True
                        Lista.EnsureVisible()
                        Return True
                    End If

                ElseIf Tag = "RepetirMaterial" Then
                    ' Does the same as the IncluirMaterial branch, including the additions to the
                    ' print condition and filter lists.
                    Dim Lista As New ListViewItem With {.Text = CodArtigo.Text.Trim}
                    Lista.SubItems.Add(DscArtigo.Text.Trim)
                    Lista.SubItems.Add(CBUndArtigo.Text.Trim)
                    Lista.SubItems.Add(CDbl(CstArtigo.Text).ToString("#,##0.000"))

                    Lista.ForeColor = If(CBInactivo.Checked, Color.Gray, SystemColors.ControlText)
                    Lista.ImageIndex = If(CBInactivo.Checked, 29, 2)
                    Lista = Principal.ListView.Items.Add(Lista)

                    If Lista IsNot Nothing Then
                        Lista.Selected = True
                        Lista.Focused = True
                        Lista.EnsureVisible()
                    End If

                    Principal.CondiçãoImpMateriaisMestreArtigos += If(Principal.CondiçãoImpMateriaisMestreArtigos = "", "", "OR ") +
                                                                    "{MestreArtigos.CodArtigo} = '" + Funções.FixString(CodArtigo.Text) + "' "
                    Principal.FMateriaisMestreArtigosParam.Add("F0204")
                    Principal.FMateriaisMestreArtigosValor.Add(CodArtigo.Text.Trim)
                    Principal.FMateriaisMestreArtigos += If(Principal.FMateriaisMestreArtigos = "", "", Environment.NewLine) +
                                           Funções.LoadString("F0204") + " " + CodArtigo.Text.Trim
                    Return True
                End If
            End If
        End If
        ' Reached when validation fails, the insert fails, no branch matches the Tag, or a
        ' request-line update returns False.
        Return False
    End Function

    ''' <summary>
    ''' Points a material request line at the newly created article and clears its FlgNewArt flag.
    ''' </summary>
    Public Function IncluirArtigoPedido() As Boolean
        Dim Param(1) As Functions.Param
        Param(0).Campo = "CodArtigo" : Param(0).Tipo = DbType.String : Param(0).Valor = CodArtigo.Text
        Param(1).Campo = "FlgNewArt" : Param(1).Tipo = DbType.Boolean : Param(1).Valor = False

        ' Matches rows by UltReqInt = CodIntPedido and UltReqArt = CodIntArtigo. The WHERE text is
        ' built by plain concatenation, with both values unquoted. The Boolean from BDActualizar
        ' is returned unchanged.
        If Funções.BDActualizar("It_Req_Saida", Param, "UltReqInt = " & CodIntPedido & " AND UltReqArt = " & CodIntArtigo) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Works like IncluirArtigoPedido, but on purchase request lines in ItReqCompra.
    ''' </summary>
    Public Function IncluirArtigoPedidoCompra() As Boolean
        Dim Param(1) As Functions.Param
        Param(0).Campo = "CodArtigo" : Param(0).Tipo = DbType.String : Param(0).Valor = CodArtigo.Text
        Param(1).Campo = "FlgNewArt" : Param(1).Tipo = DbType.Boolean : Param(1).Valor = False

        ' Here the row is matched on UltReqCmp and ItmEncArt, using the same two form fields as
        ' for material requests.
        If Funções.BDActualizar("ItReqCompra", Param, "UltReqCmp = " & CodIntPedido & " AND ItmEncArt = " & CodIntArtigo) Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
