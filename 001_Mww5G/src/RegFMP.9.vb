' Part of a form class that edits one maintenance planning sheet, whose database key is CodFicha,
' and whose code is built from the work-type and object tags. Deletion walks the filled list
' views, asks for confirmation and only then removes child rows before the sheet row. The code
' generator and ActualizarProximaFMP share the CodFMP text and tag: the text holds the new code
' and the tag holds the stored one. The remaining methods fill the documents list and the
' Documentos collection together, total cost columns into labels and the HH field, classify the
' selected reading point, and sum TDM from the database.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Drawing.SystemColors
Imports ObsaRen
Partial Public Class RegFMP
    Inherits System.Windows.Forms.Form

#Region " Declarações Internas "

#End Region

#Region " Apagar FMP "

    ''' <summary>
    ''' Asks at most one confirmation: the first filled list view in the order preparations, costs,
    ''' reading points, tools, documents picks the message. A Yes clears IniciarApagar so later
    ''' prompts are skipped, and a No returns False before anything is deleted. For example, with
    ''' tools and documents filled, only the F4217 prompt appears, and Yes deletes both.
    ''' </summary>
    Public Function ApagarFMP() As Boolean
        Dim IniciarApagar As Boolean = True

        ' Preparations are checked first without testing IniciarApagar, because no earlier prompt
        ' can have cleared it.
        If LVPreparacoes.Items.Count <> 0 Then
            If MsgBox(Funções.LoadString("F2578"), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                IniciarApagar = False
            Else
                Return False
            End If
        End If

        If (IniciarApagar = True) And (LVMaoObra.Items.Count <> 0 Or LVArtigos.Items.Count <> 0 Or LVOutros.Items.Count <> 0) Then
            If MsgBox(Funções.LoadString("F0681"), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                IniciarApagar = False
            Else
                Return False
            End If
        End If

        If (IniciarApagar = True) And (LVPontosLeitura.Items.Count <> 0) Then
            If MsgBox(Funções.LoadString("F2939"), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                IniciarApagar = False
            Else
                Return False
            End If
        End If

        If (IniciarApagar = True) And (LVFerramentas.Items.Count <> 0) Then
            If MsgBox(Funções.LoadString("F4217"), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                IniciarApagar = False
            Else
                Return False
            End If
        End If

        If (IniciarApagar = True) And (LVDocumentos.Items.Count <> 0) Then
            ' This last prompt tests for No rather than Yes, so any other answer continues to the
            ' deletion.
            If MsgBox(Funções.LoadString("F2579"), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), Funções.LoadString("F0020")) = MsgBoxResult.No Then
                Return False
            End If
        End If

        ' Each child table is deleted only when its list view shows entries, and all of them go
        ' before the Fichas row that they reference by UltAptFic.
        If LVPreparacoes.Items.Count <> 0 Then Funções.BDDelete("DELETE FROM TarefasFicha WHERE UltAptFic = " & CodFicha)
        If LVMaoObra.Items.Count <> 0 Or LVArtigos.Items.Count <> 0 Or LVOutros.Items.Count <> 0 Then Funções.BDDelete("DELETE FROM PrevisaoFicha WHERE UltAptFic = " & CodFicha)
        If LVPontosLeitura.Items.Count <> 0 Then Funções.BDDelete("DELETE FROM PontosFicha WHERE UltaptFic = " & CodFicha)
        If LVFerramentas.Items.Count <> 0 Then Funções.BDDelete("DELETE FROM FerrFicha WHERE UltAptFic = " & CodFicha)
        If LVDocumentos.Items.Count <> 0 Then Funções.BDDelete("DELETE FROM LinksFichas WHERE UltAptFic = " & CodFicha)
        ' The audit-log row is removed only when the sheet delete reports success and
        ' RegAlteracoes.RegAlteracoes is true.
        If Funções.BDDelete("DELETE FROM Fichas WHERE UltAptFic = " & CodFicha) Then
            If RegAlteracoes.RegAlteracoes Then Funções.BDDelete("DELETE FROM LogAuditFichas WHERE UltAptLog = " & Functions.RegLogAuditFichas)
        End If
        ' Returns True once the prompts are passed, whatever the BDDelete calls reported.
        Return True
    End Function

#End Region

#Region " Apagar Pontos de Leitura "

    Public Sub ApagarPontosLeitura()
        If LVPontosLeitura.Items.Count <> 0 Then
            ' The list is cleared and resized only when the database delete reports success, so
            ' the view stays in step with PontosFicha.
            If Funções.BDDelete("DELETE FROM PontosFicha WHERE UltAptFic = " & CodFicha) Then
                LVPontosLeitura.Items.Clear()
                Funções.RedimListView(LVPontosLeitura)
            End If
        End If
    End Sub

#End Region

#Region " Calcular CodFMP "

    ''' <summary>
    ''' Builds the sheet code as "&lt;work type tag&gt;-NN", using the codes already stored for the
    ''' same work type and object pair. When both tags are empty, nothing changes.
    ''' </summary>
    Public Sub CalcularCodFMP()
        Dim Query As String = String.Empty
        Dim Mid As Integer = 0
        Dim Continuar As Boolean = True
        Dim Linhas As DataRow() = Nothing

        If (CodTipoTrabalho.Tag <> "") And (CodObjecto.Tag <> "") Then

            Query = "SELECT CodFicha_ FROM Fichas WHERE CodTipTrb = '" & Funções.FixString(CStr(CodTipoTrabalho.Tag)) & "' AND CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "'"

            Using ds As DataSet = Funções.BDSelect(Query)

                If ds.Tables.Count <> 0 Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Try
                            With ds.Tables(0)
                                ' When an existing sheet is opened and its stored code
                                ' (CodFMP.Tag) is among the results, it keeps that code and skips
                                ' the search.
                                If Me.Tag = "AbrirFMP" Then
                                    Linhas = .Select("CodFicha_ = '" & Funções.FixString(CStr(CodFMP.Tag)) & "'")
                                    If Linhas.Length <> 0 Then
                                        If Not Linhas(0).IsNull("CodFicha_") Then
                                            CodFMP.Text = CType(Linhas(0).Item("CodFicha_"), String)
                                            ' Exit Try leaves the block at once, so the suffix
                                            ' search below never runs and ProximaFMP is not
                                            ' changed here.
                                            Exit Try
                                        End If
                                    End If
                                End If
                                ' Searches upward from 01 for the first unused two-digit suffix.
                                ' For example, with T-01 and T-02 stored, 1 and 2 match and 3 does
                                ' not, giving T-03. From 100 on, the "00" format yields three
                                ' digits.
                                Mid = 1
                                Do
                                    ' Continuar is reset on each pass, so the loop repeats only
                                    ' while the current candidate is already taken.
                                    Continuar = True
                                    Linhas = .Select("CodFicha_ = '" & Funções.FixString(CStr(CodTipoTrabalho.Tag & "-" & Mid.ToString("00"))) & "'")
                                    If Linhas.Length <> 0 Then
                                        Continuar = False
                                        Mid = Mid + 1
                                    Else
                                        CodFMP.Text = CType(CodTipoTrabalho.Tag & "-" & Mid.ToString("00"), String)
                                        ProximaFMP.Text = CType(CodTipoTrabalho.Tag & "-" & Mid.ToString("00"), String)
                                    End If
                                Loop While Not Continuar
                            End With
                        Catch ex As Exception
                            ' If the search throws, both fields get just the prefix and dash, with
                            ' no number.
                            CodFMP.Text = CType(CodTipoTrabalho.Tag & "-", String)
                            ProximaFMP.Text = CType(CodTipoTrabalho.Tag & "-", String)
                        End Try
                    Else
                        ' When no sheet exists for this pair, the numbering starts at 01.
                        CodFMP.Text = CType(CodTipoTrabalho.Tag & "-01", String)
                        ProximaFMP.Text = CType(CodTipoTrabalho.Tag & "-01", String)
                    End If
                Else
                    CodFMP.Text = CType(CodTipoTrabalho.Tag & "-", String)
                    ProximaFMP.Text = CType(CodTipoTrabalho.Tag & "-", String)
                End If

                ds.Clear()
            End Using

            ' With periodicity enabled, ProximaFMP follows the new code only when NextFMP is empty
            ' or equals the stored code, so a sheet that pointed to itself keeps doing so.
            ' Otherwise ProximaFMP keeps the value set above.
            If (GBPeriodicidade.Enabled) Then
                If (NextFMP = CodFMP.Tag) Or (NextFMP = "") Then ProximaFMP.Text = CodFMP.Text
            End If

        End If
    End Sub

#End Region

#Region " Documentos "

    ''' <summary>
    ''' Rebuilds the documents list view and the Documentos collection from the same rows, so the
    ''' two stay aligned.
    ''' </summary>
    Public Sub CarregarDocumentos()
        Dim Where As String = String.Empty
        Dim collectionLVPontosLeitura As New List(Of ListViewItem)

        'Inicialização da colecção a carregar
        LVDocumentos.Items.Clear()
        ' The sorter is removed and updates are suspended while items are added, and CSDocumentos
        ' is put back at the end for a single sort.
        LVDocumentos.ListViewItemSorter = Nothing
        LVDocumentos.BeginUpdate()
        Documentos.Clear()

        ''Se estiver a utilizar a BD Jet
        If Propriedades.MotorBD = "JET" Then
            ' Keeps documents with no task (UltAptTrf null after the LEFT JOIN) or with an active
            ' task. Jet takes True as the boolean literal and SQL takes 1. For any other engine,
            ' Where stays empty and no such filter applies.
            Where = "AND (TarefasFicha.UltAptTrf IS NULL OR (NOT TarefasFicha.UltAptTrf IS NULL AND TarefasFicha.FlgActivo = True))"

            ''Se estiver a utilizar a BD Sql 
        ElseIf Propriedades.MotorBD = "SQL" Then
            Where = "AND (TarefasFicha.UltAptTrf IS NULL OR (NOT TarefasFicha.UltAptTrf IS NULL AND TarefasFicha.FlgActivo = 1))"
        End If

        Dim Query As String = "SELECT LinksFichas.UltAptDoc, LinksFichas.UltAptTrf, LinksFichas.CodDocMto, LinksFichas.URLDocMto, LinksFichas.NomDocMto, " & _
                              "TarefasFicha.CodTipPrp, TarefasFicha.CodPlnMan, TarefasFicha.CodPlnPrp, TarefasFicha.FlgPlnMan " & _
                              "FROM (LinksFichas LEFT JOIN TarefasFicha ON LinksFichas.UltAptTrf = TarefasFicha.UltAptTrf AND LinksFichas.UltAptFic = TarefasFicha.UltAptFic) " & _
                              "WHERE LinksFichas.UltAptFic = " & CodFicha & " " & Where

        Using ds As DataSet = Funções.BDSelect(Query)
            If ds.Tables.Count <> 0 Then
                ''Carregamento dos Documentos da Ficha de Manutenção de Planeamento
                Try
                    For Each RowMao As DataRow In ds.Tables(0).Rows
                        ' The tag carries UltAptDoc, which identifies the document row behind each
                        ' list item.
                        Dim Lista As New ListViewItem With {.Tag = RowMao.Item("UltAptDoc"), .ForeColor = WindowText}

                        ' The item text is the plan code: CodPlnMan for type B, greyed when
                        ' FlgPlnMan is set, or CodPlnPrp for type P. It stays empty for other
                        ' types or for documents without a task.
                        If Not (RowMao.IsNull("CodTipPrp")) AndAlso RowMao.Item("CodTipPrp").ToString.ToUpper = "B" Then
                            Lista.Text = CType(IIf(Not RowMao.IsNull("CodPlnMan"), RowMao.Item("CodPlnMan"), ""), String)
                            Lista.ForeColor = IIf(Not (RowMao.IsNull("FlgPlnMan")) AndAlso CType(RowMao.Item("FlgPlnMan"), Boolean), Drawing.Color.Gray, WindowText)
                        ElseIf Not (RowMao.IsNull("CodTipPrp")) AndAlso RowMao.Item("CodTipPrp").ToString.ToUpper = "P" Then
                            Lista.Text = CType(IIf(Not RowMao.IsNull("CodPlnPrp"), RowMao.Item("CodPlnPrp"), ""), String)
                        End If

                        Lista.SubItems.Add(IIf(Not RowMao.IsNull("CodDocMto"), RowMao.Item("CodDocMto"), ""))
                        Lista.SubItems.Add(IIf(Not RowMao.IsNull("NomDocMto"), RowMao.Item("NomDocMto"), ""))
                        collectionLVPontosLeitura.Add(Lista)

                        ' Null columns become defaults: UltAptTrf becomes 0, URLDocMto becomes
                        ' False, and the text fields become empty.
                        Documentos.Add(New URLDoc With {.UltAptDoc = CType(RowMao.Item("UltAptDoc"), Integer),
                                    .UltAptTrf = CType(IIf(Not (RowMao.IsNull("UltAptTrf")), RowMao.Item("UltAptTrf"), 0), Integer),
                                    .CodDocMto = CType(IIf(Not (RowMao.IsNull("CodDocMto")), RowMao.Item("CodDocMto"), ""), String),
                                    .URLDocMto = CType(IIf(Not (RowMao.IsNull("URLDocMto")), RowMao.Item("URLDocMto"), False), Boolean),
                                    .NomDocMto = CType(IIf(Not (RowMao.IsNull("NomDocMto")), RowMao.Item("NomDocMto"), ""), String)})

                    Next RowMao
                    ' Items are added in one call after the loop. If a row throws, no list items
                    ' are added, but Documentos keeps the entries built before the failure.
                    LVDocumentos.Items.AddRange(collectionLVPontosLeitura.ToArray)

                Catch ex As Exception
                    Dim ErroMsg As New Erro With {.Produto = Principal.Produto}
                    ErroMsg.CodErro.Text = ex.Message
                    ErroMsg.ShowDialog()
                End Try
            End If
            ds.Clear()
        End Using
        collectionLVPontosLeitura.Clear()

        ' Selects the first item in query order; Sort runs afterwards, so that item may not end up
        ' at the top.
        With LVDocumentos
            If .Items.Count <> 0 Then
                .Items.Item(0).Selected = True
                .Items.Item(0).Focused = True
                .Items.Item(0).EnsureVisible()
            End If

            .ListViewItemSorter = CSDocumentos
            .Sort()
            .EndUpdate()
        End With

        Funções.RedimListView(LVDocumentos)

    End Sub

#End Region

#Region " Actualizar Próxima Ficha de Manutenção de Planeamento "

    ''' <summary>
    ''' Other sheets of the same object whose next-sheet code (CodFicPrx) equals this sheet's stored
    ''' code are pointed to the code now in CodFMP.Text. For example, after a rename from A-01 to
    ''' A-03, a sheet whose next code was A-01 now points to A-03. This sheet itself is excluded by
    ''' UltAptFic.
    ''' </summary>
    Public Sub ActualizarProximaFMP()

        Dim Params(0) As Functions.Param

        Params(0).Campo = "CodFicPrx"
        Params(0).Tipo = DbType.String
        Params(0).Valor = CodFMP.Text

        Funções.BDActualizar("Fichas", Params, "CodObjeto = '" & Funções.FixString(CType(CodObjecto.Tag, String)) & "' AND CodFicPrx = '" & Funções.FixString(CType(CodFMP.Tag, String)) & "' AND UltAptFic <> " & CodFicha)

    End Sub

#End Region

#Region " Cálculo Total do Custo "

    ''' <summary>
    ''' Sums column 5 of the articles list. Cells that are not numeric count as 0.
    ''' </summary>
    Public Sub CalcularCustoArtigos()
        Dim CustoTotalArtigos As Double = 0

        For Each Row As ListViewItem In LVArtigos.Items
            CustoTotalArtigos += (If(IsNumeric(Row.SubItems(5).Text), CDbl(Row.SubItems(5).Text), 0))
        Next Row

        'Mostrar o resultado do somatório total do Custo
        CustoArtigos.Text = CustoTotalArtigos.ToDecimal

    End Sub

    Public Sub CalcularCustoMaoObra()
        Dim CustoTotalMaoObra As Double = 0
        ' HH is a form-level field, reset here and left holding the total hours from column 2,
        ' while column 3 gives the cost.
        HH = 0
        For Each Row As ListViewItem In LVMaoObra.Items
            HH += (If(IsNumeric(Row.SubItems(2).Text), CDbl(Row.SubItems(2).Text), 0))
            CustoTotalMaoObra += (If(IsNumeric(Row.SubItems(3).Text), CDbl(Row.SubItems(3).Text), 0))
        Next Row

        'Mostrar o resultado do somatório total do Custo
        CustoMaoObra.Text = CustoTotalMaoObra.ToDecimal

    End Sub

    ''' <summary>
    ''' Sums column 4 of the other-costs list. Non-numeric cells count as 0.
    ''' </summary>
    Public Sub CalcularCustoOutros()
        Dim CustoTotalOutros As Double = 0

        For Each Row As ListViewItem In LVOutros.Items
            CustoTotalOutros += (If(IsNumeric(Row.SubItems(4).Text), CDbl(Row.SubItems(4).Text), 0))
        Next Row

        'Mostrar o resultado do somatório total do Custo
        CustoOutros.Text = CustoTotalOutros.ToDecimal
    End Sub

#End Region

#Region " Calcular Previsão de Leituras "

    ''' <summary>
    ''' The alarm fields are cleared first, so they stay empty when no object or reading point is
    ''' selected or no row is found.
    ''' </summary>
    Public Sub CalcularPrevLeituras()
        Dim Query As String = String.Empty

        VlrAlarme1.Text = ""
        DataAlarme1.Text = ""
        VlrAlarme2.Text = ""
        DataAlarme2.Text = ""

        If (Not String.IsNullOrEmpty(CStr(CodObjecto.Tag))) And (LVPontosLeitura.SelectedItems.Count <> 0) Then
            ' Runs before the query, so the values read from PontosObj are those left by this
            ' call.
            Parque.ActualizarPontosLeitura(CStr(CodObjecto.Tag), CStr(LVPontosLeitura.SelectedItems(0).Tag))

            Query = "SELECT VlrLeitur, RefAlm01_, DatAlm01_, RefAlm02_, DatAlm02_, RefMinPto, RefMaxPto FROM PontosObj WHERE CodObjeto = '" & Funções.FixString(CStr(CodObjecto.Tag)) & "' AND CodPonto_ = '" & Funções.FixString(CStr(LVPontosLeitura.SelectedItems(0).Tag)) & "'"

            Using ds As DataSet = Funções.BDSelect(Query)
                If ds.Tables.Count <> 0 Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Try
                            With ds.Tables(0).Rows(0)
                                VlrAlarme1.Text = If(Not .IsNull("RefAlm01_"), CDbl(.Item("RefAlm01_")).ToString("#,##0.000"), "")
                                DataAlarme1.Text = If(Not .IsNull("DatAlm01_"), CDate(.Item("DatAlm01_")).ToString(Propriedades.DateFormat & " HH:mm"), "")
                                VlrAlarme2.Text = If(Not .IsNull("RefAlm02_"), CDbl(.Item("RefAlm02_")).ToString("#,##0.000"), "")
                                DataAlarme2.Text = If(Not .IsNull("DatAlm02_"), CDate(.Item("DatAlm02_")).ToString(Propriedades.DateFormat & " HH:mm"), "")

                                ' Sets the icon of the first selected point. It is 2 when the
                                ' reading lies between alarm 1 and alarm 2, 3 when it lies between
                                ' the minimum and alarm 1 or between alarm 2 and the maximum, and
                                ' 4 otherwise. It is 5 when any of the five values is null. With
                                ' min 0, alarms 10 and 90 and max 100, a reading of 50 gives 2, 95
                                ' gives 3 and 120 gives 4.
                                If Not .IsNull("VlrLeitur") AndAlso Not .IsNull("RefMinPto") AndAlso Not .IsNull("RefAlm01_") AndAlso Not .IsNull("RefMaxPto") AndAlso Not .IsNull("RefAlm02_") Then
                                    If (CDbl(.Item("VlrLeitur")) >= CDbl(.Item("RefAlm01_"))) And (CDbl(.Item("VlrLeitur")) <= CDbl(.Item("RefAlm02_"))) Then
                                        LVPontosLeitura.SelectedItems(0).ImageIndex = 2
                                    ElseIf (CDbl(.Item("VlrLeitur")) >= CDbl(.Item("RefMinPto"))) And (CDbl(.Item("VlrLeitur")) < CDbl(.Item("RefAlm01_"))) Then
                                        LVPontosLeitura.SelectedItems(0).ImageIndex = 3
                                    ElseIf (CDbl(.Item("VlrLeitur")) > CDbl(.Item("RefAlm02_"))) And (CDbl(.Item("VlrLeitur")) <= CDbl(.Item("RefMaxPto"))) Then
                                        LVPontosLeitura.SelectedItems(0).ImageIndex = 3
                                    Else
                                        LVPontosLeitura.SelectedItems(0).ImageIndex = 4
                                    End If
                                Else
                                    LVPontosLeitura.SelectedItems(0).ImageIndex = 5
                                End If
                            End With
                        Catch ex As Exception
                        End Try
                    End If
                End If
                ds.Clear()
            End Using
        End If
    End Sub

#End Region

#Region " Calcular TDM da Ficha de Manutenção de Planeamento "

    ''' <summary>
    ''' SUM returns null when the sheet has no tasks, which maps to 0. Any conversion error is
    ''' ignored, so the total also stays 0.
    ''' </summary>
    Public Sub CalcularTDM()
        Dim Query As String
        Dim TotalTDM As Double = 0

        Query = "SELECT SUM(TdmPlnPrp) As Total FROM TarefasFicha WHERE UltAptFic = " & CodFicha

        Using ds As DataSet = Funções.BDSelect(Query)
            If ds.Tables.Count <> 0 Then
                If ds.Tables(0).Rows.Count <> 0 Then
                    Try
                        TotalTDM = CType(IIf(Not (ds.Tables(0).Rows(0).IsNull("Total")), ds.Tables(0).Rows(0).Item("Total"), 0), Double)
                    Catch ex As Exception
                    End Try
                End If
            End If
            ds.Clear()
        End Using

        TDM.Text = TotalTDM.ToDecimal

    End Sub

#End Region

End Class
