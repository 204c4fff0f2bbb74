' Keeps the main window's lists, data lists, tree views and selection windows in step with the
' database after a record is inserted, changed or deleted. It also hosts shared helpers for
' reports, currency conversion, settings and the licence check. Each Actualizar method re-reads
' one record by key and rewrites whichever ListViewItem, tree node or list model currently shows
' it. The Excluir methods delete records or rows and then call the Actualizar methods so dependent
' totals and icons are recomputed. The ApagarRegisto functions return SQL prefixes that
' ExcluirMaterialMestreArtigos extends to find rows still referencing an article.
Imports Mww5G.Principal

Module Main

    ''' <summary>
    ''' Main form reference. ExcluirMaterialMestreArtigos writes the remaining item count to its
    ''' StatusItem, so it must be assigned before that function removes an article from the main
    ''' list.
    ''' </summary>
    Public Property FPrincipal As Principal
    'Ganchos SDK MWW
    Private ReadOnly DscParam As New ObsaRen.DscParametros
    Private ReadOnly Funções As New ObsaRen.Functions
    Private ReadOnly Licenciamento As New ObsaRen.License
    Private ReadOnly Parque As New ObsaRen.Parque
    Private ReadOnly Parametros As New ObsaRen.Parametros
    Private ReadOnly Propriedades As New ObsaRen.Properties
    Private ReadOnly Trabalhos As New ObsaRen.Trabalhos

    ''' <summary>
    ''' Stamps the Cadap row whose UltAptReg equals CodIntReg with the current user code and time.
    ''' Accao "I" fills the creation pair CodRegFun/DatRegFun, "U" fills the update pair
    ''' CodUpdFun/DatUpdFun, and any other value writes nothing. The key is an Integer concatenated
    ''' into the condition, so only a number reaches the WHERE clause.
    ''' </summary>
    Public Sub ActualizarCadapRegUtilizador(ByVal CodIntReg As Integer, ByVal Accao As String)
        Dim Campos(1) As ObsaRen.Functions.Param

        Funções.Produto = Produto
        If Accao = "I" Then
            Campos(0).Campo = "CodRegFun" : Campos(0).Tipo = DbType.String : Campos(0).Valor = Utilizador.CodFuncionario
            Campos(1).Campo = "DatRegFun" : Campos(1).Tipo = DbType.DateTime : Campos(1).Valor = Now
            Funções.BDActualizar("Cadap", Campos, "UltAptReg = " & CodIntReg)
        ElseIf Accao = "U" Then
            Campos(0).Campo = "CodUpdFun" : Campos(0).Tipo = DbType.String : Campos(0).Valor = Utilizador.CodFuncionario
            Campos(1).Campo = "DatUpdFun" : Campos(1).Tipo = DbType.DateTime : Campos(1).Valor = Now
            Funções.BDActualizar("Cadap", Campos, "UltAptReg = " & CodIntReg)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes one supplier order, identified by its internal number UltRqcEnc, in the
    ''' LVEncomendas data list and in the SelEncomendas selection window. Both items are looked up
    ''' by Tag, and the database is queried only when at least one of them was found. The same row
    ''' fills both items. Column 3 receives a localized status text, with the status code kept in
    ''' its Tag. Afterwards the selection-window copy may be removed if its new status is filtered
    ''' out.
    ''' </summary>
    Public Sub ActualizarEncomenda(ByVal CodIntEncomenda As Integer)

        Dim SQL As String = String.Empty
        Dim LVIEncomendas As New ListViewItem
        Dim LVIEncomendasDRF As New ListViewItem
        Dim UnidadeMonetária As String = String.Empty

        Funções.Produto = Produto
        Propriedades.Produto = Produto

        'Localizar registo na datalist
        If LVEncomendas IsNot Nothing Then
            ' Items are matched on Tag, which holds the internal order number. The comparison is
            ' late-bound, so a Tag stored as the string "15" also equals the integer 15.
            LVIEncomendas = LVEncomendas.FirstOrDefault(Function(X) X.Tag = CodIntEncomenda)
        End If
        'Localizar registo na Janela de Selecção
        LVIEncomendasDRF = CType(SelEncomendas.LVParam, ListView).Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = CodIntEncomenda)
        'Se existe nas DataLists actualizo registo, se não existe para qé andar a fazer queries
        If LVIEncomendas IsNot Nothing Or LVIEncomendasDRF IsNot Nothing Then
            ' The WHERE clause keeps the order only if it has no supplier code, an empty one, or a
            ' supplier whose CodTipEnt is 'F'. An order linked to an entity of another type
            ' returns no row and leaves both items as they were.
            SQL = "SELECT ReqEnc.UltRqcEnc, ReqEnc.CodRqcEnc, ReqEnc.DscRqcEnc, ReqEnc.CodForNcd, Forneced.NomFtsFcd, ReqEnc.StaRqcEnc, " &
                  "ReqEnc.DatNcdEnc, ReqEnc.CodMoeda_, ReqEnc.VlrTotEnc, ReqEnc.FlgAnulda " &
                  "FROM ((ReqEnc LEFT JOIN Funcionario ON ReqEnc.CodFunCnr = Funcionario.CodFunCnr) " &
                  "LEFT JOIN Forneced ON ReqEnc.CodForNcd = Forneced.CodForNcd) " &
                  "WHERE UltRqcEnc = " & CodIntEncomenda & " " &
                  "AND (ReqEnc.CodForNCd IS NULL OR ReqEnc.CodForNcd = '' OR (ReqEnc.CodForNcd <> '' AND Forneced.CodTipEnt = 'F'))"

            Using Dados As DataSet = Funções.BDSelect(SQL)

                ' With no table or no row, nothing is written, so the displayed items keep their
                ' previous values rather than being blanked.
                If Not (Dados.Tables.Count = 0) Then
                    If Not (Dados.Tables(0).Rows.Count = 0) Then

                        Try
                            ' Read once and used for column 5 whenever the order's own CodMoeda_
                            ' is null or empty.
                            UnidadeMonetária = Propriedades.UnidadeMonetária

                            If LVIEncomendas IsNot Nothing Then
                                With Dados.Tables(0).Rows(0)
                                    LVIEncomendas.Text = If(Not .IsNull("CodRqcEnc"), .Item("CodRqcEnc"), "")
                                    LVIEncomendas.SubItems(1).Text = If(Not .IsNull("DscRqcEnc"), .Item("DscRqcEnc"), "")
                                    LVIEncomendas.SubItems(2).Text = ""
                                    ' Column 2 is built as code followed by " - " and the supplier
                                    ' name. For example, code "F001" with name "North" shows "F001
                                    ' - North". A code without a name shows just the code. No code
                                    ' leaves the column blank even if a name exists.
                                    If Not .IsNull("CodForNcd") AndAlso Not .Item("CodForNcd") = "" Then
                                        LVIEncomendas.SubItems(2).Text = CStr(.Item("CodForNcd"))
                                        If Not .IsNull("NomFtsFcd") AndAlso Not .Item("NomFtsFcd") = "" Then
                                            LVIEncomendas.SubItems(2).Text &= " - " & CStr(.Item("NomFtsFcd"))
                                        End If
                                    End If
                                    ' Status codes are compared after ToUpper. DRF, ENC, EMI, PAR
                                    ' and REC each map to a localized label, a Tag copy of the
                                    ' code and an image index. Any other value, including null, is
                                    ' shown as ENC with image 37.
                                    If Not .IsNull("StaRqcEnc") AndAlso .Item("StaRqcEnc").ToString.ToUpper = "DRF" Then
                                        LVIEncomendas.SubItems(3).Text = Funções.LoadString("F5125")
                                        LVIEncomendas.SubItems(3).Tag = "DRF"
                                        LVIEncomendas.ImageIndex = 47
                                    ElseIf Not .IsNull("StaRqcEnc") AndAlso .Item("StaRqcEnc").ToString.ToUpper = "ENC" Then
                                        LVIEncomendas.SubItems(3).Text = Funções.LoadString("F2699")
                                        LVIEncomendas.SubItems(3).Tag = "ENC"
                                        LVIEncomendas.ImageIndex = 37
                                    ElseIf Not .IsNull("StaRqcEnc") AndAlso .Item("StaRqcEnc").ToString.ToUpper = "EMI" Then
                                        LVIEncomendas.SubItems(3).Text = Funções.LoadString("F2700")
                                        LVIEncomendas.SubItems(3).Tag = "EMI"
                                        ' Overdue test: one day is added to the needed date and
                                        ' the result is compared with today, so image 50 appears
                                        ' only once the needed date is strictly in the past. For
                                        ' example, an order needed on the 10th shows 49 on the
                                        ' 10th and 50 from the 11th. A null date keeps 49.
                                        LVIEncomendas.ImageIndex = If(Not .IsNull("DatNcdEnc") AndAlso CDate(.Item("DatNcdEnc")).Date.AddDays(1) <= Now.Date, 50, 49)
                                    ElseIf Not .IsNull("StaRqcEnc") AndAlso .Item("StaRqcEnc").ToString.ToUpper = "PAR" Then
                                        LVIEncomendas.SubItems(3).Text = Funções.LoadString("F2701")
                                        LVIEncomendas.SubItems(3).Tag = "PAR"
                                        ' Same overdue rule as for EMI, with 40 as the image for a
                                        ' partially received order that is not yet overdue.
                                        LVIEncomendas.ImageIndex = If(Not .IsNull("DatNcdEnc") AndAlso CDate(.Item("DatNcdEnc")).Date.AddDays(1) <= Now.Date, 50, 40)
                                    ElseIf Not .IsNull("StaRqcEnc") AndAlso .Item("StaRqcEnc").ToString.ToUpper = "REC" Then
                                        LVIEncomendas.SubItems(3).Text = Funções.LoadString("F2702")
                                        LVIEncomendas.SubItems(3).Tag = "REC"
                                        LVIEncomendas.ImageIndex = 42
                                    Else
                                        LVIEncomendas.SubItems(3).Text = Funções.LoadString("F2699")
                                        LVIEncomendas.SubItems(3).Tag = "ENC"
                                        LVIEncomendas.ImageIndex = 37
                                    End If
                                    ' The date is shown in the format held by
                                    ' Propriedades.DateFormat; a null date leaves the column
                                    ' empty.
                                    LVIEncomendas.SubItems(4).Text = If(Not .IsNull("DatNcdEnc"), CDate(.Item("DatNcdEnc")).ToString(Propriedades.DateFormat), "")
                                    LVIEncomendas.SubItems(5).Text = If(Not .IsNull("CodMoeda_") AndAlso Not .Item("CodMoeda_") = "", .Item("CodMoeda_"), UnidadeMonetária)
                                    LVIEncomendas.SubItems(6).Text = If(Not .IsNull("VlrTotEnc"), CDbl(.Item("VlrTotEnc")).ToDecimal, "")
                                    ' A cancelled order greys the row and replaces the status
                                    ' image with 51, but only in the data list. The
                                    ' selection-window item below keeps its status image and
                                    ' colour.
                                    If Not .IsNull("FlgAnulda") AndAlso CBool(.Item("FlgAnulda")) Then
                                        LVIEncomendas.ForeColor = Color.Gray
                                        LVIEncomendas.ImageIndex = 51
                                    Else
                                        LVIEncomendas.ForeColor = SystemColors.WindowText
                                    End If
                                End With
                            End If
                            ' The selection-window item receives the same columns, computed again
                            ' from the same row. The two blocks must be changed together to keep
                            ' both windows consistent.
                            If LVIEncomendasDRF IsNot Nothing Then
                                With Dados.Tables(0).Rows(0)
                                    LVIEncomendasDRF.Text = If(Not .IsNull("CodRqcEnc"), .Item("CodRqcEnc"), "")
                                    LVIEncomendasDRF.SubItems(1).Text = If(Not .IsNull("DscRqcEnc"), .Item("DscRqcEnc"), "")
                                    LVIEncomendasDRF.SubItems(2).Text = ""
                                    If Not .IsNull("CodForNcd") AndAlso Not .Item("CodForNcd") = "" Then
                                        LVIEncomendasDRF.SubItems(2).Text = CStr(.Item("CodForNcd"))
                                        If Not .IsNull("NomFtsFcd") AndAlso Not .Item("NomFtsFcd") = "" Then
                                            LVIEncomendasDRF.SubItems(2).Text &= " - " & CStr(.Item("NomFtsFcd"))
                                        End If
                                    End If
                                    If Not .IsNull("StaRqcEnc") AndAlso .Item("StaRqcEnc").ToString.ToUpper = "DRF" Then
                                        LVIEncomendasDRF.SubItems(3).Text = Funções.LoadString("F5125")
                                        LVIEncomendasDRF.SubItems(3).Tag = "DRF"
                                        LVIEncomendasDRF.ImageIndex = 47
                                    ElseIf Not .IsNull("StaRqcEnc") AndAlso .Item("StaRqcEnc").ToString.ToUpper = "ENC" Then
                                        LVIEncomendasDRF.SubItems(3).Text = Funções.LoadString("F2699")
                                        LVIEncomendasDRF.SubItems(3).Tag = "ENC"
                                        LVIEncomendasDRF.ImageIndex = 37
                                    ElseIf Not .IsNull("StaRqcEnc") AndAlso .Item("StaRqcEnc").ToString.ToUpper = "EMI" Then
                                        LVIEncomendasDRF.SubItems(3).Text = Funções.LoadString("F2700")
                                        LVIEncomendasDRF.SubItems(3).Tag = "EMI"
                                        LVIEncomendasDRF.ImageIndex = If(Not .IsNull("DatNcdEnc") AndAlso CDate(.Item("DatNcdEnc")).Date.AddDays(1) <= Now.Date, 50, 49)
                                    ElseIf Not .IsNull("StaRqcEnc") AndAlso .Item("StaRqcEnc").ToString.ToUpper = "PAR" Then
                                        LVIEncomendasDRF.SubItems(3).Text = Funções.LoadString("F2701")
                                        LVIEncomendasDRF.SubItems(3).Tag = "PAR"
                                        LVIEncomendasDRF.ImageIndex = If(Not .IsNull("DatNcdEnc") AndAlso CDate(.Item("DatNcdEnc")).Date.AddDays(1) <= Now.Date, 50, 40)
                                    ElseIf Not .IsNull("StaRqcEnc") AndAlso .Item("StaRqcEnc").ToString.ToUpper = "REC" Then
                                        LVIEncomendasDRF.SubItems(3).Text = Funções.LoadString("F2702")
                                        LVIEncomendasDRF.SubItems(3).Tag = "REC"
                                        LVIEncomendasDRF.ImageIndex = 42
                                    Else
                                        LVIEncomendasDRF.SubItems(3).Text = Funções.LoadString("F2699")
                                        LVIEncomendasDRF.SubItems(3).Tag = "ENC"
                                        LVIEncomendasDRF.ImageIndex = 37
                                    End If
                                    LVIEncomendasDRF.SubItems(4).Text = If(.IsNull("DatNcdEnc"), "", CDate(.Item("DatNcdEnc")).ToString(Propriedades.DateFormat))
                                    LVIEncomendasDRF.SubItems(5).Text = If(Not .IsNull("CodMoeda_") AndAlso Not .Item("CodMoeda_") = "", .Item("CodMoeda_"), UnidadeMonetária)
                                    LVIEncomendasDRF.SubItems(6).Text = If(Not .IsNull("VlrTotEnc"), CDbl(.Item("VlrTotEnc")).ToDecimal, "")
                                    'Remover Encomendas consoante o estado vs filtro de estados encomendas
                                    If LVIEncomendasDRF.SubItems(3).Tag = "DRF" And (Not SelEncomendas.EstadoEncPreparacao.Enabled) Then
                                        CType(SelEncomendas.LVParam, ListView).Items.Remove(LVIEncomendasDRF)
                                    ElseIf LVIEncomendasDRF.SubItems(3).Tag = "ENC" And (Not SelEncomendas.EstadoEncPreparada.Enabled) Then
                                        CType(SelEncomendas.LVParam, ListView).Items.Remove(LVIEncomendasDRF)
                                    ElseIf LVIEncomendasDRF.SubItems(3).Tag = "EMI" And (Not SelEncomendas.EstadoEncEmitida.Enabled) Then
                                        CType(SelEncomendas.LVParam, ListView).Items.Remove(LVIEncomendasDRF)
                                    ElseIf LVIEncomendasDRF.SubItems(3).Tag = "PAR" And (Not SelEncomendas.EstadoEncRecPar.Enabled) Then
                                        CType(SelEncomendas.LVParam, ListView).Items.Remove(LVIEncomendasDRF)
                                    ElseIf LVIEncomendasDRF.SubItems(3).Tag = "REC" And (Not SelEncomendas.EstadoEncRecTot.Enabled) Then
                                        CType(SelEncomendas.LVParam, ListView).Items.Remove(LVIEncomendasDRF)
                                    End If
                                End With

                                'Limpar Label Total Items
                                With SelEncomendas
                                    ' The status bar shows the count followed by a localized word,
                                    ' or nothing when the list is empty. The clear commands are
                                    ' enabled only while items remain. This runs whenever the
                                    ' selection item existed, whether or not it was removed.
                                    .StatusLabel.Text = If(CType(.LVParam, ListView).Items.Count <> 0, CType(.LVParam, ListView).Items.Count & " " & Funções.LoadString("F2658"), "")
                                    .Limpar.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)
                                    .LimparMenuItem.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)
                                End With
                            End If

                        Catch Exp As Exception

                        End Try

                    End If
                End If

                Dados.Clear()

            End Using
        End If

    End Sub

    ''' <summary>
    ''' Recomputes whether an object is under maintenance, meaning it has at least one Calibra row
    ''' with StaOrdClb 'EM', and stores the result in Objectos.FlgManute together with the update
    ''' stamp. It then redraws the object in the selection window, in the main list or data list,
    ''' and in the parque tree. Icons are refreshed only when the database update reports success.
    ''' ExcluirOTS calls this after deleting orders, so the count no longer includes them.
    ''' </summary>
    Public Sub ActualizarEstadoManutObjecto(ByVal CodObjeto As String)
        Dim SQL As String = String.Empty
        Dim LVI As New System.Windows.Forms.ListViewItem
        Dim TN As New System.Windows.Forms.TreeNode
        Dim Objecto_Ligado As Boolean = False
        Dim Objecto_Utilizador As Boolean = False
        Dim Manutenção As Boolean = False
        Dim Camp(2) As ObsaRen.Functions.Param

        Funções.Produto = Produto
        Parque.Produto = Produto

        'Verificar se Objecto tem alguma OT a decorrer
        SQL = "SELECT COUNT(CodOrdClb) AS Total FROM Calibra WHERE StaOrdClb = 'EM' AND CodObjeto = '" & Funções.FixString(CodObjeto) & "'"
        Using Dados As DataSet = Funções.BDSelect(SQL)
            Try
                If Not (Dados.Tables.Count = 0) Then
                    If Not (Dados.Tables(0).Rows.Count = 0) Then
                        If Not Dados.Tables(0).Rows(0).IsNull("Total") Then
                            If CInt(Dados.Tables(0).Rows(0).Item("Total")) <> 0 Then
                                Manutenção = True
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
            Dados.Clear()
        End Using

        'Actualizar Registo na Base de Dados
        Camp(0).Campo = "FlgManute" : Camp(0).Tipo = DbType.Boolean : Camp(0).Valor = Manutenção
        ' The user code CYBEREN is stored as an empty string in the update stamp.
        Camp(1).Campo = "CodUpdFun" : Camp(1).Tipo = DbType.String : Camp(1).Valor = If(Utilizador.CodFuncionario <> "CYBEREN", Utilizador.CodFuncionario, "")
        Camp(2).Campo = "DatUpdFun" : Camp(2).Tipo = DbType.DateTime : Camp(2).Valor = Now
        If Funções.BDActualizar("Objectos", Camp, "CodObjeto = '" & Funções.FixString(CodObjeto) & "'") Then

            'Verificar se Objecto está Inactivo ou se está bloqueado
            SQL = "SELECT FlgActivo, IndObjeto FROM Objectos WHERE CodObjeto = '" & Funções.FixString(CodObjeto) & "'"
            Using Dados As DataSet = Funções.BDSelect(SQL)
                Try
                    If Not (Dados.Tables.Count = 0) Then
                        If Not (Dados.Tables(0).Rows.Count = 0) Then
                            If Not Dados.Tables(0).Rows(0).IsNull("FlgActivo") Then
                                Objecto_Ligado = CBool(Dados.Tables(0).Rows(0).Item("FlgActivo"))
                            End If
                            If Not Dados.Tables(0).Rows(0).IsNull("IndObjeto") Then
                                Objecto_Utilizador = CBool(Dados.Tables(0).Rows(0).Item("IndObjeto"))
                            End If
                        End If
                    End If
                Catch Exp As Exception

                End Try
                Dados.Clear()
            End Using

            'Actualizar Objecto na Janela de Selecção de Objectos
            LVI = CType(SelObjectos.LVParam, System.Windows.Forms.ListView).FindItemWithText(CodObjeto)
            If LVI IsNot Nothing Then
                ' This icon rule is shared by all three views. An inactive object is grey with
                ' image 11, whatever the other flags. An active one uses WindowText and gets 45 or
                ' 10 when IndObjeto is set, and 44 or 9 otherwise; the first number of each pair
                ' applies when Manutenção is True.
                If Not Objecto_Ligado Then
                    LVI.ForeColor = System.Drawing.Color.Gray
                    LVI.ImageIndex = 11
                Else
                    If Objecto_Utilizador Then
                        LVI.ForeColor = System.Drawing.SystemColors.WindowText
                        LVI.ImageIndex = If(Manutenção, 45, 10)
                    Else
                        LVI.ForeColor = System.Drawing.SystemColors.WindowText
                        LVI.ImageIndex = If(Manutenção, 44, 9)
                    End If
                End If
            End If
            'Actualizar Objecto na Lista
            If Modulo = "Parque" Then
                LVI = ListView.FindItemWithText(CodObjeto)
            Else
                LVI = CType(LVObjectos.FirstOrDefault(Function(X) X.Text = CodObjeto), System.Windows.Forms.ListViewItem)
            End If
            If LVI IsNot Nothing Then
                If Not Objecto_Ligado Then
                    LVI.ForeColor = System.Drawing.Color.Gray
                    LVI.ImageIndex = 11
                Else
                    If Objecto_Utilizador Then
                        LVI.ForeColor = System.Drawing.SystemColors.WindowText
                        LVI.ImageIndex = If(Manutenção, 45, 10)
                    Else
                        LVI.ForeColor = System.Drawing.SystemColors.WindowText
                        LVI.ImageIndex = If(Manutenção, 44, 9)
                    End If
                End If
            End If
            'Actualizar Objecto no TreeView
            TN = Parque.LocalizarPaiObjeto(TVObj.Nodes(0), CodObjeto)
            If TN IsNot Nothing Then
                If Not Objecto_Ligado Then
                    TN.ForeColor = Color.Gray
                    TN.ImageIndex = 11
                    TN.SelectedImageIndex = 11
                Else
                    If Objecto_Utilizador Then
                        TN.ForeColor = System.Drawing.SystemColors.WindowText
                        If Manutenção Then
                            TN.ImageIndex = 45
                            TN.SelectedImageIndex = 45
                        Else
                            TN.ImageIndex = 10
                            TN.SelectedImageIndex = 10
                        End If
                    Else
                        TN.ForeColor = System.Drawing.SystemColors.WindowText
                        If Manutenção Then
                            TN.ImageIndex = 44
                            TN.SelectedImageIndex = 44
                        Else
                            TN.ImageIndex = 9
                            TN.SelectedImageIndex = 9
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Refreshes one work order, keyed by CodOrdClb, in two places. One is the ListViewObj model
    ''' list, whose entries are PrincipalOTObjListView objects with named properties. The other is
    ''' the SelTiposTrabalho selection window, whose columns are set by index. A single joined query
    ''' supplies both. The state text and icons depend on StaOrdClb, on the external status
    ''' StaOrClEx, and on whether OTParam enables the execution or approval steps.
    ''' </summary>
    Public Sub ActualizarOrdemTrabalho(ByVal CodOT As String)
        Dim SQL As String = String.Empty
        Dim Data As Date = Nothing
        Dim LVI As New ListViewItem
        Dim OTLV As New ObsaRen.PrincipalOTObjListView
        Dim Estado As String = String.Empty
        Dim IdentificacaoOT As String = String.Empty

        'Definir Idioma da aplicação
        Funções.Produto = Produto
        Propriedades.Produto = Produto
        Trabalhos.Produto = Produto
        'Localizar objecto na datalist
        If ListViewObj.Objects IsNot Nothing Then
            OTLV = ListViewObj.Objects.Cast(Of ObsaRen.PrincipalOTObjListView).FirstOrDefault(Function(X) X.Codigo = CodOT)
        Else
            OTLV = Nothing
        End If
        'Localizar objecto na Janela de Selecção
        LVI = CType(SelTiposTrabalho.LVParam, ListView).Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = CodOT)
        If OTLV IsNot Nothing Or LVI IsNot Nothing Then
            'Definir Idioma
            Dim Idioma As Integer = Propriedades.Idioma
            'Obter dados do Objecto
            SQL = "SELECT Calibra.DscOrdClb, Calibra.FlgTipEnt, Calibra.CodObjeto, Objectos.DscObjeto, " &
                  "Calibra.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", Calibra.CodCliNte, Forneced.NomFtsFcd As NomeCliente, " &
                  "Calibra.FlgIntExt, Calibra.CodEspCld, Especialidade.DscEspCld, Calibra.CodForNcd, " &
                  "Forneced_1.NomFtsFcd As NomeFornecedor, Calibra.CodFunCnr, Funcionario.NomFunCnr, " &
                  "Calibra.StaOrdClb, WebOt.StaOrClEx, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, " &
                  "Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, " &
                  "Objectos.ObjFunDia, Calibra.DatProClb, Calibra.RegProClb, Calibra.DatIniClb, " &
                  "Calibra.DatFimClb, Calibra.DatLimExe, Calibra.CodTipTrb " &
                  "FROM ((((((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) " &
                  "LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) " &
                  "LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) " &
                  "LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) " &
                  "LEFT JOIN WebOt ON Calibra.CodOrdClb = WebOt.CodOrdClb) WHERE (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
                  "AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) " &
                  "AND Calibra.CodOrdClb = '" & Funções.FixString(CodOT) & "'"
            Using Dados As DataSet = Funções.BDSelect(SQL)
                'Tabela com dados
                If Not (Dados.Tables.Count = 0) Then
                    If Not (Dados.Tables(0).Rows.Count = 0) Then
                        Try
                            ' The alarm thresholds and execution parameters are read once per call
                            ' and used by both displays.
                            Dim OTAlarmes As ObsaRen.OTAlarme = Propriedades.OTAlarmes
                            Dim OTParam As ObsaRen.OTParam = Propriedades.OTParam
                            'Actualizar objecto na datalist
                            If OTLV IsNot Nothing Then
                                With Dados.Tables(0).Rows(0)
                                    OTLV.Descricao = If(Not .IsNull("DscOrdClb"), .Item("DscOrdClb"), "")
                                    OTLV.CodObjeto = ""
                                    If Not .IsNull("CodObjeto") AndAlso Not .Item("CodObjeto") = "" Then
                                        ' Entidade starts as the object text. The cost centre
                                        ' (FlgTipEnt "I") or the client ("E") is then appended
                                        ' after " / ". For example, object "OBJ1" described "Pump"
                                        ' with client "C7" named "Shop" gives "OBJ1 - Pump / C7 -
                                        ' Shop". The cost-centre part is the code followed by
                                        ' whatever DscCentroCusto returns for the row.
                                        OTLV.CodObjeto = .Item("CodObjeto") & If(Not .IsNull("DscObjeto") AndAlso Not .Item("DscObjeto") = "", " - " & .Item("DscObjeto"), "")
                                    End If
                                    OTLV.Entidade = OTLV.CodObjeto
                                    If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                        If Not .IsNull("CodCenCst") AndAlso Not .Item("CodCenCst") = "" Then
                                            OTLV.CodCentroCusto = .Item("CodCenCst") & DscParam.DscCentroCusto(Dados.Tables(0).Rows(0), Idioma, True)
                                            OTLV.Entidade &= If(OTLV.Entidade <> "", " / ", "") & OTLV.CodCentroCusto
                                        End If
                                    ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                        If Not .IsNull("CodCliNte") AndAlso Not .Item("CodCliNte") = "" Then
                                            OTLV.CodCliente = .Item("CodCliNte") & If(Not .IsNull("NomeCliente") AndAlso Not .Item("NomeCliente") = "", " - " & .Item("NomeCliente"), "")
                                            OTLV.Entidade &= If(OTLV.Entidade <> "", " / ", "") & OTLV.CodCliente
                                        End If
                                    End If
                                    ' Speciality, supplier and Interventor are cleared first, so a
                                    ' change of FlgIntExt does not leave the previous party
                                    ' visible. FlgIntExt True selects the speciality and False
                                    ' selects the supplier. The responsible employee is then
                                    ' appended after " / ".
                                    OTLV.CodEspecialidade = ""
                                    OTLV.CodFornecedor = ""
                                    OTLV.Interventor = ""
                                    If Not .IsNull("FlgIntExt") AndAlso CBool(.Item("FlgIntExt")) Then
                                        If Not .IsNull("CodEspCld") AndAlso Not .Item("CodEspCld") = "" Then
                                            OTLV.CodEspecialidade = .Item("CodEspCld") & If(Not .IsNull("DscEspCld") AndAlso Not .Item("DscEspCld") = "", " - " & .Item("DscEspCld"), "")
                                        End If
                                        OTLV.Interventor = OTLV.CodEspecialidade
                                    ElseIf Not .IsNull("FlgIntExt") AndAlso Not .Item("FlgIntExt") Then
                                        If Not .IsNull("CodForNcd") AndAlso Not .Item("CodForNcd") = "" Then
                                            OTLV.CodFornecedor = .Item("CodForNcd") & If(Not .IsNull("NomeFornecedor") AndAlso Not .Item("NomeFornecedor") = "", " - " & .Item("NomeFornecedor"), "")
                                        End If
                                        OTLV.Interventor = OTLV.CodFornecedor
                                    End If
                                    If Not .IsNull("CodFunCnr") AndAlso Not .Item("CodFunCnr") = "" Then
                                        OTLV.CodResponsavel = .Item("CodFunCnr") & If(Not .IsNull("NomFunCnr") AndAlso Not .Item("NomFunCnr") = "", " - " & .Item("NomFunCnr"), "")
                                        OTLV.Interventor &= If(OTLV.Interventor <> "", " / ", "") & OTLV.CodResponsavel
                                    End If
                                    ' Estado holds the upper-cased code and EstadoOT the localized
                                    ' text. With execution or approval enabled, an 'EM' order
                                    ' shows different texts for no external status, rejected ("R")
                                    ' and approved ("A"). Any other StaOrClEx value leaves the
                                    ' text empty.
                                    OTLV.Estado = If(Not .IsNull("StaOrdClb"), .Item("StaOrdClb").ToString.ToUpper, "")
                                    'Estado (Texto) da Ordem de Trabalho
                                    OTLV.EstadoOT = ""
                                    If Not .IsNull("StaOrdClb") Then
                                        Select Case .Item("StaOrdClb").ToString.ToUpper
                                            Case "PR" 'Programado
                                                OTLV.EstadoOT = Funções.LoadString("F0417")
                                            Case "EM" 'Em Manutenção
                                                'Qual o estado
                                                If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then 'Execução com suporte
                                                    If .IsNull("StaOrClEx") OrElse .Item("StaOrClEx") = "" Then
                                                        OTLV.EstadoOT = Funções.LoadString("F0418") 'Exerção
                                                    ElseIf Not .IsNull("StaOrClEx") AndAlso .Item("StaOrClEx") = "R" Then
                                                        OTLV.EstadoOT = Funções.LoadString("F4019") 'Exerção Rejeitada
                                                    ElseIf Not .IsNull("StaOrClEx") AndAlso .Item("StaOrClEx") = "A" Then
                                                        OTLV.EstadoOT = Funções.LoadString("F4020") 'Exerção Aprovada
                                                    End If
                                                Else 'Execução sem suporte
                                                    OTLV.EstadoOT = Funções.LoadString("F0418") 'Exerção
                                                End If
                                            Case "HI" 'Historico
                                                OTLV.EstadoOT = Funções.LoadString("F2943")
                                            Case "TM" 'Terminada
                                                OTLV.EstadoOT = Funções.LoadString("F0419")
                                            Case "NR" 'Não Realizada
                                                OTLV.EstadoOT = Funções.LoadString("F2349")
                                        End Select
                                    End If
                                    ' #12:00:00 AM# is a date literal with no date part and serves
                                    ' as the "no date" marker when DatProClb is null. A null or
                                    ' zero RegProClb is stored as Nothing.
                                    OTLV.DataProgramado = If(Not .IsNull("DatProClb"), .Item("DatProClb"), #12:00:00 AM#)
                                    If Not .IsNull("RegProClb") AndAlso CDbl(.Item("RegProClb")) <> 0 Then
                                        OTLV.RegProgramado = CDbl(.Item("RegProClb"))
                                    Else
                                        OTLV.RegProgramado = Nothing
                                    End If
                                    ' DataInicio is written only outside the PR and NR states, and
                                    ' DataFim only for TM and HI. In other states these properties
                                    ' keep whatever value the model already had.
                                    If OTLV.Estado <> "PR" AndAlso OTLV.Estado <> "NR" AndAlso Not .IsNull("DatIniClb") Then
                                        OTLV.DataInicio = CDate(.Item("DatIniClb"))
                                    End If
                                    If OTLV.Estado = "TM" Or OTLV.Estado = "HI" Then
                                        If Not .IsNull("DatFimClb") Then
                                            OTLV.DataFim = CType(.Item("DatFimClb"), Date?)
                                        Else
                                            OTLV.DataFim = Nothing
                                        End If
                                    End If
                                    'Obter Alarme
                                    If OTLV.Estado = "PR" Then
                                        ' For a programmed order, the alarm colour comes from
                                        ' Trabalhos.VerificarOTAlarme using the periodicity built
                                        ' here. The order counts as systematic only when both
                                        ' FlgPlando and FlgSistem are true, and null numeric
                                        ' fields become 0. Green, yellow, orange and red map to
                                        ' images 12, 13, 46 and 14. Any other colour leaves Imagem
                                        ' unchanged.
                                        Dim DTPeriodicidade As New ObsaRen.OTPeriodicidade With {.DataProgramada = OTLV.DataProgramado}
                                        DTPeriodicidade.DataUltima = If(Not .IsNull("DatUltClb"), .Item("DatUltClb"), #12:00:00 AM#)
                                        DTPeriodicidade.Sistematica = If(Not .IsNull("FlgPlando") AndAlso CBool(.Item("FlgPlando")) AndAlso Not .IsNull("FlgSistem") AndAlso CBool(.Item("FlgSistem")), True, False)
                                        DTPeriodicidade.UnidadeCalendario = If(Not .IsNull("PrdOrdClb"), CInt(.Item("PrdOrdClb")), 0)
                                        DTPeriodicidade.PeriodicidadeCalendario = If(Not .IsNull("NroPrdClb"), CInt(.Item("NroPrdClb")), 0)
                                        DTPeriodicidade.PeriodicidadeRegistos = If(Not .IsNull("NroPrdReg"), CDbl(.Item("NroPrdReg")), 0)
                                        DTPeriodicidade.FMD = If(Not .IsNull("ObjFunDia"), CDbl(.Item("ObjFunDia")), 0)
                                        Select Case Trabalhos.VerificarOTAlarme(OTAlarmes, DTPeriodicidade)
                                            Case System.Drawing.Color.Green
                                                OTLV.Imagem = 12
                                            Case System.Drawing.Color.Yellow
                                                OTLV.Imagem = 13
                                            Case System.Drawing.Color.Orange
                                                OTLV.Imagem = 46
                                            Case System.Drawing.Color.Red
                                                OTLV.Imagem = 14
                                        End Select
                                    ElseIf OTLV.Estado = "EM" Then
                                        OTLV.Cor = System.Drawing.SystemColors.WindowText
                                        ' With execution or approval enabled, an order with no
                                        ' external status gets image 28 once DatLimExe is at or
                                        ' before now, and 15 otherwise. A rejected order gets 40
                                        ' and an approved one 42. Without that support the
                                        ' deadline rule alone applies. For example, with a limit
                                        ' of 10:00 today, the image is already 28 at exactly
                                        ' 10:00.
                                        If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then 'Execução com suporte
                                            If .IsNull("StaOrClEx") OrElse .Item("StaOrClEx") = "" Then
                                                OTLV.Imagem = If(Not .IsNull("DatLimExe") AndAlso CDate(.Item("DatLimExe")) <= Now, 28, 15)  'em exercução
                                            ElseIf Not .IsNull("StaOrClEx") AndAlso .Item("StaOrClEx") = "R" Then
                                                OTLV.Imagem = 40 'Execução Rejeitada
                                            ElseIf Not .IsNull("StaOrClEx") AndAlso .Item("StaOrClEx") = "A" Then
                                                OTLV.Imagem = 42 'Execução Aprovada
                                            End If
                                        Else 'Execução sem suporte
                                            OTLV.Imagem = If(Not .IsNull("DatLimExe") AndAlso CDate(.Item("DatLimExe")) <= Now, 28, 15)  'em exercução
                                        End If
                                    ElseIf OTLV.Estado = "TM" Then 'Terminada
                                        OTLV.Cor = System.Drawing.SystemColors.WindowText
                                        OTLV.Imagem = 16
                                    ElseIf OTLV.Estado = "NR" Then 'Não Realizada
                                        OTLV.Cor = System.Drawing.SystemColors.WindowText
                                        OTLV.Imagem = 48
                                    ElseIf OTLV.Estado = "HI" Then 'Historico
                                        OTLV.Cor = System.Drawing.Color.Gray
                                        OTLV.Imagem = 38
                                    End If
                                End With
                                ' Hands the modified model back to ListViewObj so its row is
                                ' redrawn. The property changes made above become visible only
                                ' through this call.
                                ListViewObj.UpdateObject(OTLV)
                            End If
                            'Actualizar objecto na Janela de Selecção
                            If LVI IsNot Nothing Then
                                With Dados.Tables(0).Rows(0)
                                    ' The selection window gets the same data flattened into
                                    ' columns 1 to 6. IdentificacaoOT is reused, first for the
                                    ' entity column and then for the state text.
                                    LVI.SubItems(1).Text = If(Not .IsNull("DscOrdClb"), .Item("DscOrdClb"), "")
                                    IdentificacaoOT = ""
                                    If Not .IsNull("CodObjeto") AndAlso Not .Item("CodObjeto") = "" Then
                                        IdentificacaoOT = .Item("CodObjeto") & If(Not .IsNull("DscObjeto") AndAlso Not .Item("DscObjeto") = "", " - " & .Item("DscObjeto"), "")
                                    End If
                                    'Obter centro de custo ou cliente não nulos e que (CodCliNte quer CodRefere) de Calibra não existam em Forneced (se CodCliNte não for nulo o CodEntidade == CodCliNte) ' WHERE (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C'))
                                    If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                        If Not .IsNull("CodCenCst") AndAlso Not .Item("CodCenCst") = "" Then
                                            IdentificacaoOT &= If(IdentificacaoOT <> "", " / ", "") & .Item("CodCenCst") & DscParam.DscCentroCusto(Dados.Tables(0).Rows(0), Idioma, True)
                                        End If
                                    ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                        If Not .IsNull("CodCliNte") AndAlso Not .Item("CodCliNte") = "" Then
                                            IdentificacaoOT &= If(IdentificacaoOT <> "", " / ", "") & .Item("CodCliNte") & If(Not .IsNull("NomeCliente") AndAlso Not .Item("NomeCliente") = "", " - " & .Item("NomeCliente"), "")
                                        End If
                                    End If
                                    LVI.SubItems(2).Text = IdentificacaoOT
                                    Estado = If(Not .IsNull("StaOrdClb"), .Item("StaOrdClb").ToString.ToUpper, "")
                                    IdentificacaoOT = ""
                                    If Not .IsNull("StaOrdClb") Then
                                        Select Case .Item("StaOrdClb").ToString.ToUpper
                                            Case "PR" 'Programado
                                                IdentificacaoOT = Funções.LoadString("F0417")
                                            Case "EM" 'Em Manutenção
                                                'Qual o estado
                                                If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then 'Execução com suporte
                                                    If .IsNull("StaOrClEx") OrElse .Item("StaOrClEx") = "" Then
                                                        IdentificacaoOT = Funções.LoadString("F0418") 'Exerção
                                                    ElseIf Not .IsNull("StaOrClEx") AndAlso .Item("StaOrClEx") = "R" Then
                                                        IdentificacaoOT = Funções.LoadString("F4019") 'Exerção Rejeitada
                                                    ElseIf Not .IsNull("StaOrClEx") AndAlso .Item("StaOrClEx") = "A" Then
                                                        IdentificacaoOT = Funções.LoadString("F4020") 'Exerção Aprovada
                                                    End If
                                                Else 'Execução sem suporte
                                                    IdentificacaoOT = Funções.LoadString("F0418") 'Exerção
                                                End If
                                            Case "HI" 'Historico
                                                IdentificacaoOT = Funções.LoadString("F2943")
                                            Case "TM" 'Terminada
                                                IdentificacaoOT = Funções.LoadString("F0419")
                                            Case "NR" 'Nâo Realizada
                                                IdentificacaoOT = Funções.LoadString("F2349")
                                        End Select
                                    End If
                                    ' The upper-cased state code is kept in Tag and the localized
                                    ' state text goes to column 3.
                                    LVI.Tag = Estado
                                    LVI.SubItems(3).Text = IdentificacaoOT
                                    ' A date equal to the no-date literal is shown as an empty
                                    ' string. Data is reset before each date column so an earlier
                                    ' date cannot carry over into the next one.
                                    Data = If(Not .IsNull("DatProClb"), CDate(.Item("DatProClb")), #12:00:00 AM#)
                                    LVI.SubItems(4).Text = If(Data <> #12:00:00 AM#, Data.ToString(Propriedades.DateFormat), "")
                                    If Estado = "PR" Then 'OT Programada
                                        Dim DTPeriodicidade As New ObsaRen.OTPeriodicidade With {.DataProgramada = Data}
                                        DTPeriodicidade.DataUltima = If(Not .IsNull("DatUltClb"), .Item("DatUltClb"), #12:00:00 AM#)
                                        DTPeriodicidade.Sistematica = If(Not .IsNull("FlgPlando") AndAlso CBool(.Item("FlgPlando")) AndAlso Not .IsNull("FlgSistem") AndAlso CBool(.Item("FlgSistem")), True, False)
                                        DTPeriodicidade.UnidadeCalendario = If(Not .IsNull("PrdOrdClb"), CInt(.Item("PrdOrdClb")), 0)
                                        DTPeriodicidade.PeriodicidadeCalendario = If(Not .IsNull("NroPrdClb"), CInt(.Item("NroPrdClb")), 0)
                                        DTPeriodicidade.PeriodicidadeRegistos = If(Not .IsNull("NroPrdReg"), CDbl(.Item("NroPrdReg")), 0)
                                        DTPeriodicidade.FMD = If(Not .IsNull("ObjFunDia"), CDbl(.Item("ObjFunDia")), 0)
                                        Select Case Trabalhos.VerificarOTAlarme(OTAlarmes, DTPeriodicidade)
                                            Case System.Drawing.Color.Green
                                                LVI.ImageIndex = 12
                                            Case System.Drawing.Color.Yellow
                                                LVI.ImageIndex = 13
                                            Case System.Drawing.Color.Orange
                                                LVI.ImageIndex = 46
                                            Case System.Drawing.Color.Red
                                                LVI.ImageIndex = 14
                                        End Select
                                    End If
                                    Data = #12:00:00 AM#
                                    ' The start date is shown only outside PR and NR, and the end
                                    ' date only for TM and HI. These are the same rules used for
                                    ' the model above.
                                    If Estado <> "PR" And Estado <> "NR" Then
                                        Data = If(Not .IsNull("DatIniClb"), CDate(.Item("DatIniClb")), #12:00:00 AM#)
                                    End If
                                    LVI.SubItems(5).Text = If(Data <> #12:00:00 AM#, Data.ToString(Propriedades.DateFormat), "")
                                    Data = #12:00:00 AM#
                                    If Estado = "TM" Or Estado = "HI" Then
                                        Data = If(Not .IsNull("DatFimClb"), CDate(.Item("DatFimClb")), #12:00:00 AM#)
                                    End If
                                    LVI.SubItems(6).Text = If(Data <> #12:00:00 AM#, Data.ToString(Propriedades.DateFormat), "")
                                    ' Icons for the states other than PR; a PR item got its alarm
                                    ' image above and keeps its current fore colour. An empty
                                    ' state clears the image by setting -1.
                                    Select Case Estado
                                        Case "EM" 'Em Manutenção
                                            LVI.ForeColor = System.Drawing.SystemColors.WindowText
                                            If OTParam.EstadoExecutar Or OTParam.EstadoAprovar Then 'Execução com suporte
                                                If .IsNull("StaOrClEx") OrElse .Item("StaOrClEx") = "" Then
                                                    LVI.ImageIndex = If(Not .IsNull("DatLimExe") AndAlso CDate(.Item("DatLimExe")) <= Now, 28, 15)  'em exercução
                                                ElseIf Not .IsNull("StaOrClEx") AndAlso .Item("StaOrClEx") = "R" Then
                                                    LVI.ImageIndex = 40 'Execução Rejeitada
                                                ElseIf Not .IsNull("StaOrClEx") AndAlso .Item("StaOrClEx") = "A" Then
                                                    LVI.ImageIndex = 42 'Execução Aprovada
                                                End If
                                            Else 'Execução sem suporte
                                                LVI.ImageIndex = If(Not .IsNull("DatLimExe") AndAlso CDate(.Item("DatLimExe")) <= Now, 28, 15)  'em exercução
                                            End If
                                        Case "TM" 'Terminada
                                            LVI.ForeColor = System.Drawing.SystemColors.WindowText
                                            LVI.ImageIndex = 16
                                        Case "HI" 'Historico
                                            LVI.ForeColor = System.Drawing.Color.Gray
                                            LVI.ImageIndex = 38
                                        Case "NR" 'Não Realizada
                                            LVI.ForeColor = System.Drawing.SystemColors.WindowText
                                            LVI.ImageIndex = 48
                                        Case ""
                                            LVI.ForeColor = System.Drawing.SystemColors.WindowText
                                            LVI.ImageIndex = -1
                                    End Select
                                End With
                            End If

                        Catch ex As Exception
                        End Try
                    End If
                End If
                Dados.Clear()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Reloads an article's stock in one warehouse and repaints it wherever it is shown. When the
    ''' warehouse is the current Propriedades.Armazem, the main list is updated (Materiais module in
    ''' Armazem view) or else the LVArtigosArmazem data list. The SelArtigosArmazem window is
    ''' updated whenever it shows the same warehouse. Column 3 gets the quantity with two decimals
    ''' and column 5 the cost with three. ExcluirOTS calls this after consolidating a warehouse.
    ''' </summary>
    Public Sub ActualizarSaldoArtigo(ByVal CodArmazem As String, ByVal CodArtigo As String)
        Dim Artigos As New ObsaRen.Functions.Artigo
        Dim LVI As New ListViewItem

        Funções.Produto = Produto
        Propriedades.Produto = Produto
        Artigos.CodArtigo = CodArtigo
        ' Artigos carries the article code in. Existencia, CstArtigo, Minimo and Seguranca are
        ' read from it after this call.
        Funções.CarregarArtigoArmazem(Artigos, CodArmazem, Principal.Utilizador)
        'Actualizar Lista Principal e Lista de Artigos
        If (Propriedades.Armazem = CodArmazem) Then 'Actualizar lista principal e lista de arquivos
            If Modulo = "Materiais" And TipoMaterial = "Armazem" Then
                LVI = ListView.FindItemWithText(Artigos.CodArtigo)
                If LVI IsNot Nothing Then
                    LVI.SubItems(3).Text = Artigos.Existencia.ToString("#,##0.00")
                    LVI.SubItems(5).Text = Artigos.CstArtigo.ToString("#,##0.000")
                    ' Stock icon rule: no minimum gives 35; above the minimum gives 30; at or
                    ' below the minimum but above the safety stock gives 31; at or below the
                    ' safety stock gives 32. For example, with Minimo 10 and Seguranca 4, a stock
                    ' of 12 gives 30, 7 gives 31 and 4 gives 32.
                    If Artigos.Minimo = 0 Then
                        LVI.ImageIndex = 35
                    Else
                        If Artigos.Existencia > Artigos.Minimo Then 'Existência superior ao minimo, OK
                            LVI.ImageIndex = 30
                        ElseIf Artigos.Existencia <= Artigos.Minimo And Artigos.Existencia > Artigos.Seguranca Then 'Existência inferior ou igual ao minimo mas superior ao stock de segurança
                            LVI.ImageIndex = 31
                        ElseIf Artigos.Existencia <= Artigos.Seguranca Then 'Existência inferior ou igual ao stock de segurança
                            LVI.ImageIndex = 32
                        End If
                    End If
                End If
            Else
                If LVArtigosArmazem IsNot Nothing Then
                    LVI = LVArtigosArmazem.FirstOrDefault(Function(X) X.Text = Artigos.CodArtigo)
                    If LVI IsNot Nothing Then
                        LVI.SubItems(3).Text = Artigos.Existencia.ToString("#,##0.00")
                        LVI.SubItems(5).Text = Artigos.CstArtigo.ToString("#,##0.000")
                        If Artigos.Minimo = 0 Then
                            LVI.ImageIndex = 35
                        Else
                            If Artigos.Existencia > Artigos.Minimo Then 'Existência superior ao minimo, OK
                                LVI.ImageIndex = 30
                            ElseIf Artigos.Existencia <= Artigos.Minimo And Artigos.Existencia > Artigos.Seguranca Then 'Existência inferior ou igual ao minimo mas superior ao stock de segurança
                                LVI.ImageIndex = 31
                            ElseIf Artigos.Existencia <= Artigos.Seguranca Then 'Existência inferior ou igual ao stock de segurança
                                LVI.ImageIndex = 32
                            End If
                        End If
                    End If
                End If
            End If
        End If

        'Actualizar Lista de Seleccão de Artigos do Armazem
        With SelArtigosArmazem
            ' The selection window matches the article on Tag, while the main list and the data
            ' list match on Text.
            If .CodObjecto.Tag = CodArmazem Then
                'Localizar registo na Janela de Selecção
                LVI = CType(.LVParam, ListView).Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = CodArtigo)
                If LVI IsNot Nothing Then
                    LVI.SubItems(3).Text = Artigos.Existencia.ToString("#,##0.00")
                    LVI.SubItems(5).Text = Artigos.CstArtigo.ToString("#,##0.000")
                    If Artigos.Minimo = 0 Then
                        LVI.ImageIndex = 35
                    Else
                        If Artigos.Existencia > Artigos.Minimo Then 'Existência superior ao minimo, OK
                            LVI.ImageIndex = 30
                        ElseIf Artigos.Existencia <= Artigos.Minimo And Artigos.Existencia > Artigos.Seguranca Then 'Existência inferior ou igual ao minimo mas superior ao stock de segurança
                            LVI.ImageIndex = 31
                        ElseIf Artigos.Existencia <= Artigos.Seguranca Then 'Existência inferior ou igual ao stock de segurança
                            LVI.ImageIndex = 32
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Recomputes the totals and state of one cost document (Gastos) from the Cadap records
    ''' assigned to it and writes them back. It then repaints the document in the main list or
    ''' LVDocCusto and in the SelDocumentosCusto window. The document's stored amounts are read
    ''' first and the Cadap sums second; which of them get saved depends on CustoFixo. Every amount
    ''' exists in two currencies: the plain one and the Loc one.
    ''' </summary>
    Public Sub ActualizarValorDocumentoCusto(ByVal CodIntDocCusto As String)
        Dim SQL As String = String.Empty
        Dim CustoFixo As Boolean = False
        Dim Estado As String = String.Empty
        Dim Campos(8) As ObsaRen.Functions.Param
        Dim LVI As ListViewItem = Nothing
        Dim Existe As Boolean = False
        Dim VlrGastos As Double = 0
        Dim VlrGastosLoc As Double = 0
        Dim VliGastos As Double = 0
        Dim VliGastosLoc As Double = 0
        Dim IvaGastos As Double = 0
        Dim IvaGastosLoc As Double = 0
        Dim ImpGastos As Double = 0
        Dim ImpGastosLoc As Double = 0
        Dim VlrGastosIva As Double = 0
        Dim VlrGastosLocIva As Double = 0
        Dim VlrGastosIvaTotal As Double = 0
        Dim VlrGastosIvaTotalLoc As Double = 0

        Funções.Produto = Produto

        'Obter registo
        SQL = "SELECT FixGastos, VlrGastos, VlrGastosLoc, VliGastos, VliGastosLoc, IvaGastos, IvaGastosLoc " &
              "FROM Gastos WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
        Using Dados As DataSet = Funções.BDSelect(SQL)
            If Not (Dados.Tables.Count = 0) Then
                If Not (Dados.Tables(0).Rows.Count = 0) Then
                    Try
                        With Dados.Tables(0).Rows(0)
                            ' CustoFixo becomes True only when FixGastos is present and False; a
                            ' null FixGastos leaves it False. When CustoFixo is True, the amounts
                            ' saved below come from the Cadap sums instead of the document's own
                            ' fields.
                            If Not .IsNull("FixGastos") AndAlso Not CBool(.Item("FixGastos")) Then
                                CustoFixo = True
                            End If
                            VlrGastos = If(Not .IsNull("VlrGastos"), CDbl(.Item("VlrGastos")), 0)
                            VlrGastosLoc = If(Not .IsNull("VlrGastosLoc"), CDbl(.Item("VlrGastosLoc")), 0)
                            VliGastos = If(Not .IsNull("VliGastos"), CDbl(.Item("VliGastos")), 0)
                            VliGastosLoc = If(Not .IsNull("VliGastosLoc"), CDbl(.Item("VliGastosLoc")), 0)
                            IvaGastos = If(Not .IsNull("IvaGastos"), CDbl(.Item("IvaGastos")), 0)
                            IvaGastosLoc = If(Not .IsNull("IvaGastosLoc"), CDbl(.Item("IvaGastosLoc")), 0)
                        End With
                    Catch Exp As Exception

                    End Try
                End If
            End If
            Dados.Clear()
        End Using

        'Ver custos variaveis baseados nos registos
        SQL = "SELECT SUM(ValAptReg) AS Valor, SUM(ValAptRegLoc) AS ValorLoc, " &
              "SUM(ValAptReg * (CodTaxIva / 100)) AS ValorIVA, " &
              "SUM(ValAptRegLoc * (CodTaxIva / 100)) AS ValorIVALoc, " &
              "SUM(ValAptReg + (ValAptReg * (CodTaxIva / 100))) AS ValorTotal, " &
              "SUM(ValAptRegLoc + (ValAptRegLoc * (CodTaxIva / 100))) AS ValorTotalLoc, " &
              "COUNT(UltAptReg) AS Total " &
              "FROM Cadap WHERE CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
        Using Dados As DataSet = Funções.BDSelect(SQL)
            If Not (Dados.Tables.Count = 0) Then
                If Not (Dados.Tables(0).Rows.Count = 0) Then
                    Try
                        With Dados.Tables(0).Rows(0)
                            ImpGastos = If(Not .IsNull("Valor"), CDbl(.Item("Valor")), 0)
                            ImpGastosLoc = If(Not .IsNull("ValorLoc"), CDbl(.Item("ValorLoc")), 0)
                            VlrGastosIva = If(Not .IsNull("ValorIVA"), CDbl(.Item("ValorIVA")), 0)
                            VlrGastosLocIva = If(Not .IsNull("ValorIVALoc"), CDbl(.Item("ValorIVALoc")), 0)
                            VlrGastosIvaTotal = If(Not .IsNull("ValorTotal"), CDbl(.Item("ValorTotal")), 0)
                            VlrGastosIvaTotalLoc = If(Not .IsNull("ValorTotalLoc"), CDbl(.Item("ValorTotalLoc")), 0)
                            If Not .IsNull("Total") AndAlso Not (.Item("Total") = 0) Then
                                Existe = True
                            End If
                        End With
                    Catch Exp As Exception
                        ImpGastos = 0
                        ImpGastosLoc = 0
                        VlrGastosIva = 0
                        VlrGastosLocIva = 0
                        VlrGastosIvaTotal = 0
                        VlrGastosIvaTotalLoc = 0
                        Existe = False
                    End Try
                End If
            End If
            Dados.Clear()
        End Using

        'Verificar Estado
        If Existe Then
            If CustoFixo Then 'Custo Fixo
                Estado = "I"
            Else 'Custo Variável
                If ImpGastos = VlrGastos Then
                    Estado = "I"
                ElseIf ImpGastos > VlrGastos Then
                    Estado = "S"
                Else
                    Estado = "P"
                End If
            End If
        Else
            Estado = "N"
        End If

        'Guardar os dois valores
        Campos(0).Campo = "VlrGastos" : Campos(0).Tipo = DbType.Double : Campos(0).Valor = If(CustoFixo, ImpGastos, VlrGastos)
        Campos(1).Campo = "VlrGastosLoc" : Campos(1).Tipo = DbType.Double : Campos(1).Valor = If(CustoFixo, ImpGastosLoc, VlrGastosLoc)

        Campos(2).Campo = "VliGastos" : Campos(2).Tipo = DbType.Double : Campos(2).Valor = If(CustoFixo, VlrGastosIva, VliGastos)
        Campos(3).Campo = "VliGastosLoc" : Campos(3).Tipo = DbType.Double : Campos(3).Valor = If(CustoFixo, VlrGastosLocIva, VliGastosLoc)

        Campos(4).Campo = "IvaGastos" : Campos(4).Tipo = DbType.Double : Campos(4).Valor = If(CustoFixo, VlrGastosIvaTotal, IvaGastos)
        Campos(5).Campo = "IvaGastosLoc" : Campos(5).Tipo = DbType.Double : Campos(5).Valor = If(CustoFixo, VlrGastosIvaTotalLoc, IvaGastosLoc)

        Campos(6).Campo = "ImpGastos" : Campos(6).Tipo = DbType.Double : Campos(6).Valor = ImpGastos
        Campos(7).Campo = "ImpGastosLoc" : Campos(7).Tipo = DbType.Double : Campos(7).Valor = ImpGastosLoc

        Campos(8).Campo = "StaDocCst" : Campos(8).Tipo = DbType.String : Campos(8).Valor = Estado
        ' The lists are repainted only after the save reports success.
        If Funções.BDActualizar("Gastos", Campos, "CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'") Then
            'Actualizar Lista Principal
            If Modulo = "Custos" And TipoCusto = "Documento" Then
                LVI = ListView.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = CodIntDocCusto)
            Else
                If LVDocCusto IsNot Nothing Then
                    LVI = LVDocCusto.FirstOrDefault(Function(X) X.Tag = CodIntDocCusto)
                End If
            End If
            If LVI IsNot Nothing Then
                If CustoFixo Then 'Custo Fixo
                    ' The Loc amounts are displayed whenever a local currency is set and differs
                    ' from the global one; the same test chooses the currency for columns 4, 5 and
                    ' 6. Column 4 shows the document value, or the summed net when CustoFixo.
                    ' Column 5 shows IvaGastos, or the net-plus-tax sum when CustoFixo. Column 6
                    ' shows the summed net.
                    If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
                        LVI.SubItems(4).Text = ImpGastosLoc.ToDecimal
                    Else
                        LVI.SubItems(4).Text = ImpGastos.ToDecimal
                    End If
                Else 'Custo Variável
                    If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
                        LVI.SubItems(4).Text = VlrGastosLoc.ToDecimal
                    Else
                        LVI.SubItems(4).Text = VlrGastos.ToDecimal
                    End If
                End If
                If CustoFixo Then 'Custo Fixo
                    If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
                        LVI.SubItems(5).Text = VlrGastosIvaTotalLoc.ToDecimal
                    Else
                        LVI.SubItems(5).Text = VlrGastosIvaTotal.ToDecimal
                    End If
                Else 'Custo Variável
                    If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
                        LVI.SubItems(5).Text = IvaGastosLoc.ToDecimal
                    Else
                        LVI.SubItems(5).Text = IvaGastos.ToDecimal
                    End If
                End If
                If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
                    LVI.SubItems(6).Text = ImpGastosLoc.ToDecimal
                Else
                    LVI.SubItems(6).Text = ImpGastos.ToDecimal
                End If
                Select Case Estado.ToUpper
                    Case "I" 'Integro
                        LVI.ImageIndex = 18
                    Case "P" 'Parcial
                        LVI.ImageIndex = 19
                    Case "N" 'Nao Reportado
                        LVI.ImageIndex = 17
                    Case "S" 'Superior
                        LVI.ImageIndex = 20
                End Select
            End If

            'Actualizar Lista de Seleccão
            LVI = CType(SelDocumentosCusto.LVParam, ListView).Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = CodIntDocCusto)
            If LVI IsNot Nothing Then
                If CustoFixo Then 'Custo Fixo
                    If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
                        LVI.SubItems(4).Text = ImpGastosLoc.ToDecimal
                    Else
                        LVI.SubItems(4).Text = ImpGastos.ToDecimal
                    End If
                Else 'Custo Variável
                    If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
                        LVI.SubItems(4).Text = VlrGastosLoc.ToDecimal
                    Else
                        LVI.SubItems(4).Text = VlrGastos.ToDecimal
                    End If
                End If
                If CustoFixo Then 'Custo Fixo
                    If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
                        LVI.SubItems(5).Text = VlrGastosIvaTotalLoc.ToDecimal
                    Else
                        LVI.SubItems(5).Text = VlrGastosIvaTotal.ToDecimal
                    End If
                Else 'Custo Variável
                    If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
                        LVI.SubItems(5).Text = IvaGastosLoc.ToDecimal
                    Else
                        LVI.SubItems(5).Text = IvaGastos.ToDecimal
                    End If
                End If
                If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
                    LVI.SubItems(6).Text = ImpGastosLoc.ToDecimal
                Else
                    LVI.SubItems(6).Text = ImpGastos.ToDecimal
                End If
                Select Case Estado.ToUpper
                    Case "I" 'Integro
                        LVI.ImageIndex = 18
                    Case "P" 'Parcial
                        LVI.ImageIndex = 19
                    Case "N" 'Nao Reportado
                        LVI.ImageIndex = 17
                    Case "S" 'Superior
                        LVI.ImageIndex = 20
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' Repaints one cost item, a Cadap record keyed by UltAptReg. The main list is used when the
    ''' Custos module shows items; otherwise the LVItemCusto data list is used. The item is located
    ''' first and the database is queried only if it was found. Each item's Tag is a type letter
    ''' followed by the numeric id, and the letter decides how column 1 is built and which image is
    ''' used.
    ''' </summary>
    Public Sub ActualizarValorItemCusto(ByVal CodIntItemCusto As Integer)
        Dim SQL As String = String.Empty
        ' Starts as 2 but is overwritten from Propriedades.Idioma before any use.
        Dim Idioma As Integer = 2 'Portugues  
        Dim LVI As ListViewItem = Nothing
        Dim Quantidade As Double = 0
        Dim DocCusto As String = String.Empty

        Funções.Produto = Produto
        Propriedades.Produto = Produto
        'Definir idioma
        Idioma = Propriedades.Idioma
        'Conforme modulo, serve para avisar qual o origem (Modulo Custos - Item Custo ou Formulario) da actualização
        If Modulo = "Custos" And TipoCusto = "Item" Then
            ' For example, a Tag of "M125" is matched by taking Substring(1), converting it to 125
            ' and comparing it with the key. Items with an empty Tag are skipped.
            LVI = ListView.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) If(Not String.IsNullOrEmpty(X.Tag), CDbl(X.Tag.ToString.Substring(1)) = CodIntItemCusto, False))
        Else
            If LVItemCusto IsNot Nothing Then
                LVI = LVItemCusto.FirstOrDefault(Function(X) If(Not String.IsNullOrEmpty(X.Tag), CDbl(X.Tag.ToString.Substring(1)) = CodIntItemCusto, False))
            End If
        End If
        If LVI IsNot Nothing Then

            'Actualizar Registo
            SQL = "SELECT Cadap.UltAptReg, Cadap.CodTipReg, Cadap.CodDocCst, Cadap.CodTipMov, Cadap.CodRefere, " &
                  "Cadap.CodAptReg, Cadap.DscAptReg, Cadap.CodArtigo, " & DscParam.DscMestreArtigos(Idioma) & ", MestreArtigos.UndArtigo, " &
                  "Cadap.QtdArtigo, Cadap.QtdArtDev, Cadap.CodFunCnr, Funcionario.NomFunCnr, Cadap.TotMaobra, Cadap.CodFactor, " &
                  "Cadap.ObjRegAtu, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.DatAptReg, " &
                  "Cadap.FlgTipEnt, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_, Cadap.FlgArmaze " &
                  "FROM ((Cadap LEFT JOIN Funcionario ON Cadap.CodFunCnr = Funcionario.CodFunCnr) " &
                  "LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo) WHERE Cadap.UltAptReg = " & CStr(CodIntItemCusto)

            Using Dados As DataSet = Funções.BDSelect(SQL)

                'Tabela com dados
                If Not (Dados.Tables.Count = 0) Then
                    If Not (Dados.Tables(0).Rows.Count = 0) Then
                        Try
                            With Dados.Tables(0).Rows(0)
                                ' Column 0 shows the cost document code. When there is none, it
                                ' falls back to the movement type and the reference joined by "-";
                                ' for example, "SAI" and "12" give "SAI-12".
                                DocCusto = If(Not .IsNull("CodDocCst"), .Item("CodDocCst"), "")
                                If DocCusto = "" Then
                                    DocCusto = If(Not .IsNull("CodTipMov"), .Item("CodTipMov"), "")
                                    If Not .IsNull("CodRefere") AndAlso Not .Item("CodRefere") = "" Then
                                        DocCusto &= If(DocCusto <> "", "-", "") & .Item("CodRefere")
                                    End If
                                End If
                                LVI.Text = DocCusto
                                DocCusto = ""
                                ' Letter A: column 1 joins ObjRegAtu (formatted without decimals),
                                ' the article code with its description, the unit and the net
                                ' quantity. The " - " separator is added only when something
                                ' precedes the next part.
                                If LVI.Tag.ToString.ToUpper.StartsWith("A") Then
                                    DocCusto = If(Not .IsNull("ObjRegAtu"), CDbl(.Item("ObjRegAtu")).ToString("#,##0"), "")
                                    If Not .IsNull("CodArtigo") AndAlso Not .Item("CodArtigo") = "" Then
                                        DocCusto &= If(DocCusto <> "", " - ", "") & .Item("CodArtigo") & DscParam.DscMestreArtigos(Dados.Tables(0).Rows(0), Idioma, True)
                                    End If
                                    If Not .IsNull("UndArtigo") AndAlso Not .Item("UndArtigo") = "" Then
                                        DocCusto &= If(DocCusto <> "", " - ", "") & .Item("UndArtigo")
                                    End If
                                    'Existencia em Armazenz
                                    Quantidade = (If(Not .IsNull("QtdArtigo"), .Item("QtdArtigo"), 0)) - (If(Not .IsNull("QtdArtDev"), .Item("QtdArtDev"), 0))
                                    If Quantidade < 0 Then Quantidade = 0
                                    DocCusto &= If(DocCusto <> "", " - ", "") & Quantidade.ToDecimal
                                    LVI.ForeColor = If(Not .IsNull("FlgArmaze") AndAlso CBool(.Item("FlgArmaze")), Color.Gray, System.Drawing.SystemColors.ControlText)
                                    LVI.ImageIndex = If(Not .IsNull("FlgArmaze") AndAlso CBool(.Item("FlgArmaze")), 34, 33)
                                ElseIf LVI.Tag.ToString.ToUpper.StartsWith("H") Then
                                    'Funcionário
                                    If Not .IsNull("CodFunCnr") AndAlso Not .Item("CodFunCnr") = "" Then
                                        DocCusto = .Item("CodFunCnr") & If(Not .IsNull("NomFunCnr") AndAlso Not .Item("NomFunCnr") = "", " - " & .Item("NomFunCnr"), "")
                                    End If
                                    If Not .IsNull("TotMaobra") Then
                                        DocCusto &= If(DocCusto <> "", " - ", "") & CDbl(.Item("TotMaobra")).ToDecimal
                                    End If
                                    If Not .IsNull("CodFactor") Then
                                        DocCusto &= If(DocCusto <> "", " - ", "") & CDbl(.Item("CodFactor")).ToString("##0")
                                    End If
                                    LVI.ImageIndex = 22
                                ElseIf LVI.Tag.ToString.ToUpper.StartsWith("M") Then
                                    'Artigo
                                    DocCusto = If(Not .IsNull("CodArtigo"), .Item("CodArtigo"), "") & DscParam.DscMestreArtigos(Dados.Tables(0).Rows(0), Idioma, True)
                                    If Not .IsNull("UndArtigo") AndAlso Not .Item("UndArtigo") = "" Then
                                        DocCusto &= If(DocCusto <> "", " - ", "") & .Item("UndArtigo")
                                    End If
                                    'Existencia em Armazenz
                                    Quantidade = (If(Not .IsNull("QtdArtigo"), .Item("QtdArtigo"), 0)) - (If(Not .IsNull("QtdArtDev"), .Item("QtdArtDev"), 0))
                                    If Quantidade < 0 Then Quantidade = 0
                                    DocCusto &= If(DocCusto <> "", " - ", "") & Quantidade.ToDecimal
                                    LVI.ForeColor = If(Not .IsNull("FlgArmaze") AndAlso CBool(.Item("FlgArmaze")), Color.Gray, System.Drawing.SystemColors.ControlText)
                                    ' For letter M, FlgArmaze selects image 29 instead of 23.
                                    LVI.ImageIndex = If(Not .IsNull("FlgArmaze") AndAlso CBool(.Item("FlgArmaze")), 29, 23)
                                ElseIf LVI.Tag.ToString.ToUpper.StartsWith("O") Then
                                    'Outros
                                    DocCusto = If(Not .IsNull("CodAptReg"), .Item("CodAptReg"), "")
                                    If Not .IsNull("DscAptReg") AndAlso Not .Item("DscAptReg") = "" Then
                                        DocCusto &= If(DocCusto <> "", " - ", "") & .Item("DscAptReg")
                                    End If
                                    LVI.ImageIndex = 24
                                End If
                                LVI.SubItems(1).Text = DocCusto
                                ' The value column uses ValAptRegLoc when a distinct local
                                ' currency is active, and ValAptReg otherwise; a null value shows
                                ' as 0.
                                If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
                                    LVI.SubItems(2).Text = CDbl(If(Not .IsNull("ValAptRegLoc"), .Item("ValAptRegLoc"), 0)).ToDecimal
                                Else
                                    LVI.SubItems(2).Text = CDbl(If(Not .IsNull("ValAptReg"), .Item("ValAptReg"), 0)).ToDecimal
                                End If
                                LVI.SubItems(3).Text = If(Not .IsNull("DatAptReg"), CDate(.Item("DatAptReg")).ToString(Propriedades.DateFormat), "")
                                LVI.SubItems(4).Text = If(Not .IsNull("CodOrdClb"), .Item("CodOrdClb"), "")
                                LVI.SubItems(5).Text = If(Not .IsNull("CodObjeto"), .Item("CodObjeto"), "")
                                DocCusto = ""
                                ' Column 6 holds the cost centre for internal records and the
                                ' client for external ones; any other FlgTipEnt leaves it empty.
                                ' Column 7 holds the account.
                                If Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "I" Then
                                    DocCusto = If(Not .IsNull("CodCenCst"), .Item("CodCenCst"), "")
                                ElseIf Not .IsNull("FlgTipEnt") AndAlso .Item("FlgTipEnt").ToString.ToUpper = "E" Then
                                    DocCusto = If(Not .IsNull("CodCliNte"), .Item("CodCliNte"), "")
                                End If
                                LVI.SubItems(6).Text = DocCusto
                                LVI.SubItems(7).Text = If(Not .IsNull("CodConta_"), .Item("CodConta_"), "")
                            End With
                        Catch Exp As Exception

                        End Try
                    End If
                End If
                Dados.Clear()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Returns a SELECT over warehouse stock joined to the article master, with the description
    ''' column chosen by the current language. It has no WHERE clause, so a caller must append one
    ''' rather than an AND.
    ''' </summary>
    Public Function ApagarRegistoArmazem() As String
        Propriedades.Produto = Produto
        'Esta SQL e utilizada quando um registo de cadap e apagado e tambem em quando e excluido um material do mestre de artigos no parametro2
        Return "SELECT Artigos.CodArtigo, " & DscParam.DscMestreArtigos(Propriedades.Idioma) & ", Artigos.SldExsArt, MestreArtigos.UndArtigo, " &
               "Artigos.CstMedArt, Artigos.StkSegArt, Artigos.SitMinArt, Artigos.FlgArtIna " &
               "FROM (Artigos LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) "
    End Function

    ''' <summary>
    ''' Returns the Cadap SELECT with its employee and article joins but no WHERE clause.
    ''' ExcluirMaterialMestreArtigos appends "WHERE Cadap.CodArtigo = ...", and the trailing space
    ''' lets that clause follow directly.
    ''' </summary>
    Public Function ApagarRegistoCadap() As String
        Propriedades.Produto = Produto
        Return "SELECT Cadap.CodTipReg, Cadap.CodDocCst, Cadap.CodTipMov, Cadap.CodRefere, Cadap.ObjRegAtu, " &
               "Cadap.CodArtigo, " & DscParam.DscMestreArtigos(Propriedades.Idioma) & ", MestreArtigos.UndArtigo, " &
               "Cadap.QtdArtigo, Cadap.CodFunCnr, Funcionario.NomFunCnr, Cadap.HorIniMab, Cadap.MinIniMab, Cadap.HorFimMab, Cadap.MinFimMab, " &
               "Cadap.TotMaobra, Cadap.CodFactor, Cadap.DscAptReg, Cadap.ValAptReg, Cadap.ValAptRegLoc, Cadap.DatAptReg, " &
               "Cadap.FlgArmaze, Cadap.CodOrdClb, Cadap.CodObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, Cadap.CodCliNte, Cadap.CodConta_ " &
               "FROM ((Cadap LEFT JOIN Funcionario ON Cadap.CodFunCnr = Funcionario.CodFunCnr) " &
               "LEFT JOIN MestreArtigos ON  Cadap.CodArtigo = MestreArtigos.CodArtigo) "
    End Function

    ''' <summary>
    ''' Returns the work-order SELECT that already ends with the client/supplier entity filter, so
    ''' callers append "AND ..." conditions. Its columns are close to those in
    ''' ActualizarOrdemTrabalho, adding CodOrdClb and DatEmiClb and leaving out CodTipTrb.
    ''' </summary>
    Public Function ApagarRegistoCalibra() As String
        Propriedades.Produto = Produto
        Return "SELECT Calibra.CodOrdClb, Calibra.DscOrdClb, Calibra.CodObjeto, Objectos.DscObjeto, " &
               "Calibra.FlgTipEnt, Calibra.CodCenCst, " & DscParam.DscCentroCusto(Propriedades.Idioma) & ", Calibra.CodCliNte, Forneced.NomFtsFcd As NomeCliente, Calibra.FlgIntExt, " &
               "Calibra.CodEspCld, Especialidade.DscEspCld, Calibra.CodForNcd, Forneced_1.NomFtsFcd As NomeFornecedor, Calibra.CodFunCnr, " &
               "Funcionario.NomFunCnr, Calibra.StaOrdClb, WebOt.StaOrClEx, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem, " &
               "Calibra.DatUltClb, Calibra.PrdOrdClb, Calibra.NroPrdClb, Calibra.NroPrdReg, Objectos.ObjFunDia, Calibra.DatEmiClb, Calibra.DatProClb, Calibra.DatIniClb, " &
               "Calibra.DatFimClb, Calibra.DatLimExe " &
               "FROM ((((((((Calibra LEFT JOIN Objectos ON Calibra.CodObjeto = Objectos.CodObjeto) LEFT JOIN Cencusto ON Calibra.CodCenCst = Cencusto.CodCenCst) " &
               "LEFT JOIN Forneced ON Calibra.CodCliNte = Forneced.CodForNcd) LEFT JOIN Especialidade ON Calibra.CodEspCld = Especialidade.CodEspCld) " &
               "LEFT JOIN Forneced AS Forneced_1 ON Calibra.CodForNcd = Forneced_1.CodForNcd) LEFT JOIN Funcionario ON Calibra.CodFunCnr = Funcionario.CodFunCnr) " &
               "LEFT JOIN TipTrabalho ON Calibra.CodTipTrb = TipTrabalho.CodTipTrb) LEFT JOIN WebOt ON Calibra.CodOrdClb = WebOt.CodOrdClb) WHERE (Calibra.CodCliNte IS NULL OR Calibra.CodCliNte = '' OR (Calibra.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
               "AND (Calibra.CodForNcd IS NULL OR Calibra.CodForNcd = '' OR (Calibra.CodForNcd <> '' AND Forneced_1.CodTipEnt = 'F')) "
    End Function

    Public Function ApagarRegistoClientes() As String
        ' Client rows of Forneced (CodTipEnt 'C'). The text ends inside a WHERE clause, so callers
        ' append conditions with AND.
        Return "SELECT CodForncd, NomFtsFcd, NroCtbFcd, NomCttEnt, TelCttEnt, LclForNcd, PasForNcd FROM Forneced WHERE CodTipEnt = 'C' "
    End Function

    Public Function ApagarRegistoEncomendas() As String
        ' Order SELECT ending with the supplier-type filter, the same filter ActualizarEncomenda
        ' uses; callers append conditions with AND.
        Return "SELECT ReqEnc.UltRqcEnc, ReqEnc.CodRqcEnc, ReqEnc.DscRqcEnc, ReqEnc.CodForNcd, Forneced.NomFtsFcd, ReqEnc.StaRqcEnc, " &
               "ReqEnc.DatNcdEnc, ReqEnc.CodMoeda_, ReqEnc.VlrTotEnc, ReqEnc.FlgAnulda " &
               "FROM ((ReqEnc LEFT JOIN Funcionario ON ReqEnc.CodFunCnr = Funcionario.CodFunCnr) " &
               "LEFT JOIN Forneced ON ReqEnc.CodForNcd = Forneced.CodForNcd) " &
               "WHERE (ReqEnc.CodForNCd IS NULL OR ReqEnc.CodForNcd = '' OR (ReqEnc.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) "
    End Function

    Public Function ApagarRegistoFornecedores() As String
        ' Supplier rows of Forneced (CodTipEnt 'F'). The text ends inside a WHERE clause, so
        ' callers append conditions with AND.
        Return "SELECT CodForncd, NomFtsFcd, NroCtbFcd, NomCttEnt, TelCttEnt, LclForNcd, PasForNcd FROM Forneced WHERE CodTipEnt = 'F' "
    End Function

    Public Function ApagarRegistoMestreArtigos() As String
        ' Article master SELECT with the language-dependent description and no WHERE clause.
        Propriedades.Produto = Produto
        'Esta SQL e utilizada quando um registo de cadap e apagado e tambem em quando e excluido um material do mestre de artigos no parametro2
        Return "SELECT MestreArtigos.CodArtigo, " & DscParam.DscMestreArtigos(Propriedades.Idioma) & ", MestreArtigos.UndArtigo, " &
               "MestreArtigos.CstMedArt, MestreArtigos.FlgArtIna " &
               "FROM MestreArtigos "
    End Function

    Public Function ApagarRegistoObjectos() As String
        Propriedades.Produto = Produto
        ' Object SELECT limited to internal objects or to external ones whose entity is a client;
        ' callers append conditions with AND.
        Return "SELECT Objectos.CodObjeto, Objectos.DscObjeto, Objectos.CodFunCnr, Funcionario.NomFunCnr, " &
               "Objectos.FlgTipEnt, Objectos.CodCenCst, " & DscParam.DscCentroCusto(Propriedades.Idioma) & ", Objectos.CodCliNte, Forneced.NomFtsFcd, " &
               "Objectos.FlgActivo, Objectos.IndObjeto, Objectos.FlgManute " &
               "FROM (((Objectos LEFT JOIN Funcionario ON Objectos.CodFunCnr = Funcionario.CodFunCnr) " &
               "LEFT JOIN Cencusto ON Objectos.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Objectos.CodCliNte = Forneced.CodForncd) " &
               "WHERE (Objectos.FlgTipEnt = 'I' OR (Objectos.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) "
    End Function

    Public Function ApagarRegistoPedidosCmp() As String
        ' Purchase request SELECT joined to its items, with no WHERE clause. The item join yields
        ' one row per item, and DISTINCT on UltReqCmp is applied to reduce that. Callers filter on
        ' ItReqCompra columns with WHERE.
        Return "SELECT DISTINCT(ReqCompra.UltReqCmp), ReqCompra.NroReqCmp, ReqCompra.CodFunCnr, Funcionario.NomFunCnr, ReqCompra.DscPedTrb, ReqCompra.DatNcsPed, " &
               "ReqCompra.StaPedTrb, ReqCompra.FlgNovoPt, ReqCompra.FlgBakMsg " &
               "FROM ((ReqCompra LEFT JOIN Funcionario ON ReqCompra.CodFunCnr = Funcionario.CodFunCnr) " &
               "LEFT JOIN ItReqCompra ON ReqCompra.UltReqCmp = ItReqCompra.UltReqCmp) "
    End Function

    Public Function ApagarRegistoPedidosMan() As String
        Propriedades.Produto = Produto
        ' Work request SELECT limited to internal requests or to requests for client entities;
        ' callers append conditions with AND.
        Return "SELECT PTs.NroPedTrb, PTs.CodFunCnr, Funcionario.NomFunCnr, PTs.DscPedTrb, PTs.CodObjeto, Objectos.DscObjeto, " &
               "PTs.FlgTipEnt, PTs.CodCenCst, " & DscParam.DscCentroCusto(Propriedades.Idioma) & ", PTs.CodCliNte, Forneced.NomFtsFcd, PTs.DatNcsPed, " &
               "PTs.PriPedTrb, PTs.StaPedTrb, PTs.FlgNovoPt " &
               "FROM ((((PTs LEFT JOIN Funcionario ON PTs.CodFunCnr = Funcionario.CodFunCnr) LEFT JOIN Objectos ON PTs.CodObjeto = Objectos.CodObjeto) " &
               "LEFT JOIN Cencusto ON PTs.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON PTs.CodCliNte = Forneced.CodForNcd) " &
               "WHERE (PTs.FlgTipEnt = 'I' OR (PTs.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) "
    End Function

    Public Function ApagarRegistoPedidosMat() As String
        Propriedades.Produto = Produto
        ' Material request SELECT joined to its items so callers can filter on
        ' It_Req_Saida.CodArtigo. DISTINCT is applied on UltReqInt, and the text ends inside a
        ' WHERE clause.
        Return "SELECT DISTINCT(Req_Saida.UltReqInt), Req_Saida.NroReqInt, Req_Saida.CodFunCnr, Funcionario.NomFunCnr, Req_Saida.DscPedTrb, " &
               "Req_Saida.CodOrdClb, Calibra.DscOrdClb, Req_Saida.CodObjeto, Objectos.DscObjeto, Req_Saida.FlgTipEnt, Req_Saida.CodCenCst, " & DscParam.DscCentroCusto(Propriedades.Idioma) & ", Req_Saida.CodCliNte, " &
               "Forneced.NomFtsFcd, Req_Saida.DatNcsPed, Req_Saida.StaPedTrb, Req_Saida.FlgNovoPt, Req_Saida.FlgBakMsg " &
               "FROM ((((((Req_Saida LEFT JOIN Funcionario ON Req_Saida.CodFunCnr = Funcionario.CodFunCnr) " &
               "LEFT JOIN Calibra ON Req_Saida.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Req_Saida.CodObjeto = Objectos.CodObjeto) " &
               "LEFT JOIN Cencusto ON Req_Saida.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Forneced ON Req_Saida.CodCliNte = Forneced.CodForNcd) " &
               "LEFT JOIN It_Req_Saida ON Req_Saida.UltReqInt = It_Req_Saida.UltReqInt) " &
               "WHERE ((Req_Saida.FlgTipEnt = 'I') OR (Req_Saida.FlgTipEnt = 'E' AND Forneced.CodTipEnt = 'C')) "
    End Function

    ''' <summary>
    ''' Loads a Crystal Reports file that matches the database engine into MyReport and points every
    ''' table, including subreport tables, at the current database. The file name is Report plus a
    ''' suffix: "_jet.rpt" for JET, "_sqlodb.rpt" for SQL with ProvedorSQL 0, and "_sqlncli.rpt" for
    ''' any other provider. For example, Report "Orders" on SQL with provider 1 loads
    ''' LocRelatorios\Orders_sqlncli.rpt. On any failure MyReport is set to Nothing, so callers must
    ''' test it before use.
    ''' </summary>
    Public Sub CarregarRelatorio(ByVal Report As String, ByRef MyReport As CrystalDecisions.CrystalReports.Engine.ReportDocument)

        Dim NomeRelatorio As String = String.Empty
        Dim Relatório As New CrystalDecisions.Shared.ConnectionInfo
        Dim Tabelas As New CrystalDecisions.Shared.TableLogOnInfo
        Dim OK As Boolean = False

        Funções.Produto = Produto
        Propriedades.Produto = Produto

        'Verificar se a base de dados é Jet ou SQL
        If Propriedades.MotorBD = "JET" Then

            NomeRelatorio = Propriedades.LocRelatorios & "\" & Report & "_jet.rpt"

            If System.IO.File.Exists(NomeRelatorio) Then
                ' For JET, the database name goes into ServerName and no credentials are set.
                With Relatório
                    .ServerName = Propriedades.NomeBD
                    .DatabaseName = ""
                    .UserID = ""
                    .Password = ""
                End With
                OK = True
            Else
                MsgBox(Funções.LoadString("F1113"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If

        ElseIf Propriedades.MotorBD = "SQL" Then

            If Propriedades.ProvedorSQL = 0 Then
                NomeRelatorio = Propriedades.LocRelatorios & "\" & Report & "_sqlodb.rpt"
            Else
                NomeRelatorio = Propriedades.LocRelatorios & "\" & Report & "_sqlncli.rpt"
            End If

            If System.IO.File.Exists(NomeRelatorio) Then
                'Obter Dados da Ligação a Base de Dados
                Try
                    With Relatório
                        .ServerName = Propriedades.NomeServer
                        .DatabaseName = Propriedades.NomeBD
                        ' SQL credentials come from the current user's registry key.
                        ' ini_SqlSecurity 0 selects integrated security, and 1 selects a SQL login
                        ' whose stored user and password pass through Funções.Desencriptar. A
                        ' missing ini_SqlSecurity value is Nothing, which the late-bound
                        ' comparison treats as 0. If the key itself is missing, OK stays False and
                        ' MyReport becomes Nothing without a message.
                        Using RegKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, False)
                        If RegKey IsNot Nothing Then
                            If RegKey.GetValue("ini_SqlSecurity") = 0 Then
                                .IntegratedSecurity = True
                                .UserID = ""
                                .Password = ""
                            ElseIf RegKey.GetValue("ini_SqlSecurity") = 1 Then
                                .IntegratedSecurity = False
                                .UserID = Funções.Desencriptar(RegKey.GetValue("ini_SqlUser"))
                                .Password = Funções.Desencriptar(RegKey.GetValue("ini_SqlPassword"))
                            End If
                            OK = True
                        End If
                        End Using
                    End With
                Catch ex As Exception
                    MsgBox(Funções.LoadString("F1113"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    OK = False
                End Try
            Else
                MsgBox(Funções.LoadString("F1113"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
            End If

        End If

        ' When neither engine matched, or the file or key was missing, OK is False and MyReport is
        ' cleared. Otherwise the logon info is applied to every table of the report and of each
        ' subreport, and VerifyDatabase checks the result. Any exception is shown in the Erro
        ' dialog and MyReport is cleared.
        If OK Then
            Try
                'Obter Relatório
                MyReport.Load(NomeRelatorio)
                'Criar Ligação
                Tabelas.ConnectionInfo = Relatório
                For Each Tabela As CrystalDecisions.CrystalReports.Engine.Table In MyReport.Database.Tables
                    Tabela.ApplyLogOnInfo(Tabelas)
                Next
                'Tabelas do Subrelatorio
                For Each subRelatorio As CrystalDecisions.CrystalReports.Engine.ReportDocument In MyReport.Subreports
                    For Each tabela As CrystalDecisions.CrystalReports.Engine.Table In subRelatorio.Database.Tables
                        tabela.ApplyLogOnInfo(Tabelas)
                    Next
                Next

                MyReport.VerifyDatabase()

            Catch ex As Exception
                Dim ShowErro As New ObsaRen.Erro
                ShowErro.Produto = Produto
                ShowErro.CodErro.Text = ex.Message
                ShowErro.ShowDialog()
                MyReport = Nothing
            End Try
        Else
            MyReport = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Converts an amount into the global currency, but only when a different local currency is
    ''' active, by dividing by RegMoeda.Valor. A zero rate returns 0 instead of an infinite result.
    ''' For example, 200 at rate 4 gives 50. In every other case the amount is returned unchanged.
    ''' </summary>
    Public Function ConverterMoedaGlobal(ByVal Numero As Double, ByVal RegMoeda As ObsaRen.Parametros.Moeda) As Double
        If Not MoedaLocal = "" AndAlso Not MoedaLocal = MoedaGlobal Then
            Return If(RegMoeda.Valor <> 0, Numero / RegMoeda.Valor, 0)
        Else
            Return Numero
        End If
    End Function

    ''' <summary>
    ''' Multiplies by RegMoeda.Valor when no local currency is set or it equals the global one. When
    ''' a different local currency is active, the amount is returned unchanged. Its condition is the
    ''' exact complement of ConverterMoedaGlobal's. For example, 50 at rate 4 gives 200.
    ''' </summary>
    Public Function ConverterMoedaLocal(ByVal Numero As Double, ByVal RegMoeda As ObsaRen.Parametros.Moeda) As Double
        If MoedaLocal = "" OrElse MoedaLocal = MoedaGlobal Then
            Return Numero * RegMoeda.Valor
        Else
            Return Numero
        End If
    End Function

    ''' <summary>
    ''' Removes the document's row from the selection window, matched on Tag, and then refreshes the
    ''' count and the clear commands. Exit For stops after the first match, so at most one item is
    ''' removed.
    ''' </summary>
    Public Sub ExcluirDocCusto(CodDocCusto As String)
        Dim LVI As ListViewItem

        'Remover Documento de Custo na Lista de seleccão
        For Each LVI In CType(SelDocumentosCusto.LVParam, ListView).Items
            If LVI.Tag = CodDocCusto Then
                CType(SelDocumentosCusto.LVParam, ListView).Items.Remove(LVI)
                Exit For
            End If
        Next

        'Mostrar numero de itens na Janela de Selecção
        With SelDocumentosCusto
            .StatusLabel.Text = If(CType(.LVParam, ListView).Items.Count <> 0, CType(.LVParam, ListView).Items.Count & " " & Funções.LoadString("F0421"), "")
            .Limpar.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)
            .LimparMenuItem.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as ExcluirDocCusto for orders: the item is matched on its Tag (the internal
    ''' number), at most one item is removed, and the count uses a different localized word.
    ''' </summary>
    Public Sub ExcluirEncomenda(CodIntEncomenda As Integer)

        Dim LVI As ListViewItem

        'Remover Encomenda na Lista de seleccão
        For Each LVI In CType(SelEncomendas.LVParam, ListView).Items
            If LVI.Tag = CodIntEncomenda Then
                CType(SelEncomendas.LVParam, ListView).Items.Remove(LVI)
                Exit For
            End If
        Next

        'Mostrar numero de itens na Janela de Selecção
        With SelEncomendas
            .StatusLabel.Text = If(CType(.LVParam, ListView).Items.Count <> 0, CType(.LVParam, ListView).Items.Count & " " & Funções.LoadString("F2658"), "")
            .Limpar.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)
            .LimparMenuItem.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)
        End With

    End Sub

    ''' <summary>
    ''' Removes from LVItemCusto every item whose whole Tag equals the argument. The caller
    ''' therefore passes the type letter together with the id, such as "M125", whereas
    ''' ActualizarValorItemCusto takes only the number.
    ''' </summary>
    Public Sub ExcluirItemCusto(ByVal CodIntItemCusto As String)

        'Remover Item de Custo na Datalist
        Call LVItemCusto.RemoveAll(Function(X) X.Tag = CodIntItemCusto)

    End Sub

    ''' <summary>
    ''' For "Objecto", items linked to that object lose both their order column and their object
    ''' column (4 and 5) but stay in the list. For "OT", items whose column 4 equals the order are
    ''' removed. Any other TipoEntidade does nothing.
    ''' </summary>
    Public Sub ExcluirItemCusto(ByVal TipoEntidade As String, ByVal Entidade As String)
        Dim LVI As ListViewItem

        If TipoEntidade = "Objecto" Then
            For Each LVI In LVItemCusto
                If LVI.SubItems(5).Text = Entidade Then
                    LVI.SubItems(4).Text = ""
                    LVI.SubItems(5).Text = ""
                End If
            Next
        ElseIf TipoEntidade = "OT" Then
            Call LVItemCusto.RemoveAll(Function(X) X.SubItems(4).Text = Entidade)
        End If
    End Sub

    ''' <summary>
    ''' Excluir Material do Mestre de Artigos
    ''' </summary>
    Public Function ExcluirMaterialMestreArtigos(ByVal RegArtigo As ObsaRen.Functions.Artigo, ByVal Formulario As String) As Boolean
        ' Runs a fixed sequence of reference checks and stops at the first one that finds rows:
        ' suppliers, warehouses with stock, inventories, object parts, object fuel, Cadap records,
        ' work requests, work-order forecasts, sheets, FMEA, the test-method library, stock
        ' movements, supplier orders, material requests and purchase requests. For a blocking
        ' check, the rows are shown in an ApagarRegisto dialog whose Tag names the kind of data,
        ' and the function returns False. Only when every check passes and the user confirms is
        ' the article deleted.
        Dim subSQL As String = String.Empty
        Dim SQL As String = String.Empty
        Dim Apagar As ApagarRegisto

        Funções.Produto = Produto
        'Verificar se existem referencias que impeçam o apagamento do Material
        'Fornecedores
        subSQL = "SELECT CodForNcd FROM Art_Fcd WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "' GROUP BY CodForNcd"
        SQL = ApagarRegistoFornecedores() & "AND CodForNcd IN (" & subSQL & ")"
        Using Dados As DataSet = Funções.BDSelect(SQL)
            If Not (Dados.Tables.Count = 0) Then
                If Not (Dados.Tables(0).Rows.Count = 0) Then

                    Apagar = New ApagarRegisto
                    Apagar.Tag = "Fornecedor"
                    Apagar.LBErro.Text = Funções.LoadString("F2598") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados
                    Apagar.ShowDialog()

                    Dados.Clear()
                    Return False
                Else
                    Dados.Clear()
                End If
            End If
        End Using
        'Apenas caso a existência seja diferente de zero
        SQL = "SELECT Artigos.CodArmaze, Armazem.DscArmaze, Artigos.SldExsArt FROM (Artigos LEFT JOIN Armazem ON Artigos.CodArmaze = Armazem.CodArmaze) WHERE Artigos.CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "' AND (Artigos.SldExsArt IS NOT NULL AND Artigos.SldExsArt <> 0) "
        Using Dados As DataSet = Funções.BDSelect(SQL)
            If Not (Dados.Tables.Count = 0) Then
                If Not (Dados.Tables(0).Rows.Count = 0) Then

                    Apagar = New ApagarRegisto
                    Apagar.Tag = "Armazens"
                    Apagar.LBErro.Text = Funções.LoadString("F1967") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados
                    Apagar.ShowDialog()

                    Dados.Clear()
                    Return False
                Else
                    Dados.Clear()
                End If
            End If
        End Using
        'Inventários
        subSQL = "SELECT UltInvTar FROM It_Inventario WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "' GROUP BY UltInvTar"
        SQL = "SELECT UltInvTar, DatInvTar, CodInvTar, DscInvTar, PctRlzInv, FlgCnsLid FROM Inventario WHERE UltInvTar IN (" & subSQL & ") "
        Using Dados As DataSet = Funções.BDSelect(SQL)
            If Not (Dados.Tables.Count = 0) Then
                If Not (Dados.Tables(0).Rows.Count = 0) Then

                    Apagar = New ApagarRegisto
                    Apagar.Tag = "Inventarios"
                    Apagar.LBErro.Text = Funções.LoadString("F2595") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados
                    Apagar.ShowDialog()

                    Dados.Clear()
                    Return False
                Else
                    Dados.Clear()
                End If
            End If
        End Using
        'Verificar se Material existe na Lista de Peças dos Objectos (AuxPeça)
        subSQL = "SELECT CodObjeto FROM AuxPeca WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "' GROUP BY CodObjeto"
        SQL = ApagarRegistoObjectos() & "AND Objectos.CodObjeto IN (" & subSQL & ")"
        Using Dados As DataSet = Funções.BDSelect(SQL)
            If Not (Dados.Tables.Count = 0) Then
                If Not (Dados.Tables(0).Rows.Count = 0) Then

                    Apagar = New ApagarRegisto
                    Apagar.Tag = "Objectos"
                    ' The message key depends on Produto.
                    Apagar.LBErro.Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1759", "F1094")) & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados
                    Apagar.ShowDialog()

                    Dados.Clear()
                    Return False
                Else
                    Dados.Clear()
                End If
            End If
        End Using
        'Verificar se Material existe em Combustiveis dos Objectos (Objectos)
        SQL = ApagarRegistoObjectos() & "AND Objectos.CodCombus = '" & Funções.FixString(RegArtigo.CodArtigo) & "'"
        Using Dados2 As DataSet = Funções.BDSelect(SQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then

                    Apagar = New ApagarRegisto
                    Apagar.Tag = "Objectos"
                    Apagar.LBErro.Text = Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F2591", "F2590")) & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados2
                    Apagar.ShowDialog()

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using
        'Verificar se Material existe em Aparelho Reparado ou em Equipamento de Calibração (Cadap)
        SQL = ApagarRegistoCadap() & "WHERE Cadap.CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "'"
        Using Dados2 As DataSet = Funções.BDSelect(SQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then
                    Apagar = New ApagarRegisto
                    Apagar.Tag = "Cadap"
                    Apagar.LBErro.Text = Funções.LoadString("F1095") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados2
                    Apagar.ShowDialog()

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using
        'Verificar se Material está presente em algum pedido de trabalho
        subSQL = "SELECT NroPedTrb FROM PrevisaoPTs WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "' GROUP BY NroPedTrb"
        SQL = ApagarRegistoPedidosMan() & "AND PTs.NroPedTrb IN (" & subSQL & ") "
        Using Dados2 As DataSet = Funções.BDSelect(SQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then

                    Apagar = New ApagarRegisto
                    Apagar.Tag = "Pedidos"
                    Apagar.LBErro.Text = Funções.LoadString("F2594") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados2
                    Apagar.ShowDialog()

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using
        'Verificar se Material está presente em alguma OT (PrevisaoPlan)
        subSQL = "SELECT CodOrdClb FROM PrevisaoPlan WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "' GROUP BY CodOrdClb"
        SQL = ApagarRegistoCalibra() & "AND Calibra.CodOrdClb IN (" & subSQL & ")"
        Using Dados2 As DataSet = Funções.BDSelect(SQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then

                    Apagar = New ApagarRegisto
                    Apagar.Tag = "Calibra"
                    Apagar.LBErro.Text = Funções.LoadString("F1096") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados2
                    Apagar.ShowDialog()

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using
        'Validar se o Material está presente em alguma Ficha
        subSQL = "SELECT UltAptFic FROM PrevisaoFicha WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "' GROUP BY UltAptFic"
        SQL = "SELECT CodObjeto, CodFicha_, DscFicha_, Tempo_Fic, PrdFicha_, NroPrdReg, NroPrdFic, NroHH_Fic, CstTotFic FROM Fichas WHERE UltAptFic IN (" & subSQL & ")"
        Using Dados2 As DataSet = Funções.BDSelect(SQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then

                    Apagar = New ApagarRegisto
                    Apagar.Tag = "Fichas"
                    ' The sheet check reuses message F1096, the same message as the work-order
                    ' check.
                    Apagar.LBErro.Text = Funções.LoadString("F1096") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados2
                    Apagar.ShowDialog()

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using

        'Validar se o Material está presente em alguma FMEA
        subSQL = "SELECT CodArtigo FROM PrevisaoFmea WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "'"
        ' FMEA usage is reported with a plain message box instead of the dialog; the query selects
        ' only CodArtigo, so no rows are listed.
        Using Dados2 As DataSet = Funções.BDSelect(subSQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then

                    MsgBox(Funções.LoadString("F2892"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using
        'Validar se o Material está presente nos métodos de Ensaios
        subSQL = "SELECT UltPlnMan FROM PrevisaoBiblio WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "' GROUP BY UltPlnMan"
        SQL = "SELECT Biblioteca.CodPlnMan, Biblioteca.DscPlnMan, Biblioteca.CodTipObj, TipObjeto.DscTipObj " &
              "FROM (Biblioteca LEFT JOIN TipObjeto ON Biblioteca.CodTipObj = TipObjeto.CodTipObj) WHERE Biblioteca.UltPlnMan IN (" & subSQL & ")"
        Using Dados2 As DataSet = Funções.BDSelect(SQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then
                    Apagar = New ApagarRegisto
                    Apagar.Tag = "BiblioPlanManut"
                    Apagar.LBErro.Text = Funções.LoadString("F2592") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados2
                    Apagar.ShowDialog()

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using
        'Validar se o Material está presente nos Movimentos de Materiais
        If Propriedades.MotorBD = "JET" Then
            SQL = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto, MestreArtigos.UndArtigo, Movimentos.QtdMovMto, Movimentos.QtdTotArt, Entradas.CodEntrda, Entradas.DscEntrda, " &
                  "Entradas.CodForNcd, Forneced.NomFtsFcd, Forneced_1.NomFtsFcd, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, Cencusto.DscCenCst, " &
                  "Cadap.CodCliNte, Inventario.CodInvTar, Inventario.DscInvTar, Transferencias.CodTrfcia, Transferencias.DscTrfcia, Transferencias.CodArz02_, Armazem.DscArmaze " &
                  "FROM (((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) " &
                  "LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) " &
                  "LEFT JOIN Forneced ON Entradas.CodForNcd = Forneced.CodForNcd) LEFT JOIN Forneced AS Forneced_1 ON Cadap.CodCliNte = Forneced_1.CodForNcd) " &
                  "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " &
                  "LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) " &
                  "LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                  "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " &
                  "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced_1.CodTipEnt = 'C')) " &
                  "AND Movimentos.CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "' "
        ElseIf Propriedades.MotorBD = "SQL" Then
            SQL = "SELECT Movimentos.UltMovMto, Movimentos.CodMovMto, Movimentos.DatMovMto, MestreArtigos.UndArtigo, Movimentos.QtdMovMto, Movimentos.QtdTotArt, Entradas.CodEntrda, Entradas.DscEntrda, " &
                  "Entradas.CodForNcd, Forneced.NomFtsFcd, Cadap.CodOrdClb, Calibra.DscOrdClb, Cadap.CodObjeto, Objectos.DscObjeto, Cadap.FlgTipEnt, Cadap.CodCenCst, Cencusto.DscCenCst, " &
                  "Cadap.CodCliNte, Inventario.CodInvTar, Inventario.DscInvTar, Transferencias.CodTrfcia, Transferencias.DscTrfcia, Transferencias.CodArz02_, Armazem.DscArmaze " &
                  "FROM ((((((((((Movimentos LEFT JOIN Entradas ON Movimentos.UltEntrda = Entradas.UltEntrda) " &
                  "LEFT JOIN Cadap ON Movimentos.UltAptReg = Cadap.UltAptReg) LEFT JOIN MestreArtigos ON Movimentos.CodArtigo = MestreArtigos.CodArtigo) " &
                  "LEFT JOIN Forneced ON (Entradas.CodForNcd = Forneced.CodForNcd OR Cadap.CodCliNte = Forneced.CodForNcd)) " &
                  "LEFT JOIN Calibra ON Cadap.CodOrdClb = Calibra.CodOrdClb) LEFT JOIN Objectos ON Cadap.CodObjeto = Objectos.CodObjeto) " &
                  "LEFT JOIN Cencusto ON Cadap.CodCenCst = Cencusto.CodCenCst) LEFT JOIN Inventario ON Movimentos.UltInvTar = Inventario.UltInvTar) " &
                  "LEFT JOIN Transferencias ON Movimentos.UltTrfcia = Transferencias.UltTrfcia) LEFT JOIN Armazem ON Transferencias.CodArz02_ = Armazem.CodArmaze) " &
                  "WHERE (Entradas.CodForNcd IS NULL OR Entradas.CodForNcd = '' OR (Entradas.CodForNcd <> '' AND Forneced.CodTipEnt = 'F')) " &
                  "AND (Cadap.CodCliNte IS NULL OR Cadap.CodCliNte = '' OR (Cadap.CodCliNte <> '' AND Forneced.CodTipEnt = 'C')) " &
                  "AND Movimentos.CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "' "

        End If
        Using Dados2 As DataSet = Funções.BDSelect(SQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then
                    Apagar = New ApagarRegisto
                    Apagar.Tag = "MovimentosArtigo"
                    Apagar.LBErro.Text = Funções.LoadString("F2156") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados2
                    Apagar.ShowDialog()

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using
        'Pesquisar em encomendas a Fornecedores
        subSQL = "SELECT UltRqcEnc FROM ReqEncItem WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "'"
        SQL = ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & subSQL & ")"
        Using Dados2 As DataSet = Funções.BDSelect(SQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then

                    Apagar = New ApagarRegisto
                    Apagar.Tag = "Encomendas"
                    Apagar.LBErro.Text = Funções.LoadString("F2847") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados2
                    Apagar.ShowDialog()

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using
        'Pesquisar em encomendas a Fornecedores (Conslutadoria)
        subSQL = "SELECT UltRqcEnc FROM ReqEncItemConsul WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "'"
        SQL = ApagarRegistoEncomendas() & "AND ReqEnc.UltRqcEnc IN (" & subSQL & ")"
        Using Dados2 As DataSet = Funções.BDSelect(SQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then

                    Apagar = New ApagarRegisto
                    Apagar.Tag = "Encomendas"
                    Apagar.LBErro.Text = Funções.LoadString("F2847") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados2
                    Apagar.ShowDialog()

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using
        'Validação se o Material está presente em Pedidos de Materiais (Só se verifica as Requisições que provêm um Pedido de trabalho)
        SQL = ApagarRegistoPedidosMat() & "AND It_Req_Saida.CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "'"
        Using Dados2 As DataSet = Funções.BDSelect(SQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then

                    Apagar = New ApagarRegisto
                    Apagar.Tag = "PedidosMat"
                    Apagar.LBErro.Text = Funções.LoadString("F3262") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados2
                    Apagar.ShowDialog()

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using
        'Validação se o Material está presente em Pedidos de Compra
        SQL = ApagarRegistoPedidosCmp() & "WHERE ItReqCompra.CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "'"
        Using Dados2 As DataSet = Funções.BDSelect(SQL)
            If Not (Dados2.Tables.Count = 0) Then
                If Not (Dados2.Tables(0).Rows.Count = 0) Then
                    Apagar = New ApagarRegisto
                    Apagar.Tag = "PedidosCmp"
                    Apagar.LBErro.Text = Funções.LoadString("F3362") & Environment.NewLine & Environment.NewLine & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo
                    Apagar.DS = Dados2
                    Apagar.ShowDialog()

                    Dados2.Clear()
                    Return False
                Else
                    Dados2.Clear()
                End If
            End If
        End Using
        'Questionar se deseja apagar o Material
        If MsgBox(Funções.LoadString("F1097") & " " & RegArtigo.CodArtigo & " - " & RegArtigo.DscArtigo & " ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
            'Apagar Registo no Mestre de Artigos 
            If Funções.BDDelete("DELETE FROM MestreArtigos WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "'") Then
                'Apagar outros registos de Auxiliares
                Call Funções.BDDelete("DELETE FROM DocsArtigos WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "'")
                'Apagar artigos nos Armazens
                Call Funções.BDDelete("DELETE FROM Artigos WHERE CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "'")
                'Apagar artigos nas guias de transporte pendentes
                Call Funções.BDDelete("DELETE FROM GuiasTransporteItems WHERE CodTipEnt = 'M' AND CodArtigo = '" & Funções.FixString(RegArtigo.CodArtigo) & "'")

                'Remover Entradas na Lista de seleccão
                If Formulario <> "Param4" Then
                    With SelArtigos
                        Dim LVI As ListViewItem
                        LVI = CType(.LVParam, ListView).Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Tag = RegArtigo.CodArtigo)
                        If LVI IsNot Nothing Then
                            CType(.LVParam, ListView).Items.Remove(LVI)

                            .StatusLabel.Text = If(CType(.LVParam, ListView).Items.Count <> 0, CType(.LVParam, ListView).Items.Count & " " & Funções.LoadString("F0431"), "")
                            .Limpar.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)
                            .LimparMenuItem.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)

                        End If
                    End With
                End If
                'Remover Material na List principal
                If Not Formulario = "Principal" Then
                    If Modulo = "Materiais" And TipoMaterial = "MestreArtigos" Then
                        With ListView
                            Dim LVI As ListViewItem
                            LVI = CType(.Items, ListView.ListViewItemCollection).Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = RegArtigo.CodArtigo)
                            If LVI IsNot Nothing Then
                                CType(.Items, ListView.ListViewItemCollection).Remove(LVI)
                                FPrincipal.StatusItem.Text = If(CType(.Items, ListView.ListViewItemCollection).Count <> 0, CType(.Items, ListView.ListViewItemCollection).Count & " " & Funções.LoadString("F0431"), "")
                            End If
                        End With
                    End If
                End If
                'Remover Material da lista de artigos presentes no mestre de artigos
                If LVArtigosMestreArtigos.Count <> 0 Then
                    LVArtigosMestreArtigos.RemoveAll(Function(X) X.Text = RegArtigo.CodArtigo)
                End If

                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Removes the object from SelObjectos by exact Text and updates the count, whose localized
    ''' word depends on Produto. The main list and the tree are not touched here.
    ''' </summary>
    Public Sub ExcluirObjecto(CodObjeto As String)

        'Remover Objecto na Janela de Selecção
        With SelObjectos
            Dim LVI As ListViewItem
            LVI = CType(.LVParam, ListView).Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = CodObjeto)
            If LVI IsNot Nothing Then
                CType(.LVParam, ListView).Items.Remove(LVI)
            End If

            'Mostrar numero de itens na Janela de Selecção
            .StatusLabel.Text = If(CType(.LVParam, ListView).Items.Count <> 0, CType(.LVParam, ListView).Items.Count & " " & Funções.LoadString(If(Produto = "AWW" Or Produto = "AWWE", "F1520", "F0196")), "")
            .Limpar.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)
            .LimparMenuItem.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)

        End With

    End Sub

    Public Sub ExcluirOrdemTrabalho(CodOT As String)

        Dim LVI As ListViewItem

        ' In the Parque module the order is also removed from LVOTS, matched on Codigo. The
        ' selection-window item is matched on Text.
        If Modulo = "Parque" Then
            'Remover OT na DataList da Arvore do parque
            LVOTS.RemoveAll(Function(X) X.Codigo = CodOT)
        End If

        'Remover OT na Lista de seleccão
        LVI = CType(SelTiposTrabalho.LVParam, ListView).Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = CodOT)
        If LVI IsNot Nothing Then
            CType(SelTiposTrabalho.LVParam, ListView).Items.Remove(LVI)
        End If

        'Mostrar numero de itens na Janela de Selecção
        With SelTiposTrabalho
            .StatusLabel.Text = If(CType(.LVParam, ListView).Items.Count <> 0, CType(.LVParam, ListView).Items.Count & " " & Funções.LoadString("F0432"), "")
            .Limpar.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)
            .LimparMenuItem.Enabled = (CType(.LVParam, ListView).Items.Count <> 0)
        End With

    End Sub

    ''' <summary>
    ''' Deletes a batch of work orders with the rows attached to them, then recomputes what depended
    ''' on them. Before any delete, one query over their Cadap records collects the cost documents,
    ''' the indicator inputs and the stock movements; those records are deleted next and could not
    ''' be read afterwards. After the deletions it refreshes the objects' maintenance icons,
    ''' recomputes the cost documents, queues the indicators and removes the stock movements with
    ''' consolidation. It returns True in every case.
    ''' </summary>
    Public Function ExcluirOTS(ByVal CodOTS As List(Of String), ByVal LogOT As Boolean) As Boolean
        Dim ArrayDocCusto As New List(Of String)
        Dim SQL As String = String.Empty
        Dim subSQL As String = String.Empty

        ' Local Func, Prop and Trabalhos instances are used instead of the shared module fields;
        ' within this function the local Trabalhos shadows the module-level field of the same
        ' name.
        Dim Func As New ObsaRen.Functions With {
            .Produto = Produto
        }
        Dim CodCenCustos As New List(Of ObsaRen.InputIndicador)
        Dim Camp(0) As ObsaRen.Functions.Param
        Dim Prop As New ObsaRen.Properties With {
            .Produto = Produto
        }
        Dim SaidasArmazem As New List(Of ObsaRen.SaidasArmazem)
        Dim Trabalhos As New ObsaRen.Trabalhos With {
            .Produto = Produto
        }

        ' Builds the quoted IN list; for example, codes A and B give 'A', 'B'.
        For Each OT In CodOTS
            subSQL &= If(subSQL = "", "'", ", '") & Func.FixString(OT) & "'"
        Next

        ' Movements are joined per Cadap record, so a record with several movements contributes
        ' several rows, and each of them is queued in SaidasArmazem.
        SQL = "SELECT Cadap.CodGastos, Cadap.DatAptReg, Cadap.CodObjeto, Cadap.CodSistem, Cadap.FlgTipEnt, Cadap.CodCenCst, Cadap.CodCliNte, Movimentos.UltMovMto, " &
              "Movimentos.CodArmaze, Movimentos.CodArtigo, Artigos.FlgArtLot, Movimentos.CodLotArt  " &
              "FROM ((Cadap LEFT JOIN Movimentos ON Cadap.UltAptReg = Movimentos.UltAptReg) " &
              "LEFT JOIN Artigos ON Movimentos.CodArmaze = Artigos.CodArmaze AND Movimentos.CodArtigo = Artigos.CodArtigo) " &
              "WHERE Cadap.CodOrdClb IN (" & subSQL & ") ORDER BY Cadap.CodGastos"
        Using Dados As DataSet = Func.BDSelect(SQL)
            If Not (Dados.Tables.Count = 0) Then
                Try
                    For Each DR As DataRow In Dados.Tables(0).Rows
                        'Documento Custos
                        If Not DR.IsNull("CodGastos") AndAlso DR.Item("CodGastos") <> "" AndAlso ArrayDocCusto.IndexOf(DR.Item("CodGastos")) = -1 Then
                            ArrayDocCusto.Add(DR.Item("CodGastos"))
                        End If

                        'Custos dos objectos (IVL)
                        Dim CenCusto As New ObsaRen.InputIndicador With {
                            .Ano = If(DR.IsNull("DatAptReg"), Now.Year, CDate(DR.Item("DatAptReg")).Year),
                            .CodObjeto = If(Not DR.IsNull("CodObjeto"), DR.Item("CodObjeto"), ""),
                            .CodSistema = If(Not DR.IsNull("CodSistem"), DR.Item("CodSistem"), ""),
                            .FlgTipEntidade = If(Not DR.IsNull("FlgTipEnt"), DR.Item("FlgTipEnt"), "I")}
                        If CenCusto.FlgTipEntidade = "I" Then
                            CenCusto.CodEntidade = If(Not DR.IsNull("CodCenCst"), DR.Item("CodCenCst"), "")
                        ElseIf CenCusto.FlgTipEntidade = "E" Then
                            CenCusto.CodEntidade = If(Not DR.IsNull("CodCliNte"), DR.Item("CodCliNte"), "")
                        End If
                        ' An entry is added only when no existing one matches on all five fields:
                        ' year, object, system, entity type and entity. Two records for the same
                        ' object in the same year therefore yield a single indicator input.
                        If CodCenCustos.FirstOrDefault(Function(X) X.Ano = CenCusto.Ano _
                                                       And X.CodObjeto = CenCusto.CodObjeto _
                                                       And X.CodSistema = CenCusto.CodSistema _
                                                       And X.FlgTipEntidade = CenCusto.FlgTipEntidade _
                                                       And X.CodEntidade = CenCusto.CodEntidade) Is Nothing Then
                            CodCenCustos.Add(CenCusto)
                        End If

                        'Movimento de Existencias
                        If Not DR.IsNull("UltMovMto") AndAlso Not DR.IsNull("CodArmaze") AndAlso DR.Item("CodArmaze") <> "" AndAlso Not DR.IsNull("CodArtigo") AndAlso DR.Item("CodArtigo") <> "" Then
                            SaidasArmazem.Add(New ObsaRen.SaidasArmazem With {
                                                .CodIntMovimento = DR.Item("UltMovMto"),
                                                .CodArmazem = DR.Item("CodArmaze"),
                                                .CodArtigo = DR.Item("CodArtigo"),
                                                .FlgLote = If(Not DR.IsNull("FlgArtLot"), CBool(DR.Item("FlgArtLot")), False),
                                                .CodLote = If(Not DR.IsNull("CodLotArt"), DR.Item("CodLotArt"), "")
                                               })
                        End If
                    Next
                Catch ex As Exception

                End Try
            End If
            Dados.Clear()
        End Using

        'Apagar Datas da Ordem de Trabalho
        Func.BDDelete("DELETE FROM WebOt WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar Aparelhos Calibrados da Ordem de Trabalho
        Func.BDDelete("DELETE FROM Cadap WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar Funcionários associados
        Func.BDDelete("DELETE FROM CalibraFunc WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar Roteiros associados
        Func.BDDelete("DELETE FROM CalibraRot WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar Reformas agendadas
        Func.BDDelete("DELETE FROM AuxRepro WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar PTs associados
        Func.BDDelete("DELETE FROM PTs WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar PTs associados aos planos realizados da Ordem de Trabalho
        Func.BDDelete("DELETE FROM CalibraPTs WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar Tarefas da Ordem de Trabalho
        Func.BDDelete("DELETE FROM TarefasOts WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar Previsão
        Func.BDDelete("DELETE FROM PrevisaoPlan WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar Ferramentas associadas a OT
        Func.BDDelete("DELETE FROM FerrOT WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar Links associados
        Func.BDDelete("DELETE FROM LinksOts WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar Anotações
        Func.BDDelete("DELETE FROM NotasCalibra WHERE CodOrdClb IN (" & subSQL & ")")

        'Verificar se a base de dados é JET ou SQL
        If Prop.MotorBD = "JET" Then
            SQL = "DELETE T.* FROM (IndisponibilidadesTRQ AS T LEFT JOIN Indisponibilidades ON T.UltAptInd = Indisponibilidades.UltAptInd) WHERE Indisponibilidades.CodOrdClb IN (" & subSQL & ")"
        ElseIf Prop.MotorBD = "SQL" Then
            SQL = "DELETE IndisponibilidadesTRQ FROM IndisponibilidadesTRQ LEFT JOIN Indisponibilidades ON IndisponibilidadesTRQ.UltAptInd = Indisponibilidades.UltAptInd WHERE Indisponibilidades.CodOrdClb IN (" & subSQL & ")"
        End If
        'Apagar Operações
        Func.BDDelete(SQL)

        'Apagar Indisponibilidades
        Func.BDDelete("DELETE FROM Indisponibilidades WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar Manobra Temporário
        Func.BDDelete("DELETE FROM TempMO WHERE CodOrdClb IN (" & subSQL & ")")

        'Apagar Leituras que não tem valores
        Func.BDDelete("DELETE FROM Leituras WHERE CodOrdClb IN (" & subSQL & ") AND DatLeitur IS NULL AND VlrLeitur IS NULL")

        'Actualizar Leituras que tem valores
        Camp(0).Campo = "CodOrdClb" : Camp(0).Tipo = DbType.String : Camp(0).Valor = ""
        Func.BDActualizar("Leituras", Camp, "CodOrdClb IN (" & subSQL & ")")

        'Actualizar OTS proximas
        Camp(0).Campo = "CodOrdNxt" : Camp(0).Tipo = DbType.String : Camp(0).Valor = ""
        Func.BDActualizar("Calibra", Camp, "CodOrdNxt IN (" & subSQL & ")")

        'Apagar O.Ts
        For Each OT In CodOTS
            If Func.BDDelete("DELETE FROM Calibra WHERE CodOrdClb = '" & Funções.FixString(OT) & "'", Utilizador) Then
                If LogOT Then
                    'LOG
                    Call Trabalhos.LogOT(OT, Now, "D", Utilizador.CodFuncionario)
                End If
            End If
        Next

        'Actualizar estado de manutenção dos objectos
        For Each Entidade In CodCenCustos
            If Not Entidade.CodObjeto = "" Then
                'Actualizar Estado manutenção objecto
                ActualizarEstadoManutObjecto(Entidade.CodObjeto)
            End If
        Next

        'Actualizar Contudo de documentos de custo
        For Each DocCusto In ArrayDocCusto
            'Actualizar valores a apresentar no registo
            ActualizarValorDocumentoCusto(DocCusto)
        Next
        ArrayDocCusto.Clear()

        'Efectuar o calculo de indicadores Custos
        If CodCenCustos.Count <> 0 Then
            '-----Zona Informação Primaria
            FAguardarIndicadores.InputIndCustos.AddRange(CodCenCustos)
            If Not FAguardarIndicadores.BWIndCustos.IsBusy Then
                FAguardarIndicadores.BWIndCustos.RunWorkerAsync()
            End If
        End If
        CodCenCustos.Clear()

        'Validar Saidas Armazem e Consolidar Artigos
        For Each Arm In SaidasArmazem
            'Apagar Consumo do Armazem
            If Func.BDDelete("DELETE FROM Movimentos WHERE UltMovMto = " & Arm.CodIntMovimento) Then
                'Consolidar Existência em Armazem
                Call Func.ConsolidarArtigo(Arm.CodArmazem, Arm.CodArtigo)
                'Actualizar dados Materiais no ecrã
                ActualizarSaldoArtigo(Arm.CodArmazem, Arm.CodArtigo)
                'Registos de Lotes
                If Arm.FlgLote And Not Arm.CodLote = "" Then
                    If Func.BDDelete("DELETE FROM MovLotes WHERE UltMovMto = " & Arm.CodIntMovimento) Then
                        Call Func.ConsolidarArtigoLote(Arm.CodArmazem, Arm.CodArtigo, Arm.CodLote)
                    End If
                End If
            End If
        Next
        SaidasArmazem.Clear()

        Return True

    End Function

    ''' <summary>
    ''' Saves the window geometry and the current module and view mode, then clears the workstation
    ''' login. The registry writes and the property assignments share one Try, so a missing registry
    ''' key silently stops all of them. The login is cleared regardless, because that call is
    ''' outside the Try.
    ''' </summary>
    Public Sub GravarDefinicoesAplicacao()

        Funções.Produto = Produto
        Licenciamento.Produto = Produto
        Propriedades.Produto = Produto

        'Gravar definicoes da aplicacao
        Try
            Dim RegKey As Microsoft.Win32.RegistryKey
            RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Propriedades.RegKeyPrincipal, True)

            ' A normal window stores state 0 with its width and height, and a maximized one stores
            ' 1 and keeps the size saved earlier. A minimized window writes no state.
            If My.Application.OpenForms.Item("Principal").WindowState = FormWindowState.Normal Then
                RegKey.SetValue("ini_WinSta", 0)
                RegKey.SetValue("ini_WinX", My.Application.OpenForms.Item("Principal").Width)
                RegKey.SetValue("ini_WinY", My.Application.OpenForms.Item("Principal").Height)
            ElseIf My.Application.OpenForms.Item("Principal").WindowState = FormWindowState.Maximized Then
                RegKey.SetValue("ini_WinSta", 1)
            End If
            RegKey.SetValue("ini_ProcID", 0)
            RegKey.Close()
            RegKey = Nothing

            ' The Modulo and ModoVisualizacao strings map to ObsaRen enumerations. Unrecognised
            ' strings, and Materiais or Custos sub-types other than those listed, leave the
            ' corresponding property unassigned.
            Select Case Modulo
                Case "Parque"
                    Propriedades.Modulo = ObsaRen.Properties.TiposModulo.Parque
                Case "Trabalhos"
                    Propriedades.Modulo = ObsaRen.Properties.TiposModulo.Trabalhos
                Case "Materiais"
                    If TipoMaterial = "Armazem" Then
                        Propriedades.Modulo = ObsaRen.Properties.TiposModulo.ArmazemVer
                    ElseIf TipoMaterial = "MestreArtigos" Then
                        Propriedades.Modulo = ObsaRen.Properties.TiposModulo.ArtigosVer
                    End If
                Case "Encomendas"
                    Propriedades.Modulo = ObsaRen.Properties.TiposModulo.Encomendas
                Case "Custos"
                    If TipoCusto = "Documento" Then
                        Propriedades.Modulo = ObsaRen.Properties.TiposModulo.DocCustos
                    ElseIf TipoCusto = "Item" Then
                        Propriedades.Modulo = ObsaRen.Properties.TiposModulo.ItemCustos
                    End If
                Case "Dashboard"
                    Propriedades.Modulo = ObsaRen.Properties.TiposModulo.Dashboard
            End Select

            Select Case ModoVisualizacao
                Case "Parque"
                    Propriedades.ModoVer = ObsaRen.Properties.ModoVisualizarEntidade.Objectos
                Case "Viatura"
                    Propriedades.ModoVer = ObsaRen.Properties.ModoVisualizarEntidade.Viaturas
                Case "DMM"
                    Propriedades.ModoVer = ObsaRen.Properties.ModoVisualizarEntidade.DMM
            End Select

        Catch ex As Exception

        End Try

        'Limpar Login
        Call Funções.ApagarLoginPosto(Utilizador)

    End Sub

    ''' <summary>
    ''' Shows the print dialog with the whole report preselected, then prints with the chosen
    ''' printer, paper source, paper size and duplex settings. It releases the report in every case,
    ''' including when the dialog is cancelled. MyReport is ByRef and ends as Nothing, so a caller
    ''' cannot reuse the document after this call.
    ''' </summary>
    Public Sub ImprimirRelatório(ByRef MyReport As CrystalDecisions.CrystalReports.Engine.ReportDocument)
        Dim NIni As Integer = 0
        Dim NFim As Integer = 0
        Dim NumeroPáginas As Integer = 0

        ' The page count from GetLastPageNumber sets the dialog's default range of 1 to N.
        NumeroPáginas = MyReport.FormatEngine.GetLastPageNumber(New CrystalDecisions.Shared.ReportPageRequestContext)

        With FormImp
            .AllowSomePages = True
            .PrintToFile = False
            .PrinterSettings.FromPage = 1
            .PrinterSettings.ToPage = NumeroPáginas
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    MyReport.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                    MyReport.PrintOptions.PaperSource = CType(.PrinterSettings.DefaultPageSettings.PaperSource.RawKind, CrystalDecisions.Shared.PaperSource)
                    MyReport.PrintOptions.PaperSize = CType(.PrinterSettings.DefaultPageSettings.PaperSize.RawKind, CrystalDecisions.Shared.PaperSize)
                    MyReport.PrintOptions.PrinterDuplex = .PrinterSettings.DefaultPageSettings.PrinterSettings.Duplex
                    ' Only a SomePages selection sets the range, and it is clamped to the report:
                    ' From below 1 becomes 1, From beyond N becomes N, and To beyond N becomes N.
                    ' For example, with 10 pages, From 0 and To 15 prints pages 1 to 10. For any
                    ' other selection both bounds stay 0, which PrintToPrinter takes as the whole
                    ' report.
                    If .PrinterSettings.PrintRange = System.Drawing.Printing.PrintRange.SomePages Then
                        If .PrinterSettings.FromPage < 1 Then
                            NIni = 1
                        ElseIf .PrinterSettings.FromPage > NumeroPáginas Then
                            NIni = NumeroPáginas
                        Else
                            NIni = .PrinterSettings.FromPage
                        End If
                        If .PrinterSettings.ToPage > NumeroPáginas Then
                            NFim = NumeroPáginas
                        Else
                            NFim = .PrinterSettings.ToPage
                        End If
                    End If
                    MyReport.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, NIni, NFim)
                Catch exc As Exception
                    Dim ShowErro As New ObsaRen.Erro
                    With ShowErro
                        .Produto = Produto
                        .CodErro.Text = exc.Message
                        .ShowDialog()
                    End With
                End Try
            End If
        End With

        'Fechar ligações e libertar memória ao crystal
        For Each tabl As CrystalDecisions.CrystalReports.Engine.Table In MyReport.Database.Tables
            tabl.Dispose()
        Next

        For Each srpt As CrystalDecisions.CrystalReports.Engine.ReportDocument In MyReport.Subreports
            For Each tabl As CrystalDecisions.CrystalReports.Engine.Table In srpt.Database.Tables
                tabl.Dispose()
            Next
            srpt.Database.Dispose()
        Next

        MyReport.Database.Dispose()
        MyReport.Close()
        MyReport.Dispose()
        MyReport = Nothing

        GC.Collect()
        Try : GC.WaitForFullGCComplete() : Catch ex As NotImplementedException : End Try ' Mono: not implemented

    End Sub

    ''' <summary>
    ''' Sets the unavailability flag of an object, a system or the company, according to whether an
    ''' Indisponibilidades row for it is still open (active and without an end date). Which codes
    ''' are filled decides the entity: object only, system only, or neither for the company. When
    ''' both codes are filled, no type filter is added and nothing is updated.
    ''' </summary>
    Public Sub VerificarIndisponibilidadeEntidade(ByVal Entidade As ObsaRen.InputIndicador)
        Dim SQL As String = String.Empty
        Dim Indisponibilidade As Boolean = False
        Dim Sistema As New ObsaRen.Parametros.Sistema
        Dim Arvore As New List(Of String)
        Dim TN As New TreeNode

        Funções.Produto = Produto
        Parametros.Produto = Produto
        Propriedades.Produto = Produto

        ' The Boolean literal differs by engine: True for JET and 1 for SQL Server.
        If Propriedades.MotorBD = "JET" Then
            SQL = "WHERE FlgIndAct = True "
        ElseIf Propriedades.MotorBD = "SQL" Then
            SQL = "WHERE FlgIndAct = 1 "
        End If
        If Entidade.CodObjeto <> "" And Entidade.CodSistema = "" Then
            SQL &= "AND CodTipReg = 'O' AND CodObjeto = '" & Funções.FixString(Entidade.CodObjeto) & "' "
        ElseIf Entidade.CodObjeto = "" And Entidade.CodSistema <> "" Then
            SQL &= "AND CodTipReg = 'S' AND CodSistem = '" & Funções.FixString(Entidade.CodSistema) & "' "
        ElseIf Entidade.CodObjeto = "" And Entidade.CodSistema = "" Then
            SQL &= "AND CodTipReg = 'P' "
        End If
        ' TOP 1 is enough here, because a single open record sets Indisponibilidade; the returned
        ' value itself is never read.
        SQL = "SELECT TOP 1 DatFimInd FROM Indisponibilidades " & SQL & "AND DatFimInd IS NULL ORDER BY DatIniInd DESC"
        Using Dados As DataSet = Funções.BDSelect(SQL)
            If Not (Dados.Tables.Count = 0) Then
                If Not (Dados.Tables(0).Rows.Count = 0) Then
                    Indisponibilidade = True
                End If
                Dados.Clear()
            End If
        End Using

        If Entidade.CodObjeto <> "" And Entidade.CodSistema = "" Then
            'Campos param
            Dim Camps(2) As ObsaRen.Functions.Param
            'Objectos
            Camps(0).Campo = "IndObjeto" : Camps(0).Tipo = DbType.Boolean : Camps(0).Valor = Indisponibilidade
            ' The user code CYBEREN is stored as an empty string in the update stamp.
            Camps(1).Campo = "CodUpdFun" : Camps(1).Tipo = DbType.String : Camps(1).Valor = If(Utilizador.CodFuncionario <> "CYBEREN", Utilizador.CodFuncionario, "")
            Camps(2).Campo = "DatUpdFun" : Camps(2).Tipo = DbType.DateTime : Camps(2).Valor = Now
            Funções.BDActualizar("Objectos", Camps, "CodObjeto = '" & Funções.FixString(Entidade.CodObjeto) & "'")
        ElseIf Entidade.CodObjeto = "" And Entidade.CodSistema <> "" Then
            'Campos param
            Dim Camp(0) As ObsaRen.Functions.Param
            'Sistemas
            Camp(0).Campo = "IndSistem" : Camp(0).Tipo = DbType.Boolean : Camp(0).Valor = Indisponibilidade
            If Funções.BDActualizar("Sistemas", Camp, "CodSistem = '" & Funções.FixString(Entidade.CodSistema) & "'") Then
                ' The tree is repainted only in the Parque module with the Sistemas view. The path
                ' to the system is rebuilt by following CodSistemaPai until it is empty, then
                ' reversed so it starts at the top-level system. The tree is then walked from the
                ' root node, matching each Tag in turn. For example, C under B under A gives C, B,
                ' A, which is reversed to A, B, C.
                If Modulo = "Parque" And ModoVisualizacaoObjectosTV = "Sistemas" Then
                    'Guardar nas Arvore o sistema seleccionado
                    Arvore.Clear()
                    'Inicializar parametros do Sistema
                    TN = Nothing
                    With Sistema
                        .CodSistema = Entidade.CodSistema
                        Parametros.CarregarSistema(Sistema)
                        Arvore.Add(.CodSistema)
                        'Verificar outros sistemas
                        While .CodSistemaPai <> ""
                            .CodSistema = .CodSistemaPai
                            Parametros.CarregarSistema(Sistema)
                            Arvore.Add(.CodSistema)
                        End While
                    End With
                    'Inverter o array para a ordem correcta
                    Arvore.Reverse()
                    'Actualizar arvore com as alterações
                    If Arvore.Count <> 0 Then
                        Try
                            TN = TreeView.Nodes(0)
                            For Each Cod In Arvore
                                ' First throws when a level has no node with that Tag; the
                                ' exception is caught and TN becomes Nothing, so no icon changes.
                                TN = CType(TN.Nodes, TreeNodeCollection).OfType(Of TreeNode).First(Function(X) X.Tag = Cod)
                            Next
                        Catch Exc As Exception
                            TN = Nothing
                        End Try
                    End If
                    'Alterar imagem Objecto
                    If Not TN Is Nothing Then
                        ' The icon depends on whether the node is expanded: an unavailable system
                        ' shows 8 when expanded and 6 when collapsed, and an available one shows 7
                        ' or 5.
                        If Indisponibilidade Then
                            TN.ImageIndex = If(TN.IsExpanded, 8, 6)
                            TN.SelectedImageIndex = If(TN.IsExpanded, 8, 6)
                        Else
                            TN.ImageIndex = If(TN.IsExpanded, 7, 5)
                            TN.SelectedImageIndex = If(TN.IsExpanded, 7, 5)
                        End If
                    End If
                    Arvore.Clear()
                End If
            End If
        ElseIf Entidade.CodObjeto = "" And Entidade.CodSistema = "" Then
            'Campos param
            Dim Camp(0) As ObsaRen.Functions.Param
            'Empresa
            Camp(0).Campo = "IndEmpres" : Camp(0).Tipo = DbType.Boolean : Camp(0).Valor = Indisponibilidade
            ' Options is updated with an empty condition string. The root node then shows image 27
            ' when the company is unavailable and 0 otherwise, in the Parque module's Sistemas
            ' view.
            If Funções.BDActualizar("Options", Camp, "") Then
                If Modulo = "Parque" And ModoVisualizacaoObjectosTV = "Sistemas" Then
                    TN = TreeView.Nodes(0)
                    TN.ImageIndex = If(Indisponibilidade, 27, 0)
                    TN.SelectedImageIndex = If(Indisponibilidade, 27, 0)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Licence check: for three Produto codes it returns False once the number of objects has
    ''' reached PrdLicenciado.Objectos. For example, with 50 licensed, 49 objects give True and 50
    ''' give False. For other products, or if the count cannot be read, it returns True.
    ''' </summary>
    Public Function VerificarNumeroObjectos() As Boolean
        Dim OK As Boolean = True

        Funções.Produto = Produto
        If Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE" Then
            Using Dados As DataSet = Funções.BDSelect("SELECT COUNT(CodObjeto) As Total FROM Objectos")
                If Not (Dados.Tables.Count = 0) Then
                    If Not (Dados.Tables(0).Rows.Count = 0) Then
                        Try
                            If Not Dados.Tables(0).Rows(0).IsNull("Total") Then
                                If CInt(Dados.Tables(0).Rows(0).Item("Total")) >= PrdLicenciado.Objectos Then
                                    OK = False
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    End If
                End If
                Dados.Clear()
            End Using
        End If
        Return OK
    End Function

End Module
