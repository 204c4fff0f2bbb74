' Loads, codes and saves one article record and the list of warehouses it is stocked in.
' CarregarMestreArtigos fills the classification fields and labels through RegArtigo.
' CalcularCódigoArtigo then builds CodEstrutura, CodInterno and, when Cod01 is checked, CodArtigo.
' GravarArtigo writes the MestreArtigos row keyed on Artigo, the code the record was opened with.
' It then calls ActualizarArmazens and ActualizarArtigo, in that order, so warehouse rows are
' synced under the old code before every table is switched to the new one. Reg and Artigo link the
' form to the list row it came from, and Alterar gates code recalculation while lists load.
Imports ObsaRen

Partial Public Class RegMaterialMestreArtigos
    Inherits System.Windows.Forms.Form


    Public Sub AbrirArtigoNormaMateriais()
        With Principal.SelArtigos.LVParam
            ' Reg is the zero-based index of the selected row, but the counter shows it one-based:
            ' index 4 of 10 items displays "5 / 10". At least one item must be selected.
            Reg = .SelectedItems(0).Index
            TotalReg = .Items.Count
            Me.Registo.Text = (Reg + 1) & " / " & TotalReg

            ' The row's Tag, not its displayed text, carries the article code. GravarArtigo
            ' rewrites both after a save so this stays in step.
            Artigo = CStr(.SelectedItems(0).Tag)
            LerArtigo()
        End With

    End Sub

    ' Actualizar Tabela Armazens

    ' Apagar ou Inserir registos na tabela Armazens
    ' 1. Sempre que deschequem uma Armazens: Removem registos da Arttigo
    '    a. Se houver registos na tabela Artigos com artigo + Armazens => Apagar Registos
    ' 2. Sempre que chequem uma Armazens :
    '    a. Se houver registos na tabela Artigos com artigo + Artigo => Actualizar
    '    b. Se não houver registos na tabela Artigos com artigo + Artigo => Inserir Registo
    Public Sub ActualizarArmazens(ByVal CodArt As String)
        Dim SQL As String
        ' Index 0 is the article key and 1 to 6 are the per-warehouse columns. The same array is
        ' reused for every warehouse, and slots 1 to 6 are reassigned on each pass.
        Dim Param(6) As Functions.Param

        ' With an empty warehouse list nothing is inserted, updated or deleted.
        If Me.LVArmazens.Items.Count = 0 Then
            Exit Sub
        End If

        Param(0).Campo = "CodArtigo"
        Param(0).Tipo = DbType.String
        Param(0).Valor = CodArt

        Param(1).Campo = "CodArmaze"
        Param(1).Tipo = DbType.String
        Param(2).Campo = "SldExsArt"
        Param(2).Tipo = DbType.Double
        Param(3).Campo = "CstMedArt"
        Param(3).Tipo = DbType.Double
        Param(4).Campo = "FlgArtLot"
        Param(4).Tipo = DbType.Boolean
        Param(5).Campo = "FlgArtIna"
        Param(5).Tipo = DbType.Boolean
        Param(6).Campo = "FlgMrtIna"
        Param(6).Tipo = DbType.Boolean

        ' The article's warehouse rows are read in one query, and each listed warehouse is then
        ' matched in memory instead of querying once per item.
        SQL = "SELECT CodArmaze, SldExsArt, CstMedArt, FlgArtLot, FlgArtIna, FlgMrtIna " +
                "FROM Artigos " +
                "WHERE CodArtigo = '" + Funções.FixString(CodArt) + "'"

        Using dsArtigo As DataSet = Funções.BDSelect(SQL)
            ' If the select returns no table, the whole sync is skipped.
            If dsArtigo.Tables.Count <> 0 Then

                Try

                    For Each item As ListViewItem In Me.LVArmazens.Items
                        Dim Registo As Boolean = False
                        Param(1).Valor = item.Text
                        ' A new warehouse row starts with zero stock and cost, takes the lot
                        ' flag from CBLotes and the inactive flag from CBInactivo.
                        Param(2).Valor = 0
                        Param(3).Valor = 0
                        Param(4).Valor = Me.CBLotes.Checked
                        Param(5).Valor = Me.CBInactivo.Checked
                        Param(6).Valor = False
                        ' The warehouse code goes through Funções.FixString here too, since
                        ' DataTable.Select also takes a quoted filter expression.
                        Dim row() As DataRow = dsArtigo.Tables(0).Select("CodArmaze = '" & Funções.FixString(item.Text) & "'")
                        If row.Length <> 0 Then
                            ' An existing row keeps its stock and average cost, with null read as
                            ' 0. Its lot flag falls back to CBLotes only when null.
                            Param(2).Valor = If(Not row(0).IsNull("SldExsArt"), row(0).Item("SldExsArt"), 0)
                            Param(3).Valor = If(Not row(0).IsNull("CstMedArt"), row(0).Item("CstMedArt"), 0)
                            Param(4).Valor = If(Not row(0).IsNull("FlgArtLot"), row(0).Item("FlgArtLot"), Me.CBLotes.Checked)
                            ' If CBInactivo differs from the Boolean in its Tag and is now
                            ' checked, FlgArtIna becomes True. If it differs and is unchecked,
                            ' FlgArtIna takes the stored FlgMrtIna. If it equals the Tag, the
                            ' stored FlgArtIna is kept, with null read as False. Example: Tag
                            ' False, box checked, stored FlgArtIna False gives FlgArtIna True.
                            Param(5).Valor = If(Me.CBInactivo.Checked <> CType(Me.CBInactivo.Tag, Boolean), If(Me.CBInactivo.Checked, True, row(0).Item("FlgMrtIna")), If(Not row(0).IsNull("FlgArtIna"), row(0).Item("FlgArtIna"), False))
                            ' Not binds to the comparison before And, so the first branch runs
                            ' only when the box changed against its Tag and is now checked.
                            ' FlgMrtIna then keeps the warehouse's previous FlgArtIna; in the
                            ' example above it saves False. Otherwise the stored FlgMrtIna is
                            ' kept.
                            Param(6).Valor = If(Not Me.CBInactivo.Checked = CType(Me.CBInactivo.Tag, Boolean) And Me.CBInactivo.Checked, If(Not row(0).IsNull("FlgArtIna"), row(0).Item("FlgArtIna"), False), row(0).Item("FlgMrtIna"))
                            Registo = True
                        End If
                        ' Checked with a row updates it, checked without a row inserts one,
                        ' unchecked with a row deletes it, and unchecked without a row does
                        ' nothing.
                        If item.Checked Then
                            If Registo Then
                                ' The update rewrites CodArtigo and CodArmaze with the values
                                ' already in the filter, so only the flags, stock and cost can
                                ' change.
                                Funções.BDActualizar("Artigos", Param, "CodArtigo = '" & Funções.FixString(CodArt) & "' AND CodArmaze = '" & Funções.FixString(item.Text) & "'")
                            Else
                                Funções.BDInserir("Artigos", Param)
                            End If
                        Else
                            If Registo Then
                                SQL = "DELETE FROM Artigos WHERE CodArtigo = '" + Funções.FixString(CodArt) + "' AND CodArmaze = '" + Funções.FixString(item.Text) + "'"
                                Funções.BDDelete(SQL)
                            End If
                        End If
                    Next
                Catch ex As Exception
                    ' Any exception ends the loop and is shown in the Erro dialog. Warehouses
                    ' handled before the failure keep their changes.
                    Dim MsgError = New Erro With {.Produto = Principal.Produto}
                    MsgError.CodErro.Text = ex.Message
                    MsgError.ShowDialog()
                End Try
            End If

            dsArtigo.Clear()

        End Using
    End Sub


    ' Actualizar Tabela MestreArtigos e Tabelas com Chave-ExternaArtigo
    Public Sub ActualizarArtigo()
        ' Switches the article key from Artigo to the edited CodArtigo.Text in every listed table.
        ' Only Campo changes between groups, so Valor stays the new code throughout. If the code
        ' was not edited, each update writes back the same value.
        Dim Param(0) As Functions.Param

        Param(0).Campo = "CodArtigo"
        Param(0).Tipo = DbType.String
        Param(0).Valor = Me.CodArtigo.Text

        Funções.BDActualizar("Art_Fcd", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("Artigos", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("AuxPeca", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("Cadap", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("DocsArtigos", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("It_Inventario", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("Lotes", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("Movimentos", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("MovLotes", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("PrevisaoBiblio", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("PrevisaoFicha", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("PrevisaoFmea", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("PrevisaoPlan", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("PrevisaoPTs", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("ReqEncItem", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("ReqEncItemConsul", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("It_Req_Saida", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")
        Funções.BDActualizar("ItReqCompra", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")

        ' Substitutos is updated here on the article column and again below on the substitute
        ' column, so both sides of a substitution follow the rename.
        Funções.BDActualizar("Substitutos", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'")

        ' Objectos refers to the article through its CodCombus column, so the field name is
        ' switched before reusing the same value.
        Param(0).Campo = "CodCombus"
        Funções.BDActualizar("Objectos", Param, "CodCombus = '" + Funções.FixString(Artigo) + "'")

        Param(0).Campo = "CodArtSbs"
        Funções.BDActualizar("Substitutos", Param, "CodArtSbs = '" + Funções.FixString(Artigo) + "'")

    End Sub

    ' Calcular Código Artigo
    Public Sub CalcularCódigoArtigo()
        ' Anotacao stays True when a new sequence number must be fetched. It is cleared when the
        ' existing code can be reused.
        Dim Anotacao As Boolean = True
        ' StartsWith matches both "AbrirMaterial" and "AbrirMaterialNormaMateriais". The sequence
        ' is reused only if the stored code still begins with the current class.family.subfamily
        ' prefix.
        If Me.Tag.ToString.StartsWith("AbrirMaterial") AndAlso Artigo.StartsWith(CodClasse.Text & "." & CodFamilia.Text & "." & CodSubFamilia.Text & ".") Then
            Dim Pos As Int32 = CStr(CodClasse.Text & "." & CodFamilia.Text & "." & CodSubFamilia.Text & ".").Length
            ' Example: Artigo "A.B.C.7" gives a prefix length of 6 and suffix "7". Because it is
            ' numeric and NroCodArtigo is 3, it is padded to "007". A non-numeric suffix is copied
            ' unchanged.
            Me.CodEstrutura.Text = If(IsNumeric(Artigo.Substring(Pos)), CInt(Artigo.Substring(Pos)).ToString(FormatoCodArtigo), Artigo.Substring(Pos))

            ' CodArtigo is derived only while Cod01 is selected. With the other options the user's
            ' CodArtigo text is left alone, while CodInterno is always rebuilt.
            If Me.Cod01.Checked Then
                Me.CodArtigo.Text = Me.CodClasse.Text & "." & Me.CodFamilia.Text & "." & Me.CodSubFamilia.Text & "." & Me.CodEstrutura.Text
            End If

            Me.CodInterno.Text = Me.CodClasse.Text & "." & Me.CodFamilia.Text & "." & Me.CodSubFamilia.Text & "." & Me.CodEstrutura.Text
            Anotacao = False
        End If

        If Anotacao Then
            ' A new record or a changed classification asks Funções for the next sequence for
            ' RegArtigo's codes. A non-numeric result leaves all three fields as they were.
            Dim RegEstrutura As String = Funções.CalcularCódigoArtigo(RegArtigo)
            If IsNumeric(RegEstrutura) Then
                Me.CodEstrutura.Text = CInt(RegEstrutura).ToString(FormatoCodArtigo)

                If Me.Cod01.Checked Then
                    Me.CodArtigo.Text = Me.CodClasse.Text & "." & Me.CodFamilia.Text & "." & Me.CodSubFamilia.Text & "." & Me.CodEstrutura.Text
                End If

                Me.CodInterno.Text = Me.CodClasse.Text & "." & Me.CodFamilia.Text & "." & Me.CodSubFamilia.Text & "." & Me.CodEstrutura.Text
            End If
        End If
    End Sub

    ' Carregar Armazens
    Public Sub CarregarArmazens()
        Dim SQL As String = String.Empty
        Dim ItemsList As New List(Of ListViewItem)

        ' Alterar stays False while the list is rebuilt and becomes True at the end.
        ' CarregarMestreArtigos only recalculates the code while it is True.
        Alterar = False
        ' The sorter is detached so AddRange does not re-sort on insertion. It is reattached below
        ' and Sort runs once.
        Me.LVArmazens.ListViewItemSorter = Nothing
        Me.LVArmazens.BeginUpdate()

        SQL = "SELECT CodArmaze, DscArmaze " +
                "FROM Armazem " +
                "ORDER BY CodArmaze"

        Using dsArmazem As DataSet = Funções.BDSelect(SQL)
            If dsArmazem.Tables.Count <> 0 Then

                Try
                    For Each row As DataRow In dsArmazem.Tables(0).Rows
                        ' Null codes or descriptions become empty strings, so each item always has
                        ' its text and first subitem.
                        Dim itm As New ListViewItem With {.Text = If(Not row.IsNull("CodArmaze"), row.Item("CodArmaze"), "")}
                        itm.SubItems.Add(If(Not row.IsNull("DscArmaze"), row.Item("DscArmaze"), ""))
                        ' Both numeric columns start at zero for every warehouse; this routine
                        ' does not read stock per article.
                        itm.SubItems.Add(CDbl(0).ToDecimal())
                        itm.SubItems.Add(CDbl(0).ToString("#,##0.000"))
                        ItemsList.Add(itm)
                    Next
                    Me.LVArmazens.Items.AddRange(ItemsList.ToArray)

                Catch ex As Exception
                    Dim MsgError = New Erro With {.Produto = Principal.Produto}
                    MsgError.CodErro.Text = ex.Message
                    MsgError.ShowDialog()
                End Try
            End If

            dsArmazem.Clear()

        End Using

        With Me.LVArmazens
            .ListViewItemSorter = CSArmazens
            .Sort()
            .EndUpdate()

            ' Column widths are recalculated after EndUpdate, once the sorted items are in place.
            Funções.RedimListView(Me.LVArmazens)

            ' The first sorted warehouse is selected and focused when the list is not empty.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
            End If
        End With
        Alterar = True
    End Sub


    ' Carregar Mestre Artigos
    Public Sub CarregarMestreArtigos()
        ' RegArtigo is seeded with the current codes before Funções.CarregarMestreArtigos fills
        ' it. The form is then refreshed from the returned codes, names and characteristic
        ' captions.
        With RegArtigo
            .CodClasse = Me.CodClasse.Text
            .CodFamilia = Me.CodFamilia.Text
            .CodSubFamilia = Me.CodSubFamilia.Text

            Funções.CarregarMestreArtigos(RegArtigo)
            ' The derived codes are cleared first and then rebuilt level by level: class, then
            ' class.family, then class.family.subfamily.
            If Me.Cod01.Checked Then
                Me.CodArtigo.Text = ""
            End If
            Me.CodInterno.Text = ""

            Me.CodClasse.Text = .CodClasse

            If .CodClasse <> "" Then
                If Me.Cod01.Checked Then
                    Me.CodArtigo.Text = .CodClasse
                End If
                Me.CodInterno.Text = .CodClasse
                Me.Classe.Text = .TxtClasse.ToUpper
            Else
                ' An empty level blanks its own name label and CodEstrutura. Example: class "A"
                ' with empty family and subfamily leaves CodInterno as "A" and the sequence
                ' cleared.
                Me.Classe.Text = ""
                Me.CodEstrutura.Text = ""
            End If

            Me.CodFamilia.Text = .CodFamilia
            If .CodFamilia <> "" Then
                If Me.Cod01.Checked Then
                    Me.CodArtigo.Text = Me.CodClasse.Text + "." + .CodFamilia
                End If
                Me.CodInterno.Text = Me.CodClasse.Text + "." + .CodFamilia
                Me.Familia.Text = .TxtFamilia.ToUpper
            Else
                Me.Familia.Text = ""
                Me.CodEstrutura.Text = ""
            End If

            Me.CodSubFamilia.Text = .CodSubFamilia
            If .CodSubFamilia <> "" Then

                If Me.Cod01.Checked Then
                    Me.CodArtigo.Text = Me.CodClasse.Text + "." + Me.CodFamilia.Text + "." + .CodSubFamilia
                End If
                Me.CodInterno.Text = Me.CodClasse.Text + "." + Me.CodFamilia.Text + "." + .CodSubFamilia
                Me.SubFamilia.Text = .TxtSubFamilia.ToUpper
            Else
                Me.SubFamilia.Text = ""
                Me.CodEstrutura.Text = ""
            End If

            ' The ten characteristic captions come from RegArtigo and label the Car01 to Car10
            ' input fields saved by GravarArtigo.
            Me.LBCar01.Text = .Carat01
            Me.LBCar02.Text = .Carat02
            Me.LBCar03.Text = .Carat03
            Me.LBCar04.Text = .Carat04
            Me.LBCar05.Text = .Carat05
            Me.LBCar06.Text = .Carat06
            Me.LBCar07.Text = .Carat07
            Me.LBCar08.Text = .Carat08
            Me.LBCar09.Text = .Carat09
            Me.LBCar10.Text = .Carat10
        End With

        ' During loading, with Alterar False, only the prefix is shown and no sequence is
        ' calculated.
        If Alterar Then
            CalcularCódigoArtigo()
        End If
    End Sub

    ' Formato Código Interno
    Public Function FormatoCodArtigo() As String
        ' NroCodArtigo sets the zero-padding width from 1 to 5 digits, and any other value falls
        ' back to three. Example: 4 with sequence 12 gives "0012".
        Dim Formato As String = "000"

        If Me.MateriaisParam.NroCodArtigo = 1 Then
            Formato = "0"
        ElseIf Me.MateriaisParam.NroCodArtigo = 2 Then
            Formato = "00"
        ElseIf Me.MateriaisParam.NroCodArtigo = 3 Then
            Formato = "000"
        ElseIf Me.MateriaisParam.NroCodArtigo = 4 Then
            Formato = "0000"
        ElseIf Me.MateriaisParam.NroCodArtigo = 5 Then
            Formato = "00000"
        End If

        Return Formato

    End Function


    ' Gravar Artigo
    Public Function GravarArtigo() As Boolean 'Valid , True = Dados OK , False Dados Incorrectos 
        ' Returns False if ValidarDados rejects the form or the MestreArtigos update fails.
        ' Nothing is written in the first case.
        If ValidarDados() Then

            ' The array holds 49 entries, indices 0 to 48, one per MestreArtigos column written
            ' below.
            Dim Param(48) As Functions.Param

            Param(0).Campo = "CodArtigo"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodArtigo.Text

            Param(1).Campo = "CodClasse"
            Param(1).Tipo = DbType.String
            Param(1).Valor = CodClasse.Text

            Param(2).Campo = "CodFamLia"
            Param(2).Tipo = DbType.String
            Param(2).Valor = CodFamilia.Text

            Param(3).Campo = "CodSubFml"
            Param(3).Tipo = DbType.String
            Param(3).Valor = CodSubFamilia.Text

            Param(4).Campo = "NroSeqArt"
            Param(4).Tipo = DbType.String
            Param(4).Valor = CodEstrutura.Text

            Param(5).Campo = "UndArtigo"
            Param(5).Tipo = DbType.String
            Param(5).Valor = CBUndArtigo.Text

            Param(6).Campo = "CstMedArt"
            Param(6).Tipo = DbType.Double
            Param(6).Valor = CstArtigo.Text

            Param(7).Campo = "DscArtigoBA"
            Param(7).Tipo = DbType.String
            Param(7).Valor = DscParam.DescricaoBA

            Param(8).Campo = "DscArtigoBR"
            Param(8).Tipo = DbType.String
            Param(8).Valor = DscParam.DescricaoBR

            Param(9).Campo = "DscArtigoCN"
            Param(9).Tipo = DbType.String
            Param(9).Valor = DscParam.DescricaoCN

            Param(10).Campo = "DscArtigoCZ"
            Param(10).Tipo = DbType.String
            Param(10).Valor = DscParam.DescricaoCZ

            Param(11).Campo = "DscArtigoDE"
            Param(11).Tipo = DbType.String
            Param(11).Valor = DscParam.DescricaoDE

            Param(12).Campo = "DscArtigoEN"
            Param(12).Tipo = DbType.String
            Param(12).Valor = DscParam.DescricaoEN

            Param(13).Campo = "DscArtigoES"
            Param(13).Tipo = DbType.String
            Param(13).Valor = DscParam.DescricaoES

            Param(14).Campo = "DscArtigoFR"
            Param(14).Tipo = DbType.String
            Param(14).Valor = DscParam.DescricaoFR

            Param(15).Campo = "DscArtigoHR"
            Param(15).Tipo = DbType.String
            Param(15).Valor = DscParam.DescricaoHR

            Param(16).Campo = "DscArtigoHU"
            Param(16).Tipo = DbType.String
            Param(16).Valor = DscParam.DescricaoHU

            Param(17).Campo = "DscArtigoIT"
            Param(17).Tipo = DbType.String
            Param(17).Valor = DscParam.DescricaoIT

            Param(18).Campo = "DscArtigoNL"
            Param(18).Tipo = DbType.String
            Param(18).Valor = DscParam.DescricaoNL

            Param(19).Campo = "DscArtigoNO"
            Param(19).Tipo = DbType.String
            Param(19).Valor = DscParam.DescricaoNO

            Param(20).Campo = "DscArtigoPL"
            Param(20).Tipo = DbType.String
            Param(20).Valor = DscParam.DescricaoPL

            ' The column without a language suffix holds the Portuguese description.
            Param(21).Campo = "DscArtigo"
            Param(21).Tipo = DbType.String
            Param(21).Valor = DscParam.DescricaoPT

            Param(22).Campo = "DscArtigoRO"
            Param(22).Tipo = DbType.String
            Param(22).Valor = DscParam.DescricaoRO

            Param(23).Campo = "DscArtigoRU"
            Param(23).Tipo = DbType.String
            Param(23).Valor = DscParam.DescricaoRU

            Param(24).Campo = "DscArtigoSA"
            Param(24).Tipo = DbType.String
            Param(24).Valor = DscParam.DescricaoSA

            Param(25).Campo = "DscArtigoSR"
            Param(25).Tipo = DbType.String
            Param(25).Valor = DscParam.DescricaoSR

            Param(26).Campo = "DscArtigoTH"
            Param(26).Tipo = DbType.String
            Param(26).Valor = DscParam.DescricaoTH

            Param(27).Campo = "DscArtigoVN"
            Param(27).Tipo = DbType.String
            Param(27).Valor = DscParam.DescricaoVN

            Param(28).Campo = "FotArtigo"
            Param(28).Tipo = DbType.String
            Param(28).Valor = Figura.Text

            Param(29).Campo = "CodArtMww"
            Param(29).Tipo = DbType.String
            Param(29).Valor = CodInterno.Text

            Param(30).Campo = "CodFabArt"
            Param(30).Tipo = DbType.String
            Param(30).Valor = CodFabricante.Text

            Param(31).Campo = "CodExtArt"
            Param(31).Tipo = DbType.String
            Param(31).Valor = CodExterno.Text

            Param(32).Campo = "NroCodSel"
            Param(32).Tipo = DbType.Double
            ' Cod01, Cod02 and Cod03 map to 0, 1 and 2. If none is checked, Valor is left
            ' unassigned.
            If Cod01.Checked Then
                Param(32).Valor = 0
            ElseIf Cod02.Checked Then
                Param(32).Valor = 1
            ElseIf Cod03.Checked Then
                Param(32).Valor = 2
            End If

            Param(33).Campo = "EspCmpArt"
            Param(33).Tipo = DbType.String
            Param(33).Valor = EspCmpCompra.Text

            Param(34).Campo = "FlgArtObj"
            Param(34).Tipo = DbType.Boolean
            Param(34).Valor = Me.CBAplObjectos.Checked

            Param(35).Campo = "FlgArtIna"
            Param(35).Tipo = DbType.Boolean
            Param(35).Valor = Me.CBInactivo.Checked

            Param(36).Campo = "CarArt01_"
            Param(36).Tipo = DbType.String
            Param(36).Valor = Car01.Text

            Param(37).Campo = "CarArt02_"
            Param(37).Tipo = DbType.String
            Param(37).Valor = Car02.Text

            Param(38).Campo = "CarArt03_"
            Param(38).Tipo = DbType.String
            Param(38).Valor = Car03.Text

            Param(39).Campo = "CarArt04_"
            Param(39).Tipo = DbType.String
            Param(39).Valor = Car04.Text

            Param(40).Campo = "CarArt05_"
            Param(40).Tipo = DbType.String
            Param(40).Valor = Car05.Text

            Param(41).Campo = "CarArt06_"
            Param(41).Tipo = DbType.String
            Param(41).Valor = Car06.Text

            Param(42).Campo = "CarArt07_"
            Param(42).Tipo = DbType.String
            Param(42).Valor = Car07.Text

            Param(43).Campo = "CarArt08_"
            Param(43).Tipo = DbType.String
            Param(43).Valor = Car08.Text

            Param(44).Campo = "CarArt09_"
            Param(44).Tipo = DbType.String
            Param(44).Valor = Car09.Text

            Param(45).Campo = "CarArt10_"
            Param(45).Tipo = DbType.String
            Param(45).Valor = Car10.Text

            Param(46).Campo = "ObsArtigo"
            Param(46).Tipo = DbType.String
            Param(46).Valor = Observacoes.Text

            Param(47).Campo = "CodUpdFun"
            Param(47).Tipo = DbType.String
            ' Every save stamps the current user's employee code and the local time.
            Param(47).Valor = Principal.Utilizador.CodFuncionario

            Param(48).Campo = "DatUpdFun"
            Param(48).Tipo = DbType.DateTime
            Param(48).Valor = Now

            ' The filter uses Artigo, the code the record was opened with, while Param(0) carries
            ' the edited CodArtigo.Text. A changed code therefore renames the master row in this
            ' same update.
            If Funções.BDActualizar("MestreArtigos", Param, "CodArtigo = '" + Funções.FixString(Artigo) + "'") Then
                ' Warehouse rows are synced under the old code first. ActualizarArtigo then moves
                ' them and every dependent table to the new code.
                ActualizarArmazens(Artigo)
                ActualizarArtigo()

                ' Only an exact "AbrirMaterial" tag refreshes the main list row at Reg. Inactive
                ' articles are greyed out and use image 29 instead of 2.
                If Me.Tag = "AbrirMaterial" Then
                    With Principal.ListView.Items(Me.Reg)
                        .Text = Me.CodArtigo.Text.Trim
                        .SubItems(1).Text = Me.DscArtigo.Text.Trim
                        .SubItems(2).Text = Me.CBUndArtigo.Text.Trim
                        .SubItems(3).Text = CDbl(Me.CstArtigo.Text).ToString("#,##0.000")
                        .ForeColor = If(Me.CBInactivo.Checked, Color.Gray, SystemColors.ControlText)
                        .ImageIndex = If(Me.CBInactivo.Checked, 29, 2)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With


                End If

                ' The selection list row also gets its Tag rewritten, so a later
                ' AbrirArtigoNormaMateriais reads the new code. Here inactive articles use image
                ' 41.
                If Me.Tag = "AbrirMaterialNormaMateriais" Then
                    With Principal.SelArtigos.LVParam.Items(Me.Reg)
                        .Tag = Me.CodArtigo.Text.Trim
                        .Text = Me.CodArtigo.Text.Trim
                        .SubItems(1).Text = Me.DscArtigo.Text.Trim
                        .SubItems(2).Text = Me.CBUndArtigo.Text.Trim
                        .SubItems(3).Text = CDbl(Me.CstArtigo.Text).ToString("#,##0.000")
                        .ForeColor = If(Me.CBInactivo.Checked, Color.Gray, SystemColors.ControlText)
                        .ImageIndex = If(Me.CBInactivo.Checked, 41, 2)
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                End If

                Return True
            End If
        End If
        Return False
    End Function

End Class
