' Fills the LVOT list view with one row per work order and rebuilds the two work-type filter
' menus. CarregarOT runs a joined query narrowed by a caller-supplied condition and formats each
' row's columns, state text and icon; the icon comes from alarm colours for one status and from
' deadlines or status for the others. Rows are collected in a list and added in a single batch.
' Sorting by CSOT is switched off while the list fills and applied once at the end.
' CarregarTiposTrabalho rebuilds two parallel menus from the TipTrabalho table, restores each
' entry's checked state from LTipoTrabalhos, and then replaces that shared list with the rebuilt
' one.
Imports ObsaRen

Partial Public Class OT
    Inherits System.Windows.Forms.Form

    Public Sub CarregarOT(Condicao As String)

        ' Stays a default OTAlarme unless the query returns rows, in which case it is replaced by
        ' the configured alarms before any row is classified.
        Dim OTAlarmes As OTAlarme = New OTAlarme
        Dim SQLComando As String = String.Empty
        Dim DataLimite As Date = Date.MinValue
        Dim StaOrClb As String = String.Empty
        Dim TextoEstado As String = String.Empty
        Dim LItems As List(Of ListViewItem) = New List(Of ListViewItem)

        Cursor = Cursors.WaitCursor

        LVOT.Items.Clear()
        ' The sorter is detached so that adding items does not trigger sorting; CSOT is reattached
        ' and applied once after the list is filled.
        LVOT.ListViewItemSorter = Nothing

        LVOT.BeginUpdate()

        StatusLabel.Text = ""

        ' Lets the cleared list, empty status label and wait cursor repaint before the query
        ' blocks the UI thread.
        Application.DoEvents()

        ' Forneced is joined twice, once for the client and once as Forneced_1 for the supplier. A
        ' row is kept only if each of these codes is empty or points to a record of the matching
        ' entity type, C for the client and F for the supplier. Condicao is appended verbatim
        ' after the last AND group, so it must be empty or start with its own connective or
        ' clause, such as AND … or ORDER BY.
        SQLComando = "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.FlgTipEnt, Calibra.CodObjeto, Objectos.DscObjeto, " &
                     "Calibra.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Calibra.CodCliNte, " &
                     "Forneced.NomFtsFcd As NomeCliente, Calibra.FlgIntExt, Calibra.CodEspCld, Especialidade.DscEspCld, Calibra.CodForNcd, " &
                     "Forneced_1.NomFtsFcd As NomeFornecedor, Calibra.CodFunCnr, Funcionario.NomFunCnr, Calibra.StaOrdClb, WebOt.StaOrClEx, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, Calibra.DatUltClb, Calibra.PrdOrdClb, " &
                     "Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia, Calibra.DatProClb, Calibra.DatIniClb, Calibra.DatFimClb, Calibra.DatLimExe, " &
                     "Calibra.CodTipTrb " &
                     "FROM ((((((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " &
                     "LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) " &
                     "LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) " &
                     "LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) " &
                     "LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) " &
                     "LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) " &
                     "LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                     "LEFT JOIN WebOt ON Calibra.CodOrdClb = WebOt.CodOrdClb) " &
                     "WHERE (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
                     "AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) " & Condicao

        Using Controlo As DataSet = Funções.BDSelect(SQLComando)

            If Controlo.Tables.Count <> 0 Then

                Try

                    If Controlo.Tables(0).Rows.Count <> 0 Then
                        OTAlarmes = Propriedades.OTAlarmes
                    End If

                    For Each Registo As DataRow In Controlo.Tables(0).Rows

                        Dim Item As New ListViewItem With {
                            .Text = If((Not Registo.IsNull("CodObjeto")), Registo("CodObjeto"), "")
                        }

                        ' Null codes and descriptions become empty strings so every row has the
                        ' same number of subitems and the columns line up.
                        Item.SubItems.Add((If((Not Registo.IsNull("CodOrdClb")), Registo("CodOrdClb"), "")))
                        Item.SubItems.Add((If((Not Registo.IsNull("DscOrdClb")), Registo("DscOrdClb"), "")))

                        TextoEstado = ""

                        If (Not Registo.IsNull("FlgTipEnt")) AndAlso Registo("FlgTipEnt").ToString().ToUpper() = "I" Then

                            If (Not Registo.IsNull("CodCenCst")) AndAlso Registo("CodCenCst") <> "" Then
                                TextoEstado = Registo("CodCenCst") & DscParam.DscCentroCusto(Registo, Idioma, True)
                            End If

                        ElseIf (Not Registo.IsNull("FlgTipEnt")) AndAlso Registo("FlgTipEnt").ToString().ToUpper() = "E" Then

                            If (Not Registo.IsNull("CodCliNte")) AndAlso Registo("CodCliNte") <> "" Then
                                TextoEstado = Registo("CodCliNte") & (If((Not Registo.IsNull("NomeCliente")) AndAlso Registo("NomeCliente") <> "", " - " & Registo("NomeCliente"), ""))
                            End If
                        End If

                        Item.SubItems.Add(TextoEstado)
                        TextoEstado = ""

                        ' Executor column: a true FlgIntExt gives specialty code and description,
                        ' a false one gives supplier code and name. The employee is then appended
                        ' after " / " only when something precedes it, e.g. "S1 - Desc / F7 -
                        ' Name", or just "F7 - Name".
                        If (Not Registo.IsNull("FlgIntExt")) AndAlso CBool(Registo("FlgIntExt")) Then

                            If (Not Registo.IsNull("CodEspCld")) AndAlso Registo("CodEspCld") <> "" Then
                                TextoEstado = Registo("CodEspCld") & (If((Not Registo.IsNull("DscEspCld")) AndAlso Registo("DscEspCld") <> "", " - " & Registo("DscEspCld"), ""))
                            End If

                        ElseIf (Not Registo.IsNull("FlgIntExt")) AndAlso CBool(Not Registo("FlgIntExt")) Then

                            If (Not Registo.IsNull("CodForNcd")) AndAlso Registo("CodForNcd") <> "" Then
                                TextoEstado = Registo("CodForNcd") & (If((Not Registo.IsNull("NomeFornecedor")) AndAlso Registo("NomeFornecedor") <> "", " - " & Registo("NomeFornecedor"), ""))
                            End If
                        End If

                        If (Not Registo.IsNull("CodFunCnr")) AndAlso Registo("CodFunCnr") <> "" Then
                            TextoEstado = TextoEstado & (If(TextoEstado <> "", " / ", "") & Registo("CodFunCnr"))
                            TextoEstado = TextoEstado & (If((Not Registo.IsNull("NomFunCnr")) AndAlso Registo("NomFunCnr") <> "", " - " & Registo("NomFunCnr"), ""))
                        End If

                        Item.SubItems.Add(TextoEstado)

                        ' The upper-cased status drives the state text, the icon, the colour and
                        ' which date columns are filled; a null status becomes "" and matches only
                        ' the last branch below.
                        StaOrClb = If((Not Registo.IsNull("StaOrdClb")), Registo("StaOrdClb").ToString().ToUpper(), "")

                        TextoEstado = ""

                        Select Case StaOrClb

                            Case "PR"
                                TextoEstado = Funções.LoadString("F0417")

                            Case "EM"
                                ' With either option enabled, the state text for EM comes from the
                                ' sub-status StaOrClEx: empty gives F0418, R gives F4019, A gives
                                ' F4020, and any other value leaves the text blank. With both
                                ' options disabled, EM always gives F0418.
                                If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then
                                    If Registo.IsNull("StaOrClEx") OrElse Registo("StaOrClEx") = "" Then
                                        TextoEstado = Funções.LoadString("F0418")
                                    ElseIf (Not Registo.IsNull("StaOrClEx")) AndAlso Registo("StaOrClEx") = "R" Then
                                        TextoEstado = Funções.LoadString("F4019")
                                    ElseIf (Not Registo.IsNull("StaOrClEx")) AndAlso Registo("StaOrClEx") = "A" Then
                                        TextoEstado = Funções.LoadString("F4020")
                                    End If
                                Else
                                    TextoEstado = Funções.LoadString("F0418")
                                End If

                            Case "HI"
                                TextoEstado = Funções.LoadString("F2943")

                            Case "TM"
                                TextoEstado = Funções.LoadString("F0419")

                            Case "NR"
                                TextoEstado = Funções.LoadString("F2349")

                        End Select

                        ' The normalised status code is kept on the item so other code can read it
                        ' without parsing the localised text.
                        Item.Tag = StaOrClb
                        Item.SubItems.Add(TextoEstado)

                        ' DatProClb fills the planned-date column for every status and is reused
                        ' below as the scheduled date in the alarm check.
                        DataLimite = If((Not Registo.IsNull("DatProClb")), Registo("DatProClb"), Date.MinValue)
                        Item.SubItems.Add(If(DataLimite <> Date.MinValue, DataLimite.ToString(Propriedades.DateFormat), ""))

                        ' Only PR orders get an alarm icon. Their periodicity is rebuilt from the
                        ' row, with nulls taken as MinValue or 0, and the returned colour maps to
                        ' image 0, 1, 8 or 2. Any other colour leaves the icon unset, and no later
                        ' branch overrides it for PR.
                        If StaOrClb = "PR" Then
                            Dim OTPeriodicidade = New OTPeriodicidade() With {
                            .DataProgramada = DataLimite,
                            .DataUltima = If((Not Registo.IsNull("DatUltClb")), Registo("DatUltClb"), Date.MinValue),
                            .Sistematica = ((Not Registo.IsNull("FlgPlando")) AndAlso CBool(Registo("FlgPlando"))) AndAlso ((Not Registo.IsNull("FlgSistem")) AndAlso CBool(Registo("FlgSistem"))),
                            .UnidadeCalendario = If((Not Registo.IsNull("PrdOrdClb")), Registo("PrdOrdClb"), 0),
                            .PeriodicidadeCalendario = If((Not Registo.IsNull("NroPrdClb")), Registo("NroPrdClb"), 0),
                            .PeriodicidadeRegistos = If((Not Registo.IsNull("NroPrdReg")), Registo("NroPrdReg"), 0),
                            .FMD = If((Not Registo.IsNull("ObjFunDia")), Registo("ObjFunDia"), 0)}

                            Select Case Trabalhos.VerificarOTAlarme(OTAlarmes, OTPeriodicidade)

                                Case Color.Green : Item.ImageIndex = 0

                                Case Color.Yellow : Item.ImageIndex = 1

                                Case Color.Orange : Item.ImageIndex = 8

                                Case Color.Red : Item.ImageIndex = 2

                            End Select
                        End If

                        ' Reset before each optional date so a value from the previous column
                        ' cannot leak into the next one.
                        DataLimite = Date.MinValue

                        ' The start-date column stays blank for PR and NR orders; the end-date
                        ' column below is filled only for TM and HI.
                        If (StaOrClb <> "PR") And (StaOrClb <> "NR") Then
                            DataLimite = If((Not Registo.IsNull("DatIniClb")), Registo("DatIniClb"), Date.MinValue)
                        End If

                        Item.SubItems.Add(If(DataLimite <> Date.MinValue, DataLimite.ToString(Propriedades.DateFormat), ""))

                        DataLimite = Date.MinValue

                        If (StaOrClb = "TM") Or (StaOrClb = "HI") Then
                            DataLimite = If((Not Registo.IsNull("DatFimClb")), Registo("DatFimClb"), Date.MinValue)
                        End If

                        Item.SubItems.Add(If(DataLimite <> Date.MinValue, DataLimite.ToString(Propriedades.DateFormat), ""))

                        Select Case StaOrClb

                            Case "EM"

                                Item.ForeColor = SystemColors.WindowText

                                ' For EM without a sub-status, and always when both options are
                                ' off, the deadline picks the icon. Image 5 is used when DatLimExe
                                ' is set and not later than now, e.g. yesterday, and image 3
                                ' otherwise, including a null deadline. Sub-status R gives image 9
                                ' and A gives image 10.
                                If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then
                                    If Registo.IsNull("StaOrClEx") OrElse Registo("StaOrClEx") = "" Then
                                        DataLimite = If((Not Registo.IsNull("DatLimExe")), Registo("DatLimExe"), Date.MinValue)
                                        Item.ImageIndex = If(DataLimite <> Date.MinValue And DataLimite <= Now, 5, 3)
                                    ElseIf (Not Registo.IsNull("StaOrClEx")) AndAlso Registo("StaOrClEx") = "R" Then
                                        Item.ImageIndex = 9
                                    ElseIf (Not Registo.IsNull("StaOrClEx")) AndAlso Registo("StaOrClEx") = "A" Then
                                        Item.ImageIndex = 10
                                    End If
                                Else
                                    DataLimite = If((Not Registo.IsNull("DatLimExe")), Registo("DatLimExe"), Date.MinValue)
                                    Item.ImageIndex = If(DataLimite <> Date.MinValue And DataLimite <= Now, 5, 3)

                                End If

                            Case "TM"

                                Item.ForeColor = SystemColors.WindowText
                                Item.ImageIndex = 4

                            Case "HI"

                                ' HI rows are the only ones greyed out.
                                Item.ForeColor = Color.Gray
                                Item.ImageIndex = 7

                            Case "NR"

                                Item.ForeColor = SystemColors.WindowText
                                Item.ImageIndex = 6

                            Case ""

                                Item.ForeColor = SystemColors.WindowText
                                ' An index of -1 shows no image for rows without a status; unknown
                                ' codes match no case and keep the item defaults.
                                Item.ImageIndex = -1

                        End Select

                        LItems.Add(Item)

                    Next Registo

                    ' One AddRange call inserts all rows together instead of repainting per item.
                    LVOT.Items.AddRange(LItems.ToArray())

                Catch ex As Exception
                    Dim Erro As Erro = New Erro() With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()

                End Try

            End If

            Controlo.Clear()

        End Using

        With LVOT

            ' Reattaching CSOT and sorting once orders the full list; EndUpdate then repaints it.
            .ListViewItemSorter = CSOT
            .Sort()

            .EndUpdate()

            ' The first row is selected and focused so keyboard navigation starts at the top.
            If .Items.Count <> 0 Then
                .Items(0).Selected = True
                .Items(0).Focused = True
            End If

            ' The status bar shows the row count followed by the F0432 text, or nothing when the
            ' list is empty.
            StatusLabel.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F0432"), "")

            .Select()
            .Focus()

        End With

        Funções.RedimListView(LVOT)

        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Rebuilds the two work-type menus from TipTrabalho and keeps the user's previous checked
    ''' state. Each work type gets two separate items, because a ToolStripItem can belong to only
    ''' one owner. Entries default to checked and are unchecked when LTipoTrabalhos holds an
    ''' inactive entry with the same code.
    ''' </summary>
    Public Sub CarregarTiposTrabalho()

        Dim ListaTrabalhos As List(Of TTrabalho) = New List(Of TTrabalho)
        Dim Trabalho As TTrabalho
        Dim Menu As ToolStripMenuItem
        Dim MenuClone As ToolStripMenuItem

        TiposTrabalho.DropDownItems.Clear()
        TiposTrabalhoMenuItem.DropDownItems.Clear()

        ' Ordering by code fixes the menu order.
        Using Controlo As DataSet = Funções.BDSelect("SELECT CodTipTrb, " & DscParam.DscTipTrabalho(Idioma) & " FROM TipTrabalho ORDER BY CodTipTrb")

            If Controlo.Tables.Count <> 0 Then

                Try

                    ' Both menus are disabled when the table is empty; if no table comes back at
                    ' all, their enabled state is left unchanged.
                    TiposTrabalho.Enabled = (Controlo.Tables(0).Rows.Count <> 0)
                    TiposTrabalhoMenuItem.Enabled = (Controlo.Tables(0).Rows.Count <> 0)

                    For Each Registo As DataRow In Controlo.Tables(0).Rows
                        ' Rows with a null or empty code are skipped, so they never appear in the
                        ' menus or in the saved list.
                        If (Not Registo.IsNull("CodTipTrb")) AndAlso Registo("CodTipTrb") <> "" Then

                            Trabalho = New TTrabalho() With {.CodTipoTrabalho = Registo("CodTipTrb"), .Activo = True}

                            Menu = New ToolStripMenuItem With {
                                .Tag = Registo("CodTipTrb"),
                                .Text = Registo("CodTipTrb") & DscParam.DscTipTrabalho(Registo, Idioma, True),
                                .Checked = True,
                                .ImageScaling = ToolStripItemImageScaling.None
                            }

                            MenuClone = New ToolStripMenuItem With {
                                .Tag = Registo("CodTipTrb"),
                                .Text = Registo("CodTipTrb") & DscParam.DscTipTrabalho(Registo, Idioma, True),
                                .Checked = True
                            }

                            ' Carries over the active flag of an existing entry with the same
                            ' code; if the list holds that code more than once, the last match
                            ' wins.
                            For Each Item As TTrabalho In LTipoTrabalhos

                                If Item.CodTipoTrabalho = Trabalho.CodTipoTrabalho Then
                                    Trabalho.Activo = Item.Activo
                                    Menu.Checked = Item.Activo
                                    MenuClone.Checked = Item.Activo
                                End If

                            Next

                            ' Both copies share TiposTrabalhoClick, so either menu can toggle a
                            ' work type.
                            AddHandler Menu.Click, AddressOf TiposTrabalhoClick
                            AddHandler MenuClone.Click, AddressOf TiposTrabalhoClick

                            ListaTrabalhos.Add(Trabalho)
                            TiposTrabalho.DropDownItems.Add(Menu)
                            TiposTrabalhoMenuItem.DropDownItems.Add(MenuClone)

                        End If
                    Next Registo

                Catch ex As Exception

                End Try

            End If

            Controlo.Clear()

        End Using

        ' The saved list is replaced rather than merged: codes no longer in the table drop out and
        ' new codes start active. The list is emptied if the query returned no table.
        LTipoTrabalhos.Clear()
        LTipoTrabalhos.AddRange(ListaTrabalhos)

    End Sub

End Class
