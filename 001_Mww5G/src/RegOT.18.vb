' Totals the numeric hour and cost columns of the LVP… and LVR… list views into the form's total
' fields, and calls CalcularCustos after each total is written. The rest of the code removes data
' keyed by the code held in CodOT.Tag: an automatically added AuxRepro row, the whole record after
' the user confirms, the open reading points, and everything linked to one sheet passed to
' ApagarFMP. ApagarFMP works one table at a time. For each table it selects the linked ids,
' removes the matching list view items and in-memory entries, and then deletes the rows. Between
' the first two tables it renumbers the remaining tasks. Every query places the key in the SQL
' text after passing it through Funções.FixString.
Partial Public Class RegOT
    Inherits System.Windows.Forms.Form


    Public Sub CalcularCustoPrvMaoObra()

        Dim TmpCusto As Double = 0
        Dim TmpHHT As Double = 0

        ' Cells that fail IsNumeric, such as blank or text cells, add 0, so one bad row never
        ' stops the sum; for example, cost cells "10", "" and "2.5" give 12.5.
        For Each Item As ListViewItem In Me.LVPMaoObra.Items
            TmpHHT += If(IsNumeric(Item.SubItems(2).Text), Item.SubItems(2).Text, 0)
            TmpCusto += If(IsNumeric(Item.SubItems(3).Text), Item.SubItems(3).Text, 0)
        Next Item

        ' Both fields are written before CalcularCustos runs, so it is called once, after both
        ' totals are set.
        Me.MobHHP.Text = TmpHHT.ToDecimal
        Me.CustoPMaoObra.Text = TmpCusto.ToDecimal
        CalcularCustos()

    End Sub

    Public Sub CalcularCustoPrvMateriais()

        Dim TmpCusto As Double = 0

        For Each Item As ListViewItem In Me.LVPMateriais.Items
            ' In LVPMateriais the cost is in sub-item 5, not 3; each list keeps its own column
            ' index, and these must follow the list's column layout.
            TmpCusto += If(IsNumeric(Item.SubItems(5).Text), Item.SubItems(5).Text, 0)
        Next Item

        Me.CustoPMateriais.Text = TmpCusto.ToDecimal

        CalcularCustos()

    End Sub

    Public Sub CalcularCustoPrvOutros()

        Dim TmpCusto As Double = 0

        For Each Item As ListViewItem In Me.LVPOutros.Items
            ' In LVPOutros the cost is in sub-item 4.
            TmpCusto += If(IsNumeric(Item.SubItems(4).Text), Item.SubItems(4).Text, 0)
        Next Item

        Me.CustoPOutros.Text = TmpCusto.ToDecimal

        CalcularCustos()

    End Sub

    Public Sub CalcularCustoRegMaoObra()

        Dim TmpCusto As Double = 0
        Dim TmpHHT As Double = 0

        For Each Item As ListViewItem In Me.LVRMaoObra.Items
            ' The LVR… hour and cost columns sit at other indices (3 and 5) than those of
            ' LVPMaoObra (2 and 3).
            TmpHHT += If(IsNumeric(Item.SubItems(3).Text), Item.SubItems(3).Text, 0)
            TmpCusto += If(IsNumeric(Item.SubItems(5).Text), Item.SubItems(5).Text, 0)
        Next Item

        Me.MobHHR.Text = TmpHHT.ToDecimal
        Me.CustoRMaoObra.Text = TmpCusto.ToDecimal

        CalcularCustos()
        ' Of the six totalling routines, only this one also calls CalcularDatasExecucao, after the
        ' costs.
        CalcularDatasExecucao()

    End Sub

    Public Sub CalcularCustoRegMateriais()

        Dim TmpCusto As Double = 0

        For Each Item As ListViewItem In Me.LVRMateriais.Items
            TmpCusto += If(IsNumeric(Item.SubItems(6).Text), Item.SubItems(6).Text, 0)
        Next Item

        Me.CustoRMateriais.Text = TmpCusto.ToDecimal

        CalcularCustos()

    End Sub

    Public Sub CalcularCustoRegOutros()

        Dim TmpCusto As Double = 0

        For Each Item As ListViewItem In Me.LVROutros.Items
            TmpCusto += If(IsNumeric(Item.SubItems(3).Text), Item.SubItems(3).Text, 0)
        Next Item

        Me.CustoROutros.Text = TmpCusto.ToDecimal

        CalcularCustos()

    End Sub

    Public Sub ApagarMotProgramado()
        ' RegMotProgramado and DatMotProgramado are form-level state. They are cleared only when
        ' BDDelete reports success, so after a failed delete a later call tries again with the
        ' same date.
        If RegMotProgramado = True And DatMotProgramado <> Nothing Then   'caso tenha sido automaticamente introduzido um registo de realizado
            If Funções.BDDelete("DELETE FROM AuxRepro WHERE CodOrdClb = " & "'" & Funções.FixString(Me.CodOT.Tag) & "'" & " AND DatAntClb = " & Funções.FData(DatMotProgramado)) Then
                RegMotProgramado = False
                DatMotProgramado = Nothing
            End If
        End If
    End Sub

    Public Function ApagarOT() As Boolean
        ' Answering No returns False at once, and nothing is deleted.
        If MsgBox(Funções.LoadString("F1299"), MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, Funções.LoadString("F0020")) = vbYes Then
            ' ExcluirOTS receives a one-element list holding this record's code. The cost items
            ' are removed only when at least one LVR… list has rows.
            Main.ExcluirOTS(New List(Of String)(New String() {Me.CodOT.Tag}), False)
            If Me.LVRMaoObra.Items.Count <> 0 Or Me.LVRMateriais.Items.Count <> 0 Or Me.LVROutros.Items.Count <> 0 Then
                Main.ExcluirItemCusto("OT", Me.CodOT.Tag)
            End If
        Else
            Return False
        End If

        ' The CalibraPTs rows are deleted only when the form was opened with Tag "IncluirOTPedido"
        ' and Aplicar is disabled. The function returns True whenever the user confirmed.
        If Me.Tag = "IncluirOTPedido" And Me.Aplicar.Enabled = False Then
            Funções.BDDelete("DELETE FROM CalibraPTs WHERE CodOrdClb = " & "'" & Funções.FixString(Me.CodOT.Tag) & "'")
        End If

        Return True
    End Function

    Public Sub ApagarPontosLeitura()

        Dim Param(0) As ObsaRen.Functions.Param

        ' Nothing happens when the list is empty, even if the database still holds reading rows
        ' for this record.
        If Me.LVPontosLeitura.Items.Count <> 0 Then
            ' Readings with neither a date nor a value are deleted. Readings that were taken are
            ' kept, and the update below writes an empty CodOrdClb into them.
            Funções.BDDelete("DELETE FROM Leituras WHERE CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "' AND DatLeitur IS NULL AND VlrLeitur IS NULL")
            Param(0).Campo = "CodOrdClb"
            Param(0).Tipo = DbType.String
            Param(0).Valor = ""
            Funções.BDActualizar("Leituras", Param, "CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "'")
            ' The list is cleared unconditionally, whatever the database calls returned.
            Me.LVPontosLeitura.Items.Clear()
        End If

    End Sub

    Public Sub ApagarFMP(ByVal CodIntFicha As Integer)

        Dim Sql As String = String.Empty
        Dim Contador As Integer = 0

        ' The wait cursor stays on through all the sections below and is reset at the end of the
        ' method.
        Me.Cursor = Cursors.WaitCursor

        'elimina a FMP respectiva
        Sql = "SELECT UltAptTrf FROM TarefasOts WHERE UltAptFic = " & CodIntFicha & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "'"
        ' Each section follows the same pattern: select the ids linked to this sheet and record,
        ' remove the list items whose Tag equals an id, and then issue the DELETE only if the
        ' select returned rows. Exceptions inside a section are caught and dropped, so the later
        ' sections still run.
        Using DtTmp As DataSet = Funções.BDSelect(Sql)
            If DtTmp.Tables.Count <> 0 Then
                Try
                    For Each Doc As DataRow In DtTmp.Tables(0).Rows
                        If Not Doc.IsNull("UltAptTrf") Then
                            Dim TrfPrepeexc As ListViewItem = (From TrfPrepeexc1 As ListViewItem In Me.LVPreparacoes.Items Where TrfPrepeexc1.Tag = Doc("UltAptTrf")).FirstOrDefault
                            If TrfPrepeexc IsNot Nothing Then
                                Me.LVPreparacoes.Items.RemoveAt(TrfPrepeexc.Index)
                            End If
                            ' The task is removed from the in-memory TrfPrep list as well as from
                            ' LVPreparacoes, whether or not a list item matched.
                            TrfPrep.RemoveAll(Function(x) x.CodIntPrep = Doc("UltAptTrf"))
                        End If
                    Next
                    If DtTmp.Tables(0).Rows.Count <> 0 Then
                        Sql = "DELETE FROM TarefasOts WHERE UltAptFic = " & CodIntFicha & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "'"
                        Funções.BDDelete(Sql)
                    End If
                Catch ex As Exception

                End Try

            End If
            DtTmp.Clear()
        End Using

        'reordena a ficha de manutenção
        Contador = 1
        ' This runs after the deletion above, so only the remaining tasks are read, in NroPlnMan
        ' order.
        Sql = "SELECT UltAptTrf FROM TarefasOts WHERE CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "' ORDER BY NroPlnMan"
        Using DtTmp As DataSet = Funções.BDSelect(Sql)
            If DtTmp.Tables.Count <> 0 Then
                Try
                    For Each Doc As DataRow In DtTmp.Tables(0).Rows
                        If Not Doc.IsNull("UltAptTrf") Then
                            Dim TrfPrepeexc As ListViewItem = (From TrfPrepeexc1 As ListViewItem In Me.LVPreparacoes.Items Where TrfPrepeexc1.Tag = Doc("UltAptTrf")).FirstOrDefault
                            If TrfPrepeexc IsNot Nothing Then
                                Dim Param(0) As ObsaRen.Functions.Param
                                Param(0).Campo = "NroPlnMan"
                                Param(0).Tipo = DbType.Double
                                ' The counter advances only when a list item exists and the update
                                ' succeeds. For example, with tasks 001 to 004 and 002 deleted,
                                ' the remaining three are written as 1, 2, 3 and shown as "001",
                                ' "002", "003".
                                Param(0).Valor = Contador
                                If Funções.BDActualizar("TarefasOts", Param, "CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "' AND UltAptTrf = " & TrfPrepeexc.Tag) Then
                                    TrfPrepeexc.Text = Contador.ToString("000")
                                    Contador += 1
                                End If
                            End If
                        End If

                    Next
                Catch ex As Exception

                End Try
            End If
            DtTmp.Clear()
        End Using

        'eliminar custos previstos
        Sql = "SELECT UltAptPrv, CodTipReg FROM PrevisaoPlan WHERE UltAptFic = " & CodIntFicha & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "'"
        Using DtTmp As DataSet = Funções.BDSelect(Sql)
            If DtTmp.Tables.Count <> 0 Then
                Try
                    For Each Doc As DataRow In DtTmp.Tables(0).Rows
                        If Not Doc.IsNull("UltAptPrv") And Not Doc.IsNull("CodTipReg") Then
                            ' The CodTipReg code chooses the list, compared after ToUpper: H goes
                            ' to LVPMaoObra, M to LVPMateriais and O to LVPOutros. Rows with any
                            ' other code are still deleted below but match no list.
                            If Not Doc.IsNull("CodTipReg") AndAlso Doc("CodTipReg").ToString.ToUpper = "H" Then
                                Dim Obj As ListViewItem = (From Obj1 As ListViewItem In Me.LVPMaoObra.Items Where Obj1.Tag = Doc!UltAptPrv).FirstOrDefault
                                If Obj IsNot Nothing Then
                                    ' Only the list item is removed here; none of the
                                    ' CalcularCustoPrv… routines is called in this method.
                                    Me.LVPMaoObra.Items.Remove(Obj)

                                End If
                            ElseIf Not Doc.IsNull("CodTipReg") AndAlso Doc("CodTipReg").ToString.ToUpper = "M" Then
                                Dim Obj As ListViewItem = (From Obj1 As ListViewItem In Me.LVPMateriais.Items Where Obj1.Tag = Doc!UltAptPrv).FirstOrDefault
                                If Obj IsNot Nothing Then
                                    Me.LVPMateriais.Items.Remove(Obj)

                                End If
                            ElseIf Not Doc.IsNull("CodTipReg") AndAlso Doc("CodTipReg").ToString.ToUpper = "O" Then
                                Dim Obj As ListViewItem = (From Obj1 As ListViewItem In Me.LVPOutros.Items Where Obj1.Tag = Doc!UltAptPrv).FirstOrDefault
                                If Obj IsNot Nothing Then
                                    Me.LVPOutros.Items.Remove(Obj)

                                End If
                            End If
                        End If
                    Next

                    If DtTmp.Tables(0).Rows.Count <> 0 Then
                        Sql = "DELETE FROM PrevisaoPlan WHERE UltAptFic = " & CodIntFicha & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "'"
                        Funções.BDDelete(Sql)
                    End If
                Catch ex As Exception

                End Try


            End If
            DtTmp.Clear()
        End Using

        'eliminar pontos de leitura
        Sql = "SELECT UltPonto_ FROM Leituras WHERE UltAptFic = " & CodIntFicha & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "' AND DatLeitur IS NULL AND VlrLeitur IS NULL"
        Using DtTmp As DataSet = Funções.BDSelect(Sql)
            If DtTmp.Tables.Count <> 0 Then
                Try
                    For Each Doc As DataRow In DtTmp.Tables(0).Rows
                        If Not Doc.IsNull("UltPonto_") Then
                            Dim PointLeit As ListViewItem = (From PointLeit1 As ListViewItem In Me.LVPontosLeitura.Items Where PointLeit1.Tag = Doc("UltPonto_")).FirstOrDefault
                            If PointLeit IsNot Nothing Then
                                Me.LVPontosLeitura.Items.Remove(PointLeit)
                            End If
                        End If
                    Next
                    If DtTmp.Tables(0).Rows.Count <> 0 Then
                        Sql = "DELETE FROM Leituras WHERE UltAptFic = " & CodIntFicha & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "' AND DatLeitur IS NULL AND VlrLeitur IS NULL"
                        Funções.BDDelete(Sql)
                    End If

                    ' Readings of this sheet that remain after the delete have UltAptFic
                    ' overwritten with an empty value, so they no longer match this CodIntFicha.
                    Dim Param(0) As ObsaRen.Functions.Param
                    Param(0).Campo = "UltAptFic"
                    Param(0).Tipo = DbType.Double
                    Param(0).Valor = ""

                    Funções.BDActualizar("Leituras", Param, "UltAptFic = " & CodIntFicha & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "'")

                Catch ex As Exception

                End Try
            End If

            DtTmp.Clear()
        End Using

        'eliminar ferramentas
        Sql = "SELECT UltAptPrv FROM FerrOT WHERE UltAptFic = " & CodIntFicha & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "' AND CodTipFer = 'P'"
        Using DtTmp As DataSet = Funções.BDSelect(Sql)
            If DtTmp.Tables.Count <> 0 Then
                Try
                    For Each Doc As DataRow In DtTmp.Tables(0).Rows
                        If Not Doc.IsNull("UltAptPrv") Then
                            Dim Ferramenta As ListViewItem = (From Obj1 As ListViewItem In Me.LVPFerramentas.Items Where Obj1.Tag = Doc!UltAptPrv).FirstOrDefault
                            If Ferramenta IsNot Nothing Then
                                Me.LVPFerramentas.Items.Remove(Ferramenta)
                            End If
                        End If
                    Next
                    If DtTmp.Tables(0).Rows.Count <> 0 Then
                        Sql = "DELETE FROM FerrOT WHERE UltAptFic = " & CodIntFicha & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "' AND CodTipFer = 'P'"
                        Funções.BDDelete(Sql)
                    End If
                Catch ex As Exception

                End Try

            End If
            DtTmp.Clear()
        End Using

        'elimina links
        Sql = "SELECT UltAptDoc FROM LinksOts WHERE UltAptFic = " & CodIntFicha & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "' AND CodTipDoc = 'P'"
        Using DtTmp As DataSet = Funções.BDSelect(Sql)
            If DtTmp.Tables.Count <> 0 Then
                Try
                    For Each Doc As DataRow In DtTmp.Tables(0).Rows
                        If Not Doc.IsNull("UltAptDoc") Then
                            Dim Obj As ListViewItem = (From Obj1 As ListViewItem In Me.LVPDocumentos.Items Where Obj1.Tag = Doc!UltAptDoc).FirstOrDefault
                            If Obj IsNot Nothing Then
                                Me.LVPDocumentos.Items.Remove(Obj)
                            End If
                            ' The link is also removed from the Documentos collection, matched on
                            ' UltAptDoc, so it leaves both the list view and that collection.
                            Dim DocOT As ObsaRen.URLDoc = (From DocOT1 As ObsaRen.URLDoc In Documentos Where DocOT1.UltAptDoc = Doc!UltAptDoc).FirstOrDefault
                            If DocOT IsNot Nothing Then Documentos.Remove(DocOT)

                        End If
                    Next

                    If DtTmp.Tables(0).Rows.Count <> 0 Then
                        Sql = "DELETE FROM LinksOts WHERE UltAptFic = " & CodIntFicha & " AND CodOrdClb = '" & Funções.FixString(Me.CodOT.Tag) & "' AND CodTipDoc = 'P'"
                        Funções.BDDelete(Sql)
                    End If
                Catch ex As Exception

                End Try
            End If
            DtTmp.Clear()
        End Using

        ' The cursor is restored only when execution reaches this line.
        Me.Cursor = Cursors.Default

    End Sub

End Class
