' Inserts a new object type from this form. It validates the input first. It then fills a 62-entry
' parameter array with the code, 21 description columns and 40 characteristic columns, and inserts
' one row into the "TipObjeto" table. Four related save routines run only after that insert
' reports success, and then the new entry is added to and selected in the main form's list view.
' The Boolean result tells the caller whether validation passed and the main insert succeeded.
Imports ObsaRen.Functions
Imports ObsaRen

Partial Public Class RegTipoObjecto
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True only when ValidarDados passes and BDInserir returns True. If validation fails,
    ''' nothing is written and no save routine runs; if the insert fails, the related saves and the
    ''' list update are skipped and False is returned.
    ''' </summary>
    Public Function IncluirTipoObjecto() As Boolean
        ' In Visual Basic the 61 is the upper bound, so the array holds 62 elements, indexes 0 to
        ' 61. Every index below is assigned, so growing the column list means raising this bound
        ' and adding a block with the next index. Elements are filled field by field in place,
        ' with no New per element.
        Dim Param(61) As ObsaRen.Functions.Param

        If ValidarDados() Then

            ' The key column takes the code text exactly as typed, untrimmed, while the list row
            ' added after the insert uses the trimmed text.
            Param(0).Campo = "CodTipObj"
            Param(0).Tipo = DbType.String
            Param(0).Valor = Codigo.Text

            ' Indexes 1 to 21 map each DscParam language property to the column with the same
            ' two-letter suffix. All are sent as strings, whatever value the property holds.
            Param(1).Campo = "DscTipObjBA"
            Param(1).Tipo = DbType.String
            Param(1).Valor = DscParam.DescricaoBA

            Param(2).Campo = "DscTipObjBR"
            Param(2).Tipo = DbType.String
            Param(2).Valor = DscParam.DescricaoBR

            Param(3).Campo = "DscTipObjCN"
            Param(3).Tipo = DbType.String
            Param(3).Valor = DscParam.DescricaoCN

            Param(4).Campo = "DscTipObjCZ"
            Param(4).Tipo = DbType.String
            Param(4).Valor = DscParam.DescricaoCZ

            Param(5).Campo = "DscTipObjDE"
            Param(5).Tipo = DbType.String
            Param(5).Valor = DscParam.DescricaoDE

            Param(6).Campo = "DscTipObjEN"
            Param(6).Tipo = DbType.String
            Param(6).Valor = DscParam.DescricaoEN

            Param(7).Campo = "DscTipObjES"
            Param(7).Tipo = DbType.String
            Param(7).Valor = DscParam.DescricaoES

            Param(8).Campo = "DscTipObjFR"
            Param(8).Tipo = DbType.String
            Param(8).Valor = DscParam.DescricaoFR

            Param(9).Campo = "DscTipObjHR"
            Param(9).Tipo = DbType.String
            Param(9).Valor = DscParam.DescricaoHR

            Param(10).Campo = "DscTipObjHU"
            Param(10).Tipo = DbType.String
            Param(10).Valor = DscParam.DescricaoHU

            Param(11).Campo = "DscTipObjIT"
            Param(11).Tipo = DbType.String
            Param(11).Valor = DscParam.DescricaoIT

            Param(12).Campo = "DscTipObjNL"
            Param(12).Tipo = DbType.String
            Param(12).Valor = DscParam.DescricaoNL

            Param(13).Campo = "DscTipObjNO"
            Param(13).Tipo = DbType.String
            Param(13).Valor = DscParam.DescricaoNO

            Param(14).Campo = "DscTipObjPL"
            Param(14).Tipo = DbType.String
            Param(14).Valor = DscParam.DescricaoPL

            ' The one exception to the suffix pattern: DescricaoPT goes to the column with no
            ' suffix, "DscTipObj", not to a "DscTipObjPT" column.
            Param(15).Campo = "DscTipObj"
            Param(15).Tipo = DbType.String
            Param(15).Valor = DscParam.DescricaoPT

            Param(16).Campo = "DscTipObjRO"
            Param(16).Tipo = DbType.String
            Param(16).Valor = DscParam.DescricaoRO

            Param(17).Campo = "DscTipObjRU"
            Param(17).Tipo = DbType.String
            Param(17).Valor = DscParam.DescricaoRU

            Param(18).Campo = "DscTipObjSA"
            Param(18).Tipo = DbType.String
            Param(18).Valor = DscParam.DescricaoSA

            Param(19).Campo = "DscTipObjSR"
            Param(19).Tipo = DbType.String
            Param(19).Valor = DscParam.DescricaoSR

            Param(20).Campo = "DscTipObjTH"
            Param(20).Tipo = DbType.String
            Param(20).Valor = DscParam.DescricaoTH

            Param(21).Campo = "DscTipObjVN"
            Param(21).Tipo = DbType.String
            Param(21).Valor = DscParam.DescricaoVN

            ' Indexes 22 to 61 store only the DescricaoPT text of each characteristic. The mapping
            ' is Param index = array index + 22 and column number = array index + 1. For example,
            ' DscCaracteristicas(9) becomes Param(31) with column "CarTip10_". DscCaracteristicas
            ' must therefore hold at least 40 elements, or index 39 throws.
            Param(22).Campo = "CarTip01_"
            Param(22).Tipo = DbType.String
            Param(22).Valor = DscCaracteristicas(0).DescricaoPT

            Param(23).Campo = "CarTip02_"
            Param(23).Tipo = DbType.String
            Param(23).Valor = DscCaracteristicas(1).DescricaoPT

            Param(24).Campo = "CarTip03_"
            Param(24).Tipo = DbType.String
            Param(24).Valor = DscCaracteristicas(2).DescricaoPT

            Param(25).Campo = "CarTip04_"
            Param(25).Tipo = DbType.String
            Param(25).Valor = DscCaracteristicas(3).DescricaoPT

            Param(26).Campo = "CarTip05_"
            Param(26).Tipo = DbType.String
            Param(26).Valor = DscCaracteristicas(4).DescricaoPT

            Param(27).Campo = "CarTip06_"
            Param(27).Tipo = DbType.String
            Param(27).Valor = DscCaracteristicas(5).DescricaoPT

            Param(28).Campo = "CarTip07_"
            Param(28).Tipo = DbType.String
            Param(28).Valor = DscCaracteristicas(6).DescricaoPT

            Param(29).Campo = "CarTip08_"
            Param(29).Tipo = DbType.String
            Param(29).Valor = DscCaracteristicas(7).DescricaoPT

            Param(30).Campo = "CarTip09_"
            Param(30).Tipo = DbType.String
            Param(30).Valor = DscCaracteristicas(8).DescricaoPT

            Param(31).Campo = "CarTip10_"
            Param(31).Tipo = DbType.String
            Param(31).Valor = DscCaracteristicas(9).DescricaoPT

            Param(32).Campo = "CarTip11_"
            Param(32).Tipo = DbType.String
            Param(32).Valor = DscCaracteristicas(10).DescricaoPT

            Param(33).Campo = "CarTip12_"
            Param(33).Tipo = DbType.String
            Param(33).Valor = DscCaracteristicas(11).DescricaoPT

            Param(34).Campo = "CarTip13_"
            Param(34).Tipo = DbType.String
            Param(34).Valor = DscCaracteristicas(12).DescricaoPT

            Param(35).Campo = "CarTip14_"
            Param(35).Tipo = DbType.String
            Param(35).Valor = DscCaracteristicas(13).DescricaoPT

            Param(36).Campo = "CarTip15_"
            Param(36).Tipo = DbType.String
            Param(36).Valor = DscCaracteristicas(14).DescricaoPT

            Param(37).Campo = "CarTip16_"
            Param(37).Tipo = DbType.String
            Param(37).Valor = DscCaracteristicas(15).DescricaoPT

            Param(38).Campo = "CarTip17_"
            Param(38).Tipo = DbType.String
            Param(38).Valor = DscCaracteristicas(16).DescricaoPT

            Param(39).Campo = "CarTip18_"
            Param(39).Tipo = DbType.String
            Param(39).Valor = DscCaracteristicas(17).DescricaoPT

            Param(40).Campo = "CarTip19_"
            Param(40).Tipo = DbType.String
            Param(40).Valor = DscCaracteristicas(18).DescricaoPT

            Param(41).Campo = "CarTip20_"
            Param(41).Tipo = DbType.String
            Param(41).Valor = DscCaracteristicas(19).DescricaoPT

            Param(42).Campo = "CarTip21_"
            Param(42).Tipo = DbType.String
            Param(42).Valor = DscCaracteristicas(20).DescricaoPT

            Param(43).Campo = "CarTip22_"
            Param(43).Tipo = DbType.String
            Param(43).Valor = DscCaracteristicas(21).DescricaoPT

            Param(44).Campo = "CarTip23_"
            Param(44).Tipo = DbType.String
            Param(44).Valor = DscCaracteristicas(22).DescricaoPT

            Param(45).Campo = "CarTip24_"
            Param(45).Tipo = DbType.String
            Param(45).Valor = DscCaracteristicas(23).DescricaoPT

            Param(46).Campo = "CarTip25_"
            Param(46).Tipo = DbType.String
            Param(46).Valor = DscCaracteristicas(24).DescricaoPT

            Param(47).Campo = "CarTip26_"
            Param(47).Tipo = DbType.String
            Param(47).Valor = DscCaracteristicas(25).DescricaoPT

            Param(48).Campo = "CarTip27_"
            Param(48).Tipo = DbType.String
            Param(48).Valor = DscCaracteristicas(26).DescricaoPT

            Param(49).Campo = "CarTip28_"
            Param(49).Tipo = DbType.String
            Param(49).Valor = DscCaracteristicas(27).DescricaoPT

            Param(50).Campo = "CarTip29_"
            Param(50).Tipo = DbType.String
            Param(50).Valor = DscCaracteristicas(28).DescricaoPT

            Param(51).Campo = "CarTip30_"
            Param(51).Tipo = DbType.String
            Param(51).Valor = DscCaracteristicas(29).DescricaoPT

            Param(52).Campo = "CarTip31_"
            Param(52).Tipo = DbType.String
            Param(52).Valor = DscCaracteristicas(30).DescricaoPT

            Param(53).Campo = "CarTip32_"
            Param(53).Tipo = DbType.String
            Param(53).Valor = DscCaracteristicas(31).DescricaoPT

            Param(54).Campo = "CarTip33_"
            Param(54).Tipo = DbType.String
            Param(54).Valor = DscCaracteristicas(32).DescricaoPT

            Param(55).Campo = "CarTip34_"
            Param(55).Tipo = DbType.String
            Param(55).Valor = DscCaracteristicas(33).DescricaoPT

            Param(56).Campo = "CarTip35_"
            Param(56).Tipo = DbType.String
            Param(56).Valor = DscCaracteristicas(34).DescricaoPT

            Param(57).Campo = "CarTip36_"
            Param(57).Tipo = DbType.String
            Param(57).Valor = DscCaracteristicas(35).DescricaoPT

            Param(58).Campo = "CarTip37_"
            Param(58).Tipo = DbType.String
            Param(58).Valor = DscCaracteristicas(36).DescricaoPT

            Param(59).Campo = "CarTip38_"
            Param(59).Tipo = DbType.String
            Param(59).Valor = DscCaracteristicas(37).DescricaoPT

            Param(60).Campo = "CarTip39_"
            Param(60).Tipo = DbType.String
            Param(60).Valor = DscCaracteristicas(38).DescricaoPT

            Param(61).Campo = "CarTip40_"
            Param(61).Tipo = DbType.String
            Param(61).Valor = DscCaracteristicas(39).DescricaoPT

            ' The insert gets the table name, the full parameter array and the current user from
            ' Principal. Only an exact True result continues; any other result falls through to
            ' the final Return False.
            If Funções.BDInserir("TipObjeto", Param, Principal.Utilizador) = True Then

                ' These four saves run only after the parent row exists, in this order. Their
                ' outcomes are not inspected here, so the function's result reflects the main
                ' insert alone.
                GravarCaracteristicas()
                GravarOrgaos()
                GravarSintomas()
                GravarCausas()

                ' The list row shows the trimmed code in the first column and the trimmed
                ' Descricao text as its subitem, not any of the DscParam values that were stored.
                Dim Item As New ListViewItem
                Item.Text = Codigo.Text.Trim
                Item.SubItems.Add(Descricao.Text.Trim)

                ' ListView.Items.Add returns the item it added, so Item is reassigned to the
                ' instance now owned by the list before it is selected.
                Item = Principal.SelTiposObjectos.LVParam.Items.Add(Item)
                If Not Item Is Nothing Then

                    ' Selecting, focusing and scrolling to the new row lets the user see the entry
                    ' just created in the selection list on the main form.
                    Item.Selected = True
                    Item.Focused = True
                    Item.EnsureVisible()

                End If

                ' Success is returned only after the insert, the related saves and the list update
                ' have all run.
                Return True

            End If

        End If

        ' Reached when ValidarDados fails or BDInserir does not return True. In either case
        ' nothing from the form is added to the list.
        Return False

    End Function

End Class
