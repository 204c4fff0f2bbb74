' Loads and saves a weekly schedule in the TempoReq table: start, end and hours for each weekday,
' plus a weekly total. The schedule belongs to an object, a system or the general case with no
' system. CarregarObjecto and CarregarSistema resolve CodEntidade.Tag into RegObjecto or
' RegSistema. CarregarHorário then uses that tag and the form's Tag to fill the day controls from
' the latest earlier record, or from a 24-hour day. GravarTempo writes the controls over the row
' keyed by CodTempo, clears cached dates on the owner record, refreshes list item Reg in Tempos
' and starts a background recalculation.
Imports ObsaRen

Partial Public Class RegTempoReq
    Inherits System.Windows.Forms.Form

    '******************************************************************************
    Public Sub CarregarHorário()
        ' Fills every day's start, end and hours control and the weekly total, and resets Data to
        ' today. These controls are always overwritten, either from the database row or from the
        ' fallback at the end.
        Dim query_Str As String = String.Empty
        Dim datainicio As Date
        Dim datafim As Date
        Dim periodo As Functions.PeriodoTrabalho

        ' Becomes True only when a stored row was read to the end without an exception; while it
        ' is False, the fallback below overwrites every day control.
        Dim tempos As Boolean = False
        Dim duracao As TimeSpan = New TimeSpan
        Dim horas As Double = 0

        ' Today's date, formatted with Propriedades.DateFormat, becomes the record date that
        ' GravarTempo stores in DatAptTmp and puts in front of every saved start and end time.
        Data.DateValue = Date.Now.Date.ToString(Propriedades.DateFormat)
        ' The database is queried only when an entity code is present; with an empty tag the
        ' method goes straight to the 24-hour fallback.
        If CodEntidade.Tag <> "" Then
            'tentar carregar com base no último criado pelo utilizador
            If Tag = "IncluirObjectosReq" Then
                ' An object takes its defaults from its system's schedule: the newest 'S' record
                ' for RegObjecto.CodSistema dated strictly before today, so a record saved today
                ' is not picked up.
                query_Str = "SELECT TOP 1 " & _
                "FlgAptTmp, " & _
                "SegTmpIni, SegTmpFim, SegTmpVal, " & _
                "TerTmpIni, TerTmpFim, TerTmpVal, " & _
                "QuaTmpIni, QuaTmpFim, QuaTmpVal, " & _
                "QuiTmpIni, QuiTmpFim, QuiTmpVal, " & _
                "SexTmpIni, SexTmpFim, SexTmpVal, " & _
                "SabTmpIni, SabTmpFim, SabTmpVal, " & _
                "DomTmpIni, DomTmpFim, DomTmpVal, " & _
                "ValTmpSem " & _
                "FROM TempoReq " & _
                "WHERE CodTipReg = 'S' " & _
                "AND CodSistem = '" & Funções.FixString(RegObjecto.CodSistema) & "' " & _
                "AND DatAptTmp < " & Funções.FData(Date.Now.Date) & " " & _
                "ORDER BY DatAptTmp DESC"
            End If

            If Tag = "IncluirSistemasReq" Then
                ' A child system inherits the newest earlier schedule of its parent system; a
                ' system with no parent code takes the newest earlier 'P' record, which has no
                ' system filter.
                If RegSistema.CodSistemaPai <> "" Then
                    query_Str = "SELECT TOP 1 " & _
                    "FlgAptTmp, " & _
                    "SegTmpIni, SegTmpFim, SegTmpVal, " & _
                    "TerTmpIni, TerTmpFim, TerTmpVal, " & _
                    "QuaTmpIni, QuaTmpFim, QuaTmpVal, " & _
                    "QuiTmpIni, QuiTmpFim, QuiTmpVal, " & _
                    "SexTmpIni, SexTmpFim, SexTmpVal, " & _
                    "SabTmpIni, SabTmpFim, SabTmpVal, " & _
                    "DomTmpIni, DomTmpFim, DomTmpVal, " & _
                    "ValTmpSem " & _
                    "FROM TempoReq " & _
                    "WHERE CodTipReg = 'S' " & _
                    "AND CodSistem = '" & Funções.FixString(RegSistema.CodSistemaPai) & "' " & _
                    "AND DatAptTmp < " & Funções.FData(Date.Now.Date) & " " & _
                    "ORDER BY DatAptTmp DESC"
                Else
                    query_Str = "SELECT TOP 1 " & _
                    "FlgAptTmp, " & _
                    "SegTmpIni, SegTmpFim, SegTmpVal, " & _
                    "TerTmpIni, TerTmpFim, TerTmpVal, " & _
                    "QuaTmpIni, QuaTmpFim, QuaTmpVal, " & _
                    "QuiTmpIni, QuiTmpFim, QuiTmpVal, " & _
                    "SexTmpIni, SexTmpFim, SexTmpVal, " & _
                    "SabTmpIni, SabTmpFim, SabTmpVal, " & _
                    "DomTmpIni, DomTmpFim, DomTmpVal, " & _
                    "ValTmpSem " & _
                    "FROM TempoReq " & _
                    "WHERE CodTipReg = 'P' " & _
                    "AND DatAptTmp < " & Funções.FData(Date.Now.Date) & " " & _
                    "ORDER BY DatAptTmp DESC"
                End If
            End If

            ' DS is held by the form rather than by this method, and it is emptied below once the
            ' row has been copied into the controls.
            DS = Funções.BDSelect(query_Str)

            If DS.Tables.Count <> 0 Then
                If DS.Tables(0).Rows.Count <> 0 Then
                    ' Any exception while copying the row, such as a value that cannot be
                    ' converted to a date or number, leaves tempos False, and the fallback then
                    ' replaces every day control; CBTempo keeps whatever was already assigned to
                    ' it.
                    Try
                        With DS.Tables(0).Rows(0)
                            CBTempo.Checked = IIf(Not .IsNull("FlgAptTmp"), .Item("FlgAptTmp"), False)

                            'essas datas é para testar se já ultrapassa
                            periodo.InicioTrabalho = CDate(Date.Now.Date & " " & "00:00")
                            ' These are the defaults for a missing start or end: midnight today
                            ' and midnight tomorrow, both shown as 00:00. When both are missing
                            ' and the hours column is null, the difference comes to 24 hours.
                            periodo.FimTrabalho = CDate(Date.Now.Date.AddDays(+1) & " " & "00:00")

                            datainicio = IIf(Not .IsNull("SegTmpIni"), .Item("SegTmpIni"), CDate(periodo.InicioTrabalho))
                            ' Only HH:mm is shown, but datainicio keeps its full date. This
                            ' matters for the subtraction below, because GravarTempo saves start
                            ' and end on the same record date.
                            SegInicio.Text = datainicio.ToString("HH:mm")
                            datafim = IIf(Not .IsNull("SegTmpFim"), .Item("SegTmpFim"), CDate(periodo.FimTrabalho))
                            SegFim.Text = datafim.ToString("HH:mm")
                            If Not .IsNull("SegTmpVal") Then
                                horas = CDbl(.Item("SegTmpVal"))
                            Else
                                ' Hours are derived only when the stored value is null. An end
                                ' earlier than the start is taken as crossing midnight.
                                ' For example, 08:00 to 17:30 gives 9.5.
                                duracao = (datafim - datainicio)
                                ' For a night shift stored as 22:00 to 06:00 on the same date, the
                                ' difference is -16 hours, and adding one day gives 8.
                                If duracao < TimeSpan.Zero Then duracao = duracao.Add(TimeSpan.FromDays(1))
                                ' Abs only changes the result when the gap was more than a day
                                ' negative: for example, -30 hours becomes -6 after the addition,
                                ' and then 6.
                                horas = Math.Abs(duracao.TotalHours)
                            End If
                            ' The stored hours are shown as they are, even when they disagree with
                            ' the start and end times shown beside them.
                            SegTempo.Text = horas.ToDecimal
                            ' Tuesday through Sunday repeat Monday's block with their own columns
                            ' and controls, so a change to how one day is read must be made in all
                            ' seven.
                            datainicio = IIf(Not .IsNull("TerTmpIni"), .Item("TerTmpIni"), CDate(periodo.InicioTrabalho))
                            TerInicio.Text = datainicio.ToString("HH:mm")
                            datafim = IIf(Not .IsNull("TerTmpFim"), .Item("TerTmpFim"), CDate(periodo.FimTrabalho))
                            TerFim.Text = datafim.ToString("HH:mm")
                            If Not .IsNull("TerTmpVal") Then
                                horas = CDbl(.Item("TerTmpVal"))
                            Else
                                duracao = (datafim - datainicio)
                                If duracao < TimeSpan.Zero Then duracao = duracao.Add(TimeSpan.FromDays(1))
                                horas = Math.Abs(duracao.TotalHours)
                            End If
                            TerTempo.Text = horas.ToDecimal
                            datainicio = IIf(Not .IsNull("QuaTmpIni"), .Item("QuaTmpIni"), CDate(periodo.InicioTrabalho))
                            QuaInicio.Text = datainicio.ToString("HH:mm")
                            datafim = IIf(Not .IsNull("QuaTmpFim"), .Item("QuaTmpFim"), CDate(periodo.FimTrabalho))
                            QuaFim.Text = datafim.ToString("HH:mm")
                            If Not .IsNull("QuaTmpVal") Then
                                horas = CDbl(.Item("QuaTmpVal"))
                            Else
                                duracao = (datafim - datainicio)
                                If duracao < TimeSpan.Zero Then duracao = duracao.Add(TimeSpan.FromDays(1))
                                horas = Math.Abs(duracao.TotalHours)
                            End If
                            QuaTempo.Text = horas.ToDecimal
                            datainicio = IIf(Not .IsNull("QuiTmpIni"), .Item("QuiTmpIni"), CDate(periodo.InicioTrabalho))
                            QuiInicio.Text = datainicio.ToString("HH:mm")
                            datafim = IIf(Not .IsNull("QuiTmpFim"), .Item("QuiTmpFim"), CDate(periodo.FimTrabalho))
                            QuiFim.Text = datafim.ToString("HH:mm")
                            If Not .IsNull("QuiTmpVal") Then
                                horas = CDbl(.Item("QuiTmpVal"))
                            Else
                                duracao = (datafim - datainicio)
                                If duracao < TimeSpan.Zero Then duracao = duracao.Add(TimeSpan.FromDays(1))
                                horas = Math.Abs(duracao.TotalHours)
                            End If
                            QuiTempo.Text = horas.ToDecimal
                            datainicio = IIf(Not .IsNull("SexTmpIni"), .Item("SexTmpIni"), CDate(periodo.InicioTrabalho))
                            SexInicio.Text = datainicio.ToString("HH:mm")
                            datafim = IIf(Not .IsNull("SexTmpFim"), .Item("SexTmpFim"), CDate(periodo.FimTrabalho))
                            SexFim.Text = datafim.ToString("HH:mm")
                            If Not .IsNull("SexTmpVal") Then
                                horas = CDbl(.Item("SexTmpVal"))
                            Else
                                duracao = (datafim - datainicio)
                                If duracao < TimeSpan.Zero Then duracao = duracao.Add(TimeSpan.FromDays(1))
                                horas = Math.Abs(duracao.TotalHours)
                            End If
                            SexTempo.Text = horas.ToDecimal
                            datainicio = IIf(Not .IsNull("SabTmpIni"), .Item("SabTmpIni"), CDate(periodo.InicioTrabalho))
                            SabInicio.Text = datainicio.ToString("HH:mm")
                            datafim = IIf(Not .IsNull("SabTmpFim"), .Item("SabTmpFim"), CDate(periodo.FimTrabalho))
                            SabFim.Text = datafim.ToString("HH:mm")
                            If Not .IsNull("SabTmpVal") Then
                                horas = CDbl(.Item("SabTmpVal"))
                            Else
                                duracao = (datafim - datainicio)
                                If duracao < TimeSpan.Zero Then duracao = duracao.Add(TimeSpan.FromDays(1))
                                horas = Math.Abs(duracao.TotalHours)
                            End If
                            SabTempo.Text = horas.ToDecimal
                            datainicio = IIf(Not .IsNull("DomTmpIni"), .Item("DomTmpIni"), CDate(periodo.InicioTrabalho))
                            DomInicio.Text = datainicio.ToString("HH:mm")
                            datafim = IIf(Not .IsNull("DomTmpFim"), .Item("DomTmpFim"), CDate(periodo.FimTrabalho))
                            DomFim.Text = datafim.ToString("HH:mm")
                            If Not .IsNull("DomTmpVal") Then
                                horas = CDbl(.Item("DomTmpVal"))
                            Else
                                duracao = (datafim - datainicio)
                                If duracao < TimeSpan.Zero Then duracao = duracao.Add(TimeSpan.FromDays(1))
                                horas = Math.Abs(duracao.TotalHours)
                            End If
                            DomTempo.Text = horas.ToDecimal
                            ' The weekly total comes from ValTmpSem when it is stored; otherwise
                            ' CalcularTempoMédioDiário is called, and only after all seven day
                            ' controls have been filled.
                            If Not .IsNull("ValTmpSem") Then
                                Me.Tempo.Text = CDbl(.Item("ValTmpSem")).ToDecimal
                            Else
                                CalcularTempoMédioDiário()
                            End If
                        End With
                        ' Reached only when every column above was copied without an exception.
                        tempos = True
                    Catch ex As Exception
                        tempos = False
                    End Try
                End If
            End If

            ' Runs even when the query returned no table or no row; in that case tempos is still
            ' False.
            DS.Clear()
        End If

        ' This is the fallback for a missing entity code, an empty result or a failed read. Every
        ' day is set to 00:00 to 00:00 with 24 hours, because tomorrow's midnight minus today's is
        ' exactly one day.
        If Not tempos Then
            'não encontrou tempos, em vez de deixar em branco, colocar por defeito a jornada de trabalho
            With periodo
                ' periodo is set again here because, with an empty entity code, it was never
                ' assigned above.
                .InicioTrabalho = CDate(Date.Now.Date & " " & "00:00")
                .FimTrabalho = CDate(Date.Now.Date.AddDays(+1) & " " & "00:00")

                SegInicio.Text = .InicioTrabalho.ToString("HH:mm")
                SegFim.Text = .FimTrabalho.ToString("HH:mm")
                duracao = (.FimTrabalho - .InicioTrabalho)
                SegTempo.Text = duracao.TotalHours.ToDecimal

                TerInicio.Text = .InicioTrabalho.ToString("HH:mm")
                TerFim.Text = .FimTrabalho.ToString("HH:mm")
                duracao = (.FimTrabalho - .InicioTrabalho)
                TerTempo.Text = duracao.TotalHours.ToDecimal

                QuaInicio.Text = .InicioTrabalho.ToString("HH:mm")
                QuaFim.Text = .FimTrabalho.ToString("HH:mm")
                duracao = (.FimTrabalho - .InicioTrabalho)
                QuaTempo.Text = duracao.TotalHours.ToDecimal

                QuiInicio.Text = .InicioTrabalho.ToString("HH:mm")
                QuiFim.Text = .FimTrabalho.ToString("HH:mm")
                duracao = (.FimTrabalho - .InicioTrabalho)
                QuiTempo.Text = duracao.TotalHours.ToDecimal

                SexInicio.Text = .InicioTrabalho.ToString("HH:mm")
                SexFim.Text = .FimTrabalho.ToString("HH:mm")
                duracao = (.FimTrabalho - .InicioTrabalho)
                SexTempo.Text = duracao.TotalHours.ToDecimal

                SabInicio.Text = .InicioTrabalho.ToString("HH:mm")
                SabFim.Text = .FimTrabalho.ToString("HH:mm")
                duracao = (.FimTrabalho - .InicioTrabalho)
                SabTempo.Text = duracao.TotalHours.ToDecimal

                DomInicio.Text = .InicioTrabalho.ToString("HH:mm")
                DomFim.Text = .FimTrabalho.ToString("HH:mm")
                duracao = (.FimTrabalho - .InicioTrabalho)
                DomTempo.Text = duracao.TotalHours.ToDecimal

                ' Called after all seven days have been set, in the same order as in the
                ' stored-row path.
                CalcularTempoMédioDiário()
            End With

        End If
    End Sub

    ''' <summary>
    ''' Resolves the object code in CodEntidade.Tag into RegObjecto and shows its name in upper
    ''' case. The lookup depends on the login context: a cost centre login passes 'I' with its code,
    ''' and a client login passes 'E' with its code. Any other login, or one without a code, loads
    ''' by Principal.Utilizador.
    ''' </summary>
    Public Sub CarregarObjecto()
        With RegObjecto
            .CodObjecto = CodEntidade.Tag

            If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "I", Principal.LoginEntidade.CodeText)
            ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                Funções.CarregarObjecto(RegObjecto, "E", Principal.LoginEntidade.CodeText)
            Else
                Funções.CarregarObjecto(RegObjecto, Principal.Utilizador)
            End If

            ' The tag is rewritten from the loaded record, so afterwards it holds whatever code
            ' Funções.CarregarObjecto left in RegObjecto.
            CodEntidade.Tag = .CodObjecto
            CodEntidade.Text = UCase(.Texto)

            ' Inactive objects are still shown, but in grey.
            If .Activo = True Then
                CodEntidade.ForeColor = System.Drawing.SystemColors.WindowText
            Else
                CodEntidade.ForeColor = Color.Gray
            End If
        End With
    End Sub

    ''' <summary>
    ''' Works like CarregarObjecto but for systems: the record is loaded by user only, through
    ''' Parametros.CarregarSistema, and inactive entries get no colour change.
    ''' </summary>
    Public Sub CarregarSistema()
        With RegSistema
            .CodSistema = CodEntidade.Tag
            Parametros.CarregarSistema(RegSistema, Principal.Utilizador)

            CodEntidade.Tag = .CodSistema
            CodEntidade.Text = UCase(.Texto)
        End With
    End Sub

    ''' <summary>
    ''' Returns False when validation fails or the TempoReq update fails. Returns True when the
    ''' schedule was saved, or when VerificarTempoAlterado reports no change, in which case nothing
    ''' is written. Campos has 29 entries, indices 0 to 28, one per column written.
    ''' </summary>
    Public Function GravarTempo() As Boolean
        Dim Campos(28) As Functions.Param
        Dim Req(1) As Functions.Param

        'iniciar rotinas de gravação
        If ValidarDados() = True Then
            ' Only changed schedules are written. The update targets the row whose UltAptTmp
            ' equals CodTempo and writes CodTempo back into that column, so the key stays the
            ' same.
            If VerificarTempoAlterado() = True Then
                'Arquivo
                Campos(0).Campo = "UltAptTmp" : Campos(0).Tipo = DbType.Double : Campos(0).Valor = CodTempo
                Campos(1).Campo = "CodTipReg" : Campos(1).Tipo = DbType.String
                ' CodTipReg is 'O' for objects, 'P' for systems with no entity code and 'S' for a
                ' specific system; these are the same letters that CarregarHorário filters on.
                If Me.Tag.ToString.StartsWith("AbrirObjectos") Then
                    Campos(1).Valor = "O"
                ElseIf Me.Tag.ToString.StartsWith("AbrirSistemas") Then
                    If CodEntidade.Tag = "" Then
                        Campos(1).Valor = "P"
                    Else
                        Campos(1).Valor = "S"
                    End If
                End If
                ' Exactly one of CodObjeto and CodSistem receives the entity code, chosen by the
                ' form's Tag prefix; the other is stored as an empty string.
                Campos(2).Campo = "CodObjeto" : Campos(2).Tipo = DbType.String
                If Me.Tag.ToString.StartsWith("AbrirObjectos") Then
                    Campos(2).Valor = CodEntidade.Tag
                Else
                    Campos(2).Valor = ""
                End If
                Campos(3).Campo = "CodSistem" : Campos(3).Tipo = DbType.String
                If Me.Tag.ToString.StartsWith("AbrirSistemas") Then
                    Campos(3).Valor = CodEntidade.Tag
                Else
                    Campos(3).Valor = ""
                End If
                ' CarregarHorário compares this date with today, so a schedule saved with today's
                ' date is not used as a default until the next day.
                Campos(4).Campo = "DatAptTmp" : Campos(4).Tipo = DbType.DateTime : Campos(4).Valor = Data.DateValue
                Campos(5).Campo = "FlgAptTmp" : Campos(5).Tipo = DbType.Boolean : Campos(5).Valor = CBTempo.Checked
                Campos(6).Campo = "FixAptTmp" : Campos(6).Tipo = DbType.Boolean : Campos(6).Valor = CBValoresFixos.Checked
                ' Each start and end is saved as the record date followed by the HH:mm text. Both
                ' ends of a day therefore share one date, and an overnight end reads back earlier
                ' than its start.
                Campos(7).Campo = "SegTmpIni" : Campos(7).Tipo = DbType.DateTime : Campos(7).Valor = Data.DateValue & " " & SegInicio.Text
                Campos(8).Campo = "SegTmpFim" : Campos(8).Tipo = DbType.DateTime : Campos(8).Valor = Data.DateValue & " " & SegFim.Text
                Campos(9).Campo = "SegTmpVal" : Campos(9).Tipo = DbType.Double : Campos(9).Valor = SegTempo.Text
                Campos(10).Campo = "TerTmpIni" : Campos(10).Tipo = DbType.DateTime : Campos(10).Valor = Data.DateValue & " " & TerInicio.Text
                Campos(11).Campo = "TerTmpFim" : Campos(11).Tipo = DbType.DateTime : Campos(11).Valor = Data.DateValue & " " & TerFim.Text
                Campos(12).Campo = "TerTmpVal" : Campos(12).Tipo = DbType.Double : Campos(12).Valor = TerTempo.Text
                Campos(13).Campo = "QuaTmpIni" : Campos(13).Tipo = DbType.DateTime : Campos(13).Valor = Data.DateValue & " " & QuaInicio.Text
                Campos(14).Campo = "QuaTmpFim" : Campos(14).Tipo = DbType.DateTime : Campos(14).Valor = Data.DateValue & " " & QuaFim.Text
                Campos(15).Campo = "QuaTmpVal" : Campos(15).Tipo = DbType.Double : Campos(15).Valor = QuaTempo.Text
                Campos(16).Campo = "QuiTmpIni" : Campos(16).Tipo = DbType.DateTime : Campos(16).Valor = Data.DateValue & " " & QuiInicio.Text
                Campos(17).Campo = "QuiTmpFim" : Campos(17).Tipo = DbType.DateTime : Campos(17).Valor = Data.DateValue & " " & QuiFim.Text
                Campos(18).Campo = "QuiTmpVal" : Campos(18).Tipo = DbType.Double : Campos(18).Valor = QuiTempo.Text
                Campos(19).Campo = "SexTmpIni" : Campos(19).Tipo = DbType.DateTime : Campos(19).Valor = Data.DateValue & " " & SexInicio.Text
                Campos(20).Campo = "SexTmpFim" : Campos(20).Tipo = DbType.DateTime : Campos(20).Valor = Data.DateValue & " " & SexFim.Text
                Campos(21).Campo = "SexTmpVal" : Campos(21).Tipo = DbType.Double : Campos(21).Valor = SexTempo.Text
                Campos(22).Campo = "SabTmpIni" : Campos(22).Tipo = DbType.DateTime : Campos(22).Valor = Data.DateValue & " " & SabInicio.Text
                Campos(23).Campo = "SabTmpFim" : Campos(23).Tipo = DbType.DateTime : Campos(23).Valor = Data.DateValue & " " & SabFim.Text
                Campos(24).Campo = "SabTmpVal" : Campos(24).Tipo = DbType.Double : Campos(24).Valor = SabTempo.Text
                Campos(25).Campo = "DomTmpIni" : Campos(25).Tipo = DbType.DateTime : Campos(25).Valor = Data.DateValue & " " & DomInicio.Text
                Campos(26).Campo = "DomTmpFim" : Campos(26).Tipo = DbType.DateTime : Campos(26).Valor = Data.DateValue & " " & DomFim.Text
                Campos(27).Campo = "DomTmpVal" : Campos(27).Tipo = DbType.Double : Campos(27).Valor = DomTempo.Text
                ' ValTmpSem saves the weekly total from Tempo, which CarregarHorário reads back in
                ' preference to recalculating it.
                Campos(28).Campo = "ValTmpSem" : Campos(28).Tipo = DbType.Double : Campos(28).Valor = Me.Tempo.Text
                '---------------------------------------------------------------------------------------------------
                If Funções.BDActualizar("TempoReq", Campos, "UltAptTmp = " & CodTempo) Then
                    'anular o campo de tempo afectado por esta alteração
                    Req(0).Campo = "DatUltTrq" : Req(0).Tipo = DbType.DateTime : Req(0).Valor = ""
                    ' Both Req entries are applied to whichever record owns this schedule: the
                    ' Sistemas row for a specific system, the Options table when no system is
                    ' selected, or the Objectos row for an object.
                    Req(1).Campo = "DatUltTfc" : Req(1).Tipo = DbType.DateTime : Req(1).Valor = ""
                    '-------------------------------------------------------------------------------
                    If Me.Tag.ToString.EndsWith("SistemasReq") Then
                        ' After the owner's dates are cleared, GravarTemposHierarquia runs for
                        ' every system save, with or without an entity code.
                        If CodEntidade.Tag <> "" Then
                            Funções.BDActualizar("Sistemas", Req, "CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "'")
                        Else
                            Funções.BDActualizar("Options", Req, "")
                        End If

                        '.. inserir o tempo nos sistemas directamente acima
                        GravarTemposHierarquia()
                    End If

                    ' Object saves only clear the object's dates and never call
                    ' GravarTemposHierarquia.
                    If Me.Tag.ToString.EndsWith("ObjectosReq") Then
                        ' actualizar o tempo do objecto
                        Funções.BDActualizar("Objectos", Req, "CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "'")
                    End If

                    'actualizar o registo
                    With Tempos.ListView.Items(Reg)
                        ' The edited item at index Reg in Tempos is refreshed in place. Its text
                        ' is the object or system name, or the string loaded for F1454 when no
                        ' system is selected.
                        If Me.Tag.ToString.StartsWith("AbrirObjectos") Then
                            .Text = RegObjecto.Texto
                        End If

                        If Me.Tag.ToString.StartsWith("AbrirSistemas") Then
                            If CodEntidade.Tag <> "" Then
                                .Text = RegSistema.Texto
                            Else
                                .Text = Funções.LoadString("F1454")
                            End If
                        End If

                        ' Subitem 1 shows the record date in Propriedades.DateFormat. Subitem 2
                        ' shows the weekly total with two decimals, so 37.5 appears as 37.50,
                        ' using the current culture's separators.
                        .SubItems.Item(1).Text = CDate(Data.DateValue).ToString(Propriedades.DateFormat)
                        .SubItems.Item(2).Text = CDbl(Me.Tempo.Text).ToString("#,##0.00")
                        ' Selecting, focusing and scrolling keep the saved item visible in the
                        ' list.
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With

                    ' BackgroundWorker.RunWorkerAsync throws InvalidOperationException while the
                    ' worker is running, so a save made during a calculation does not start a
                    ' second one.
                    If Not Principal.FAguardarIndicadores.BWCalcTempos.IsBusy Then
                        Principal.FAguardarIndicadores.BWCalcTempos.RunWorkerAsync()
                    End If
                    Return True
                Else
                    ' When the update fails, the owner dates, the list item and the recalculation
                    ' are all left untouched.
                    Return False
                End If
            Else
                ' An unchanged schedule counts as success, even though nothing is written and the
                ' list is not refreshed.
                Return True
            End If
        Else
            Return False
        End If
    End Function

End Class
