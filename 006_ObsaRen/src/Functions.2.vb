' Applies a library maintenance plan to a maintenance sheet. It records the plan as a task row,
' points the sheet's untasked forecasts and document links at that task, and merges the library's
' documents and forecast lines into the sheet. All database work goes through BDSelect, BDInserir
' and BDActualizar, using SQL text built from the arguments and column values passed as arrays of
' Param (field name, DbType, value). ActualizarBiblioFMPActiva writes nothing when a planned task
' for the same library already exists on the sheet. The two private methods take a library key, a
' sheet key and a task key; for each library row they update a matching sheet row that has no task
' yet, or insert a new one. Exceptions in the main work of each method are shown in the Erro
' dialog and not raised to the caller.
Partial Public Class Functions

    '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    'FUNÇÕES RELACIONADAS COM BIBLIOTECAS
    '/////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////////

    Public Sub ActualizarBiblioFMPActiva(ByVal CodBiblioteca As String, ByVal CodIntFMP As Integer)

        'Declaração de variáveis
        Dim Instr As String = String.Empty
        ' ObjProperties is only read for MotorBD, which picks the boolean literal syntax for
        ' FlgPlnMan: True for JET, 1 for SQL. Any other engine value leaves Instr empty, so the
        ' existence query below runs without the flag filter.
        Dim ObjProperties As New Properties With {.Produto = Produto}
        Dim ExistePlanImp As Boolean = False

        'Verificar se o modelo já foi previamente aplicado na ficha
        If ObjProperties.MotorBD = "JET" Then

            Instr = "AND FlgPlnMan = True"

        ElseIf ObjProperties.MotorBD = "SQL" Then

            Instr = "AND FlgPlnMan = 1"

        End If

        ' Instr is reused here, with the engine-specific flag clause appended last. For example,
        ' sheet 15 and library L1 on JET give "... WHERE UltAptFic = 15 AND CodTipPrp = 'B' AND
        ' CodPlnMan = 'L1' AND FlgPlnMan = True", for a code that FixString leaves as is.
        Instr = "SELECT UltAptTrf FROM TarefasFicha WHERE UltAptFic = " & CodIntFMP & " AND CodTipPrp = 'B' AND " & _
                "CodPlnMan = '" & FixString(CodBiblioteca) & "' " & Instr
        Using DsTrf As DataSet = BDSelect(Instr)

            ' A single matching task row is enough to treat the plan as already applied to this
            ' sheet.
            If DsTrf.Tables.Count <> 0 AndAlso DsTrf.Tables.Item(0).Rows.Count <> 0 Then

                ExistePlanImp = True

            End If

            ' The dataset is emptied before Using disposes it; the same pattern closes every query
            ' in this class.
            DsTrf.Clear()

        End Using

        ' Rows are written only when the plan is not yet applied and the library code exists.
        ' Otherwise the sub ends without changes and without a message.
        If ExistePlanImp = False Then

            'Selecionar os dados da biblioteca
            Instr = "SELECT TdmPlnMan, TxtPlnMan, TxtPlnManBA, TxtPlnManBR, TxtPlnManCN, TxtPlnManCZ, TxtPlnManDE, TxtPlnManEN, " & _
                    "TxtPlnManES, TxtPlnManFR, TxtPlnManHR, TxtPlnManHU, TxtPlnManIT, TxtPlnManNL, TxtPlnManNO, TxtPlnManPL, " & _
                    "TxtPlnManRO, TxtPlnManRU, TxtPlnManSA, TxtPlnManSR, TxtPlnManTH, TxtPlnManVN FROM Biblioteca WHERE " & _
                    "CodPlnMan = '" & FixString(CodBiblioteca) & "'"
            ' Only the first returned row is used, so the library code is expected to identify one
            ' row.
            Using DsBiblio As DataSet = BDSelect(Instr)

                If DsBiblio.Tables.Count <> 0 AndAlso DsBiblio.Tables.Item(0).Rows.Count <> 0 Then

                    ' An exception in this block ends the remaining steps and is shown in the
                    ' error dialog.
                    Try

                        'Preencher tabelas
                        With DsBiblio.Tables.Item(0).Rows(0)

                            'Tabela das Tarefas
                            Dim NroTrfFic As Integer = CalcularCódigoTarefasFicha(CodIntFMP)
                            ' A bound of 29 gives 30 elements, indexes 0 to 29, one for each
                            ' column set on the new task row.
                            Dim TabelaParamTrf(29) As Param  'Parametros para aceder à BD

                            ' NroTrfFic is the new task key from CalcularCódigoTarefasFicha. It is
                            ' reused below to tag the sheet's forecasts and links.
                            TabelaParamTrf(0).Campo = "UltAptTrf" : TabelaParamTrf(0).Tipo = DbType.Double : TabelaParamTrf(0).Valor = NroTrfFic
                            TabelaParamTrf(1).Campo = "UltAptFic" : TabelaParamTrf(1).Tipo = DbType.Double : TabelaParamTrf(1).Valor = CodIntFMP
                            ' CodTipPrp "B", the library code and FlgPlnMan True are the values
                            ' the existence query filters on. A later call for the same library
                            ' and sheet therefore finds this row and skips.
                            TabelaParamTrf(2).Campo = "CodTipPrp" : TabelaParamTrf(2).Tipo = DbType.String : TabelaParamTrf(2).Valor = "B"
                            TabelaParamTrf(3).Campo = "CodPlnMan" : TabelaParamTrf(3).Tipo = DbType.String : TabelaParamTrf(3).Valor = CodBiblioteca
                            TabelaParamTrf(4).Campo = "FlgPlnMan" : TabelaParamTrf(4).Tipo = DbType.Boolean : TabelaParamTrf(4).Valor = True

                            ' CodPlnPrp and DscPlnPrp are written empty, and a null TdmPlnMan
                            ' becomes 0.
                            TabelaParamTrf(5).Campo = "CodPlnPrp" : TabelaParamTrf(5).Tipo = DbType.String : TabelaParamTrf(5).Valor = ""
                            TabelaParamTrf(6).Campo = "DscPlnPrp" : TabelaParamTrf(6).Tipo = DbType.String : TabelaParamTrf(6).Valor = ""
                            TabelaParamTrf(7).Campo = "TdmPlnPrp" : TabelaParamTrf(7).Tipo = DbType.Double : TabelaParamTrf(7).Valor = If(Not .IsNull("TdmPlnMan"), .Item("TdmPlnMan"), 0)

                            ' Each translated text column is copied from the library row; a null
                            ' becomes an empty string. The untranslated TxtPlnMan sits at index 22
                            ' among them.
                            TabelaParamTrf(8).Campo = "TxtPlnManBA" : TabelaParamTrf(8).Tipo = DbType.String : TabelaParamTrf(8).Valor = If(Not .IsNull("TxtPlnManBA"), .Item("TxtPlnManBA"), "")
                            TabelaParamTrf(9).Campo = "TxtPlnManBR" : TabelaParamTrf(9).Tipo = DbType.String : TabelaParamTrf(9).Valor = If(Not .IsNull("TxtPlnManBR"), .Item("TxtPlnManBR"), "")
                            TabelaParamTrf(10).Campo = "TxtPlnManCN" : TabelaParamTrf(10).Tipo = DbType.String : TabelaParamTrf(10).Valor = If(Not .IsNull("TxtPlnManCN"), .Item("TxtPlnManCN"), "")
                            TabelaParamTrf(11).Campo = "TxtPlnManCZ" : TabelaParamTrf(11).Tipo = DbType.String : TabelaParamTrf(11).Valor = If(Not .IsNull("TxtPlnManCZ"), .Item("TxtPlnManCZ"), "")
                            TabelaParamTrf(12).Campo = "TxtPlnManDE" : TabelaParamTrf(12).Tipo = DbType.String : TabelaParamTrf(12).Valor = If(Not .IsNull("TxtPlnManDE"), .Item("TxtPlnManDE"), "")
                            TabelaParamTrf(13).Campo = "TxtPlnManEN" : TabelaParamTrf(13).Tipo = DbType.String : TabelaParamTrf(13).Valor = If(Not .IsNull("TxtPlnManEN"), .Item("TxtPlnManEN"), "")
                            TabelaParamTrf(14).Campo = "TxtPlnManES" : TabelaParamTrf(14).Tipo = DbType.String : TabelaParamTrf(14).Valor = If(Not .IsNull("TxtPlnManES"), .Item("TxtPlnManES"), "")
                            TabelaParamTrf(15).Campo = "TxtPlnManFR" : TabelaParamTrf(15).Tipo = DbType.String : TabelaParamTrf(15).Valor = If(Not .IsNull("TxtPlnManFR"), .Item("TxtPlnManFR"), "")
                            TabelaParamTrf(16).Campo = "TxtPlnManHR" : TabelaParamTrf(16).Tipo = DbType.String : TabelaParamTrf(16).Valor = If(Not .IsNull("TxtPlnManHR"), .Item("TxtPlnManHR"), "")
                            TabelaParamTrf(17).Campo = "TxtPlnManHU" : TabelaParamTrf(17).Tipo = DbType.String : TabelaParamTrf(17).Valor = If(Not .IsNull("TxtPlnManHU"), .Item("TxtPlnManHU"), "")
                            TabelaParamTrf(18).Campo = "TxtPlnManIT" : TabelaParamTrf(18).Tipo = DbType.String : TabelaParamTrf(18).Valor = If(Not .IsNull("TxtPlnManIT"), .Item("TxtPlnManIT"), "")
                            TabelaParamTrf(19).Campo = "TxtPlnManNL" : TabelaParamTrf(19).Tipo = DbType.String : TabelaParamTrf(19).Valor = If(Not .IsNull("TxtPlnManNL"), .Item("TxtPlnManNL"), "")
                            TabelaParamTrf(20).Campo = "TxtPlnManNO" : TabelaParamTrf(20).Tipo = DbType.String : TabelaParamTrf(20).Valor = If(Not .IsNull("TxtPlnManNO"), .Item("TxtPlnManNO"), "")
                            TabelaParamTrf(21).Campo = "TxtPlnManPL" : TabelaParamTrf(21).Tipo = DbType.String : TabelaParamTrf(21).Valor = If(Not .IsNull("TxtPlnManPL"), .Item("TxtPlnManPL"), "")
                            TabelaParamTrf(22).Campo = "TxtPlnMan" : TabelaParamTrf(22).Tipo = DbType.String : TabelaParamTrf(22).Valor = If(Not .IsNull("TxtPlnMan"), .Item("TxtPlnMan"), "")
                            TabelaParamTrf(23).Campo = "TxtPlnManRO" : TabelaParamTrf(23).Tipo = DbType.String : TabelaParamTrf(23).Valor = If(Not .IsNull("TxtPlnManRO"), .Item("TxtPlnManRO"), "")
                            TabelaParamTrf(24).Campo = "TxtPlnManRU" : TabelaParamTrf(24).Tipo = DbType.String : TabelaParamTrf(24).Valor = If(Not .IsNull("TxtPlnManRU"), .Item("TxtPlnManRU"), "")
                            TabelaParamTrf(25).Campo = "TxtPlnManSA" : TabelaParamTrf(25).Tipo = DbType.String : TabelaParamTrf(25).Valor = If(Not .IsNull("TxtPlnManSA"), .Item("TxtPlnManSA"), "")
                            TabelaParamTrf(26).Campo = "TxtPlnManSR" : TabelaParamTrf(26).Tipo = DbType.String : TabelaParamTrf(26).Valor = If(Not .IsNull("TxtPlnManSR"), .Item("TxtPlnManSR"), "")
                            TabelaParamTrf(27).Campo = "TxtPlnManTH" : TabelaParamTrf(27).Tipo = DbType.String : TabelaParamTrf(27).Valor = If(Not .IsNull("TxtPlnManTH"), .Item("TxtPlnManTH"), "")
                            TabelaParamTrf(28).Campo = "TxtPlnManVN" : TabelaParamTrf(28).Tipo = DbType.String : TabelaParamTrf(28).Valor = If(Not .IsNull("TxtPlnManVN"), .Item("TxtPlnManVN"), "")
                            ' NroPlnMan is always 1 on the inserted task, matching the value
                            ' written to Fichas below.
                            TabelaParamTrf(29).Campo = "NroPlnMan" : TabelaParamTrf(29).Tipo = DbType.Double : TabelaParamTrf(29).Valor = 1

                            ' The follow-up updates run only when the insert reports True. A
                            ' failed insert leaves Fichas, PrevisaoFicha and LinksFichas
                            ' untouched.
                            If BDInserir("TarefasFicha", TabelaParamTrf) = True Then

                                'Inserir Nro. da Tarefa na "Ficha"
                                Dim TabelaParamUpdate(0) As Param  'Parametros para aceder à BD

                                TabelaParamUpdate(0).Campo = "NroPlnMan" : TabelaParamUpdate(0).Tipo = DbType.Double : TabelaParamUpdate(0).Valor = 1
                                ' The sheet row is selected by its integer key in the WHERE text,
                                ' so exactly the sheet passed in is marked.
                                BDActualizar("Fichas", TabelaParamUpdate, "UltAptFic = " & CodIntFMP)

                                'Actualizar Nro. da Tarefa na previsão e documentos associados à ficha
                                TabelaParamUpdate(0).Campo = "UltAptTrf" : TabelaParamUpdate(0).Tipo = DbType.Double : TabelaParamUpdate(0).Valor = NroTrfFic
                                ' Only forecast rows of the sheet that have no task yet are
                                ' pointed at the new task.
                                BDActualizar("PrevisaoFicha", TabelaParamUpdate, "UltAptFic = " & CodIntFMP & " AND UltAptTrf IS NULL")
                                ' The same rule holds for document links: only links of the sheet
                                ' without a task take NroTrfFic.
                                BDActualizar("LinksFichas", TabelaParamUpdate, "UltAptFic = " & CodIntFMP & " AND UltAptTrf IS NULL")

                            End If

                        End With

                    Catch ex As Exception

                        ' ShowDialog blocks until the user closes the window. The method then
                        ' carries on to clear the dataset and returns normally, so the caller gets
                        ' no sign of failure.
                        Dim ErroWin As New Erro With {.Produto = Produto}
                        ErroWin.CodErro.Text = ex.Message
                        ErroWin.ShowDialog()

                    End Try

                    ' Runs whether or not the Try block failed.
                    DsBiblio.Clear()

                End If

            End Using

        End If

    End Sub

    ''' <summary>
    ''' Copies the document names linked to library CodIntBiblio (LinksBiblio.UltPlnMan) into
    ''' LinksFichas for sheet CodIntFMP, tagging each with task CodIntPrep.
    ''' </summary>
    Private Sub ActualizarBiblioFMPDocumentos(ByVal CodIntBiblio As Integer, ByVal CodIntFMP As Integer, ByVal CodIntPrep As Integer)

        'Actualizar os documentos da ficha
        Using DsDoc As DataSet = BDSelect("SELECT NomDocMto FROM LinksBiblio WHERE UltPlnMan = " & CodIntBiblio)

            ' When the library has no documents, nothing is read from or written to the sheet.
            If DsDoc.Tables.Count <> 0 AndAlso DsDoc.Tables.Item(0).Rows.Count <> 0 Then

                Try

                    'Preencher os dados da tabela
                    Dim TabelaParam(2) As Param  'Parametros para aceder à BD

                    ' One parameter array serves every document. The sheet and task keys stay
                    ' fixed, and only index 2 takes each document name in turn.
                    TabelaParam(0).Campo = "UltAptFic" : TabelaParam(0).Tipo = DbType.Double : TabelaParam(0).Valor = CodIntFMP
                    TabelaParam(1).Campo = "UltAptTrf" : TabelaParam(1).Tipo = DbType.Double : TabelaParam(1).Valor = CodIntPrep
                    TabelaParam(2).Campo = "NomDocMto" : TabelaParam(2).Tipo = DbType.String : TabelaParam(2).Valor = ""

                    ' The sheet's untasked links are read once, before the loop, as a snapshot.
                    ' Rows inserted during the loop are not added to it, so duplicate library
                    ' names that are absent from the snapshot are each inserted.
                    Dim DsDocFic As DataSet = BDSelect("SELECT NomDocMto FROM LinksFichas WHERE UltAptFic = " & CodIntFMP & " AND UltAptTrf IS NULL")

                    For Each Reg As DataRow In DsDoc.Tables.Item(0).Rows

                        Dim ExisteDoc As Boolean = False

                        ' Library rows whose name is null or empty are skipped.
                        If Not Reg.IsNull("NomDocMto") AndAlso Reg.Item("NomDocMto") <> "" Then

                            TabelaParam(2).Valor = Reg.Item("NomDocMto")

                            ' DataTable.Select filters the snapshot in memory with the quoted
                            ' name. For example, library document "Manual.pdf" with an untasked
                            ' sheet link of the same name gives one match, so the link is updated
                            ' instead of duplicated.
                            If DsDocFic.Tables.Count <> 0 AndAlso DsDocFic.Tables.Item(0).Select("NomDocMto = '" & FixString(Reg.Item("NomDocMto")) & "'").Length <> 0 Then

                                ExisteDoc = True

                            End If

                            ' An update rewrites the matching rows with the same three values, so
                            ' the name is unchanged and the task key is set.
                            If ExisteDoc = True Then

                                ' Like the existence test, this update only covers links of that
                                ' name on the sheet without a task and sets their task to
                                ' CodIntPrep.
                                BDActualizar("LinksFichas", TabelaParam, "UltAptFic = " & CodIntFMP & " AND NomDocMto = '" & FixString(Reg.Item("NomDocMto")) & "' AND UltAptTrf IS NULL")

                            Else

                                ' A name with no untasked match becomes a new link row holding the
                                ' sheet key, the task key and the name.
                                BDInserir("LinksFichas", TabelaParam)

                            End If

                        End If

                    Next

                    ' DsDocFic is cleared only when the loop completes; an exception jumps past
                    ' this line to the Catch.
                    DsDocFic.Clear()

                Catch ex As Exception

                    ' An exception stops the loop. Documents processed before it stay written, and
                    ' the rest are not handled.
                    Dim ErroWin As New Erro With {.Produto = Produto}
                    ErroWin.CodErro.Text = ex.Message
                    ErroWin.ShowDialog()

                End Try

            End If

            ' The library dataset is cleared on every path, including when no documents were
            ' found.
            DsDoc.Clear()

        End Using

    End Sub

    ''' <summary>
    ''' Copies the forecast lines of library CodIntBiblio into PrevisaoFicha for sheet CodIntFMP and
    ''' tags them with task CodIntPrep. The LEFT JOIN fills the article description and unit from
    ''' MestreArtigos, leaving them null when no article matches.
    ''' </summary>
    Private Sub ActualizarBiblioFMPPrevisoes(ByVal CodIntBiblio As Integer, ByVal CodIntFMP As Integer, ByVal CodIntPrep As Integer)

        ' SQL first holds the library query and is later reused, per row, for the lookup of a
        ' matching sheet forecast.
        Dim SQL As String = "SELECT PrevisaoBiblio.CodTipReg, PrevisaoBiblio.CodEspCld, PrevisaoBiblio.NroHorPrv, " & _
          "PrevisaoBiblio.CstEspCld, PrevisaoBiblio.ValAptPrv, PrevisaoBiblio.CodConta_, PrevisaoBiblio.CodArtigo, " & _
          "MestreArtigos.DscArtigo, PrevisaoBiblio.CstArtigo, PrevisaoBiblio.QtdArtigo, MestreArtigos.UndArtigo, " & _
          "PrevisaoBiblio.CodSrvico, PrevisaoBiblio.CodForNcd, PrevisaoBiblio.DscSrvico " & _
          "FROM (PrevisaoBiblio LEFT JOIN MestreArtigos ON PrevisaoBiblio.CodArtigo = MestreArtigos.CodArtigo) " & _
          "WHERE PrevisaoBiblio.UltPlnMan = " & CodIntBiblio

        ' Each library forecast line is handled independently: it either updates one matching
        ' untasked sheet forecast or inserts a new one.
        Using DsPrev As DataSet = BDSelect(SQL)

            If DsPrev.Tables.Count <> 0 AndAlso DsPrev.Tables.Item(0).Rows.Count <> 0 Then

                Try

                    'Preencher os dados da tabela 

                    For Each Reg As DataRow In DsPrev.Tables.Item(0).Rows

                        ' Ultaptprv starts at -1 as a no-key marker, and FlgPrv records that a
                        ' matching sheet forecast was found. Both are declared inside the loop, so
                        ' they reset for every library row.
                        Dim Ultaptprv As Integer = -1
                        Dim FlgPrv As Boolean = False
                        Dim TabelaParam(16) As Param  'Parametros para aceder à BD
                        Dim TipReg As String = String.Empty

                        ' Index 0 starts as a placeholder and is overwritten with the real
                        ' forecast key before either the update or the insert.
                        TabelaParam(0).Campo = "UltAptPrv" : TabelaParam(0).Tipo = DbType.Double : TabelaParam(0).Valor = ""
                        TabelaParam(1).Campo = "UltAptFic" : TabelaParam(1).Tipo = DbType.Double : TabelaParam(1).Valor = CodIntFMP
                        ' The record type is stored upper-cased, so a library value "m" is written
                        ' as "M" and follows the M branch below.
                        TabelaParam(2).Campo = "CodTipReg" : TabelaParam(2).Tipo = DbType.String : TabelaParam(2).Valor = If(Not Reg.IsNull("CodTipReg"), Reg.Item("CodTipReg").ToString.ToUpper, "")
                        TabelaParam(3).Campo = "CodEspCld" : TabelaParam(3).Tipo = DbType.String : TabelaParam(3).Valor = If(Not Reg.IsNull("CodEspCld"), Reg.Item("CodEspCld"), "")
                        TabelaParam(4).Campo = "NroHorPrv" : TabelaParam(4).Tipo = DbType.Double : TabelaParam(4).Valor = If(Not Reg.IsNull("NroHorPrv"), Reg.Item("NroHorPrv"), 0)
                        TabelaParam(5).Campo = "CstEspCld" : TabelaParam(5).Tipo = DbType.Double : TabelaParam(5).Valor = If(Not Reg.IsNull("CstEspCld"), Reg.Item("CstEspCld"), 0)
                        TabelaParam(6).Campo = "CodArtigo" : TabelaParam(6).Tipo = DbType.String : TabelaParam(6).Valor = If(Not Reg.IsNull("CodArtigo"), Reg.Item("CodArtigo"), "")
                        TabelaParam(7).Campo = "DscArtigo" : TabelaParam(7).Tipo = DbType.String : TabelaParam(7).Valor = If(Not Reg.IsNull("DscArtigo"), Reg.Item("DscArtigo"), "")
                        TabelaParam(8).Campo = "UndArtigo" : TabelaParam(8).Tipo = DbType.String : TabelaParam(8).Valor = If(Not Reg.IsNull("UndArtigo"), Reg.Item("UndArtigo"), "")
                        TabelaParam(9).Campo = "QtdArtigo" : TabelaParam(9).Tipo = DbType.Double : TabelaParam(9).Valor = If(Not Reg.IsNull("QtdArtigo"), Reg.Item("QtdArtigo"), 0)
                        TabelaParam(10).Campo = "CstArtigo" : TabelaParam(10).Tipo = DbType.Double : TabelaParam(10).Valor = If(Not Reg.IsNull("CstArtigo"), Reg.Item("CstArtigo"), 0)
                        TabelaParam(11).Campo = "CodSrvico" : TabelaParam(11).Tipo = DbType.String : TabelaParam(11).Valor = If(Not Reg.IsNull("CodSrvico"), Reg.Item("CodSrvico"), "")
                        TabelaParam(12).Campo = "DscSrvico" : TabelaParam(12).Tipo = DbType.String : TabelaParam(12).Valor = If(Not Reg.IsNull("DscSrvico"), Reg.Item("DscSrvico"), "")
                        TabelaParam(13).Campo = "CodForNcd" : TabelaParam(13).Tipo = DbType.String : TabelaParam(13).Valor = If(Not Reg.IsNull("CodForNcd"), Reg.Item("CodForNcd"), "")
                        TabelaParam(14).Campo = "ValAptPrv" : TabelaParam(14).Tipo = DbType.Double : TabelaParam(14).Valor = If(Not Reg.IsNull("ValAptPrv"), Reg.Item("ValAptPrv"), 0)
                        TabelaParam(15).Campo = "CodConta_" : TabelaParam(15).Tipo = DbType.String : TabelaParam(15).Valor = If(Not Reg.IsNull("CodConta_"), Reg.Item("CodConta_"), "")
                        TabelaParam(16).Campo = "UltAptTrf" : TabelaParam(16).Tipo = DbType.Double : TabelaParam(16).Valor = CodIntPrep

                        TipReg = If(Not Reg.IsNull("CodTipReg"), Reg.Item("CodTipReg").ToString.ToUpper, "")
                        ' SQL is reset so that a type other than H, M or O leaves it empty. Any
                        ' null among the compared columns does the same. Either way the lookup is
                        ' skipped and the line is inserted as new.
                        SQL = ""

                        If TipReg = "H" Then

                            ' Plain And evaluates every IsNull test; since they have no side
                            ' effects, the result matches AndAlso. A match is only looked for when
                            ' all five columns have values.
                            If Not Reg.IsNull("CodEspCld") And Not Reg.IsNull("NroHorPrv") And _
                                Not Reg.IsNull("CstEspCld") And Not Reg.IsNull("ValAptPrv") And _
                                Not Reg.IsNull("CodConta_") Then

                                ' Numbers are formatted with the invariant culture so the decimal
                                ' separator is always a dot. For example, 2.5 hours gives
                                ' "NroHorPrv = 2.5" even under a culture that writes "2,5". A
                                ' match needs equal values in every listed column and no task yet.
                                SQL = "SELECT UltAptPrv FROM PrevisaoFicha WHERE UltAptFic = " & CodIntFMP & _
                                       " AND CodTipReg = 'H' AND CodEspCld = '" & FixString(Reg.Item("CodEspCld")) & _
                                       "' AND NroHorPrv = " & CDbl(Reg.Item("NroHorPrv")).ToString(Globalization.CultureInfo.InvariantCulture) & _
                                       " AND CstEspCld = " & CDbl(Reg.Item("CstEspCld")).ToString(Globalization.CultureInfo.InvariantCulture) & _
                                       " AND ValAptPrv = " & CDbl(Reg.Item("ValAptPrv")).ToString(Globalization.CultureInfo.InvariantCulture) & _
                                       " AND CodConta_ = '" & FixString(Reg.Item("CodConta_")) & "' AND UltAptTrf IS NULL"

                            End If

                        ElseIf TipReg = "M" Then

                            ' Material lines match on article, quantity, unit cost, value and
                            ' account.
                            If Not Reg.IsNull("CodArtigo") And Not Reg.IsNull("QtdArtigo") And _
                                Not Reg.IsNull("CstArtigo") And Not Reg.IsNull("ValAptPrv") And _
                                Not Reg.IsNull("CodConta_") Then

                                SQL = "SELECT UltAptPrv FROM PrevisaoFicha WHERE UltAptFic = " & CodIntFMP & _
                                       " AND CodTipReg = 'M' AND CodArtigo = '" & FixString(Reg.Item("CodArtigo")) & _
                                       "' AND QtdArtigo = " & CDbl(Reg.Item("QtdArtigo")).ToString(Globalization.CultureInfo.InvariantCulture) & _
                                       " AND CstArtigo = " & CDbl(Reg.Item("CstArtigo")).ToString(Globalization.CultureInfo.InvariantCulture) & _
                                       " AND ValAptPrv = " & CDbl(Reg.Item("ValAptPrv")).ToString(Globalization.CultureInfo.InvariantCulture) & _
                                       " AND CodConta_ = '" & FixString(Reg.Item("CodConta_")) & "' AND UltAptTrf IS NULL"

                            End If

                        ElseIf TipReg = "O" Then

                            ' Other-cost lines match on service, supplier, value and account; no
                            ' cost or quantity takes part.
                            If Not Reg.IsNull("CodSrvico") And Not Reg.IsNull("CodForNcd") And _
                                Not Reg.IsNull("ValAptPrv") And Not Reg.IsNull("CodConta_") Then

                                SQL = "SELECT UltAptPrv FROM PrevisaoFicha WHERE UltAptFic = " & CodIntFMP & _
                                       " AND CodTipReg = 'O' AND CodSrvico = '" & FixString(Reg.Item("CodSrvico")) & _
                                       "' AND CodForNcd = '" & FixString(Reg.Item("CodForNcd")) & _
                                       "' AND ValAptPrv = " & CDbl(Reg.Item("ValAptPrv")).ToString(Globalization.CultureInfo.InvariantCulture) & _
                                       " AND CodConta_ = '" & FixString(Reg.Item("CodConta_")) & "' AND UltAptTrf IS NULL"

                            End If

                        End If

                        If SQL <> "" Then

                            Using DsFic As DataSet = BDSelect(SQL)

                                ' When several sheet forecasts match, only the first returned row
                                ' is updated.
                                If DsFic.Tables.Count <> 0 AndAlso DsFic.Tables.Item(0).Rows.Count <> 0 Then

                                    Try

                                        ' A null key yields -1 while FlgPrv is still set. If
                                        ' reading the key throws, the empty Catch leaves FlgPrv
                                        ' False, and the line is inserted instead.
                                        Ultaptprv = If(Not DsFic.Tables.Item(0).Rows(0).IsNull("UltAptPrv"), DsFic.Tables.Item(0).Rows(0).Item("UltAptPrv"), -1)
                                        FlgPrv = True

                                    Catch ex As Exception

                                    End Try

                                End If

                                DsFic.Clear()

                            End Using

                        End If

                        If FlgPrv = True Then

                            'Actualizar Previsão Existente
                            TabelaParam(0).Valor = Ultaptprv
                            ' All 17 columns are rewritten, including UltAptTrf = CodIntPrep. The
                            ' updated row then no longer satisfies "UltAptTrf IS NULL", so an
                            ' identical later library line cannot claim it again and is inserted.
                            BDActualizar("PrevisaoFicha", TabelaParam, "UltAptPrv = " & Ultaptprv & " AND UltAptFic = " & CodIntFMP)

                        Else

                            'Inserir Nova Previsão
                            Ultaptprv = CalcularCódigoPrevisãoFicha(CodIntFMP)

                            ' A new key is requested for each inserted line. When it is -1, that
                            ' library line is dropped without a message and the loop moves to the
                            ' next one.
                            If Ultaptprv <> -1 Then  'Não é possível inserir o registo  
                                TabelaParam(0).Valor = Ultaptprv
                                BDInserir("PrevisaoFicha", TabelaParam)
                            End If

                        End If

                    Next

                Catch ex As Exception

                    ' An exception ends the loop. Forecasts written before it remain, and the
                    ' later library lines are not processed.
                    Dim ErroWin As New Erro With {.Produto = Produto}
                    ErroWin.CodErro.Text = ex.Message
                    ErroWin.ShowDialog()

                End Try

            End If

            ' Cleared on every path, including when the library has no forecast lines.
            DsPrev.Clear()

        End Using

    End Sub

End Class
