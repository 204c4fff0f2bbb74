' Handles the return and deletion actions and the print setup for the warehouse movement list
' LVMovimentos on this form. Return actions open a RegDevolverArtigo dialog whose Tag string picks
' the mode and whose Armazem property gets the warehouse code from Armazem.Tag. Each delete
' routine first checks whether the selected record or its movement lines have FlgCnsLid set,
' refuses with a warning when they do, otherwise asks for confirmation, deletes rows and then
' reselects a neighbouring list item. FiltroLoginEntidade returns a SQL filter and also rebuilds
' the shared CondImprimir field, a report-formula version of the same filter. The print routines
' read CondImprimir, so they use whatever the last FiltroLoginEntidade call left there.
Imports ObsaRen.Functions
Imports ObsaRen.Enumerations
Imports GalteTra
Partial Public Class MovArmazem
    Inherits System.Windows.Forms.Form

#Region "BdsTeclas"

#End Region

#Region "Funções Reg DevolverArtigo"

    ''' <summary>
    ''' Opens the return dialog modally in entry-return mode, with the Tag string selecting the mode
    ''' and Armazem carrying the current warehouse code. When ShowDialog returns, focus goes back to
    ''' the movement list so keyboard navigation continues there.
    ''' </summary>
    Public Sub DevaloverEntradaArtigo()
        Dim RegDevArt As New RegDevolverArtigo With {
            .Tag = "DevolverEntradaArtigo",
            .Armazem = CStr(Armazem.Tag)
        }
        RegDevArt.ShowDialog()
        LVMovimentos.Select()
        LVMovimentos.Focus()
    End Sub

    ''' <summary>
    ''' Same flow as DevaloverEntradaArtigo, but the dialog opens with the Tag
    ''' DevolverSaidaAbastecimento.
    ''' </summary>
    Public Sub DevolverSaidaAbastecimento()
        Dim RegDevArt As New RegDevolverArtigo With {
            .Tag = "DevolverSaidaAbastecimento",
            .Armazem = CStr(Armazem.Tag)
        }
        RegDevArt.ShowDialog()
        LVMovimentos.Select()
        LVMovimentos.Focus()
    End Sub

    ''' <summary>
    ''' Same flow as DevaloverEntradaArtigo, but the dialog opens with the Tag DevolverSaidaArtigo.
    ''' </summary>
    Public Sub DevolverSaidaArtigo()
        Dim RegDevArt As New RegDevolverArtigo With {
            .Tag = "DevolverSaidaArtigo",
            .Armazem = CStr(Armazem.Tag)
        }
        RegDevArt.ShowDialog()
        LVMovimentos.Select()
        LVMovimentos.Focus()
    End Sub

#End Region

#Region "Funções Apagar"

    ''' <summary>
    ''' Deletes the selected entry document, its movement lines with CodMovMto 'E' and its
    ''' EntradasEnc rows, all matched by UltEntrda. The key is read from SelectedItems(0).Tag, so an
    ''' item must be selected before this is called.
    ''' </summary>
    Public Sub ExcluirEntrada()
        Dim Condicao As String = String.Empty
        Dim LVItens As Integer = 0
        Dim Consolidado As Boolean = False
        With LVMovimentos
            ' The boolean literal depends on the engine: JET compares with True and SQL with 1.
            ' For any other MotorBD value, no flag test is appended to the query.
            If Propriedades.MotorBD = "JET" Then
                Condicao = "AND FlgCnsLid = True"
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao = "AND FlgCnsLid = 1"
            End If

            ' Condicao is reused, with the flag fragment placed after the query text. For example,
            ' Tag 42 on SQL gives SELECT FlgCnsLid FROM Entradas WHERE UltEntrda = 42 AND
            ' FlgCnsLid = 1.
            Condicao = "SELECT FlgCnsLid FROM Entradas WHERE UltEntrda = " & .SelectedItems(0).Tag & " " & Condicao

            Using BdsRegistos As DataSet = Funções.BDSelect(Condicao)
                ' Any returned row means the header is consolidated. The user is warned and
                ' Consolidado blocks the rest of the method.
                If BdsRegistos.Tables.Count <> 0 Then
                    If BdsRegistos.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F1993"), vbExclamation, Funções.LoadString("F0020"))
                        Consolidado = True
                    End If
                End If
                BdsRegistos.Clear()
            End Using

            ' The movement lines are checked only when the header is not consolidated. A single
            ' consolidated 'E' line for the same entry also blocks the deletion.
            If Consolidado = False Then
                ' The fragment is rebuilt here because Condicao now holds the whole first query,
                ' not the fragment.
                If Propriedades.MotorBD = "JET" Then
                    Condicao = "AND FlgCnsLid = True"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = "AND FlgCnsLid = 1"
                End If

                Condicao = "SELECT FlgCnsLid FROM Movimentos WHERE CodMovMto = 'E' AND UltEntrda = " & .SelectedItems(0).Tag & " " & Condicao

                Using BdsRegistos As DataSet = Funções.BDSelect(Condicao)
                    If BdsRegistos.Tables.Count <> 0 Then
                        If BdsRegistos.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F1993"), vbExclamation, Funções.LoadString("F0020"))
                            Consolidado = True
                        End If
                    End If
                    BdsRegistos.Clear()
                End Using
            End If

            If Not Consolidado Then
                ' The prompt shows the item text and its fourth column. vbDefaultButton2 makes No
                ' the default, so pressing Enter does not delete.
                If MsgBox(Funções.LoadString("F1981") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(3).Text & " ?", vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    ' Movement lines are deleted first, then the Entradas header, then the
                    ' EntradasEnc rows for the same key.
                    Funções.BDDelete("DELETE FROM Movimentos WHERE CodMovMto = 'E' AND UltEntrda = " & .SelectedItems(0).Tag)
                    Funções.BDDelete("DELETE FROM Entradas WHERE UltEntrda = " & .SelectedItems(0).Tag)
                    Funções.BDDelete("DELETE FROM EntradasEnc WHERE UltEntrda = " & .SelectedItems(0).Tag)

                    ' The index is taken before removal so the item that slides into that slot can
                    ' be selected next. If the removed item was the last one, the index is clamped
                    ' to the new last item: with 5 items and index 4 removed, 4 remain and index 3
                    ' is selected.
                    Dim Selecionado As Integer = .SelectedItems(0).Index
                    .Items.RemoveAt(Selecionado)

                    If .Items.Count <> 0 Then
                        ' The pending count is taken only while items remain. When the list
                        ' becomes empty, LVItens stays 0 and the pending status text is cleared.
                        LVItens = ItensPorConsolidar()

                        If .Items.Count <= Selecionado Then
                            Selecionado = .Items.Count - 1
                        End If
                        .Items(Selecionado).Selected = True
                        .Items(Selecionado).Focused = True
                        .Items(Selecionado).EnsureVisible()
                    End If

                    ' Empty strings clear the status labels instead of showing a zero count.
                    StatusMov.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F1971"), "")
                    StatusMovPorConsolidar.Text = If(LVItens <> 0, LVItens & " " & Funções.LoadString("F1990"), "")
                End If
            End If

            ' Select and Focus run on every path, including after a refusal or a No answer.
            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Deletes one movement line, identified by the UltMovMto key in the selected item's Tag. It
    ''' then recalculates the entry document the line belonged to and, when the line came from an
    ''' order receipt, updates that order.
    ''' </summary>
    Public Sub ExcluirEntradaArtigo()
        ' -1 marks an absent key. It stays -1 when no row is found, when the column is null, or
        ' when reading the row throws, because the Catch discards the exception.
        Dim UltEntrda As Integer = -1
        Dim UltRqcEnc As Integer = -1
        Dim Condicao As String

        With LVMovimentos

            Condicao = "SELECT UltEntrda, FlgCnsLid, UltRqcEnc FROM Movimentos WHERE UltMovMto = " & .SelectedItems(0).Tag & " "

            Using BdsMovimentos As DataSet = Funções.BDSelect(Condicao)
                If BdsMovimentos.Tables.Count <> 0 Then
                    If BdsMovimentos.Tables(0).Rows.Count <> 0 Then
                        Try : With BdsMovimentos.Tables(0).Rows(0)
                                UltEntrda = If(Not (.IsNull("UltEntrda")), CInt(.Item("UltEntrda")), -1)
                                ' A consolidated line only produces a warning here. Whether the
                                ' deletion goes ahead depends on RegConsolidado below.
                                If Not .IsNull("FlgCnsLid") AndAlso CBool(.Item("FlgCnsLid")) Then
                                    MsgBox(Funções.LoadString("F3871"), vbExclamation, Funções.LoadString("F0020"))
                                End If
                                UltRqcEnc = If(Not (.IsNull("UltRqcEnc")), CInt(.Item("UltRqcEnc")), -1)
                            End With
                        Catch ex As Exception
                        End Try

                    End If
                End If
                BdsMovimentos.Clear()
            End Using

            If Not RegConsolidado Then
                If MsgBox(Funções.LoadString("F3872") & " " & .SelectedItems(0).SubItems(4).Text & " ?", vbQuestion Or vbYesNo Or vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    ' The follow-up updates run only when BDDelete reports success, so the row is
                    ' already gone when ActualizarValorDocumentoEntrada and
                    ' ActualizarEntradasArtigo recompute the entry.
                    If Funções.BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " & .SelectedItems(0).Tag) Then
                        Materiais.ActualizarValorDocumentoEntrada(UltEntrda)
                        ActualizarEntradasArtigo(UltEntrda)
                        ' Only a line linked to an order receipt updates that order's reception,
                        ' passing the current user's code, and then refreshes the order through
                        ' Main.
                        If UltRqcEnc <> -1 Then
                            Encomendas.ActualizarRecepcaoEncomenda(UltRqcEnc, Principal.Utilizador.CodFuncionario)
                            Main.ActualizarEncomenda(UltRqcEnc)
                        End If

                        ' Uses the same reselection rule as ExcluirEntrada: select the item that
                        ' takes the removed slot, or the new last item.
                        Dim Selecionado As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(Selecionado)

                        If .Items.Count <> 0 Then
                            If .Items.Count <= Selecionado Then
                                Selecionado = .Items.Count - 1
                            End If
                            .Items(Selecionado).Selected = True
                            .Items(Selecionado).Focused = True
                            .Items(Selecionado).EnsureVisible()
                        End If

                        StatusMov.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F3859"), "")
                        ' ItensPorConsolidar is evaluated after the list change so the pending
                        ' count reflects the deletion. It is called once for the test and once for
                        ' the text.
                        StatusMovPorConsolidar.Text = If(ItensPorConsolidar() <> 0, ItensPorConsolidar() & " " & Funções.LoadString("F3862"), "")
                    End If
                End If
            End If

            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Deletes the selected inventory, keyed by UltInvTar in the Tag, together with its
    ''' It_Inventario lines. The deletion is blocked if the header or any line is consolidated, and
    ''' each case has its own message.
    ''' </summary>
    Public Sub ExcluirInventario()
        Dim Condicao As String = String.Empty
        Dim Consolidado As Boolean = False

        With LVMovimentos
            If Propriedades.MotorBD = "JET" Then
                Condicao = "AND FlgCnsLid = True"
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao = "AND FlgCnsLid = 1"
            End If

            Condicao = "SELECT FlgCnsLid FROM Inventario WHERE UltInvTar = " & .SelectedItems(0).Tag & " " & Condicao

            Using BdsRegistos As DataSet = Funções.BDSelect(Condicao)
                If BdsRegistos.Tables.Count <> 0 Then
                    If BdsRegistos.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2066"), vbExclamation, Funções.LoadString("F0020"))
                        Consolidado = True
                    End If
                End If
                BdsRegistos.Clear()
            End Using

            If Consolidado = False Then
                If Propriedades.MotorBD = "JET" Then
                    Condicao = "AND FlgCnsLid = True"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = "AND FlgCnsLid = 1"
                End If

                ' The line check runs only when the header itself is not consolidated, using the
                ' same engine-specific flag fragment.
                Condicao = "SELECT FlgCnsLid FROM It_Inventario WHERE UltInvTar = " & .SelectedItems(0).Tag & " " & Condicao

                Using BdsRegistos As DataSet = Funções.BDSelect(Condicao)
                    If BdsRegistos.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2067"), vbExclamation, Funções.LoadString("F0020"))
                        Consolidado = True
                    End If
                    BdsRegistos.Clear()
                End Using
            End If

            If Consolidado = False Then
                If MsgBox(Funções.LoadString("F2068") & " " & .SelectedItems(0).SubItems(1).Text & " - " & .SelectedItems(0).SubItems(2).Text & "?", vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    ' Lines are deleted before the header, the same child-first order as the other
                    ' delete routines.
                    Funções.BDDelete("DELETE FROM It_Inventario WHERE UltInvTar = " & .SelectedItems(0).Tag)
                    Funções.BDDelete("DELETE FROM Inventario WHERE UltInvTar = " & .SelectedItems(0).Tag)
                    ' The index is captured before RemoveAt and then clamped to the last item, so
                    ' the next row, or the previous row at the end of the list, stays selected.
                    Dim Selecionado As Integer = .SelectedItems(0).Index
                    .Items.RemoveAt(Selecionado)

                    If .Items.Count <> 0 Then
                        If .Items.Count <= Selecionado Then
                            Selecionado = .Items.Count - 1
                        End If
                        .Items(Selecionado).Selected = True
                        .Items(Selecionado).Focused = True
                        .Items(Selecionado).EnsureVisible()
                    End If

                    StatusMov.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2040"), "")
                    StatusMovPorConsolidar.Text = If(ItensPorConsolidar() <> 0, ItensPorConsolidar() & " " & Funções.LoadString("F2044"), "")
                End If
            End If

            .Select()
            .Focus()
        End With
    End Sub

    ''' <summary>
    ''' Deletes the selected transfer, keyed by UltTrfcia in the Tag, together with its movement
    ''' lines with CodMovMto 'T'. Both consolidation checks show the same message.
    ''' </summary>
    Public Sub ExcluirTransferencia()
        Dim Condicao As String = String.Empty
        Dim Consolidado As Boolean = False
        With LVMovimentos

            If Propriedades.MotorBD = "JET" Then
                Condicao = "AND FlgCnsLid = True"
            ElseIf Propriedades.MotorBD = "SQL" Then
                Condicao = "AND FlgCnsLid = 1"
            End If

            Condicao = "SELECT FlgCnsLid FROM Transferencias WHERE UltTrfcia = " & .SelectedItems(0).Tag & " " & Condicao

            Using BdsRegistos As DataSet = Funções.BDSelect(Condicao)
                If BdsRegistos.Tables.Count <> 0 Then
                    If BdsRegistos.Tables(0).Rows.Count <> 0 Then
                        MsgBox(Funções.LoadString("F2099"), vbExclamation, Funções.LoadString("F0020"))
                        Consolidado = True
                    End If
                End If
                BdsRegistos.Clear()
            End Using

            If Consolidado = False Then
                If Propriedades.MotorBD = "JET" Then
                    Condicao = "AND FlgCnsLid = True"
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = "AND FlgCnsLid = 1"
                End If

                Condicao = "SELECT FlgCnsLid FROM Movimentos WHERE CodMovMto = 'T' AND UltTrfcia = " & .SelectedItems(0).Tag & " " & Condicao

                Using BdsRegistos As DataSet = Funções.BDSelect(Condicao)
                    If BdsRegistos.Tables.Count <> 0 Then
                        If BdsRegistos.Tables(0).Rows.Count <> 0 Then
                            MsgBox(Funções.LoadString("F2099"), vbExclamation, Funções.LoadString("F0020"))
                            Consolidado = True
                        End If
                    End If
                    BdsRegistos.Clear()
                End Using
            End If

            If Not Consolidado Then
                If MsgBox(Funções.LoadString("F2100") & " " & .SelectedItems(0).Text & " - " & .SelectedItems(0).SubItems(3).Text & "?", vbQuestion Or vbYesNo Or vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    ' Movement lines are deleted first, then the Transferencias header.
                    Funções.BDDelete("DELETE FROM Movimentos WHERE CodMovMto = 'T' AND UltTrfcia = " & .SelectedItems(0).Tag)
                    Funções.BDDelete("DELETE FROM Transferencias WHERE UltTrfcia = " & .SelectedItems(0).Tag)

                    ' Reselection follows the same rule as the other delete routines: keep the
                    ' slot and clamp to the last item.
                    Dim Selecionado As Integer = .SelectedItems(0).Index
                    .Items.RemoveAt(Selecionado)

                    If .Items.Count <> 0 Then
                        If .Items.Count <= Selecionado Then
                            Selecionado = .Items.Count - 1
                        End If
                        .Items(Selecionado).Selected = True
                        .Items(Selecionado).Focused = True
                        .Items(Selecionado).EnsureVisible()
                    End If

                    StatusMov.Text = If(.Items.Count <> 0, .Items.Count & " " & Funções.LoadString("F2039"), "")
                    StatusMovPorConsolidar.Text = If(ItensPorConsolidar() <> 0, ItensPorConsolidar() & " " & Funções.LoadString("F2087"), "")
                End If
            End If

            .Select()
            .Focus()
        End With
    End Sub

#End Region

#Region "Vasculhar Objectos"

    ''' <summary>
    ''' Builds a WHERE fragment that limits records to what the logged-in context may see. Every
    ''' piece starts with AND, so the caller appends it after an existing condition. In parallel it
    ''' rebuilds CondImprimir in {Table.Field} report-formula syntax, and that string reaches
    ''' callers only through the field.
    ''' </summary>
    Public Function FiltroLoginEntidade(Objectos As Boolean) As String
        Dim Condicao As String = String.Empty

        ' CondImprimir is reset first because every branch below only appends to it with &=.
        CondImprimir = ""

        ' With Objectos True, ModoVisualizacao chooses the object flags: DMM needs active and
        ' ObjEime__, Parque needs only active, and Viatura needs active and ObjFrota_. Other modes
        ' add nothing. The print version always uses True because it is formula text, not engine
        ' SQL.
        If Objectos = True Then
            If Principal.ModoVisualizacao = "DMM" Then
                If Propriedades.MotorBD = "JET" Then
                    Condicao = "AND Objectos.FlgActivo = True AND Objectos.ObjEime__ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = "AND Objectos.FlgActivo = 1 AND Objectos.ObjEime__ = 1 "
                End If
                CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjEime__} = True "
            ElseIf Principal.ModoVisualizacao = "Parque" Then
                If Propriedades.MotorBD = "JET" Then
                    Condicao = "AND Objectos.FlgActivo = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = "AND Objectos.FlgActivo = 1 "
                End If
                CondImprimir = "AND {Objectos.FlgActivo} = True "
            ElseIf Principal.ModoVisualizacao = "Viatura" Then
                If Propriedades.MotorBD = "JET" Then
                    Condicao = "AND Objectos.FlgActivo = True AND Objectos.ObjFrota_ = True "
                ElseIf Propriedades.MotorBD = "SQL" Then
                    Condicao = "AND Objectos.FlgActivo = 1 AND Objectos.ObjFrota_ = 1 "
                End If
                CondImprimir = "AND {Objectos.FlgActivo} = True AND {Objectos.ObjFrota_} = True "
            End If
        End If

        ' An explicit login entity takes precedence over the user's assigned entities. For a cost
        ' centre the record matches the code itself or the LIKE pattern that ToChildTree builds
        ' from the code plus a dot; the print version uses ToChildTreePrint instead. A login
        ' entity of type Cliente matches only the exact client code.
        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
            Condicao &= "AND Cadap.FlgTipEnt = 'I' AND (Cadap.CodCenCst = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR Cadap.CodCenCSt LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTree & "') "
            CondImprimir &= "AND {Cadap.FlgTipEnt} = 'I' AND ({Cadap.CodCenCst} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' OR {Cadap.CodCenCst} LIKE '" & Funções.FixString(Principal.LoginEntidade.CodeText & ".").ToChildTreePrint & "') "
        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
            Condicao &= "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
            CondImprimir &= "AND {Cadap.FlgTipEnt} = 'E' AND {Cadap.CodCliNte} = '" & Funções.FixString(Principal.LoginEntidade.CodeText) & "' "
        Else
            If Principal.Utilizador.NroEntidades <> 0 Then
                If Principal.Utilizador.TipoEntidade = "I" Then
                    Condicao &= "AND Cadap.FlgTipEnt = 'I' AND Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    CondImprimir &= "AND {Cadap.FlgTipEnt} = 'I' AND {CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                ElseIf Principal.Utilizador.TipoEntidade = "E" Then
                    Condicao &= "AND Cadap.FlgTipEnt = 'E' AND Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                    CondImprimir &= "AND {Cadap.FlgTipEnt} = 'E' AND {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' "
                ElseIf Principal.Utilizador.TipoEntidade = "A" Then
                    Condicao &= "AND (Cadap.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Cadap.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "')) "
                    CondImprimir &= "AND ({CencustoFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' OR {ClienteFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') "
                End If
            End If
        End If

        ' Independently of the branches above, users with assigned systems see records of their
        ' own systems plus records whose CodSistem is null or empty.
        If Principal.Utilizador.NroSistemas <> 0 Then
            Condicao &= "AND (Cadap.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR Cadap.CodSistem IS NULL OR Cadap.CodSistem = '') "
            CondImprimir &= "AND ((Not IsNull({Cadap.CodSistem}) AND {Cadap.CodSistem} <> '' AND {SistemasFunc.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "') OR IsNull({Cadap.CodSistem}) OR {Cadap.CodSistem} = '') "
        End If

        ' Only the SQL filter is returned; the print filter remains in CondImprimir for
        ' ImprimirDevolucoesArmazem and ImprimirDevolucoesFornecedores.
        Return Condicao
    End Function

#End Region

#Region "Imprimir Devoluções"

    ''' <summary>
    ''' Fills the ImpDevArmazem print dialog held by Principal. OpUm describes the selected row and
    ''' carries its Tag as the key, and OpTodos shows the whole list count. The condition is the
    ''' current CondImprimir plus, for users with material rules (NroNormaMateriais not 0), a match
    ''' on ARQ03Func.CodFunCnr. The current FiltroMovArmazem and OrdemImprimir are passed along.
    ''' </summary>
    Public Sub ImprimirDevolucoesArmazem()
        With Principal.ImpDevArmazem
            .OpUm.Text = LVMovimentos.SelectedItems(0).SubItems(1).Text & " - " & LVMovimentos.SelectedItems(0).SubItems(2).Text
            .OpUm.Tag = LVMovimentos.SelectedItems(0).Tag
            .OpTodos.Text = LVMovimentos.Items.Count & " " & Funções.LoadString("F2140")
            .Condicao = CondImprimir & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            .Filtro = FiltroMovArmazem
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With
    End Sub

    ''' <summary>
    ''' Same setup for the supplier returns dialog, except that OpUm shows only the fourth column of
    ''' the selected row. A selected item is required, as in the other routines.
    ''' </summary>
    Public Sub ImprimirDevolucoesFornecedores()
        With Principal.ImpDevFornecedores
            .OpUm.Text = LVMovimentos.SelectedItems(0).SubItems(3).Text
            .OpUm.Tag = LVMovimentos.SelectedItems(0).Tag
            .OpTodos.Text = LVMovimentos.Items.Count & " " & Funções.LoadString("F2139")
            .Condicao = CondImprimir & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND {ARQ03Func.CodFunCnr} = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "")
            .Filtro = FiltroMovArmazem
            .OrdImprimir = OrdemImprimir
            .ShowDialog()
        End With
    End Sub

#End Region

End Class
