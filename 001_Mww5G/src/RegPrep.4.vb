' Fills the form's list views for a RegPrep record from database queries filtered by CodIntPrep
' and by either CodIntFicha or CodOT. Each loader clears its list views, removes their sorters and
' suspends drawing, then reads rows through Funções.BDSelect, turning nulls into empty strings or
' zero. It adds all items in one batch, selects the first item, restores the column sorter, sorts,
' resumes drawing and calls Funções.RedimListView. The two document loaders share LVDocumentos and
' Documentos, so the one that runs last decides their contents. An exception while reading rows is
' shown in an Erro dialog and is not raised.
Imports ObsaRen
Partial Public Class RegPrep
    Inherits System.Windows.Forms.Form

#Disable Warning IDE1006 ' Estilos de Nomenclatura
#Enable Warning IDE1006 ' Estilos de Nomenclatura

    ''' <summary>
    ''' Loads the documents linked to the current CodIntPrep and CodIntFicha pair into LVDocumentos.
    ''' For each row it also adds a URLDoc entry to Documentos, so both collections hold the same
    ''' rows.
    ''' </summary>
    Public Sub CarregarFMPDocs()
        Dim Sql As String = String.Empty
        Dim Lista As New List(Of ListViewItem)
        LVDocumentos.Items.Clear()
        ' The sorter is removed so items are not sorted one by one as they are added; CSDocumentos
        ' is assigned again once loading ends.
        LVDocumentos.ListViewItemSorter = Nothing
        LVDocumentos.BeginUpdate()
        Documentos.Clear()
        Sql = $"SELECT UltAptDoc, CodDocMto, URLDocMto, NomDocMto FROM LinksFichas WHERE UltAptTrf = {CodIntPrep} AND UltAptFic = {CodIntFicha}"
        Using DS As DataSet = Funções.BDSelect(Sql)
            ' A nonzero table count is treated as True, so a DataSet with no tables skips the loop
            ' and leaves the list empty.
            If DS.Tables.Count Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        ' Tag keeps the raw UltAptDoc value, which matches the UltAptDoc of the
                        ' Documentos entry built from the same row.
                        Dim LI As New ListViewItem With {
                            .Tag = DR("UltAptDoc"),
                            .Text = If(Not DR.IsNull("CodDocMto"), DR("CodDocMto"), "")
                        }
                        LI.SubItems.Add(If(Not DR.IsNull("NomDocMto"), DR("NomDocMto"), ""))
                        Lista.Add(LI)
                        ' URLDocMto becomes False when null. UltAptDoc is converted with CInt
                        ' without a null check, so a null there raises an exception that the Catch
                        ' below shows.
                        Documentos.Add(New URLDoc With {
                            .UltAptDoc = CInt(DR("UltAptDoc")),
                            .CodDocMto = If(Not DR.IsNull("CodDocMto"), DR("CodDocMto"), ""),
                            .URLDocMto = If(Not DR.IsNull("URLDocMto"), CBool(DR("URLDocMto")), False),
                            .NomDocMto = If(Not DR.IsNull("NomDocMto"), DR("NomDocMto"), "")}
                        )
                    Next
                    ' Items reach the list view in one AddRange after the loop. If a row throws,
                    ' none of this call's items are shown, while Documentos keeps the entries
                    ' added before that row.
                    LVDocumentos.Items.AddRange(Lista.ToArray)
                Catch ex As Exception
                    Dim Erro As New Erro() With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using
        With LVDocumentos
            ' The first item is selected and focused only when at least one row was loaded, and
            ' this happens before Sort runs.
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSDocumentos
            .Sort()
            .EndUpdate()
        End With
        ' Runs after EndUpdate, so it works on the final, sorted contents.
        Funções.RedimListView(LVDocumentos)
    End Sub

    ''' <summary>
    ''' Splits the PrevisaoFicha rows for the current CodIntPrep and CodIntFicha by CodTipReg. H
    ''' rows go to LVMaoObra, M rows to LVArtigos and O rows to LVOutros, with ValAptPrv summed per
    ''' list.
    ''' </summary>
    Public Sub CarregarFMPPrev()
        Dim Sql As String = String.Empty
        Dim TotMao As Double = 0
        Dim TotArt As Double = 0
        Dim TotSrv As Double = 0
        Dim ListaMao As New List(Of ListViewItem)
        Dim ListaArt As New List(Of ListViewItem)
        Dim ListaSrv As New List(Of ListViewItem)
        Dim TipReg As String = String.Empty
        ' HH is a form-level field that is reset here and raised by the NroHorPrv of every H row.
        ' For example, two H rows with 2.5 and 3 hours leave HH at 5.5.
        HH = 0
        LVMaoObra.Items.Clear()
        LVMaoObra.ListViewItemSorter = Nothing
        LVMaoObra.BeginUpdate()
        LVArtigos.Items.Clear()
        LVArtigos.ListViewItemSorter = Nothing
        LVArtigos.BeginUpdate()
        LVOutros.Items.Clear()
        LVOutros.ListViewItemSorter = Nothing
        LVOutros.BeginUpdate()
        ' The LEFT JOINs keep prevision rows whose CodEspCld or CodArtigo has no match, leaving
        ' DscEspCld, UndArtigo and the article description null. DscParam.DscMestreArtigos
        ' supplies the description column for the current Idioma.
        Sql = "SELECT PrevisaoFicha.UltAptPrv, PrevisaoFicha.CodTipReg, PrevisaoFicha.CodEspCld, Especialidade.DscEspCld, PrevisaoFicha.NroHorPrv, PrevisaoFicha.ValAptPrv, PrevisaoFicha.CodConta_, PrevisaoFicha.CodArtigo," &
            DscParam.DscMestreArtigos(Idioma) & ", PrevisaoFicha.QtdArtigo, MestreArtigos.UndArtigo, PrevisaoFicha.CodSrvico, PrevisaoFicha.CodForNcd, PrevisaoFicha.DscSrvico FROM ((PrevisaoFicha LEFT JOIN Especialidade ON PrevisaoFicha.CodEspCld = Especialidade.CodEspCld) LEFT JOIN MestreArtigos ON PrevisaoFicha.CodArtigo = MestreArtigos.CodArtigo) WHERE PrevisaoFicha.UltAptTrf = " & CodIntPrep & " AND PrevisaoFicha.UltAptFic = " & CodIntFicha
        Using DS As DataSet = Funções.BDSelect(Sql)
            If DS.Tables.Count Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        Dim LI As New ListViewItem With {
                            .Tag = If(Not DR.IsNull("UltAptPrv"), DR("UltAptPrv"), "")
                        }
                        ' The code is upper-cased, so "h" and "H" are treated alike. A null or any
                        ' other code means the row is skipped and counted in no total.
                        TipReg = If(Not DR.IsNull("CodTipReg"), DR("CodTipReg").ToString.ToUpper, "")
                        If TipReg = "H" Then
                            LI.Text = If(Not DR.IsNull("CodEspCld"), DR("CodEspCld"), "")
                            If LI.Text <> "" Then
                                ' The description is appended only when both the code and the
                                ' description are present, so code "E1" with description "Elec"
                                ' gives "E1 - Elec". An empty code leaves the text empty.
                                LI.Text &= If(Not DR.IsNull("DscEspCld") AndAlso DR("DscEspCld") <> "", " - " & DR("DscEspCld"), "")
                            End If
                            HH += If(Not DR.IsNull("NroHorPrv"), DR("NroHorPrv"), 0)
                            ' The columns are hours, value and CodConta_. A null in hours or value
                            ' counts as 0 both in the subitems and in the totals.
                            LI.SubItems.Add(CDbl(If(Not DR.IsNull("NroHorPrv"), DR("NroHorPrv"), 0)).ToDecimal)
                            TotMao += If(Not DR.IsNull("ValAptPrv"), DR("ValAptPrv"), 0)
                            LI.SubItems.Add(CDbl(If(Not DR.IsNull("ValAptPrv"), DR("ValAptPrv"), 0)).ToDecimal)
                            LI.SubItems.Add(If(Not DR.IsNull("CodConta_"), DR("CodConta_"), ""))
                            ListaMao.Add(LI)
                        ElseIf TipReg = "M" Then
                            LI.Text = If(Not DR.IsNull("CodArtigo"), DR("CodArtigo"), "")
                            ' Reads the description from the row with the same Idioma used for the
                            ' column added to the SELECT. The columns are code, description,
                            ' quantity, unit, value and CodConta_.
                            LI.SubItems.Add(DscParam.DscMestreArtigos(DR, Idioma, False))
                            LI.SubItems.Add(CDbl(If(Not DR.IsNull("QtdArtigo"), DR("QtdArtigo"), 0)).ToDecimal)
                            LI.SubItems.Add(If(Not DR.IsNull("UndArtigo"), DR("UndArtigo"), ""))
                            ' Only ValAptPrv goes into the total; QtdArtigo is shown but not
                            ' summed.
                            TotArt += If(Not DR.IsNull("ValAptPrv"), DR("ValAptPrv"), 0)
                            LI.SubItems.Add(CDbl(If(Not DR.IsNull("ValAptPrv"), DR("ValAptPrv"), 0)).ToDecimal)
                            LI.SubItems.Add(If(Not DR.IsNull("CodConta_"), DR("CodConta_"), ""))
                            ListaArt.Add(LI)
                        ElseIf TipReg = "O" Then
                            LI.Text = If(Not DR.IsNull("CodSrvico"), DR("CodSrvico"), "")
                            ' The columns here are service code, CodForNcd, DscSrvico, value and
                            ' CodConta_.
                            LI.SubItems.Add(If(Not DR.IsNull("CodForNcd"), DR("CodForNcd"), ""))
                            LI.SubItems.Add(If(Not DR.IsNull("DscSrvico"), DR("DscSrvico"), ""))
                            TotSrv += If(Not DR.IsNull("ValAptPrv"), DR("ValAptPrv"), 0)
                            LI.SubItems.Add(CDbl(If(Not DR.IsNull("ValAptPrv"), DR("ValAptPrv"), 0)).ToDecimal)
                            LI.SubItems.Add(If(Not DR.IsNull("CodConta_"), DR("CodConta_"), ""))
                            ListaSrv.Add(LI)
                        End If
                    Next
                    ' The three lists are filled only after every row has been read. An exception
                    ' therefore leaves them empty, while the totals and HH keep whatever was
                    ' summed before it.
                    LVMaoObra.Items.AddRange(ListaMao.ToArray)
                    LVArtigos.Items.AddRange(ListaArt.ToArray)
                    LVOutros.Items.AddRange(ListaSrv.ToArray)
                Catch ex As Exception
                    Dim Erro As New Erro() With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using
        ' Each list view gets the same finishing steps with its own comparer: select the first
        ' item, set the sorter, sort, resume drawing and resize.
        With LVMaoObra
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSMaoObra
            .Sort()
            .EndUpdate()
        End With
        Funções.RedimListView(LVMaoObra)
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
        Funções.RedimListView(LVArtigos)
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
        Funções.RedimListView(LVOutros)
        ' The totals are written even when no rows were read, in which case each shows 0 passed
        ' through ToDecimal.
        CustoMaoObra.Text = TotMao.ToDecimal
        CustoArtigos.Text = TotArt.ToDecimal
        CustoOutros.Text = TotSrv.ToDecimal
    End Sub

    ''' <summary>
    ''' Works like CarregarFMPDocs but reads LinksOts, filtered by CodIntPrep and the CodOT string
    ''' instead of CodIntFicha. It refills the same LVDocumentos and Documentos.
    ''' </summary>
    Public Sub CarregarOTDocs()
        Dim Sql As String = String.Empty
        Dim Lista As New List(Of ListViewItem)
        LVDocumentos.Items.Clear()
        LVDocumentos.ListViewItemSorter = Nothing
        LVDocumentos.BeginUpdate()
        Documentos.Clear()
        ' CodOT goes through Funções.FixString and is wrapped in single quotes because CodOrdClb
        ' is compared as text, unlike the numeric filters.
        Sql = $"SELECT UltAptDoc, CodDocMto, URLDocMto, NomDocMto FROM LinksOts WHERE UltAptTrf = {CodIntPrep} AND CodOrdClb = '{Funções.FixString(CodOT)}'"
        Using DS As DataSet = Funções.BDSelect(Sql)
            If DS.Tables.Count Then
                Try
                    For Each DR As DataRow In DS.Tables(0).Rows
                        Dim LI As New ListViewItem With {
                            .Tag = DR("UltAptDoc"),
                            .Text = If(Not DR.IsNull("CodDocMto"), DR("CodDocMto"), "")
                        }
                        LI.SubItems.Add(If(Not DR.IsNull("NomDocMto"), DR("NomDocMto"), ""))
                        Lista.Add(LI)
                        Documentos.Add(New URLDoc With {
                            .UltAptDoc = CInt(DR("UltAptDoc")),
                            .CodDocMto = If(Not DR.IsNull("CodDocMto"), DR("CodDocMto"), ""),
                            .URLDocMto = If(Not DR.IsNull("URLDocMto"), CBool(DR("URLDocMto")), False),
                            .NomDocMto = If(Not DR.IsNull("NomDocMto"), DR("NomDocMto"), "")}
                        )
                    Next
                    LVDocumentos.Items.AddRange(Lista.ToArray)
                Catch ex As Exception
                    Dim Erro As New Erro() With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            DS.Clear()
        End Using
        With LVDocumentos
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
            .ListViewItemSorter = CSDocumentos
            .Sort()
            .EndUpdate()
        End With
        Funções.RedimListView(LVDocumentos)
    End Sub

End Class
