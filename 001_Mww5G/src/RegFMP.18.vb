' Copies a record's child rows onto a newly added one, and opens the picker dialogs that fill this
' form's object, next-item and work-type fields. RepetirFMP saves the current CodFicha, calls
' IncluirFMP, and then works through five tables in a fixed order: TarefasFicha, PrevisaoFicha,
' FerrFicha, PontosFicha and LinksFichas. For each table it reads the rows keyed by the saved
' value and inserts them again under whatever CodFicha holds once IncluirFMP returns. Each
' Seleccionar routine takes a dialog instance held on Principal, sets its options, shows it
' modally and, on OK, copies the first selection into a form control.
Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

#Region "Funções"
    ''' <summary>
    ''' Returns without copying anything if IncluirFMP reports failure. Each table section has its
    ''' own Try. An exception stops the rest of that table's rows, but the later tables are still
    ''' copied.
    ''' </summary>
    Public Sub RepetirFMP()

        ' Must be read before IncluirFMP runs. Every SELECT below filters on this saved key, while
        ' every insert uses the current CodFicha.
        Dim CodUltimaFicha As Integer = CodFicha
        Dim Qry As String

        ' Only False stops the copy. Any other result continues with the child tables.
        If IncluirFMP() = False Then
            Return
        End If

        '--- Tarefas
        Qry = "SELECT " &
                    "UltAptTrf, " &
                    "CodTipPrp, " &
                    "CodPlnMan, " &
                    "FlgPlnMan, " &
                    "CodPlnPrp, " &
                    "DscPlnPrp, " &
                    "TdmPlnPrp, " &
                    "TxtPlnMan, " &
                    "TxtPlnManBA, " &
                    "TxtPlnManBR, " &
                    "TxtPlnManCN, " &
                    "TxtPlnManCZ, " &
                    "TxtPlnManDE, " &
                    "TxtPlnManEN, " &
                    "TxtPlnManES, " &
                    "TxtPlnManFR, " &
                    "TxtPlnManHR, " &
                    "TxtPlnManHU, " &
                    "TxtPlnManIT, " &
                    "TxtPlnManNL, " &
                    "TxtPlnManNO, " &
                    "TxtPlnManPL, " &
                    "TxtPlnManRO, " &
                    "TxtPlnManRU, " &
                    "TxtPlnManSA, " &
                    "TxtPlnManSR, " &
                    "TxtPlnManTH, " &
                    "TxtPlnManVN, " &
                    "NroPlnMan, " &
                    "FlgActivo " &
                "FROM TarefasFicha " &
                    "WHERE UltAptFic = " & CodUltimaFicha & " " &
                    "ORDER BY UltAptTrf"
        ' The key is an Integer joined into the SQL text, so the query holds only digits. ORDER BY
        ' UltAptTrf inserts the tasks in ascending task order.
        Using Tabela As DataSet = Funções.BDSelect(Qry)
            ' If BDSelect gives back a DataSet with no tables, nothing is inserted for this
            ' section. The Clear and the disposal below still run.
            If Tabela.Tables.Count <> 0 Then
                Try
                    ' Produces one insert into TarefasFicha for each source row. An empty table
                    ' leaves the new record with no tasks.
                    For Each Registo As DataRow In Tabela.Tables(0).Rows

                        ' VB array bounds are inclusive, so Param(30) has 31 slots, 0 through 30.
                        ' That matches the 30 selected columns plus the UltAptFic key. The
                        ' Tarefas, Previsão, Ferramentas, Pontos and Links sections size their
                        ' arrays to 31, 15, 5, 3 and 5 slots in the same way.
                        Dim Param(30) As ObsaRen.Functions.Param

                        Param(00).Campo = "UltAptTrf"
                        Param(00).Tipo = DbType.Double
                        ' The task number is copied unchanged rather than renumbered. The
                        ' Previsão, Ferramentas and Links sections also copy UltAptTrf unchanged,
                        ' so their rows still point at the same task numbers under the new key.
                        Param(00).Valor = If(Registo.IsNull("UltAptTrf"), "", Registo("UltAptTrf"))
                        Param(01).Campo = "UltAptFic"
                        Param(01).Tipo = DbType.Double
                        ' The only value not taken from the source row: it ties each copied task
                        ' to the record created by IncluirFMP.
                        Param(01).Valor = CodFicha
                        Param(02).Campo = "CodTipPrp"
                        Param(02).Tipo = DbType.String
                        Param(02).Valor = If(Registo.IsNull("CodTipPrp"), "", Registo("CodTipPrp"))
                        Param(03).Campo = "CodPlnMan"
                        Param(03).Tipo = DbType.String
                        Param(03).Valor = If(Registo.IsNull("CodPlnMan"), "", Registo("CodPlnMan"))
                        Param(04).Campo = "FlgPlnMan"
                        Param(04).Tipo = DbType.Boolean
                        ' A null flag is written as False. Text columns fall back to an empty
                        ' string and numeric columns to 0, so no DBNull reaches BDInserir.
                        Param(04).Valor = If(Registo.IsNull("FlgPlnMan"), False, Registo("FlgPlnMan"))
                        Param(05).Campo = "CodPlnPrp"
                        Param(05).Tipo = DbType.String
                        Param(05).Valor = If(Registo.IsNull("CodPlnPrp"), "", Registo("CodPlnPrp"))
                        Param(06).Campo = "DscPlnPrp"
                        Param(06).Tipo = DbType.String
                        Param(06).Valor = If(Registo.IsNull("DscPlnPrp"), "", Registo("DscPlnPrp"))
                        Param(07).Campo = "TdmPlnPrp"
                        Param(07).Tipo = DbType.Double
                        Param(07).Valor = If(Registo.IsNull("TdmPlnPrp"), "", Registo("TdmPlnPrp"))
                        Param(08).Campo = "TxtPlnManBA"
                        Param(08).Tipo = DbType.String
                        Param(08).Valor = If(Registo.IsNull("TxtPlnManBA"), "", Registo("TxtPlnManBA"))
                        Param(09).Campo = "TxtPlnManBR"
                        Param(09).Tipo = DbType.String
                        Param(09).Valor = If(Registo.IsNull("TxtPlnManBR"), "", Registo("TxtPlnManBR"))
                        Param(10).Campo = "TxtPlnManCN"
                        Param(10).Tipo = DbType.String
                        Param(10).Valor = If(Registo.IsNull("TxtPlnManCN"), "", Registo("TxtPlnManCN"))
                        Param(11).Campo = "TxtPlnManCZ"
                        Param(11).Tipo = DbType.String
                        Param(11).Valor = If(Registo.IsNull("TxtPlnManCZ"), "", Registo("TxtPlnManCZ"))
                        Param(12).Campo = "TxtPlnManDE"
                        Param(12).Tipo = DbType.String
                        Param(12).Valor = If(Registo.IsNull("TxtPlnManDE"), "", Registo("TxtPlnManDE"))
                        Param(13).Campo = "TxtPlnManEN"
                        Param(13).Tipo = DbType.String
                        Param(13).Valor = If(Registo.IsNull("TxtPlnManEN"), "", Registo("TxtPlnManEN"))
                        Param(14).Campo = "TxtPlnManES"
                        Param(14).Tipo = DbType.String
                        Param(14).Valor = If(Registo.IsNull("TxtPlnManES"), "", Registo("TxtPlnManES"))
                        Param(15).Campo = "TxtPlnManFR"
                        Param(15).Tipo = DbType.String
                        Param(15).Valor = If(Registo.IsNull("TxtPlnManFR"), "", Registo("TxtPlnManFR"))
                        Param(16).Campo = "TxtPlnManHR"
                        Param(16).Tipo = DbType.String
                        Param(16).Valor = If(Registo.IsNull("TxtPlnManHR"), "", Registo("TxtPlnManHR"))
                        Param(17).Campo = "TxtPlnManHU"
                        Param(17).Tipo = DbType.String
                        Param(17).Valor = If(Registo.IsNull("TxtPlnManHU"), "", Registo("TxtPlnManHU"))
                        Param(18).Campo = "TxtPlnManIT"
                        Param(18).Tipo = DbType.String
                        Param(18).Valor = If(Registo.IsNull("TxtPlnManIT"), "", Registo("TxtPlnManIT"))
                        Param(19).Campo = "TxtPlnManNL"
                        Param(19).Tipo = DbType.String
                        Param(19).Valor = If(Registo.IsNull("TxtPlnManNL"), "", Registo("TxtPlnManNL"))
                        Param(20).Campo = "TxtPlnManNO"
                        Param(20).Tipo = DbType.String
                        Param(20).Valor = If(Registo.IsNull("TxtPlnManNO"), "", Registo("TxtPlnManNO"))
                        Param(21).Campo = "TxtPlnManPL"
                        Param(21).Tipo = DbType.String
                        Param(21).Valor = If(Registo.IsNull("TxtPlnManPL"), "", Registo("TxtPlnManPL"))
                        Param(22).Campo = "TxtPlnMan"
                        Param(22).Tipo = DbType.String
                        Param(22).Valor = If(Registo.IsNull("TxtPlnMan"), "", Registo("TxtPlnMan"))
                        Param(23).Campo = "TxtPlnManRO"
                        Param(23).Tipo = DbType.String
                        Param(23).Valor = If(Registo.IsNull("TxtPlnManRO"), "", Registo("TxtPlnManRO"))
                        Param(24).Campo = "TxtPlnManRU"
                        Param(24).Tipo = DbType.String
                        Param(24).Valor = If(Registo.IsNull("TxtPlnManRU"), "", Registo("TxtPlnManRU"))
                        Param(25).Campo = "TxtPlnManSA"
                        Param(25).Tipo = DbType.String
                        Param(25).Valor = If(Registo.IsNull("TxtPlnManSA"), "", Registo("TxtPlnManSA"))
                        Param(26).Campo = "TxtPlnManSR"
                        Param(26).Tipo = DbType.String
                        Param(26).Valor = If(Registo.IsNull("TxtPlnManSR"), "", Registo("TxtPlnManSR"))
                        Param(27).Campo = "TxtPlnManTH"
                        Param(27).Tipo = DbType.String
                        Param(27).Valor = If(Registo.IsNull("TxtPlnManTH"), "", Registo("TxtPlnManTH"))
                        Param(28).Campo = "TxtPlnManVN"
                        Param(28).Tipo = DbType.String
                        Param(28).Valor = If(Registo.IsNull("TxtPlnManVN"), "", Registo("TxtPlnManVN"))
                        Param(29).Campo = "NroPlnMan"
                        Param(29).Tipo = DbType.Double
                        ' A null NroPlnMan becomes 0.
                        Param(29).Valor = If(Registo.IsNull("NroPlnMan"), 0, Registo("NroPlnMan"))
                        Param(30).Campo = "FlgActivo"
                        Param(30).Tipo = DbType.Boolean
                        ' Unlike FlgPlnMan, a null FlgActivo is written as True, so a copied task
                        ' with no stored flag counts as active.
                        Param(30).Valor = If(Registo.IsNull("FlgActivo"), True, Registo("FlgActivo"))
                        ' The Boolean result is ignored here. A failed task insert is skipped
                        ' silently and the loop goes on with the next row.
                        Funções.BDInserir("TarefasFicha", Param)
                    Next
                Catch ex As Exception
                    ' Only this section shows the exception message. The four later sections catch
                    ' and discard theirs.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, Funções.LoadString("F0020"))
                End Try
            End If
            ' Empties the DataSet before End Using disposes it. The same pair ends every section.
            Tabela.Clear()
        End Using


        '--- Previsão
        Qry = "SELECT " &
                    "UltAptTrf, " &
                    "CodTipReg, " &
                    "CodEspCld, " &
                    "NroHorPrv, " &
                    "CstEspCld, " &
                    "CodArtigo, " &
                    "QtdArtigo, " &
                    "CstArtigo, " &
                    "CodSrvico, " &
                    "DscSrvico, " &
                    "CodForNcd, " &
                    "ValAptPrv, " &
                    "CodConta_ " &
                "FROM PrevisaoFicha " &
                "WHERE UltAptFic = " & CodUltimaFicha
        ' Has no ORDER BY, so the row order, and with it the numbers given out by Contador, is
        ' whatever order BDSelect returns.
        Using Tabela As DataSet = Funções.BDSelect(Qry)
            If Tabela.Tables.Count <> 0 Then
                ' Numbering of copied rows restarts at 1 for the new record instead of reusing the
                ' source UltAptPrv values.
                Dim Contador As Integer = 1
                Try
                    For Each Registo As DataRow In Tabela.Tables(0).Rows

                        Dim Param(14) As ObsaRen.Functions.Param

                        Param(00).Campo = "UltAptPrv"
                        Param(00).Tipo = DbType.Double
                        ' Contador only moves on after a successful insert, so successful rows get
                        ' consecutive numbers. For example, with three rows where the second
                        ' insert fails: row 1 gets 1, row 2 tries 2 and fails, and row 3 gets 2.
                        Param(00).Valor = Contador
                        Param(01).Campo = "UltAptFic"
                        Param(01).Tipo = DbType.Double
                        Param(01).Valor = CodFicha
                        Param(02).Campo = "UltAptTrf"
                        Param(02).Tipo = DbType.Double
                        ' Keeps the link to the task number copied in the Tarefas section.
                        Param(02).Valor = If(Registo.IsNull("UltAptTrf"), "", Registo("UltAptTrf"))
                        Param(03).Campo = "CodTipReg"
                        Param(03).Tipo = DbType.String
                        Param(03).Valor = If(Registo.IsNull("CodTipReg"), "", Registo("CodTipReg"))
                        Param(04).Campo = "CodEspCld"
                        Param(04).Tipo = DbType.String
                        Param(04).Valor = If(Registo.IsNull("CodEspCld"), "", Registo("CodEspCld"))
                        Param(05).Campo = "NroHorPrv"
                        Param(05).Tipo = DbType.Double
                        Param(05).Valor = If(Registo.IsNull("NroHorPrv"), 0, Registo("NroHorPrv"))
                        Param(06).Campo = "CstEspCld"
                        Param(06).Tipo = DbType.Double
                        Param(06).Valor = If(Registo.IsNull("CstEspCld"), 0, Registo("CstEspCld"))
                        Param(07).Campo = "CodArtigo"
                        Param(07).Tipo = DbType.String
                        Param(07).Valor = If(Registo.IsNull("CodArtigo"), "", Registo("CodArtigo"))
                        Param(08).Campo = "QtdArtigo"
                        Param(08).Tipo = DbType.Double
                        Param(08).Valor = If(Registo.IsNull("QtdArtigo"), 0, Registo("QtdArtigo"))
                        Param(09).Campo = "CstArtigo"
                        Param(09).Tipo = DbType.Double
                        Param(09).Valor = If(Registo.IsNull("CstArtigo"), 0, Registo("CstArtigo"))
                        Param(10).Campo = "CodSrvico"
                        Param(10).Tipo = DbType.String
                        Param(10).Valor = If(Registo.IsNull("CodSrvico"), "", Registo("CodSrvico"))
                        Param(11).Campo = "DscSrvico"
                        Param(11).Tipo = DbType.String
                        Param(11).Valor = If(Registo.IsNull("DscSrvico"), "", Registo("DscSrvico"))
                        Param(12).Campo = "CodForNcd"
                        Param(12).Tipo = DbType.String
                        Param(12).Valor = If(Registo.IsNull("CodForNcd"), "", Registo("CodForNcd"))
                        Param(13).Campo = "ValAptPrv"
                        Param(13).Tipo = DbType.Double
                        Param(13).Valor = If(Registo.IsNull("ValAptPrv"), 0, Registo("ValAptPrv"))
                        Param(14).Campo = "CodConta_"
                        Param(14).Tipo = DbType.String
                        Param(14).Valor = If(Registo.IsNull("CodConta_"), "", Registo("CodConta_"))
                        ' Relies on BDInserir returning True on success. That result is what
                        ' drives the Contador numbering.
                        If Funções.BDInserir("PrevisaoFicha", Param) Then
                            Contador += 1
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            Tabela.Clear()
        End Using


        '--- Ferramentas
        Qry = "SELECT " &
                    "UltAptTrf, " &
                    "CodTipObj, " &
                    "QtdFermta " &
                "FROM FerrFicha " &
                "WHERE UltAptFic = " & CodUltimaFicha
        ' The source rows keep a column named UltAptPrv, but it is not selected. The new value
        ' comes from Contador below.
        Using Tabela As DataSet = Funções.BDSelect(Qry)
            If Tabela.Tables.Count <> 0 Then
                Try
                    ' Stays at 1 only when the table has no rows, and then the loop below never
                    ' runs.
                    Dim Contador As Integer = 1
                    If Tabela.Tables(0).Rows.Count <> 0 Then
                        ' The starting number comes from Funções.CalcularCódigoFerramentaFicha,
                        ' not from 1. It is only called when there is at least one row to copy. If
                        ' it returned 57 and two rows inserted, they would get 57 and 58.
                        Contador = Funções.CalcularCódigoFerramentaFicha()
                    End If
                    For Each Registo As DataRow In Tabela.Tables(0).Rows
                        Dim Param(4) As ObsaRen.Functions.Param
                        Param(0).Campo = "UltAptPrv"
                        Param(0).Tipo = DbType.Double
                        ' Assigned here to the UltAptPrv column of FerrFicha. It increases only on
                        ' a successful insert, as in the Previsão section.
                        Param(0).Valor = Contador
                        Param(1).Campo = "UltAptFic"
                        Param(1).Tipo = DbType.Double
                        Param(1).Valor = CodFicha
                        Param(2).Campo = "UltAptTrf"
                        Param(2).Tipo = DbType.Double
                        Param(2).Valor = If(Registo.IsNull("UltAptTrf"), "", Registo("UltAptTrf"))
                        Param(3).Campo = "CodTipObj"
                        Param(3).Tipo = DbType.String
                        Param(3).Valor = If(Registo.IsNull("CodTipObj"), "", Registo("CodTipObj"))
                        Param(4).Campo = "QtdFermta"
                        Param(4).Tipo = DbType.Double
                        Param(4).Valor = If(Registo.IsNull("QtdFermta"), 0, Registo("QtdFermta"))
                        ' A failed insert does not use up a number. The next row retries the same
                        ' Contador value.
                        If Funções.BDInserir("FerrFicha", Param) Then
                            Contador += 1
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
            Tabela.Clear()
        End Using


        '--- Pontos
        Qry = "SELECT " &
                    "CodObjeto, " &
                    "CodPonto_ " &
                    "FROM PontosFicha " &
                "WHERE UltAptFic = " & CodUltimaFicha
        ' Points carry no task or sequence column, so each row is copied with just the new key.
        Using Tabela As DataSet = Funções.BDSelect(Qry)
            If Tabela.Tables.Count <> 0 Then
                Try
                    For Each Registo As DataRow In Tabela.Tables(0).Rows
                        ' Three slots: the new key plus the two selected columns.
                        Dim Param(2) As ObsaRen.Functions.Param
                        Param(0).Campo = "UltAptFic"
                        Param(0).Tipo = DbType.Double
                        ' The return value of BDInserir is not checked in this section, nor in the
                        ' Links section.
                        Param(0).Valor = CodFicha
                        Param(1).Campo = "CodObjeto"
                        Param(1).Tipo = DbType.String
                        Param(1).Valor = If(Registo.IsNull("CodObjeto"), "", Registo("CodObjeto"))
                        Param(2).Campo = "CodPonto_"
                        Param(2).Tipo = DbType.String
                        Param(2).Valor = If(Registo.IsNull("CodPonto_"), "", Registo("CodPonto_"))
                        Funções.BDInserir("PontosFicha", Param)
                    Next
                Catch ex As Exception
                End Try
            End If
            Tabela.Clear()
        End Using

        '--- Links
        Qry = "SELECT " &
                    "UltAptTrf, " &
                    "CodDocMto, " &
                    "URLDocMto, " &
                    "NomDocMto " &
                    "FROM LinksFichas " &
                    "WHERE UltAptFic = " & CodUltimaFicha
        ' UltAptTrf is copied so that each link keeps pointing at the same task number as in the
        ' source record.
        Using Tabela As DataSet = Funções.BDSelect(Qry)
            If Tabela.Tables.Count <> 0 Then
                Try
                    For Each Registo As DataRow In Tabela.Tables(0).Rows

                        Dim Param(4) As ObsaRen.Functions.Param

                        Param(0).Campo = "UltAptFic"
                        Param(0).Tipo = DbType.Double
                        Param(0).Valor = CodFicha
                        Param(1).Campo = "UltAptTrf"
                        Param(1).Tipo = DbType.Double
                        Param(1).Valor = If(Registo.IsNull("UltAptTrf"), "", Registo("UltAptTrf"))
                        Param(2).Campo = "CodDocMto"
                        Param(2).Tipo = DbType.String
                        Param(2).Valor = If(Registo.IsNull("CodDocMto"), "", Registo("CodDocMto"))
                        Param(3).Campo = "URLDocMto"
                        ' URLDocMto is handled as a Boolean, and a null becomes False. CodDocMto
                        ' and NomDocMto default to empty text.
                        Param(3).Tipo = DbType.Boolean
                        Param(3).Valor = If(Registo.IsNull("URLDocMto"), False, Registo("URLDocMto"))
                        Param(4).Campo = "NomDocMto"
                        Param(4).Tipo = DbType.String
                        Param(4).Valor = If(Registo.IsNull("NomDocMto"), "", Registo("NomDocMto"))
                        ' A link row that fails to insert leaves no trace, and the loop goes on.
                        Funções.BDInserir("LinksFichas", Param)
                    Next
                Catch ex As Exception
                End Try
            End If
            Tabela.Clear()
        End Using

    End Sub

    ''' <summary>
    ''' Makes the user choose an object first. The selection dialog is then limited to that object's
    ''' code and operating unit.
    ''' </summary>
    Public Sub SeleccionarFMP()

        ' Also treats the literal "<-->" as no object selected. Because this uses Or rather than
        ' OrElse, both tests are always evaluated.
        If String.IsNullOrEmpty(CodObjecto.Text) Or CodObjecto.Text = "<-->" Then
            ' The prompt's resource key depends on the product code: F1524 for AWW or AWWE, F0193
            ' otherwise. The title comes from F0020.
            MsgBox(Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1524", "F0193")), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            CodObjecto.Focus()
            Return
        End If

        ' Uses the dialog instance held by Principal, so values set here stay on it between calls.
        Dim SelFMP As Param4 = Principal.SelFMP
        SelFMP.CodObjecto.Tag = CodObjecto.Tag
        SelFMP.CodObjecto.Text = CodObjecto.Text

        ' Copies the object's Tag, the code, as opposed to its displayed Text. The operating unit
        ' is copied from RegObjecto.UndFuncionamento.
        SelFMP.CódigoObjecto = CodObjecto.Tag
        SelFMP.UnidadeObjecto = RegObjecto.UndFuncionamento

        '--- FMPs
        If SelFMP.ShowDialog() = DialogResult.OK Then
            ' Takes only the first selected item's text. This assumes an OK result always comes
            ' with at least one list item selected.
            ProximaFMP.Text = SelFMP.LVParam.SelectedItems(0).Text
        End If
        ' Clears only the local variable. Principal.SelFMP still refers to the same dialog.
        SelFMP = Nothing
    End Sub

    ''' <summary>
    ''' Lets the user pick a single object and loads it into the form.
    ''' </summary>
    Public Sub SeleccionarObjecto()

        Dim SelObjectos As Param4 = Principal.SelObjectos
        ' Resets the shared dialog to single selection, because the same instance may have been
        ' left in multi-select mode by another caller.
        SelObjectos.MultiObjectos = False

        '--- Objectos
        If SelObjectos.ShowDialog() = DialogResult.OK Then
            ' Stores the chosen code in the Tag, not the Text. CarregarObjecto runs only after the
            ' Tag holds the new code.
            CodObjecto.Tag = SelObjectos.LVParam.SelectedItems(0).Text
            CarregarObjecto()
        End If
        ' The dialog instance itself stays alive on Principal.
        SelObjectos = Nothing
    End Sub

    ''' <summary>
    ''' Shows the work-type tree in single-choice mode, starting at the type already set on the form
    ''' when there is one.
    ''' </summary>
    Public Sub SeleccionarTipoTrabalho()

        Dim SelTiposTrabalhos As Param1 = Principal.SelTiposTrabalhos
        ' All three options are reset before every display because the dialog instance is shared
        ' through Principal.
        SelTiposTrabalhos.Parametrização = False
        SelTiposTrabalhos.TipoManut = False
        SelTiposTrabalhos.MultiTiposTrabalhos = False

        ' Nível1 is only set when the form already has a work type. Otherwise the shared dialog
        ' keeps whatever value it last held.
        If CodTipoTrabalho.Tag <> "" Then
            SelTiposTrabalhos.Nível1 = CodTipoTrabalho.Tag
        End If

        '--- Tipos de trabalhos
        If SelTiposTrabalhos.ShowDialog() = DialogResult.OK Then
            ' The code is read from the selected tree node's Tag, not its text, and is stored
            ' before CarregarTipoTrabalho runs.
            CodTipoTrabalho.Tag = SelTiposTrabalhos.TVParam.SelectedNode.Tag
            CarregarTipoTrabalho()
        End If
        ' Clears only the local reference. Principal.SelTiposTrabalhos keeps the instance along
        ' with the options set above.
        SelTiposTrabalhos = Nothing
    End Sub

#End Region

End Class
