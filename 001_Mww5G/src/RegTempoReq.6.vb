' Loads one TempoReq record into the form and copies the form's values down a system hierarchy.
' LerTempo reads the row whose UltAptTmp equals CodTempo. It fills the entity, the date, both
' check boxes and the seven start, end and hours groups, deriving hours where none is stored.
' SeleccionarObjecto sets CodEntidade.Tag from a dialog choice and reloads the object.
' IncluirTemposHierarquia reads CodEntidade.Tag and the current control texts, then, for each
' system and object under that code that is not flagged FlgIndTrq, replaces its TempoReq row for
' the form's date with one built from those texts, whose UltPaiTmp is CodTempo.
Imports ObsaRen

Partial Public Class RegTempoReq
    Inherits System.Windows.Forms.Form

#Region "Declaração de variáveis"
#End Region

    ''' <summary>
    ''' Fills the form from the TempoReq row keyed by CodTempo and ends with TempoAlterado False and
    ''' Alterar True. This holds whether a row was found, was loaded or raised an exception.
    ''' </summary>
    Public Sub LerTempo()
        Dim Sql As String = String.Empty
        Dim Linha As DataRow
        Dim Temp As Double = 0
        Dim Dat1 As Date
        Dim Dat2 As Date
        Dim Interval As TimeSpan = New TimeSpan

        Dim Periodo As Functions.PeriodoTrabalho

        ' Alterar stays False for the whole load and is only set back to True on the last line.
        Alterar = False

        Sql = "SELECT CodTipReg, CodObjeto, CodSistem, DatAptTmp, FlgAptTmp, FixAptTmp, SegTmpIni, SegTmpFim, SegTmpVal, TerTmpIni, " _
            & "TerTmpFim, TerTmpVal, QuaTmpIni, QuaTmpFim, QuaTmpVal, QuiTmpIni, QuiTmpFim, QuiTmpVal, SexTmpIni, SexTmpFim, SexTmpVal, " _
            & "SabTmpIni, SabTmpFim, SabTmpVal, DomTmpIni, DomTmpFim, DomTmpVal, ValTmpSem FROM TempoReq WHERE UltAptTmp = " & CodTempo

        ' The result goes into the form-level DSTempo, so it is still held after this method
        ' returns.
        DSTempo = Funções.BDSelect(Sql)

        ' With no table or no row, no control is touched and the controls keep whatever they held
        ' before. Only the two flags at the end change.
        If DSTempo.Tables.Count <> 0 AndAlso DSTempo.Tables(0).Rows.Count <> 0 Then
            ' Only the first row is read, even if several share the same UltAptTmp.
            Linha = DSTempo.Tables(0).Rows(0)

            Try
                ' CodTipReg is compared in upper case, so "o" and "O" both select the object
                ' branch. A null code column becomes "" in the tag. A value other than O, S or P
                ' leaves CodEntidade as it was.
                If Not Linha.IsNull("CodTipReg") Then
                    If Linha("CodTipReg").ToString.ToUpper = "O" Then
                        CodEntidade.Tag = IIf(Not Linha.IsNull("CodObjeto"), Linha("CodObjeto"), "")
                        CarregarObjecto()
                    End If

                    If Linha("CodTipReg").ToString.ToUpper = "S" Then
                        CodEntidade.Tag = IIf(Not Linha.IsNull("CodSistem"), Linha("CodSistem"), "")
                        CarregarSistema()
                    End If

                    If Linha("CodTipReg").ToString.ToUpper = "P" Then
                        CodEntidade.Tag = ""
                        CodEntidade.Text = Funções.LoadString("F1454")
                    End If
                End If

                ' The date is stored in the control as text in Propriedades.DateFormat. A missing
                ' date falls back to today.
                If Not Linha.IsNull("DatAptTmp") Then
                    Data.DateValue = CDate(Linha("DatAptTmp")).ToString(Propriedades.DateFormat)
                Else
                    Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                End If

                CBTempo.Checked = IIf(Not Linha.IsNull("FlgAptTmp"), Linha("FlgAptTmp"), False)
                CBValoresFixos.Checked = IIf(Not Linha.IsNull("FixAptTmp"), Linha("FixAptTmp"), False)

                ' Default window for a missing start or end: today 00:00 to tomorrow 00:00. A
                ' group with start, end and hours all null therefore shows 00:00 and 00:00 with 24
                ' hours, because tomorrow 00:00 minus today 00:00 is 24 h.
                Periodo.InicioTrabalho = CDate(CStr(Now.Date) & " 00:00")
                Periodo.FimTrabalho = CDate(CStr(Now.Date.AddDays(1)) & " 00:00")

                ' Only HH:mm reaches the text box, so any date part of the stored value is dropped
                ' on display. IncluirTemposHierarquia later rebuilds full values from the form
                ' date plus this text.
                Dat1 = IIf(Not Linha.IsNull("SegTmpIni"), Linha("SegTmpIni"), Periodo.InicioTrabalho)
                SegInicio.Text = Dat1.ToString("HH:mm")

                Dat2 = IIf(Not Linha.IsNull("SegTmpFim"), Linha("SegTmpFim"), Periodo.FimTrabalho)
                SegFim.Text = Dat2.ToString("HH:mm")

                ' A stored hours value wins. Otherwise hours are the gap between the full start
                ' and end date-times, an end earlier than the start being taken as crossing
                ' midnight. For example, 08:00 to 17:30 on the same date gives 9.5, and 17:00 to
                ' 08:00 on the same date gives 15.
                If Not Linha.IsNull("SegTmpVal") Then
                    ' The stored hours value is converted to Double implicitly, so a non-numeric
                    ' value throws and lands in the Catch below.
                    Temp = Linha("SegTmpVal")
                Else
                    Interval = (Dat2 - Dat1)
                    If Interval < TimeSpan.Zero Then Interval = Interval.Add(TimeSpan.FromDays(1))
                    Temp = Math.Abs(Interval.TotalHours)
                End If

                SegTempo.Text = Temp.ToDecimal

                ' Same start, end and hours rule as the Seg group, applied to the Ter columns and
                ' controls.
                Dat1 = IIf(Not Linha.IsNull("TerTmpIni"), Linha("TerTmpIni"), Periodo.InicioTrabalho)
                TerInicio.Text = Dat1.ToString("HH:mm")

                Dat2 = IIf(Not Linha.IsNull("TerTmpFim"), Linha("TerTmpFim"), Periodo.FimTrabalho)
                TerFim.Text = Dat2.ToString("HH:mm")

                If Not Linha.IsNull("TerTmpVal") Then
                    Temp = Linha("TerTmpVal")
                Else
                    Interval = (Dat2 - Dat1)
                    If Interval < TimeSpan.Zero Then Interval = Interval.Add(TimeSpan.FromDays(1))
                    Temp = Math.Abs(Interval.TotalHours)
                End If

                TerTempo.Text = Temp.ToDecimal

                ' Same rule again for the Qua columns and controls.
                Dat1 = IIf(Not Linha.IsNull("QuaTmpIni"), Linha("QuaTmpIni"), Periodo.InicioTrabalho)
                QuaInicio.Text = Dat1.ToString("HH:mm")

                Dat2 = IIf(Not Linha.IsNull("QuaTmpFim"), Linha("QuaTmpFim"), Periodo.FimTrabalho)
                QuaFim.Text = Dat2.ToString("HH:mm")

                If Not Linha.IsNull("QuaTmpVal") Then
                    Temp = Linha("QuaTmpVal")
                Else
                    Interval = (Dat2 - Dat1)
                    If Interval < TimeSpan.Zero Then Interval = Interval.Add(TimeSpan.FromDays(1))
                    Temp = Math.Abs(Interval.TotalHours)
                End If

                QuaTempo.Text = Temp.ToDecimal

                ' Same rule for the Qui columns and controls.
                Dat1 = IIf(Not Linha.IsNull("QuiTmpIni"), Linha("QuiTmpIni"), Periodo.InicioTrabalho)
                QuiInicio.Text = Dat1.ToString("HH:mm")

                Dat2 = IIf(Not Linha.IsNull("QuiTmpFim"), Linha("QuiTmpFim"), Periodo.FimTrabalho)
                QuiFim.Text = Dat2.ToString("HH:mm")

                If Not Linha.IsNull("QuiTmpVal") Then
                    Temp = Linha("QuiTmpVal")
                Else
                    Interval = (Dat2 - Dat1)
                    If Interval < TimeSpan.Zero Then Interval = Interval.Add(TimeSpan.FromDays(1))
                    Temp = Math.Abs(Interval.TotalHours)
                End If

                QuiTempo.Text = Temp.ToDecimal

                ' Same rule for the Sex columns and controls.
                Dat1 = IIf(Not Linha.IsNull("SexTmpIni"), Linha("SexTmpIni"), Periodo.InicioTrabalho)
                SexInicio.Text = Dat1.ToString("HH:mm")

                Dat2 = IIf(Not Linha.IsNull("SexTmpFim"), Linha("SexTmpFim"), Periodo.FimTrabalho)
                SexFim.Text = Dat2.ToString("HH:mm")

                If Not Linha.IsNull("SexTmpVal") Then
                    Temp = Linha("SexTmpVal")
                Else
                    Interval = (Dat2 - Dat1)
                    If Interval < TimeSpan.Zero Then Interval = Interval.Add(TimeSpan.FromDays(1))
                    Temp = Math.Abs(Interval.TotalHours)
                End If

                SexTempo.Text = Temp.ToDecimal

                ' Same rule for the Sab columns and controls.
                Dat1 = IIf(Not Linha.IsNull("SabTmpIni"), Linha("SabTmpIni"), Periodo.InicioTrabalho)
                SabInicio.Text = Dat1.ToString("HH:mm")

                Dat2 = IIf(Not Linha.IsNull("SabTmpFim"), Linha("SabTmpFim"), Periodo.FimTrabalho)
                SabFim.Text = Dat2.ToString("HH:mm")

                If Not Linha.IsNull("SabTmpVal") Then
                    Temp = Linha("SabTmpVal")
                Else
                    Interval = (Dat2 - Dat1)
                    If Interval < TimeSpan.Zero Then Interval = Interval.Add(TimeSpan.FromDays(1))
                    Temp = Math.Abs(Interval.TotalHours)
                End If

                SabTempo.Text = Temp.ToDecimal

                ' Same rule for the Dom columns and controls.
                Dat1 = IIf(Not Linha.IsNull("DomTmpIni"), Linha("DomTmpIni"), Periodo.InicioTrabalho)
                DomInicio.Text = Dat1.ToString("HH:mm")

                Dat2 = IIf(Not Linha.IsNull("DomTmpFim"), Linha("DomTmpFim"), Periodo.FimTrabalho)
                DomFim.Text = Dat2.ToString("HH:mm")

                If Not Linha.IsNull("DomTmpVal") Then
                    Temp = Linha("DomTmpVal")
                Else
                    Interval = (Dat2 - Dat1)
                    If Interval < TimeSpan.Zero Then Interval = Interval.Add(TimeSpan.FromDays(1))
                    Temp = Math.Abs(Interval.TotalHours)
                End If

                DomTempo.Text = Temp.ToDecimal

                ' A stored ValTmpSem wins. Otherwise Tempo is left to CalcularTempoMédioDiário,
                ' which runs after all seven groups have been filled.
                If Not Linha.IsNull("ValTmpSem") Then
                    Tempo.Text = CDbl(Linha("ValTmpSem")).ToDecimal
                Else
                    CalcularTempoMédioDiário()
                End If
            Catch ex As Exception
                ' Any exception while filling shows its message in an Erro dialog. Controls filled
                ' before the failing step keep their new values, and the rest keep their old ones.
                Dim Frm As New Erro With {.Produto = Principal.Produto}
                Frm.CodErro.Text = ex.Message
                Frm.ShowDialog()
            End Try
        End If

        TempoAlterado = False
        Alterar = True
    End Sub
    ''' <summary>
    ''' Lets the user pick one object and makes it the form's entity.
    ''' </summary>
    Public Sub SeleccionarObjecto()
        Dim Parametro As Param4 = Principal.SelObjectos

        ' Single selection is forced before the dialog opens, so exactly one chosen item is
        ' expected back.
        Parametro.MultiObjectos = False
        Parametro.ShowDialog()
        ' Lets pending window messages run after the modal dialog closes and before the result is
        ' read.
        Application.DoEvents()

        If Parametro.DialogResult = Windows.Forms.DialogResult.OK Then
            ' The text of the first selected list item becomes the entity code, and
            ' CarregarObjecto then loads it.
            CodEntidade.Tag = CType(Parametro.LVParam, ListView).SelectedItems(0).Text
            CarregarObjecto()
        End If

        Parametro = Nothing
    End Sub
    ''' <summary>
    ''' Copies the form's current values into TempoReq for the selected system and everything below
    ''' it. With no selection, it copies them for all systems and objects. Each target's row for the
    ''' same date and type is deleted and reinserted with UltPaiTmp = CodTempo.
    ''' </summary>
    Public Sub IncluirTemposHierarquia()
        Dim Sql As String = String.Empty
        Dim MyParam(29) As Functions.Param
        Dim MyParamWhere(1) As Functions.Param
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim LinhaFilhos() As DataRow = Nothing
        Dim Entidades As New DataSet
        Dim Filhos As New DataSet

        ' An empty tag means no entity is selected, so every system is read.
        If CodEntidade.Tag = "" Then
            Sql = "SELECT CodGraGrp, CodSistem, FlgIndTrq FROM Sistemas ORDER BY CodGraGrp, CodSistem"
        Else
            ' Reads the selected system itself plus those matching a LIKE pattern built from its
            ' code followed by a dot. Quotes pass through FixString before being placed in the SQL
            ' text.
            Sql = "SELECT CodGraGrp, CodSistem, FlgIndTrq FROM Sistemas " _
                & "WHERE CodSistem = '" & Funções.FixString(CStr(CodEntidade.Tag)) & "' OR CodSistem LIKE '" _
                & Funções.FixString(Funções.ValidarTextoPesquisa(CStr(CodEntidade.Tag & "."))) & "' ORDER BY CodGraGrp, CodSistem"
        End If

        Entidades = Funções.BDSelect(Sql)

        ' First pass: marks which systems to skip. It only changes FlgIndTrq in the in-memory
        ' table, and nothing here is written back.
        If Entidades.Tables.Count <> 0 AndAlso Entidades.Tables(0).Rows.Count <> 0 Then
            ' An exception in this pass ends it with no message, leaving later rows with their
            ' flags as read.
            Try
                With Entidades.Tables(0)
                    For x = 0 To (.Rows.Count - 1)
                        If Not .Rows(x).IsNull("FlgIndTrq") Then
                            If CBool(.Rows(x)("FlgIndTrq")) AndAlso Not .Rows(x).IsNull("CodSistem") Then
                                ' The selected system itself is never treated as flagged. The
                                ' write loop below also excludes it by code.
                                If .Rows(x)("CodSistem") = CodEntidade.Tag Then
                                    .Rows(x)("FlgIndTrq") = False
                                Else
                                    ' A flagged system passes its flag to rows at or after it
                                    ' whose CodGraGrp equals its CodSistem. When the loop later
                                    ' reaches such a row, that row's own children are flagged in
                                    ' turn. For example, if A is flagged and B has CodGraGrp A,
                                    ' then B's children with CodGraGrp B that come later are
                                    ' flagged too.
                                    For y = x To (.Rows.Count - 1)
                                        If Not .Rows(y).IsNull("CodGraGrp") Then
                                            If .Rows(y)("CodGraGrp") = .Rows(x)("CodSistem") Then
                                                .Rows(y)("FlgIndTrq") = True
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Else
                            ' A null flag becomes False here. This is what lets the write loop
                            ' below read Not .Item("FlgIndTrq") without hitting DBNull.
                            .Rows(x)("FlgIndTrq") = False
                        End If
                    Next
                End With
            Catch ex As Exception

            End Try
        End If

        ' Objects are chosen by the same system code and LIKE pattern as the systems above, or all
        ' objects when no entity is selected.
        If CodEntidade.Tag = String.Empty Then
            Sql = "SELECT CodObjeto, CodSistem, FlgIndTrq FROM Objectos ORDER BY CodSistem"
        Else
            Sql = "SELECT CodObjeto, CodSistem, FlgIndTrq FROM Objectos WHERE CodSistem = '" & Funções.FixString(CStr(CodEntidade.Tag)) & "' " _
                & "OR CodSistem LIKE '" & Funções.FixString(Funções.ValidarTextoPesquisa(CStr(CodEntidade.Tag & "."))) & "' ORDER BY CodSistem"
        End If

        Filhos = Funções.BDSelect(Sql)

        ' Second pass: an object inherits True from its system's row in Entidades, or keeps its
        ' own stored flag. As above, the change is in memory only and exceptions end the pass
        ' silently.
        If Filhos.Tables.Count <> 0 AndAlso Filhos.Tables(0).Rows.Count <> 0 Then
            Try
                With Filhos.Tables(0)
                    For x = 0 To (.Rows.Count - 1)
                        With .Rows(x)
                            If .IsNull("FlgIndTrq") Then .Item("FlgIndTrq") = False
                            If Not .IsNull("CodSistem") Then
                                ' Looks up the object's system in the already loaded Entidades
                                ' table with a DataTable filter. FixString keeps a quote in the
                                ' code from breaking that filter expression.
                                LinhaFilhos = Entidades.Tables(0).Select("CodSistem = '" & Funções.FixString(CStr(.Item("CodSistem"))) & "'")
                                If LinhaFilhos.Length <> 0 AndAlso Not LinhaFilhos(0).IsNull("FlgIndTrq") AndAlso CBool(LinhaFilhos(0)("FlgIndTrq")) Then .Item("FlgIndTrq") = True
                            End If
                        End With
                    Next
                End With
            Catch ex As Exception

            End Try
        End If

        ' Column names and types for the TempoReq insert. Index order matters, because the two
        ' write loops below fill Valor by the same indexes.
        MyParam(0).Campo = "UltAptTmp" : MyParam(0).Tipo = DbType.Double
        MyParam(1).Campo = "UltPaiTmp" : MyParam(1).Tipo = DbType.Double
        MyParam(2).Campo = "CodTipReg" : MyParam(2).Tipo = DbType.String
        MyParam(3).Campo = "CodObjeto" : MyParam(3).Tipo = DbType.String
        MyParam(4).Campo = "CodSistem" : MyParam(4).Tipo = DbType.String
        MyParam(5).Campo = "DatAptTmp" : MyParam(5).Tipo = DbType.DateTime
        MyParam(6).Campo = "FlgAptTmp" : MyParam(6).Tipo = DbType.Boolean
        MyParam(7).Campo = "FixAptTmp" : MyParam(7).Tipo = DbType.Boolean
        MyParam(8).Campo = "SegTmpIni" : MyParam(8).Tipo = DbType.DateTime
        MyParam(9).Campo = "SegTmpFim" : MyParam(9).Tipo = DbType.DateTime
        MyParam(10).Campo = "SegTmpVal" : MyParam(10).Tipo = DbType.Double
        MyParam(11).Campo = "TerTmpIni" : MyParam(11).Tipo = DbType.DateTime
        MyParam(12).Campo = "TerTmpFim" : MyParam(12).Tipo = DbType.DateTime
        MyParam(13).Campo = "TerTmpVal" : MyParam(13).Tipo = DbType.Double
        MyParam(14).Campo = "QuaTmpIni" : MyParam(14).Tipo = DbType.DateTime
        MyParam(15).Campo = "QuaTmpFim" : MyParam(15).Tipo = DbType.DateTime
        MyParam(16).Campo = "QuaTmpVal" : MyParam(16).Tipo = DbType.Double
        MyParam(17).Campo = "QuiTmpIni" : MyParam(17).Tipo = DbType.DateTime
        MyParam(18).Campo = "QuiTmpFim" : MyParam(18).Tipo = DbType.DateTime
        MyParam(19).Campo = "QuiTmpVal" : MyParam(19).Tipo = DbType.Double
        MyParam(20).Campo = "SexTmpIni" : MyParam(20).Tipo = DbType.DateTime
        MyParam(21).Campo = "SexTmpFim" : MyParam(21).Tipo = DbType.DateTime
        MyParam(22).Campo = "SexTmpVal" : MyParam(22).Tipo = DbType.Double
        MyParam(23).Campo = "SabTmpIni" : MyParam(23).Tipo = DbType.DateTime
        MyParam(24).Campo = "SabTmpFim" : MyParam(24).Tipo = DbType.DateTime
        MyParam(25).Campo = "SabTmpVal" : MyParam(25).Tipo = DbType.Double
        MyParam(26).Campo = "DomTmpIni" : MyParam(26).Tipo = DbType.DateTime
        MyParam(27).Campo = "DomTmpFim" : MyParam(27).Tipo = DbType.DateTime
        MyParam(28).Campo = "DomTmpVal" : MyParam(28).Tipo = DbType.Double
        MyParam(29).Campo = "ValTmpSem" : MyParam(29).Tipo = DbType.Double

        ' Values passed to BDActualizar for the two date columns of each system or object written.
        ' The filter naming the row goes in BDActualizar's third argument.
        MyParamWhere(0).Campo = "DatUltTrq" : MyParamWhere(0).Tipo = DbType.DateTime : MyParamWhere(0).Valor = ""
        MyParamWhere(1).Campo = "DatUltTfc" : MyParamWhere(1).Tipo = DbType.DateTime : MyParamWhere(1).Valor = ""

        If Entidades.Tables.Count <> 0 AndAlso Entidades.Tables(0).Rows.Count <> 0 Then
            Try
                With Entidades.Tables(0)
                    For x = 0 To (.Rows.Count - 1)
                        With .Rows(x)
                            ' `And` binds before `AndAlso`, so this reads as (code present And not
                            ' flagged) AndAlso not the selected system. `And` does not
                            ' short-circuit, so FlgIndTrq is read even when CodSistem is null.
                            If Not .IsNull("CodSistem") And Not .Item("FlgIndTrq") AndAlso .Item("CodSistem") <> CodEntidade.Tag Then

                                ' Deleting first leaves a single TempoReq row for this date, type
                                ' S and system after the insert. Running the method twice for the
                                ' same date replaces rows rather than piling them up.
                                Sql = "DELETE FROM TempoReq WHERE " _
                                    & "DatAptTmp = " & Funções.FData(Data.DateValue) & " AND " _
                                    & "CodTipReg = 'S' AND " _
                                    & "CodSistem = '" & Funções.FixString(CStr(.Item("CodSistem"))) & "'"

                                Funções.BDDelete(Sql)

                                ' Each inserted row gets a fresh key from CalcularCódigoTempoReq.
                                ' UltPaiTmp records the loaded record CodTempo that it was copied
                                ' from.
                                MyParam(0).Valor = Funções.CalcularCódigoTempoReq
                                MyParam(1).Valor = CodTempo
                                MyParam(2).Valor = "S"
                                MyParam(3).Valor = ""
                                MyParam(4).Valor = .Item("CodSistem")
                                MyParam(5).Valor = Data.DateValue
                                MyParam(6).Valor = CBTempo.Checked
                                MyParam(7).Valor = CBValoresFixos.Checked
                                ' Each start and end is rebuilt as the form date text plus the
                                ' HH:mm text. For example, date text plus " 08:00" is stored as
                                ' that day at 08:00, even when the end time is earlier than the
                                ' start.
                                MyParam(8).Valor = Data.DateValue & " " & SegInicio.Text
                                MyParam(9).Valor = Data.DateValue & " " & SegFim.Text
                                ' Hours and the weekly value go in as the text shown in the
                                ' controls, and the DbType.Double on the parameter governs how
                                ' they are stored.
                                MyParam(10).Valor = SegTempo.Text
                                MyParam(11).Valor = Data.DateValue & " " & TerInicio.Text
                                MyParam(12).Valor = Data.DateValue & " " & TerFim.Text
                                MyParam(13).Valor = TerTempo.Text
                                MyParam(14).Valor = Data.DateValue & " " & QuaInicio.Text
                                MyParam(15).Valor = Data.DateValue & " " & QuaFim.Text
                                MyParam(16).Valor = QuaTempo.Text
                                MyParam(17).Valor = Data.DateValue & " " & QuiInicio.Text
                                MyParam(18).Valor = Data.DateValue & " " & QuiFim.Text
                                MyParam(19).Valor = QuiTempo.Text
                                MyParam(20).Valor = Data.DateValue & " " & SexInicio.Text
                                MyParam(21).Valor = Data.DateValue & " " & SexFim.Text
                                MyParam(22).Valor = SexTempo.Text
                                MyParam(23).Valor = Data.DateValue & " " & SabInicio.Text
                                MyParam(24).Valor = Data.DateValue & " " & SabFim.Text
                                MyParam(25).Valor = SabTempo.Text
                                MyParam(26).Valor = Data.DateValue & " " & DomInicio.Text
                                MyParam(27).Valor = Data.DateValue & " " & DomFim.Text
                                MyParam(28).Valor = DomTempo.Text
                                MyParam(29).Valor = Tempo.Text

                                ' A failed insert stops the system loop at this row, so later
                                ' systems are skipped. The object loop below still runs, because
                                ' it is a separate block.
                                If Funções.BDInserir("TempoReq", MyParam) Then
                                    Funções.BDActualizar("Sistemas", MyParamWhere, "CodSistem = '" & Funções.FixString(CStr(.Item("CodSistem"))) & "'")
                                Else
                                    Exit For
                                End If
                            End If
                        End With
                    Next
                End With
            Catch ex As Exception
                Dim Frm As New Erro With {.Produto = Principal.Produto}
                Frm.CodErro.Text = ex.Message
                Frm.ShowDialog()
            End Try
        End If

        If Filhos.Tables.Count <> 0 AndAlso Filhos.Tables(0).Rows.Count <> 0 Then
            Try
                With Filhos.Tables(0)
                    For x = 0 To (.Rows.Count - 1)
                        With .Rows(x)
                            ' Same replacement for objects, with type O and an empty CodSistem.
                            ' Unlike systems, no object is excluded by comparing it with the
                            ' selected code.
                            If Not .IsNull("CodObjeto") And Not .Item("FlgIndTrq") Then

                                Sql = "DELETE FROM TempoReq WHERE " _
                                    & "DatAptTmp = " & Funções.FData(Data.DateValue) & " AND " _
                                    & "CodTipReg = 'O' AND " _
                                    & "CodObjeto = '" & Funções.FixString(CStr(.Item("CodObjeto"))) & "'"

                                Funções.BDDelete(Sql)

                                MyParam(0).Valor = Funções.CalcularCódigoTempoReq
                                MyParam(1).Valor = CodTempo
                                MyParam(2).Valor = "O"
                                MyParam(3).Valor = .Item("CodObjeto")
                                MyParam(4).Valor = ""
                                MyParam(5).Valor = Data.DateValue
                                MyParam(6).Valor = CBTempo.Checked
                                MyParam(7).Valor = CBValoresFixos.Checked
                                MyParam(8).Valor = Data.DateValue & " " & SegInicio.Text
                                MyParam(9).Valor = Data.DateValue & " " & SegFim.Text
                                MyParam(10).Valor = SegTempo.Text
                                MyParam(11).Valor = Data.DateValue & " " & TerInicio.Text
                                MyParam(12).Valor = Data.DateValue & " " & TerFim.Text
                                MyParam(13).Valor = TerTempo.Text
                                MyParam(14).Valor = Data.DateValue & " " & QuaInicio.Text
                                MyParam(15).Valor = Data.DateValue & " " & QuaFim.Text
                                MyParam(16).Valor = QuaTempo.Text
                                MyParam(17).Valor = Data.DateValue & " " & QuiInicio.Text
                                MyParam(18).Valor = Data.DateValue & " " & QuiFim.Text
                                MyParam(19).Valor = QuiTempo.Text
                                MyParam(20).Valor = Data.DateValue & " " & SexInicio.Text
                                MyParam(21).Valor = Data.DateValue & " " & SexFim.Text
                                MyParam(22).Valor = SexTempo.Text
                                MyParam(23).Valor = Data.DateValue & " " & SabInicio.Text
                                MyParam(24).Valor = Data.DateValue & " " & SabFim.Text
                                MyParam(25).Valor = SabTempo.Text
                                MyParam(26).Valor = Data.DateValue & " " & DomInicio.Text
                                MyParam(27).Valor = Data.DateValue & " " & DomFim.Text
                                MyParam(28).Valor = DomTempo.Text
                                MyParam(29).Valor = Tempo.Text

                                ' On success the object's DatUltTrq and DatUltTfc are updated. On
                                ' failure the remaining objects are skipped.
                                If Funções.BDInserir("TempoReq", MyParam) Then
                                    Funções.BDActualizar("Objectos", MyParamWhere, "CodObjeto = '" & Funções.FixString(CStr(.Item("CodObjeto"))) & "'")
                                Else
                                    Exit For
                                End If
                            End If
                        End With
                    Next
                End With
            Catch ex As Exception
                Dim Frm As New Erro With {.Produto = Principal.Produto}
                Frm.CodErro.Text = ex.Message
                Frm.ShowDialog()
            End Try
        End If

        ' Empties both working tables once all writes have been attempted.
        Entidades.Clear()
        Filhos.Clear()
    End Sub
End Class
