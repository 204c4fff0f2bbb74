' Fills the form's shared ListView LVErro from the first table of DS, with one loader for each
' record kind: warehouse entries, employees, transport guides and inventories. Each loader clears
' the list and detaches the sorter, then turns each row into a ListViewItem whose text and
' subitems follow that kind's columns. It then reattaches CSErro, sorts, sets the header sort
' icon, resizes through Funções.RedimListView and writes the item count to LBRegistos. DS must
' already hold the rows for the kind being shown; when it has no tables the list stays empty and
' the label blank. A failing row stops the loop and shows its message in the ObsaRen.Erro dialog,
' but the sort and count steps after the Try still run.
Imports WindowsControl
Imports ObsaRen

Partial Public Class ApagarRegisto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Columns are code, date with time, supplier, description and value; each item's Tag carries
    ''' the row key UltEntrda.
    ''' </summary>
    Public Sub CarregarEntradasArmazem()

        Dim IND As Integer = 0
        Dim TMP As String = String.Empty

        'LIMPA A LISTA
        LVErro.Items.Clear()
        ' The sorter is detached while items are added and reattached after the loop, so sorting
        ' happens once on the full list.
        LVErro.ListViewItemSorter = Nothing

        If DS.Tables.Count <> 0 Then

            Try
                For IND = 0 To DS.Tables(0).Rows.Count - 1

                    Dim DR As DataRow = DS.Tables(0).Rows(IND)

                    Dim Registo As New ListViewItem

                    ' A null key becomes -1, so Tag always holds a value for entries.
                    Registo.Tag = If(DR.IsNull("UltEntrda"), -1, DR("UltEntrda"))

                    TMP = ""
                    If Not DR.IsNull("CodEntrda") AndAlso DR("CodEntrda") <> "" Then
                        TMP = DR("CodEntrda")
                    End If

                    'Caso o codigo nao seja valido usa os campos antigos para construir o codigo
                    If String.IsNullOrEmpty(TMP) Then

                        ' Fallback code is CodTipMov, plus " - " and DocEntrda when present, e.g.
                        ' "ENT" and 123 give "ENT - 123"; if CodTipMov is null or empty the text
                        ' stays empty even when DocEntrda exists.
                        TMP = If(Not DR.IsNull("CodTipMov"), DR("CodTipMov"), "")

                        If TMP <> "" Then
                            If Not DR.IsNull("DocEntrda") Then
                                TMP &= " - " & DR("DocEntrda")
                            End If
                        End If

                    End If

                    Registo.Text = TMP

                    'MOSTRA A DATA COM HORAS E MINUTOS
                    If Not DR.IsNull("DatEntrda") Then
                        ' Propriedades.DateFormat supplies the date part, and " HH:mm" is appended
                        ' so hours and minutes show in 24-hour form.
                        Registo.SubItems.Add(CDate(DR("DatEntrda")).ToString(Propriedades.DateFormat & " HH:mm"))
                    Else
                        Registo.SubItems.Add("")
                    End If

                    'MOSTRA O FORNECEDOR CODIGO E NOME
                    TMP = ""
                    ' The supplier shows as the code alone or as "code - name"; a name without a
                    ' code is never shown.
                    If Not DR.IsNull("CodForNcd") AndAlso DR("CodForNcd") <> "" Then
                        TMP = DR("CodForNcd")
                        If Not String.IsNullOrEmpty(TMP) AndAlso Not DR.IsNull("NomFtsFcd") Then
                            TMP &= " - " & DR("NomFtsFcd")
                        End If
                    End If
                    Registo.SubItems.Add(TMP)

                    If Not DR.IsNull("DscEntrda") Then
                        Registo.SubItems.Add(DR("DscEntrda"))
                    Else
                        Registo.SubItems.Add("")
                    End If

                    If Not DR.IsNull("VlrEntrda") Then
                        ' "#,##0.00" uses the current culture's separators, e.g. 1234.5 gives
                        ' "1,234.50" under an English culture; a null value shows as 0.00.
                        Registo.SubItems.Add(CDbl(DR("VlrEntrda")).ToString("#,##0.00"))
                    Else
                        Registo.SubItems.Add(CDbl(0).ToString("#,##0.00"))
                    End If

                    'COR DO TEXTO E IMAGEM CONSOANTE ESTA LIBERTADO (HISTORICO) OU NÃO
                    If Not DR.IsNull("FlgCnsLid") AndAlso CBool(DR("FlgCnsLid")) Then
                        ' CBool treats any nonzero numeric flag as True, so such rows get gray
                        ' text and image 30; all others get image 23.
                        Registo.ForeColor = Color.Gray
                        Registo.ImageIndex = 30
                    Else
                        Registo.ForeColor = SystemColors.ControlText
                        Registo.ImageIndex = 23
                    End If

                    'ADICIONA A LISTA
                    LVErro.Items.Add(Registo)

                    DR = Nothing

                Next

            Catch ex As Exception 'ERRO NO PREENCHIMENTO DA LISTAVIEW --- CÓDIGO ---
                ' The dialog is modal; items added before the failing row stay in the list.
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try

        End If

        ' CSErro keeps the column and order chosen earlier, so a reload keeps the user's sort; its
        ' Order is cast to the ListViewExtensions enum for the header arrow.
        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()
        LVErro.SetSortIcon(CSErro.SortColumn, CType(CSErro.Order, ListViewExtensions.SortOrder))

        Funções.RedimListView(LVErro)
        If LVErro.Items.Count <> 0 Then
            ' The label is the count followed by a localized resource string, e.g. 12 rows give
            ' "12 " plus the text for F1971; each loader uses its own key.
            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F1971")
        Else
            LBRegistos.Text = ""
        End If

    End Sub 'PREENCHE A LISTA COM OS DOCUMENTOS DE ENTRADA EM ARMAZEM (MODO NORMAL)

    ''' <summary>
    ''' Columns are employee code, name and speciality; speciality descriptions come from
    ''' DSEspecialidades, filled here before the loop and cleared after it.
    ''' </summary>
    Public Sub CarregarFuncionarios()

        Dim DraEspecialidade As DataRow()
        Dim IND As Integer = 0
        Dim STR As String = String.Empty

        LVErro.Items.Clear() 'LIMPA A LISTA
        LVErro.ListViewItemSorter = Nothing

        If DS.Tables.Count <> 0 Then

            Try

                'CARREGA AS ESPECIALIDADES
                CarregarDSEspecialidades()

                For IND = 0 To DS.Tables(0).Rows.Count - 1

                    Dim DR As DataRow = DS.Tables(0).Rows(IND)

                    Dim Regist As New ListViewItem

                    Regist.Text = If(Not DR.IsNull("CodFunCnr"), DR("CodFunCnr"), "")
                    Regist.SubItems.Add(If(Not DR.IsNull("NomFunCnr"), DR("NomFunCnr"), ""))

                    STR = ""
                    If Not DR.IsNull("CodEspCld") AndAlso DR("CodEspCld") <> "" Then
                        If DSEspecialidades.Tables.Count <> 0 Then
                            ' The speciality is looked up by code in DSEspecialidades, with the
                            ' code passed through Funções.FixString before being put inside the
                            ' quoted filter; with no match the column stays empty even though the
                            ' employee has a code.
                            DraEspecialidade = DSEspecialidades.Tables(0).Select("CodEspCld = '" & Funções.FixString(DR("CodEspCld")) & "'")
                            If DraEspecialidade.Length <> 0 Then
                                If Not DraEspecialidade(0).IsNull("DscEspCld") Then
                                    ' Only the first matching row is used; a null description
                                    ' leaves the code alone.
                                    STR = DR("CodEspCld") & " - " & DraEspecialidade(0)("DscEspCld")
                                Else
                                    STR = DR("CodEspCld")
                                End If
                            End If
                        End If
                    End If
                    Regist.SubItems.Add(STR)

                    ' Image 22 is the default; a null Op4SnhUsr counts as false and keeps it.
                    Regist.ImageIndex = 22
                    If Not DR.IsNull("Op4SnhUsr") AndAlso DR("Op4SnhUsr") = True Then
                        Regist.ImageIndex = 28 'FOTO DE SENHOR
                    End If

                    LVErro.Items.Add(Regist) 'ADICIONA A LISTA

                    DR = Nothing 'LIMPA A REFERENCIA

                Next 'NUMERO DE REGISTOS

            Catch ex As Exception 'ERRO NO PREENCHIMENTO DA LISTAVIEW --- NOMDEUTL_CÓDIGO ---
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try

            ' This sits outside the Try, so the lookup data is cleared after an error too; it is
            ' not cleared when DS has no tables.
            DSEspecialidades.Clear()

        End If

        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()
        LVErro.SetSortIcon(CSErro.SortColumn, CType(CSErro.Order, ListViewExtensions.SortOrder))

        Funções.RedimListView(LVErro)
        If LVErro.Items.Count <> 0 Then
            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F0239")
        Else
            LBRegistos.Text = ""
        End If

    End Sub 'PREENCHE A LISTA COM OS FUNCIONARIOS

    ''' <summary>
    ''' Items are collected in LstGuia and added in a single AddRange inside BeginUpdate/EndUpdate,
    ''' so an error in any row leaves the list empty rather than partial.
    ''' </summary>
    Public Sub CarregarGuiasTransporte()

        Dim LstGuia As New List(Of ListViewItem)
        Dim TMP As String = String.Empty
        Dim DRW As DataRow

        LVErro.Items.Clear() 'LIMPA A LISTA
        LVErro.ListViewItemSorter = Nothing
        LVErro.BeginUpdate() 'INICIA A ALTERACAO DA LISTAVIEW

        If DS.Tables.Count <> 0 Then

            Try

                For Each DRW In DS.Tables(0).Rows

                    Dim Guia As New ListViewItem With {
                        .Tag = DRW("UltGuiTrm")
                    }

                    ' The guide number is padded to six digits, e.g. 42 gives "000042"; CInt needs
                    ' UltGuiTrm to be non-null, otherwise it throws and the error dialog is shown.
                    Guia.Text = CInt(DRW("UltGuiTrm")).ToString("000000")

                    If Not DRW.IsNull("DatGuiTrm") Then 'MOSTRA A DATA COM HORAS E MINUTOS
                        Guia.SubItems.Add(CDate(DRW("DatGuiTrm")).ToString(Propriedades.DateFormat & " HH:mm"))
                    Else
                        Guia.SubItems.Add("")
                    End If

                    TMP = ""
                    If Not DRW.IsNull("CodForNcd") AndAlso DRW("CodForNcd") <> "" Then 'FORNECEDOR
                        TMP = DRW("CodForNcd")
                        ' Unlike the entries loader, the name is appended only when it is also
                        ' non-empty.
                        If Not DRW.IsNull("NomFtsFcd") AndAlso DRW("NomFtsFcd") <> "" Then
                            TMP = TMP & " - " & DRW("NomFtsFcd")
                        End If
                    End If
                    Guia.SubItems.Add(TMP)

                    ' The last column is MatricObj; null and empty both give an empty cell.
                    If Not DRW.IsNull("MatricObj") AndAlso DRW("MatricObj") <> "" Then
                        Guia.SubItems.Add(DRW("MatricObj"))
                    Else
                        Guia.SubItems.Add("")
                    End If

                    LstGuia.Add(Guia)

                Next

                LVErro.Items.AddRange(LstGuia.ToArray)

            Catch ex As Exception 'ERRO NA ACTUALIZAÇÃO DE GUIAS --- CÓDIGO ---
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try

        End If

        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()
        LVErro.SetSortIcon(CSErro.SortColumn, CType(CSErro.Order, ListViewExtensions.SortOrder))

        ' EndUpdate comes after sorting so the control repaints once, and it runs even when the
        ' Try failed.
        LVErro.EndUpdate() 'TERMINA A ALTERACAO DA LISTAVIEW

        Funções.RedimListView(LVErro)
        If LVErro.Items.Count <> 0 Then
            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F4261")
        Else
            LBRegistos.Text = ""
        End If

    End Sub 'PREENCHE A LISTA COM AS GUIAS DE TRANSPORTE

    ''' <summary>
    ''' The date is the item text, followed by inventory type, description and completion
    ''' percentage; Tag holds UltInvTar or -1 when null.
    ''' </summary>
    Public Sub CarregarInventarios()

        Dim IND As Integer = 0

        LVErro.Items.Clear() 'LIMPA A LISTA
        LVErro.ListViewItemSorter = Nothing

        If DS.Tables.Count <> 0 Then

            Try
                For IND = 0 To DS.Tables(0).Rows.Count - 1

                    Dim DR As DataRow = DS.Tables(0).Rows(IND)

                    Dim Registo As New ListViewItem

                    Registo.Tag = If(Not DR.IsNull("UltInvTar"), DR("UltInvTar"), -1)

                    'MOSTRA A DATA COM HORAS E MINUTOS
                    If Not DR.IsNull("DatInvTar") Then
                        Registo.Text = CDate(DR("DatInvTar")).ToString(Propriedades.DateFormat & " HH:mm")
                    Else
                        Registo.Text = ""
                    End If

                    'TIPO DE INVENTARIO
                    If Not DR.IsNull("CodInvTar") Then
                        Registo.SubItems.Add(DR("CodInvTar"))
                    Else
                        Registo.SubItems.Add("")
                    End If

                    'DESCRICAO
                    If Not DR.IsNull("DscInvTar") Then
                        Registo.SubItems.Add(DR("DscInvTar"))
                    Else
                        Registo.SubItems.Add("")
                    End If

                    'PERCENTAGEM DE REALIZACAO
                    If Not DR.IsNull("PctRlzInv") Then
                        ' The percentage uses two decimals, e.g. 87.5 gives "87.50"; a null shows
                        ' as 0.00.
                        Registo.SubItems.Add(CDbl(DR("PctRlzInv")).ToString("#,##0.00"))
                    Else
                        Registo.SubItems.Add(CDbl(0).ToString("#,##0.00"))
                    End If

                    'COR DO TEXTO E IMAGEM CONSOANTE ESTA LIBERTADO (HISTORICO) OU NÃO
                    If Not DR.IsNull("FlgCnsLid") AndAlso CBool(DR("FlgCnsLid")) Then
                        ' Rows flagged in FlgCnsLid get the same gray text and image 30 as
                        ' warehouse entries, so both lists mark them the same way.
                        Registo.ForeColor = Color.Gray
                        Registo.ImageIndex = 30
                    Else
                        Registo.ForeColor = SystemColors.ControlText
                        Registo.ImageIndex = 23
                    End If

                    'ADICIONA A LISTA
                    LVErro.Items.Add(Registo)

                    DR = Nothing

                Next

            Catch ex As Exception 'ERRO NA LEITURA DOS INVENTÁRIOS --- CÓDIGO ---
                Dim Erro As New ObsaRen.Erro With {.Produto = Principal.Produto}
                Erro.CodErro.Text = ex.Message
                Erro.ShowDialog()
            End Try

        End If

        LVErro.ListViewItemSorter = CSErro
        LVErro.Sort()
        LVErro.SetSortIcon(CSErro.SortColumn, CType(CSErro.Order, ListViewExtensions.SortOrder))

        Funções.RedimListView(LVErro)
        If LVErro.Items.Count <> 0 Then
            LBRegistos.Text = LVErro.Items.Count & " " & Funções.LoadString("F2040")
        Else
            LBRegistos.Text = ""
        End If

    End Sub 'PREENCHE A LISTA COM OS INVENTARIOS

End Class 'APAGAR REGISTO
