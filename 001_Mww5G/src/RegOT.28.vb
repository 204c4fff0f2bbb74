' Fills the two list views of the work-order form from the database, keyed by the order code held
' in CodOT.Tag. CarregarOTPedidos lists the work requests linked to that order through CalibraPTs,
' with urgency and status text and an icon that can reflect how much of the priority's time limit
' has passed, and it rebuilds ListaPTObs with each request's notes. CarregarOTPontosLeitura lists
' the readings taken under that order and picks an icon by comparing each value with the point's
' alarm and reference limits. Both methods clear the view, drop its sorter and suspend drawing,
' build every item in a local list, add them in one call, then restore the sorter, sort, resume
' drawing, select the first row and resize the columns.
Imports System.Windows.Forms
Imports WindowsControl
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "Declarations..."

#End Region

#Region "Public Methods..."

    ''' <summary>
    ''' Rebuilds LVPedidos for the current order. Each row's sub-items are added in a fixed order:
    ''' employee, description, object with cost centre or client, needed-by date, urgency text and
    ''' status text. That order must match the view's columns.
    ''' </summary>
    Public Sub CarregarOTPedidos()
        Dim CamposBD As String = String.Empty
        Dim DatNcsPed As Date = Nothing
        Dim Limite As Double = 0.0
        Dim StaPedTrb As String = String.Empty
        Dim ItemListView As ListViewItem
        Dim ItemsListView As New List(Of ListViewItem)
        ' Holds the priority icon for the current row. It is reset to 3 on every row, so a null or
        ' unknown priority is treated like priority 3.
        Dim ItemImg As Integer = Nothing
        Dim ParamPedidos As New PedidosManParam


        ' The sorter is removed while items are added and restored at the end, so the list is
        ' sorted only once.
        LVPedidos.Items.Clear()
        LVPedidos.ListViewItemSorter = Nothing
        LVPedidos.BeginUpdate()

        ' ListaPTObs is rebuilt below with one entry per listed request. ListaPTSel is only
        ' emptied here.
        ListaPTObs.Clear()
        ListaPTSel.Clear()

        ' Lists only internal requests ('I'), or external requests ('E') whose client row has
        ' CodTipEnt 'C'. The cost-centre description column is an expression returned by
        ' DscParam.DscCentroCusto for the current Idioma.
        CamposBD = "SELECT PTs.NroPedTrb, PTs.CodFunCnr, Funcionario.NomFunCnr, PTs.DscPedTrb, " &
                   "PTs.CodObjeto, Objectos.DscObjeto, PTs.FlgTipEnt, PTs.CodCenCst, " & DscParam.DscCentroCusto(Idioma) &
                   ", PTs.CodCliNte, Forneced.NomFtsFcd, PTs.DatNcsPed, PTs.PriPedTrb, PTs.StaPedTrb, PTs.FlgBakMsg, PTs.ObsPedTrb " &
                   "FROM (((((PTs LEFT JOIN CalibraPTs ON " &
                   "PTs.NroPedTrb = CalibraPTs.NroPedTrb) LEFT JOIN Funcionario ON " &
                   "PTs.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Objectos ON " &
                   "PTs.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON " &
                   "PTs.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON " &
                   "PTs.CodCliNte = Forneced.CodForNcd) " &
                   "WHERE CalibraPTs.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' " &
                   "AND (PTs.FlgTipEnt = 'I' OR (PTs.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) "

        Using RSTabela = Funções.BDSelect(CamposBD)

            ' Tables.Count is used as a Boolean, so any non-zero count counts as true.
            If RSTabela.Tables.Count Then

                Try
                    ' The parameters are read only when there is at least one row to format.
                    If RSTabela.Tables(0).Rows.Count Then
                        ParamPedidos = Propriedades.PedidosManParam
                    End If

                    For Each RecLin As DataRow In RSTabela.Tables(0).Rows
                        ' Rows whose number is null or not numeric are skipped entirely, so they
                        ' get neither a list item nor an ListaPTObs entry. A number such as 42 is
                        ' shown as "00042".
                        If Not RecLin.IsNull("NroPedTrb") AndAlso IsNumeric(RecLin("NroPedTrb")) Then
                            ItemListView = New ListViewItem With {
                                    .Text = CInt(RecLin("NroPedTrb")).ToString("00000")
                                }
                            ' StaPedTrb is reused as a scratch string for each text column before
                            ' it is added.
                            StaPedTrb = ""
                            ' Builds "code - name". The name part is left out when it is null or
                            ' empty, and the column stays blank when there is no code.
                            If Not RecLin.IsNull("CodFunCnr") AndAlso RecLin("CodFunCnr") <> "" Then
                                StaPedTrb = RecLin("CodFunCnr") & If(Not RecLin.IsNull("NomFunCnr") AndAlso RecLin("NomFunCnr") <> "", " - " & RecLin("NomFunCnr"), "")
                            End If
                            ItemListView.SubItems.Add(StaPedTrb)
                            ItemListView.SubItems.Add(If(Not RecLin.IsNull("DscPedTrb"), RecLin("DscPedTrb"), ""))

                            ' Starts with the object, then appends " / " and either the cost
                            ' centre for internal requests or the client code and name for
                            ' external ones. The separator appears only when the object text is
                            ' not empty.
                            StaPedTrb = ""
                            If Not RecLin.IsNull("CodObjeto") AndAlso RecLin("CodObjeto") <> "" Then
                                StaPedTrb = RecLin("CodObjeto") & If(Not RecLin.IsNull("DscObjeto") AndAlso RecLin("DscObjeto") <> "", " - " & RecLin("DscObjeto"), "")
                            End If
                            If Not RecLin.IsNull("FlgTipEnt") AndAlso
                               RecLin("FlgTipEnt").ToString.ToUpper = "I" Then
                                If Not RecLin.IsNull("CodCenCst") AndAlso RecLin("CodCenCst") <> "" Then
                                    StaPedTrb &= (If(StaPedTrb <> "", " / ", "")) & RecLin("CodCenCst") &
                                                   DscParam.DscCentroCusto(RecLin, Idioma, True)
                                End If
                            ElseIf Not RecLin.IsNull("FlgTipEnt") AndAlso
                                   RecLin("FlgTipEnt").ToString.ToUpper = "E" Then
                                If Not RecLin.IsNull("CodCliNte") AndAlso RecLin("CodCLiNte") <> "" Then
                                    StaPedTrb &= (If(StaPedTrb <> "", " / ", "")) & RecLin("CodCliNte") &
                                                   If(Not RecLin.IsNull("NomFtsFcd") AndAlso RecLin("NomFtsFcd") <> "", " - " & RecLin("NomFtsFcd"), "")
                                End If
                            End If
                            ItemListView.SubItems.Add(StaPedTrb)

                            ' A null date stays at the default Date, which compares equal to
                            ' Nothing, so the column shows an empty string.
                            DatNcsPed = If(Not RecLin.IsNull("DatNcsPed"), RecLin("DatNcsPed"), Nothing)
                            ItemListView.SubItems.Add(If(DatNcsPed <> Nothing, DatNcsPed.ToString(Propriedades.DateFormat & " HH:mm"), ""))

                            ' Priorities 0 to 2 set both the icon and Limite, the hours allowed
                            ' for that priority. Priority 3 and any other value keep icon 3 and
                            ' the GrauUrgencia04 text. Limite is declared outside the loop, but it
                            ' is read only when ItemImg is not 3, which happens only in cases 0 to
                            ' 2, and those cases always set it first.
                            ItemImg = 3
                            StaPedTrb = ParamPedidos.GrauUrgencia04
                            If Not RecLin.IsNull("PriPedTrb") Then
                                Select Case RecLin("PriPedTrb")
                                    Case 0
                                        ItemImg = 0
                                        Limite = ParamPedidos.PedidosEmergentes
                                        StaPedTrb = ParamPedidos.GrauUrgencia01
                                    Case 1
                                        ItemImg = 1
                                        Limite = ParamPedidos.PedidosUrgentes
                                        StaPedTrb = ParamPedidos.GrauUrgencia02
                                    Case 2
                                        ItemImg = 2
                                        Limite = ParamPedidos.PedidosNormais
                                        StaPedTrb = ParamPedidos.GrauUrgencia03
                                    Case 3
                                        ItemImg = 3
                                        StaPedTrb = ParamPedidos.GrauUrgencia04
                                End Select
                            End If
                            ItemListView.SubItems.Add(StaPedTrb)

                            StaPedTrb = ""
                            ' The upper-cased status code is kept in Tag so other code can read it
                            ' without parsing the displayed text.
                            ItemListView.Tag = If(Not RecLin.IsNull("StaPedTrb"), RecLin("StaPedTrb").ToString.ToUpper, "")
                            If Not RecLin.IsNull("StaPedTrb") Then
                                Select Case RecLin("StaPedTrb").ToString.ToUpper
                                    Case "P"
                                        StaPedTrb = Funções.LoadString("F1668")
                                        ItemListView.ImageIndex = 0
                                    Case "O"
                                        StaPedTrb = Funções.LoadString("F2215")
                                        ItemListView.ImageIndex = 8
                                    Case "A"
                                        StaPedTrb = Funções.LoadString("F1669")
                                        ' For 'A' requests with priority 0 to 2, the icon depends
                                        ' on the time elapsed since DatNcsPed. Up to 80% of Limite
                                        ' gives icon 1, up to 100% gives icon 2, and beyond that
                                        ' gives icon 3. For example, with Limite 10 and a date 9
                                        ' hours ago, 9 lies between 8 and 10, so the icon is 2.
                                        If ItemImg = 3 Then
                                            ItemListView.ImageIndex = 1
                                        Else
                                            If Now <= DatNcsPed.AddHours(Limite * 0.8) Then
                                                ItemListView.ImageIndex = 1
                                            ElseIf Now > DatNcsPed.AddHours(Limite * 0.8) And Now <= DatNcsPed.AddHours(Limite) Then
                                                ItemListView.ImageIndex = 2
                                            Else
                                                ItemListView.ImageIndex = 3
                                            End If
                                        End If
                                    Case "N"
                                        StaPedTrb = Funções.LoadString("F1670")
                                        ' Statuses 'N', 'T' and 'H' are drawn in gray.
                                        ItemListView.ForeColor = Color.Gray
                                        ItemListView.ImageIndex = 4
                                    Case "E"
                                        StaPedTrb = Funções.LoadString("F1671")
                                        ItemListView.ImageIndex = 5
                                    Case "T"
                                        StaPedTrb = Funções.LoadString("F1672")
                                        ItemListView.ForeColor = Color.Gray
                                        ItemListView.ImageIndex = 6
                                    Case "H"
                                        StaPedTrb = Funções.LoadString("F1673")
                                        ItemListView.ForeColor = Color.Gray
                                        ItemListView.ImageIndex = 7
                                End Select
                            End If

                            ' Rows with FlgBakMsg set are shown in bold, using a bold copy of the
                            ' view's font.
                            If Not RecLin.IsNull("FlgBakMsg") AndAlso RecLin("FlgBakMsg") Then
                                ItemListView.Font = New Drawing.Font(LVPedidos.Font, FontStyle.Bold)
                            End If
                            ItemListView.SubItems.Add(StaPedTrb)
                            ItemsListView.Add(ItemListView)

                            ' The notes entry uses the same five-digit number as the list text, so
                            ' it can be matched to its row. ObsPedido is set only when the notes
                            ' field is not empty.
                            Dim NewObsOS = New ObsPedido With {
                                    .NroPedido = CInt(RecLin("NroPedTrb")).ToString("00000")
                                }
                            If Not RecLin.IsNull("ObsPedTrb") AndAlso RecLin("ObsPedTrb") <> "" Then
                                NewObsOS.ObsPedido = RecLin("ObsPedTrb")
                            End If
                            ListaPTObs.Add(NewObsOS)

                        End If

                    Next

                    ' Items are added only after the whole loop succeeds. If an exception occurs,
                    ' none are added, but ListaPTObs keeps the entries built before the failure.
                    LVPedidos.Items.AddRange(ItemsListView.ToArray)

                Catch ex As Exception
                    ' Any failure while formatting rows is shown to the user in the Erro dialog
                    ' with the exception message. Execution then continues to the sort and
                    ' EndUpdate below.
                    Dim Erro As New Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            RSTabela.Clear()
        End Using

        ' EndUpdate runs even after an error, because the catch does not leave the method.
        With LVPedidos
            .ListViewItemSorter = CSPedidos
            .Sort()
            .EndUpdate()
            ' When the list is not empty, the first row after sorting is selected, focused and
            ' scrolled into view.
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(LVPedidos)
    End Sub

    ''' <summary>
    ''' Rebuilds LVPontosLeitura with the readings recorded under the current order. Each reading's
    ''' point limits are taken from PontosObj for the same object and point.
    ''' </summary>
    Public Sub CarregarOTPontosLeitura()
        Dim CamposBD As String = String.Empty
        Dim ItemListView As ListViewItem
        Dim ItemsListView As New List(Of ListViewItem)

        LVPontosLeitura.Items.Clear()
        LVPontosLeitura.ListViewItemSorter = Nothing
        LVPontosLeitura.BeginUpdate()

        CamposBD = "SELECT Leituras.UltPonto_, Leituras.CodPonto_, ParamLeitura.DscPonto_, " &
                   "ParamLeitura.UndPonto_, PontosObj.RefMinPto, PontosObj.RefMaxPto, " &
                   "Leituras.DatLeitur, Leituras.VlrLeitur, Leituras.CodFunCnr, " &
                   "PontosObj.RefAlm01_, PontosObj.RefAlm02_ " &
                   "FROM ((Leituras LEFT JOIN ParamLeitura ON " &
                   "Leituras.CodPonto_ = ParamLeitura.CodPonto_) LEFT JOIN PontosObj ON " &
                   "Leituras.CodObjeto = PontosObj.CodObjeto AND " &
                   "Leituras.CodPonto_ = PontosObj.CodPonto_) " &
                   "WHERE Leituras.CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' " &
                   "ORDER BY Leituras.CodPonto_"

        Using RSTabela = Funções.BDSelect(CamposBD)

            If RSTabela.Tables.Count Then

                Try
                    For Each RecLin As DataRow In RSTabela.Tables(0).Rows
                        ' Tag holds the UltPonto_ value as read, which may be DBNull.
                        ItemListView = New ListViewItem With {
                        .Tag = RecLin("UltPonto_")
                    }
                        ' The text is "code - description". It stays empty when the point code is
                        ' null or blank.
                        If Not RecLin.IsNull("CodPonto_") AndAlso RecLin("CodPonto_") <> "" Then
                            ItemListView.Text = RecLin("CodPonto_") & If(Not RecLin.IsNull("DscPonto_") AndAlso RecLin("DscPonto_") <> "", " - " & RecLin("DscPonto_"), "")
                        End If
                        ItemListView.SubItems.Add(If(Not RecLin.IsNull("UndPonto_"), RecLin("UndPonto_"), ""))
                        ' Missing reference limits are shown as 0.000. The numbers use the
                        ' "#,##0.000" pattern, so 1234.5 becomes 1,234.500 with the current
                        ' culture's separators.
                        ItemListView.SubItems.Add(CDbl(If(Not RecLin.IsNull("RefMinPto"), RecLin("RefMinPto"), 0)).ToString("#,##0.000"))
                        ItemListView.SubItems.Add(CDbl(If(Not RecLin.IsNull("RefMaxPto"), RecLin("RefMaxPto"), 0)).ToString("#,##0.000"))
                        ItemListView.SubItems.Add(If(RecLin.IsNull("DatLeitur"), "", CDate(RecLin("DatLeitur")).ToString(Propriedades.DateFormat & " HH:mm")))
                        ItemListView.SubItems.Add(If(RecLin.IsNull("VlrLeitur"), "", CDbl(RecLin("VlrLeitur")).ToString("#,##0.000")))
                        ItemListView.SubItems.Add(If(Not RecLin.IsNull("CodFunCnr"), RecLin("CodFunCnr"), ""))

                        ' The icon is chosen only when the value and all four limits are present.
                        ' Otherwise it is 0.
                        If Not RecLin.IsNull("VlrLeitur") AndAlso Not RecLin.IsNull("RefMinPto") AndAlso
                           Not RecLin.IsNull("RefAlm01_") AndAlso Not RecLin.IsNull("RefMaxPto") AndAlso
                           Not RecLin.IsNull("RefAlm02_") Then
                            ' Icon 1 covers values inside the alarm band [RefAlm01_, RefAlm02_].
                            ' Icon 2 covers values between the reference limit and the alarm limit
                            ' on either side. Icon 3 covers everything else. For example, with min
                            ' 0, alarms 2 and 8 and max 10, a value of 5 gives 1, 9 gives 2 and 11
                            ' gives 3.
                            If CDbl(RecLin("VlrLeitur")) >= CDbl(RecLin("RefAlm01_")) And
                               CDbl(RecLin("VlrLeitur")) <= CDbl(RecLin("RefAlm02_")) Then
                                ItemListView.ImageIndex = 1
                            ElseIf CDbl(RecLin("VlrLeitur")) >= CDbl(RecLin("RefMinPto")) And
                                   CDbl(RecLin("VlrLeitur")) < CDbl(RecLin("RefAlm01_")) Then
                                ItemListView.ImageIndex = 2
                            ElseIf CDbl(RecLin("VlrLeitur")) > CDbl(RecLin("RefAlm02_")) And
                                   CDbl(RecLin("VlrLeitur")) <= CDbl(RecLin("RefMaxPto")) Then
                                ItemListView.ImageIndex = 2
                            Else
                                ItemListView.ImageIndex = 3
                            End If
                        Else
                            ItemListView.ImageIndex = 0
                        End If
                        ItemsListView.Add(ItemListView)
                    Next
                    ' As in CarregarOTPedidos, items are added in one call only when every row was
                    ' built without an exception.
                    LVPontosLeitura.Items.AddRange(ItemsListView.ToArray)

                Catch ex As Exception
                    Dim Erro As New Erro With {.Produto = Principal.Produto}
                    Erro.CodErro.Text = ex.Message
                    Erro.ShowDialog()
                End Try
            End If
            RSTabela.Clear()
        End Using

        With LVPontosLeitura
            ' Re-sorting with CSPontosLeitura determines the final order, which can differ from
            ' the SQL ORDER BY on CodPonto_.
            .ListViewItemSorter = CSPontosLeitura
            .Sort()
            .EndUpdate()
            If .Items.Count Then
                .Items(0).Selected = True
                .Items(0).Focused = True
                .Items(0).EnsureVisible()
            End If
        End With
        Funções.RedimListView(LVPontosLeitura)
    End Sub

#End Region


End Class
