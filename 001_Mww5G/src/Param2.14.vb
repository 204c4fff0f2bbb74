' Fills the shared list view LVParam with one of four kinds of record: the reading points of the
' current object, projects, sectors or symptoms. Each loader clears the list and detaches its
' sorter, queries through Funções.BDSelect, builds ListViewItems into a local list and adds them
' with a single AddRange. It then reattaches CSParam, sorts, sets the sort icon, writes an item
' count to StatusLabel, focuses the list and calls Funções.RedimListView. The point and project
' loaders reuse the form-level DS dataset, while sectors and symptoms use a local dataset disposed
' by Using. If any row throws, the Erro dialog shows the message and no items are added, because
' AddRange sits after the loop inside the Try.
Imports System.Windows.Forms
Imports ObsaRen
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Collections.Generic
Imports WindowsControl

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the points of object CodObjecto with their unit and min/max references, and picks a
    ''' status image by comparing each reading with two alarm thresholds.
    ''' </summary>
    Public Sub CarregarPontosLeitura()
        Dim Sql As String = String.Empty
        Dim Itens As New List(Of ListViewItem)
        Dim Texto As String = String.Empty

        LVParam.Items.Clear()
        ' The sorter stays detached while items are added so the list is not re-sorted during the
        ' fill; CSParam is reattached once loading ends.
        LVParam.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        ' DoEvents lets the emptied list and blank status repaint before the query runs.
        Application.DoEvents()

        ' The LEFT JOIN keeps points that have no ParamLeitura row, so their description and unit
        ' come back null and are handled below; CodObjecto goes through Funções.FixString before
        ' being embedded in the SQL.
        Sql = "SELECT PontosObj.CodPonto_, ParamLeitura.DscPonto_, ParamLeitura.UndPonto_, PontosObj.RefMinPto, PontosObj.RefMaxPto, PontosObj.VlrLeitur, PontosObj.RefAlm01_, PontosObj.RefAlm02_ FROM (PontosObj LEFT JOIN ParamLeitura ON PontosObj.CodPonto_ = ParamLeitura.CodPonto_) WHERE PontosObj.CodObjeto = '" & Funções.FixString(CodObjecto) & "' ORDER BY PontosObj.CodPonto_"
        DS = Funções.BDSelect(Sql)

        If DS.Tables.Count <> 0 Then
            Try
                For Each Linha As DataRow In DS.Tables(0).Rows
                    Dim Item As New ListViewItem
                    Texto = ""
                    ' Rows whose point code is null or empty are skipped entirely and never reach
                    ' the list.
                    If Not Linha.IsNull("CodPonto_") AndAlso Linha("CodPonto_") <> "" Then
                        Item.Tag = Linha("CodPonto_")
                        Texto = CStr(Linha("CodPonto_"))
                        Item.Tag = Linha("CodPonto_")
                        If Not Linha.IsNull("DscPonto_") AndAlso Linha("DscPonto_") <> "" Then
                            ' For example, point P01 with description Pressure shows as "P01 -
                            ' Pressure"; a null or empty description leaves just the code.
                            Texto = Texto & " - " & Linha("DscPonto_")
                        End If
                        Item.Text = Texto

                        If Not Linha.IsNull("UndPonto_") Then
                            Item.SubItems.Add(Linha("UndPonto_"))
                        Else
                            Item.SubItems.Add("")
                        End If

                        ' A missing limit is shown as zero; the format gives three decimals with
                        ' grouping, so 1234.5 displays as 1,234.500 under an English culture.
                        If Not Linha.IsNull("RefMinPto") Then
                            Item.SubItems.Add(CDbl(Linha("RefMinPto")).ToString("#,##0.000"))
                        Else
                            Item.SubItems.Add(CDbl(0).ToString("#,##0.000"))
                        End If

                        If Not Linha.IsNull("RefMaxPto") Then
                            Item.SubItems.Add(CDbl(Linha("RefMaxPto")).ToString("#,##0.000"))
                        Else
                            Item.SubItems.Add(CDbl(0).ToString("#,##0.000"))
                        End If

                        ' If the reading or either alarm reference is null, the point gets image 9
                        ' and no comparison is made.
                        If Not Linha.IsNull("VlrLeitur") And Not Linha.IsNull("RefAlm01_") And Not Linha.IsNull("RefAlm02_") Then
                            ' With ascending thresholds, a reading below RefAlm01_ gets 10, one
                            ' from RefAlm01_ up to but not including RefAlm02_ gets 11, and
                            ' anything higher gets 12; with 50 and 80, readings 40, 50 and 80 give
                            ' 10, 11 and 12.
                            If CDbl(Linha("RefAlm02_")) > CDbl(Linha("RefAlm01_")) Then
                                If CDbl(Linha("VlrLeitur")) < CDbl(Linha("RefAlm01_")) Then
                                    Item.ImageIndex = 10
                                ElseIf CDbl(Linha("VlrLeitur")) >= CDbl(Linha("RefAlm01_")) And CDbl(Linha("VlrLeitur")) < CDbl(Linha("RefAlm02_")) Then
                                    Item.ImageIndex = 11
                                Else
                                    Item.ImageIndex = 12
                                End If
                            ElseIf CDbl(Linha("RefAlm02_")) = CDbl(Linha("RefAlm01_")) Then
                                If CDbl(Linha("VlrLeitur")) <= CDbl(Linha("RefAlm01_")) Then
                                    Item.ImageIndex = 10
                                Else
                                    Item.ImageIndex = 12
                                End If
                            ElseIf CDbl(Linha("RefAlm02_")) < CDbl(Linha("RefAlm01_")) Then
                                If CDbl(Linha("VlrLeitur")) > CDbl(Linha("RefAlm01_")) Then
                                    Item.ImageIndex = 10
                                ElseIf CDbl(Linha("VlrLeitur")) <= CDbl(Linha("RefAlm01_")) And CDbl(Linha("VlrLeitur")) > CDbl(Linha("RefAlm02_")) Then
                                    Item.ImageIndex = 11
                                Else
                                    Item.ImageIndex = 12
                                End If
                            End If
                        Else
                            Item.ImageIndex = 9
                        End If

                        Itens.Add(Item)
                    End If
                Next
                LVParam.Items.AddRange(Itens.ToArray())
            Catch ex As Exception
                With New Erro
                    .Produto = Principal.Produto
                    .CodErro.Text = ex.Message
                    .ShowDialog()
                End With
            End Try
        End If
        ' The shared DS is emptied once its rows have been turned into items.
        DS.Clear()

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            ' The icon follows CSParam's current column and order, with its Order cast to the
            ' extension's SortOrder type.
            ListViewExtensions.SetSortIcon(LVParam, CSParam.SortColumn, CType(CSParam.Order, ListViewExtensions.SortOrder))
            If .Items.Count <> 0 Then
                StatusLabel.Text = CStr(.Items.Count) & " " & Funções.LoadString("F2396")
            Else
                StatusLabel.Text = ""
            End If
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists projects selected by the three project-type checkboxes and ProjProgramado, with
    ''' Condicao and the login filter appended, and gives each a state description, dates and a
    ''' status image.
    ''' </summary>
    Public Sub CarregarProjectos(Condicao As String)
        ' Stays a fresh OTAlarme unless the query returns rows, in which case it is replaced by
        ' Propriedades.OTAlarmes.
        Dim Alarme As New OTAlarme
        Dim Sql As String = String.Empty
        Dim Filtro As String = String.Empty
        Dim Data As Date = Date.MinValue
        Dim Estado As String = String.Empty
        Dim DscEstado As String = String.Empty
        Dim Itens As New List(Of ListViewItem)

        LVParam.Items.Clear()
        LVParam.ListViewItemSorter = Nothing
        StatusLabel.Text = ""
        Application.DoEvents()

        ' With no box checked nothing is queried and the list stays empty; the message appears
        ' only while the form is visible.
        If TipoProjectoOTCriar.Checked Or TipoProjectoOTGerir.Checked Or TipoProjectoOTAgrupar.Checked Then
            If TipoProjectoOTCriar.Checked Or TipoProjectoOTGerir.Checked Then
                ' MotorBD selects the boolean literal syntax: JET compares with True/False, SQL
                ' with 1/0.
                If Propriedades.MotorBD = "JET" Then
                    Filtro = "WHERE ((TiposProj.FlgSistem = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Filtro = "WHERE ((TiposProj.FlgSistem = 1 "
                End If
                If ProjProgramado Then
                    Filtro &= "AND Projectos.StaPrjeto = 'PR' "
                End If
                ' The FlgOrdClb condition is added only when exactly one of Criar and Gerir is
                ' checked: Criar requires it true, Gerir requires it null or false; with both
                ' checked any systematic type passes.
                If TipoProjectoOTCriar.Checked <> TipoProjectoOTGerir.Checked Then
                    If TipoProjectoOTCriar.Checked Then
                        If Propriedades.MotorBD = "JET" Then
                            Filtro &= "AND TiposProj.FlgOrdClb = True "
                        ElseIf Propriedades.MotorBD = "SQL" Then
                            Filtro &= "AND TiposProj.FlgOrdClb = 1 "
                        End If
                    ElseIf Propriedades.MotorBD = "JET" Then
                        Filtro &= "AND (TiposProj.FlgOrdClb IS NULL OR TiposProj.FlgOrdClb = False) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Filtro &= "AND (TiposProj.FlgOrdClb IS NULL OR TiposProj.FlgOrdClb = 0) "
                    End If
                End If
                ' Closes the systematic group, for example "WHERE ((TiposProj.FlgSistem = 1 AND
                ' TiposProj.FlgOrdClb = 1)".
                Filtro = Filtro.Trim() & ") "
            End If

            ' Agrupar adds non-systematic types, joined with OR when a systematic group already
            ' exists or opening the WHERE otherwise; when ProjProgramado is set, HI projects are
            ' excluded from this group.
            If TipoProjectoOTAgrupar.Checked Then
                If ProjProgramado Then
                    If Propriedades.MotorBD = "JET" Then
                        Filtro = Filtro & If(Filtro <> "", "OR ", "WHERE (") & "((TiposProj.FlgSistem IS NULL OR TiposProj.FlgSistem = False) AND Projectos.StaPrjeto <> 'HI') "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Filtro = Filtro & If(Filtro <> "", "OR ", "WHERE (") & "((TiposProj.FlgSistem IS NULL OR TiposProj.FlgSistem = 0) AND Projectos.StaPrjeto <> 'HI') "
                    End If
                ElseIf Propriedades.MotorBD = "JET" Then
                    Filtro = Filtro & If(Filtro <> "", "OR ", "WHERE (") & "(TiposProj.FlgSistem IS NULL OR TiposProj.FlgSistem = False) "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Filtro = Filtro & If(Filtro <> "", "OR ", "WHERE (") & "(TiposProj.FlgSistem IS NULL OR TiposProj.FlgSistem = 0) "
                End If
            End If
            ' Closes the outer group; on SQL with Criar and Agrupar checked and ProjProgramado
            ' off, Filtro ends as "WHERE ((TiposProj.FlgSistem = 1 AND TiposProj.FlgOrdClb = 1) OR
            ' (TiposProj.FlgSistem IS NULL OR TiposProj.FlgSistem = 0)) ".
            Filtro = Filtro.Trim() & ") "

            ' Condicao is appended verbatim after the trailing space, so it must bring its own
            ' connector; "AND x" yields ")) AND x".
            If Filtro = "" And Condicao <> "" Then
                Filtro = "WHERE" & Condicao.Substring(3)
            ElseIf Filtro <> "" And Condicao <> "" Then
                Filtro &= Condicao
            End If

            ' DISTINCT collapses the duplicate rows that the join to Calibra can produce for one
            ' project, since no Calibra column is selected; the login filter is appended after
            ' Filtro and Condicao.
            Sql = "SELECT DISTINCT Projectos.UltPrjeto, Projectos.CodPrjeto, Projectos.DscPrjeto, TiposProj.FlgSistem, TiposProj.FlgOrdClb, Projectos.StaPrjeto, Projectos.DatProPrj, Projectos.DatUltPrj, Projectos.NroPrdPrj,Projectos.PrdPrjeto, Projectos.DatEmiPrj, Projectos.DatIniPrj, Projectos.DatFimPrj FROM ((Projectos LEFT JOIN TiposProj ON Projectos.CodTipPrj = TiposProj.CodTipPrj) LEFT JOIN Calibra ON Projectos.UltPrjeto = Calibra.UltPrjeto) " & Filtro & FiltroLogin.FiltroLoginProjectos(False)
            DS = Funções.BDSelect(Sql)

            If DS.Tables.Count <> 0 Then
                Try
                    If DS.Tables(0).Rows.Count <> 0 Then
                        Alarme = Propriedades.OTAlarmes
                    End If

                    For Each Linha As DataRow In DS.Tables(0).Rows
                        ' Rows with a null UltPrjeto or a null or empty code are skipped; the Tag
                        ' carries UltPrjeto, not the code.
                        If Not Linha.IsNull("UltPrjeto") AndAlso Not Linha.IsNull("CodPrjeto") AndAlso Linha("CodPrjeto") <> "" Then
                            Dim Item As New ListViewItem With {.Tag = Linha("UltPrjeto"), .Text = CStr(Linha("CodPrjeto"))}
                            Item.SubItems.Add(If(Not Linha.IsNull("DscPrjeto"), Linha("DscPrjeto"), ""))

                            ' The type column shows F3998 for systematic types with FlgOrdClb,
                            ' F3999 for systematic types without it, and F4000 for non-systematic
                            ' or null types.
                            If Not Linha.IsNull("FlgSistem") AndAlso CBool(Linha("FlgSistem")) Then
                                If Not Linha.IsNull("FlgOrdClb") AndAlso CBool(Linha("FlgOrdClb")) Then
                                    Item.SubItems.Add(Funções.LoadString("F3998"))
                                Else
                                    Item.SubItems.Add(Funções.LoadString("F3999"))
                                End If
                            Else
                                Item.SubItems.Add(Funções.LoadString("F4000"))
                            End If

                            Estado = ""
                            DscEstado = ""
                            If Not Linha.IsNull("StaPrjeto") Then
                                ' Any other or null status leaves Estado empty and the description
                                ' blank, which the Case "" branch below handles.
                                Select Case Linha("StaPrjeto")
                                    Case "PR"
                                        Estado = "PR"
                                        DscEstado = Funções.LoadString("F3707")
                                    Case "EM"
                                        Estado = "EM"
                                        DscEstado = Funções.LoadString("F0418")
                                    Case "HI"
                                        Estado = "HI"
                                        DscEstado = Funções.LoadString("F3720")
                                    Case "TM"
                                        Estado = "TM"
                                        DscEstado = Funções.LoadString("F3708")
                                    Case "NR"
                                        Estado = "NR"
                                        DscEstado = Funções.LoadString("F3709")
                                End Select
                            End If
                            Item.SubItems.Add(DscEstado)

                            ' The displayed date is the emission date, falling back to the
                            ' programmed date when emission is null.
                            Data = CDate(If(Not Linha.IsNull("DatEmiPrj"), Linha("DatEmiPrj"), Date.MinValue))
                            If Data = Date.MinValue Then
                                Data = CDate(If(Not Linha.IsNull("DatProPrj"), Linha("DatProPrj"), Date.MinValue))
                            End If
                            Item.SubItems.Add(If(Data <> Date.MinValue, Data.ToString(Propriedades.DateFormat), ""))

                            ' Only programmed projects that have a date get an alarm colour: green
                            ' 10, yellow 11, orange 36, red 12; another colour leaves the image
                            ' unset, and everything else starts at 9.
                            If Estado = "PR" And Data <> Date.MinValue Then
                                ' The periodicity uses PrdPrjeto as the unit and NroPrdPrj as the
                                ' count, defaulting both to zero, and disables the register-based
                                ' periodicity and FMD by setting them to zero.
                                Dim Periodicidade As New OTPeriodicidade With {
                                    .DataProgramada = Data,
                                    .DataUltima = CDate(If(Not Linha.IsNull("DatUltPrj"), Linha("DatUltPrj"), Date.MinValue)),
                                    .Sistematica = Not Linha.IsNull("FlgSistem") AndAlso CBool(Linha("FlgSistem")),
                                    .UnidadeCalendario = CInt(If(Not Linha.IsNull("PrdPrjeto"), Linha("PrdPrjeto"), 0)),
                                    .PeriodicidadeCalendario = CInt(If(Not Linha.IsNull("NroPrdPrj"), Linha("NroPrdPrj"), 0)),
                                    .PeriodicidadeRegistos = 0,
                                    .FMD = 0
                                }
                                Dim Cor As Color = Trabalhos.VerificarOTAlarme(Alarme, Periodicidade)
                                If Cor = Color.Green Then
                                    Item.ImageIndex = 10
                                ElseIf Cor = Color.Yellow Then
                                    Item.ImageIndex = 11
                                ElseIf Cor = Color.Orange Then
                                    Item.ImageIndex = 36
                                ElseIf Cor = Color.Red Then
                                    Item.ImageIndex = 12
                                End If
                            Else
                                Item.ImageIndex = 9
                            End If

                            Data = Date.MinValue
                            ' The start date is shown only for states other than PR and NR.
                            If Estado <> "PR" And Estado <> "NR" Then
                                Data = CDate(If(Not Linha.IsNull("DatIniPrj"), Linha("DatIniPrj"), Date.MinValue))
                            End If
                            Item.SubItems.Add(If(Data <> Date.MinValue, Data.ToString(Propriedades.DateFormat), ""))

                            Data = Date.MinValue
                            ' The end date is shown only for finished (TM) or historic (HI)
                            ' projects.
                            If Estado = "TM" Or Estado = "HI" Then
                                Data = CDate(If(Not Linha.IsNull("DatFimPrj"), Linha("DatFimPrj"), Date.MinValue))
                            End If
                            Item.SubItems.Add(If(Data <> Date.MinValue, Data.ToString(Propriedades.DateFormat), ""))

                            ' Overrides the image set above for every state except PR, so a PR
                            ' project keeps its alarm image or 9; HI rows are also greyed.
                            Select Case Estado
                                Case "EM"
                                    Item.ForeColor = SystemColors.WindowText
                                    Item.ImageIndex = 14
                                Case "TM"
                                    Item.ForeColor = SystemColors.WindowText
                                    Item.ImageIndex = 16
                                Case "HI"
                                    Item.ForeColor = Color.Gray
                                    Item.ImageIndex = 16
                                Case "NR"
                                    Item.ForeColor = SystemColors.WindowText
                                    Item.ImageIndex = 13
                                Case ""
                                    Item.ForeColor = SystemColors.WindowText
                                    Item.ImageIndex = -1
                            End Select

                            Itens.Add(Item)
                        End If
                    Next
                    LVParam.Items.AddRange(Itens.ToArray())
                Catch ex As Exception
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            ' Empties the shared DS after the project items are built.
            DS.Clear()
        ElseIf Me.Visible Then
            MsgBox(Funções.LoadString("F3698"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
        End If

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            ListViewExtensions.SetSortIcon(LVParam, CSParam.SortColumn, CType(CSParam.Order, ListViewExtensions.SortOrder))
            ' With no items the status text is cleared rather than showing a zero count.
            StatusLabel.Text = If(.Items.Count <> 0, CStr(.Items.Count) & " " & Funções.LoadString("F3705"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists sector codes only, one column each; a null code gives an empty item.
    ''' </summary>
    Public Sub CarregarSectores()
        Dim Itens As New List(Of ListViewItem)

        LVParam.Items.Clear()
        LVParam.ListViewItemSorter = Nothing

        ' The local dataset is disposed when the Using block ends, leaving the shared DS
        ' untouched.
        Using DSSectores As DataSet = Funções.BDSelect("SELECT CodSector FROM Sectores ORDER BY CodSector")
            If DSSectores.Tables.Count <> 0 Then
                Try
                    For Each Linha As DataRow In DSSectores.Tables(0).Rows
                        Itens.Add(New ListViewItem With {.Text = CStr(If(Not Linha.IsNull("CodSector"), Linha("CodSector"), ""))})
                    Next
                    LVParam.Items.AddRange(Itens.ToArray())
                Catch ex As Exception
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DSSectores.Clear()
        End Using

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            ListViewExtensions.SetSortIcon(LVParam, CSParam.SortColumn, CType(CSParam.Order, ListViewExtensions.SortOrder))
            StatusLabel.Text = If(.Items.Count <> 0, CStr(.Items.Count) & " " & Funções.LoadString("F0243"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub

    ''' <summary>
    ''' Lists symptom codes with their description in the language held in Idioma.
    ''' </summary>
    Public Sub CarregarSintomas(Condicao As String)
        Dim Sql As String = String.Empty
        Dim Itens As New List(Of ListViewItem)

        LVParam.Items.Clear()
        LVParam.ListViewItemSorter = Nothing
        ' BeginUpdate suppresses repaints while items are added; it is paired with EndUpdate after
        ' sorting, which also runs when a row error is caught.
        LVParam.BeginUpdate()
        StatusLabel.Text = ""
        Application.DoEvents()

        ' DscParam.DscSintoma(Idioma) supplies the description column expression, and Condicao
        ' follows FROM Sintomas directly, so it must carry its own WHERE or ORDER BY.
        Sql = "SELECT CodSintom, " & DscParam.DscSintoma(Idioma) & " FROM Sintomas " & Condicao

        Using DSSintomas As DataSet = Funções.BDSelect(Sql)
            If DSSintomas.Tables.Count <> 0 Then
                Try
                    For Each Linha As DataRow In DSSintomas.Tables(0).Rows
                        ' A null CodSintom makes CStr throw; the Catch then shows the error and no
                        ' symptoms are listed.
                        Dim Item As New ListViewItem With {.Text = CStr(Linha("CodSintom"))}
                        ' The row-based overload reads the description back for the same Idioma
                        ' used when building the query.
                        Item.SubItems.Add(DscParam.DscSintoma(Linha, Idioma, False))
                        Itens.Add(Item)
                    Next
                    LVParam.Items.AddRange(Itens.ToArray())
                Catch ex As Exception
                    With New Erro
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                        .ShowDialog()
                    End With
                End Try
            End If
            DSSintomas.Clear()
        End Using

        With LVParam
            .ListViewItemSorter = CSParam
            .Sort()
            ListViewExtensions.SetSortIcon(LVParam, CSParam.SortColumn, CType(CSParam.Order, ListViewExtensions.SortOrder))
            .EndUpdate()
            ' The status shows the count followed by string F1630, or stays empty when nothing was
            ' loaded.
            StatusLabel.Text = If(.Items.Count <> 0, CStr(.Items.Count) & " " & Funções.LoadString("F1630"), "")
            .Select()
            .Focus()
        End With
        Funções.RedimListView(LVParam)
    End Sub
End Class
