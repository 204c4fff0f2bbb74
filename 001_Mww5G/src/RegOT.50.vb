' Builds a work order's downtime list and hands it to the downtime dialog. Entries are first made
' from the form's asset, climbing its parent assets, and from its system, climbing parent systems
' until a plant entry ends the chain. Each entry takes its start and end from the form's date and
' hour fields. Records already saved for this order then overwrite matching entries; only when
' that query yields no rows does a second query pull still-open records for the same assets,
' systems and plant. ListaIndisponibilidades and the RegIndisponibilidade flag are form state
' shared across calls, and confirming the dialog sets the flag that stops later rebuilds.
Imports VB = Microsoft.VisualBasic
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills this order's downtime list for the order's asset and its parents, its system and
    ''' parents, and the plant, then opens the downtime dialog. The list is rebuilt only until the
    ''' dialog has once been confirmed; after that, later calls reopen it with the entries as
    ''' already edited.
    ''' </summary>
    Public Sub Indisponibilidades()
        ' Drives the parent-system climb below; it turns False only once the plant entry has been
        ' added.
        Dim Subir As Boolean = True
        Dim SelectString As String = String.Empty
        ' The dialog is built before the list is filled, so it sees every entry added or updated
        ' further down.
        Dim Janela As New RegIndisponibilidade With {
            .Tag = "OT",
            .EstadoOT = EstadoOT.Tag,
            .TipoTrabalho = RegTipoTrabalho.Planeado,
            .ListaIndisponibilidades = ListaIndisponibilidades
        }
        Dim Indisponibilidade As ObsaRen.Indisponibilidade
        If RegIndisponibilidade = False Then
            ' Emptied first so a rebuild after an unconfirmed dialog does not pile duplicate
            ' entries onto those from the previous call.
            ListaIndisponibilidades.Clear()
            ' With no asset on the form no "O" entries are made, but the system branch below still
            ' runs on its own.
            If Not String.IsNullOrEmpty(RegObjecto.CodObjecto) Then
                ' Only the order's own asset is created with Activa set to True; the parent assets
                ' and system entries below leave Activa unset.
                Indisponibilidade = New ObsaRen.Indisponibilidade With {
                    .CodTipEntidade = "O",
                    .CodEntidade = RegObjecto.CodObjecto,
                    .Texto = RegObjecto.Texto,
                    .Activa = True
                }
                ' The start is set to midnight of the chosen date, then replaced by the full date
                ' and time when the hour text parses with it. With an hour of "14:30" the start
                ' becomes that day at 14:30; with hour text that does not parse it stays at
                ' midnight. If the date does not parse, DataInicio is left untouched.
                If VB.IsDate(DataInicio.DateValue) Then
                    Indisponibilidade.DataInicio = CDate(DataInicio.DateValue).Date
                    If VB.IsDate(DataInicio.DateValue & " " & HoraInicio.Text) Then
                        Indisponibilidade.DataInicio = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                    End If
                End If
                ' Same two-step rule for the end: date at midnight first, then date plus HoraFim
                ' when that combination parses.
                If VB.IsDate(DataFim.DateValue) Then
                    Indisponibilidade.DataFim = CDate(DataFim.DateValue).Date
                    If VB.IsDate(DataFim.DateValue & " " & HoraFim.Text) Then
                        Indisponibilidade.DataFim = CDate(DataFim.DateValue & " " & HoraFim.Text)
                    End If
                End If
                ListaIndisponibilidades.Add(Indisponibilidade)
                ' Climbs the asset hierarchy: each pass moves the code to the parent, reloads the
                ' record, and adds one entry. It stops when the reloaded record has an empty
                ' parent code.
                If RegObjecto.CodObjectoPai <> "" Then
                    Dim RegistoObjecto As ObsaRen.Functions.Objecto = RegObjecto
                    Do While RegistoObjecto.CodObjectoPai <> ""
                        RegistoObjecto.CodObjecto = RegistoObjecto.CodObjectoPai
                        ' The loader is chosen by the login entity. With a cost-centre or client
                        ' login that has a code, it gets "I" or "E" plus that code; otherwise it
                        ' gets the current user.
                        If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                            Funções.CarregarObjecto(RegistoObjecto, "I", Principal.LoginEntidade.CodeText)
                        ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                            Funções.CarregarObjecto(RegistoObjecto, "E", Principal.LoginEntidade.CodeText)
                        Else
                            Funções.CarregarObjecto(RegistoObjecto, Principal.Utilizador)
                        End If
                        Indisponibilidade = New ObsaRen.Indisponibilidade With {
                            .CodTipEntidade = "O",
                            .CodEntidade = RegistoObjecto.CodObjecto,
                            .Texto = RegistoObjecto.Texto
                        }
                        If VB.IsDate(DataInicio.DateValue) Then
                            Indisponibilidade.DataInicio = CDate(DataInicio.DateValue).Date
                            If VB.IsDate(DataInicio.DateValue & " " & HoraInicio.Text) Then
                                Indisponibilidade.DataInicio = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                            End If
                        End If
                        If VB.IsDate(DataFim.DateValue) Then
                            Indisponibilidade.DataFim = CDate(DataFim.DateValue).Date
                            If VB.IsDate(DataFim.DateValue & " " & HoraFim.Text) Then
                                Indisponibilidade.DataFim = CDate(DataFim.DateValue & " " & HoraFim.Text)
                            End If
                        End If
                        ListaIndisponibilidades.Add(Indisponibilidade)
                    Loop
                End If
            End If
            ' The system branch is independent of the asset branch, and the plant entry ("P") is
            ' added only inside it, so an order with no system gets no plant entry.
            If Not String.IsNullOrEmpty(RegSistema.CodSistema) Then
                Indisponibilidade = New ObsaRen.Indisponibilidade With {
                    .CodTipEntidade = "S",
                    .CodEntidade = RegSistema.CodSistema,
                    .Texto = RegSistema.Texto
                }
                If VB.IsDate(DataInicio.DateValue) Then
                    Indisponibilidade.DataInicio = CDate(DataInicio.DateValue).Date
                    If VB.IsDate(DataInicio.DateValue & " " & HoraInicio.Text) Then
                        Indisponibilidade.DataInicio = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                    End If
                End If
                If VB.IsDate(DataFim.DateValue) Then
                    Indisponibilidade.DataFim = CDate(DataFim.DateValue).Date
                    If VB.IsDate(DataFim.DateValue & " " & HoraFim.Text) Then
                        Indisponibilidade.DataFim = CDate(DataFim.DateValue & " " & HoraFim.Text)
                    End If
                End If
                ListaIndisponibilidades.Add(Indisponibilidade)
                ' The climb starts from the system's parent, so the order's own system is not
                ' added twice.
                Dim RegistoSistema As New ObsaRen.Parametros.Sistema With {
                    .CodSistemaPai = RegSistema.CodSistemaPai
                }
                ' Worked case: system C has parent B, B has parent A, and A has none. The passes
                ' add B, then A. The next pass sets the code to A's empty parent; the code is
                ' still empty after the load, so the plant entry is added and the loop ends. The
                ' list then holds C, B, A, P.
                While Subir = True
                    RegistoSistema.CodSistema = RegistoSistema.CodSistemaPai
                    Parametros.CarregarSistema(RegistoSistema)
                    ' An empty code after loading marks the top of the chain; the plant entry has
                    ' an empty CodEntidade and takes its text from the string resource.
                    If RegistoSistema.CodSistema = "" Then
                        Indisponibilidade = New ObsaRen.Indisponibilidade With {
                            .CodTipEntidade = "P",
                            .CodEntidade = "",
                            .Texto = Funções.LoadString("F1454")
                        }
                        Subir = False
                    Else
                        Indisponibilidade = New ObsaRen.Indisponibilidade With {
                            .CodTipEntidade = "S",
                            .CodEntidade = RegistoSistema.CodSistema,
                            .Texto = RegistoSistema.Texto
                        }
                    End If
                    ' The same date and hour rule applies to every system entry and to the closing
                    ' plant entry.
                    If VB.IsDate(DataInicio.DateValue) Then
                        Indisponibilidade.DataInicio = CDate(DataInicio.DateValue).Date
                        If VB.IsDate(DataInicio.DateValue & " " & HoraInicio.Text) Then
                            Indisponibilidade.DataInicio = CDate(DataInicio.DateValue & " " & HoraInicio.Text)
                        End If
                    End If
                    If VB.IsDate(DataFim.DateValue) Then
                        Indisponibilidade.DataFim = CDate(DataFim.DateValue).Date
                        If VB.IsDate(DataFim.DateValue & " " & HoraFim.Text) Then
                            Indisponibilidade.DataFim = CDate(DataFim.DateValue & " " & HoraFim.Text)
                        End If
                    End If
                    ListaIndisponibilidades.Add(Indisponibilidade)
                End While
            End If

            'Carregar Indisponibilidade
            'SELECT UltAptInd, CodTipReg, CodObjeto, CodSistem, FlgIndAct, DatIniInd, DatFimInd, ValTmpInd
            'FROM Indisponibilidades
            'WHERE CodOrdClb = 'xxx' AND CodTipInd = 'O'
            Dim DsIndisponibilidade As DataSet
            ' Reads the downtime records already saved for this order. CodTipReg tells which list
            ' entry a row belongs to: "O" is matched by CodObjeto, "S" by CodSistem, and "P" by
            ' type alone.
            SelectString = "SELECT UltAptInd, CodTipReg, CodObjeto, CodSistem, FlgIndAct, " &
                           "DatIniInd, DatFimInd, ValTmpInd FROM Indisponibilidades " &
                           "WHERE CodOrdClb = '" & Funções.FixString(FichaOT.CodOT) & "' " &
                           "AND CodTipInd = 'O'"
            DsIndisponibilidade = Funções.BDSelect(SelectString)
            Dim Flag As Boolean = False
            Using DsIndisponibilidade
                If DsIndisponibilidade.Tables.Count <> 0 Then
                    Try
                        ' Each row overwrites the first list entry with the same type and code. A
                        ' missing UltAptInd becomes -1 and a missing FlgIndAct becomes False,
                        ' while null dates and time keep the values taken from the form.
                        For Each Registo As DataRow In DsIndisponibilidade.Tables(0).Rows
                            Indisponibilidade = Nothing
                            If Not Registo.IsNull("CodTipReg") AndAlso Registo("CodTipReg").ToString.ToUpper = "O" Then
                                If Not Registo.IsNull("CodObjeto") AndAlso Registo("CodObjeto") <> "" Then
                                    Indisponibilidade = ListaIndisponibilidades.FirstOrDefault(Function(Tmp) Tmp.CodTipEntidade = "O" AndAlso Tmp.CodEntidade = Registo("CodObjeto"))
                                End If
                            ElseIf Not Registo.IsNull("CodTipReg") AndAlso Registo("CodTipReg").ToString.ToUpper = "S" Then
                                If Not Registo.IsNull("CodSistem") AndAlso Registo("CodSistem") <> "" Then
                                    Indisponibilidade = ListaIndisponibilidades.FirstOrDefault(Function(Tmp) Tmp.CodTipEntidade = "S" AndAlso Tmp.CodEntidade = Registo("CodSistem"))
                                End If
                            ElseIf Not Registo.IsNull("CodTipReg") AndAlso Registo("CodTipReg").ToString.ToUpper = "P" Then
                                Indisponibilidade = ListaIndisponibilidades.FirstOrDefault(Function(Tmp) Tmp.CodTipEntidade = "P")
                            End If
                            If Not Indisponibilidade Is Nothing Then
                                Indisponibilidade.CodIntIndisp = If(Registo.IsNull("UltAptInd"), -1, Registo("UltAptInd"))
                                Indisponibilidade.Activa = If(Registo.IsNull("FlgIndAct"), False, Registo("FlgIndAct"))
                                If Not Registo.IsNull("DatIniInd") Then Indisponibilidade.DataInicio = CDate(Registo("DatIniInd"))
                                If Not Registo.IsNull("DatFimInd") Then Indisponibilidade.DataFim = CDate(Registo("DatFimInd"))
                                If Not Registo.IsNull("ValTmpInd") Then Indisponibilidade.Tempo = CDbl(Registo("ValTmpInd"))
                            End If
                            ' Flag is set for every row, including rows that match no entry, so
                            ' any returned row suppresses the fallback query below.
                            Flag = True
                        Next
                    Catch ex As Exception
                        ' A failure inside the loop shows the message in the error dialog. Rows
                        ' already applied keep their changes, and the rest are skipped.
                        Dim ExceptionBox As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        ExceptionBox.CodErro.Text = ex.Message
                        ExceptionBox.ShowDialog()
                    End Try
                End If
                ' The data set is cleared here and released when the Using block ends, before the
                ' fallback query runs.
                DsIndisponibilidade.Clear()
            End Using
            ' The fallback runs only when the order query gave no rows at all. It looks for
            ' records that are still open (active with no end date) for any entity in the list,
            ' whatever order they belong to.
            If Flag = False Then
                'SELECT UltAptInd, CodTipReg, CodObjeto, CodSistem, DatIniInd
                'FROM Indisponibilidades
                'WHERE ((CodTipReg = 'O' AND CodObjeto = 'xxx') OR (CodTipReg = 'S' AND CodSistem = 'xxx') OR (CodTipReg = 'P')) AND FlgIndAct = True AND
                'DatFimInd IS NULL ORDER BY DatIniInd DESC;
                SelectString = ""
                ' ORs one condition per entry into a single WHERE clause. The first condition
                ' opens "WHERE (" and later ones add "OR ". For entries O "A", S "B" and the
                ' plant, the fragment is: WHERE ((CodTipReg = 'O' AND CodObjeto = 'A') OR
                ' (CodTipReg = 'S' AND CodSistem = 'B') OR CodTipReg = 'P'.
                For Each Indisponibilidade In ListaIndisponibilidades
                    If Indisponibilidade.CodTipEntidade = "O" And Indisponibilidade.CodEntidade <> "" Then
                        SelectString = SelectString & If(SelectString <> "", "OR ", "WHERE (") &
                                    "(CodTipReg = 'O' AND CodObjeto = '" & Funções.FixString(Indisponibilidade.CodEntidade) & "') "
                    ElseIf Indisponibilidade.CodTipEntidade = "S" And Indisponibilidade.CodEntidade <> "" Then
                        SelectString = SelectString & If(SelectString <> "", "OR ", "WHERE (") &
                                    "(CodTipReg = 'S' AND CodSistem = '" & Funções.FixString(Indisponibilidade.CodEntidade) & "') "
                    ElseIf Indisponibilidade.CodTipEntidade = "P" Then
                        SelectString = SelectString & If(SelectString <> "", "OR ", "WHERE (") &
                                    "CodTipReg = 'P' "
                    End If
                Next
                ' The ")" added here closes the parenthesis opened with the first condition. The
                ' two engines differ only in how the active flag is written: True for JET and 1
                ' for SQL.
                If SelectString <> "" Then
                    If Propriedades.MotorBD = "JET" Then
                        SelectString = "SELECT UltAptInd, CodTipReg, CodObjeto, CodSistem, DatIniInd FROM Indisponibilidades " & SelectString.Trim & ") AND FlgIndAct = True AND " &
                                "DatFimInd IS NULL ORDER BY DatIniInd DESC"
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        SelectString = "SELECT UltAptInd, CodTipReg, CodObjeto, CodSistem, DatIniInd FROM Indisponibilidades " & SelectString.Trim & ") AND FlgIndAct = 1 AND " &
                                "DatFimInd IS NULL ORDER BY DatIniInd DESC"
                    End If
                    Dim dsIndisponibilidades As DataSet = Funções.BDSelect(SelectString)
                    Using dsIndisponibilidades
                        If dsIndisponibilidades.Tables.Count <> 0 Then
                            Try
                                ' Rows arrive newest start first, and each row overwrites its
                                ' matching entry. When an entity has several open records, the
                                ' oldest one processed last is the one that stays.
                                For Each Registo As DataRow In dsIndisponibilidades.Tables(0).Rows
                                    Indisponibilidade = Nothing
                                    If Not Registo.IsNull("CodTipReg") AndAlso Registo("CodTipReg").ToString.ToUpper = "O" Then
                                        If Not Registo.IsNull("CodObjeto") AndAlso Registo("CodObjeto") <> "" Then
                                            Indisponibilidade = ListaIndisponibilidades.FirstOrDefault(Function(Tmp) Tmp.CodTipEntidade = "O" AndAlso Tmp.CodEntidade = Registo("CodObjeto"))
                                        End If
                                    ElseIf Not Registo.IsNull("CodTipReg") AndAlso Registo("CodTipReg").ToString.ToUpper = "S" Then
                                        If Not Registo.IsNull("CodSistem") AndAlso Registo("CodSistem") <> "" Then
                                            Indisponibilidade = ListaIndisponibilidades.FirstOrDefault(Function(Tmp) Tmp.CodTipEntidade = "S" AndAlso Tmp.CodEntidade = Registo("CodSistem"))
                                        End If
                                    ElseIf Not Registo.IsNull("CodTipReg") AndAlso Registo("CodTipReg").ToString.ToUpper = "P" Then
                                        Indisponibilidade = ListaIndisponibilidades.FirstOrDefault(Function(Tmp) Tmp.CodTipEntidade = "P")
                                    End If
                                    If Not Indisponibilidade Is Nothing Then
                                        Indisponibilidade.CodIntIndisp = If(Registo.IsNull("UltAptInd"), -1, Registo("UltAptInd"))
                                        ' A row here is active by definition of the query, so
                                        ' Activa is forced True. Only the start date is copied, so
                                        ' the end date keeps the value taken from the form.
                                        Indisponibilidade.Activa = True
                                        If Not Registo.IsNull("DatIniInd") Then
                                            Indisponibilidade.DataInicio = CDate(Registo("DatIniInd"))
                                        End If
                                    End If
                                    Flag = True
                                Next
                            Catch ex As Exception
                                Dim ExceptionBox As New ObsaRen.Erro With {
                                    .Produto = Principal.Produto
                                }
                                ExceptionBox.CodErro.Text = ex.Message
                                ExceptionBox.ShowDialog()
                            End Try
                        End If
                        dsIndisponibilidades.Clear()
                    End Using
                End If
            End If
        End If
        ' The dialog opens even when the list was not rebuilt, and it works on this order's list.
        Janela.ShowDialog()
        ' Confirming locks the list against future rebuilds. The apply button is enabled only when
        ' the form is in edit mode.
        If Janela.DialogResult = Windows.Forms.DialogResult.OK Then
            RegIndisponibilidade = True
            If Alterar = True Then
                Aplicar.Enabled = True
            End If
        End If
    End Sub
End Class
