' Shared helpers for a WinForms database client: they build SQL pieces for either the "JET" or the
' "SQL" engine named by Properties.MotorBD, and fill TreeView nodes from query results or from the
' rows of DS.Tables(0). They also format and parse dates and numbers, pick icons and localized
' strings by the Produto code, and resize grid and list columns. FixString quotes text before
' ExpandirSistema and GravarPalavraPasse splice it into statements run by BDSelect and
' BDActualizar. FSetData writes the dd-MM-yyyy HH:mm:00 layout that FGetData reads back. Errors in
' the tree builders are shown in an Erro dialog instead of being rethrown, so a partly filled tree
' can remain.
Partial Public Class Functions


    ''' <summary>
    ''' Adds, under each leaf child of Node, one child per Sistemas row whose CodGraGrp equals that
    ''' child's Tag, and returns the same Node. Children that already have subnodes are left out of
    ''' the query, so a branch already filled is not filled twice. When Inactivo is False, rows with
    ''' FlgActivo false are filtered out in SQL, and a NULL FlgActivo counts as active.
    ''' </summary>
    Public Function ExpandirSistema(ByRef Node As TreeNode, ByVal Inactivo As Boolean) As TreeNode

        Dim MySQL, MyFilterFlgActivo As String
        Dim MyDscParametros As New DscParametros
        Dim Registo As DataRow
        Dim NodeSis As TreeNode
        Dim MyProperties As New Properties With {.Produto = Me.Produto}
        Dim Idioma As Integer = MyProperties.Idioma

        MySQL = String.Empty
        MyFilterFlgActivo = String.Empty

        ' Builds a quoted, comma-separated IN list from the Tags of leaf children; leaf Tags A1
        ' and B'2 give 'A1', 'B''2'.
        For Each NodeSis In Node.Nodes
            If NodeSis.Nodes.Count = 0 Then
                MySQL = MySQL & If(MySQL = "", "'", ", '") & FixString(NodeSis.Tag) & "'"
            End If
        Next

        If Not Inactivo Then
            ' The boolean literal differs by engine: True for JET and 1 for SQL. Any other MotorBD
            ' value leaves the filter empty, so inactive rows are returned too.
            If MyProperties.MotorBD = "JET" Then
                MyFilterFlgActivo = "AND (FlgActivo IS NULL OR FlgActivo = True) "
            ElseIf MyProperties.MotorBD = "SQL" Then
                MyFilterFlgActivo = "AND (FlgActivo IS NULL OR FlgActivo = 1) "
            End If
        End If

        ' With no leaf children the list stays empty and no query runs, since IN () would not be
        ' valid SQL.
        If If(MySQL = "", False, True) Then
            MySQL = "SELECT CodGraGrp, CodSistem, " & MyDscParametros.DscSistema(Idioma) & ", IndSistem, FlgActivo" & _
                    " FROM Sistemas WHERE CodGraGrp IN (" & MySQL & ") " & MyFilterFlgActivo & "ORDER BY CodSistem"

            Using Leitor = BDSelect(MySQL)
                If Leitor.Tables.Count <> 0 Then
                    Try
                        For Each Registo In Leitor.Tables(0).Rows
                            ' Rows with a null or empty CodSistem are skipped. Each remaining row
                            ' is compared with every child, so a Tag repeated among the children
                            ' gets a copy of the subnode under each one.
                            If Not Registo.IsNull("CodSistem") AndAlso Registo.Item("CodSistem") <> "" Then
                                For Each NodeSis In Node.Nodes
                                    If NodeSis.Tag = Registo.Item("CodGraGrp") Then
                                        ' The new node copies the name and size of Node.NodeFont
                                        ' in regular style, so Node.NodeFont must be set;
                                        ' otherwise this throws and the error dialog ends the
                                        ' loop.
                                        Dim NodeSubSis As New TreeNode With {.ForeColor = Color.Black,
                                                                             .NodeFont = New Font(Node.NodeFont.Name, Node.NodeFont.Size, FontStyle.Regular),
                                                                             .Tag = Registo.Item("CodSistem"),
                                                                             .Text = Registo.Item("CodSistem") & MyDscParametros.DscSistema(Registo, Idioma, True)}

                                        ' An explicit false FlgActivo wins over IndSistem and
                                        ' greys the node. Otherwise a true IndSistem chooses image
                                        ' 6, and anything else, including null, chooses image 5.
                                        If Not Registo.IsNull("FlgActivo") AndAlso Not CBool(Registo.Item("FlgActivo")) Then
                                            NodeSubSis.ForeColor = Color.Gray
                                            NodeSubSis.ImageIndex = 44
                                            NodeSubSis.SelectedImageIndex = 44
                                        Else
                                            If Not Registo.IsNull("IndSistem") AndAlso CBool(Registo.Item("IndSistem")) Then
                                                NodeSubSis.ImageIndex = 6
                                                NodeSubSis.SelectedImageIndex = 6
                                            Else
                                                NodeSubSis.ImageIndex = 5
                                                NodeSubSis.SelectedImageIndex = 5
                                            End If
                                        End If

                                        NodeSis.Nodes.Add(NodeSubSis)
                                    End If
                                Next
                            End If
                        Next
                    Catch Ex As Exception
                        ' A failure stops the remaining rows, but subnodes already added stay in
                        ' the tree and Node is still returned.
                        Dim MyErro As New Erro With {.Produto = Me.Produto}
                        MyErro.CodErro.Text = Ex.Message
                        MyErro.ShowDialog()
                    End Try
                End If
                Leitor.Clear()
            End Using
        End If

        Return Node
    End Function

    ' -----------------------------------------------------------------------------------

    Public Function FData(ByVal Texto As String) As String

        ' Turns Texto into a date literal for the current engine, clamped to that engine's
        ' minimum. Text that is not a date, or an unknown MotorBD, gives an empty string. For text
        ' parsed as 15 March 2020 14:05, JET gives #2020-03-15 14:05:00# and SQL gives '20200315
        ' 14:05:00'.
        Dim MyProperties As New Properties With {.Produto = Me.Produto}
        Dim MyData As Date

        If MyProperties.MotorBD = "JET" Then
            If IsDate(Texto) Then
                MyData = CDate(Texto)

                ' A Data Mínima do Access é Inferior à do SQL Server
                '                         Access - 100-01-01 00:00:00
                '                        SQLServ - 1753-01-01 00:00:00
                If MyData < #1/1/0100# Then MyData = #1/1/0100#

                ' InvariantCulture keeps the separators and digits fixed, whatever the user's
                ' culture.
                Return String.Concat("#", MyData.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), "#")
            End If
        ElseIf MyProperties.MotorBD = "SQL" Then
            If IsDate(Texto) Then
                MyData = CDate(Texto)

                ' A Data Mínima do Access é Inferior à do SQL Server
                '                         Access - 100-01-01 00:00:00
                '                        SQLServ - 1753-01-01 00:00:00
                If MyData < #1/1/1753# Then MyData = #1/1/1753#

                Return String.Concat("'", MyData.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), "'")
            End If
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Reads day, month and year in that order, split by the first of - or / found, plus an
    ''' optional hour and minute after a space. Example: 05-03-2021 14:30:00 gives 5 March 2021
    ''' 14:30, and 05/03/2021 gives 5 March 2021 00:00. It returns the default Date (Nothing) when
    ''' day, month or year is missing, zero or not numeric.
    ''' </summary>
    Public Function FGetData(ByVal Valor As String) As Date
        FGetData = Nothing

        Dim MyDay As Integer = 0
        Dim MyMon As Integer = 0
        Dim MyYer As Integer = 0
        Dim MyHor As Integer = 0
        Dim MyMin As Integer = 0
        Dim DelimData As String = String.Empty

        ' A Nothing Valor throws at Contains and also ends in the default Date.
        Try
            ' A dash is preferred when the text holds both delimiters.
            If Valor.Contains("-") Then
                DelimData = "-"
            ElseIf Valor.Contains("/") Then
                DelimData = "/"
            End If

            If Not String.IsNullOrEmpty(DelimData) Then
                If IsNumeric(Valor.Substring(0, Valor.IndexOf(DelimData))) Then
                    MyDay = CInt(Valor.Substring(0, Valor.IndexOf(DelimData)))

                    ' Valor is cut after each part it consumes, so every later step reads from the
                    ' start of what remains.
                    Valor = Valor.Substring(Valor.IndexOf(DelimData) + 1)
                    If Valor.Contains(DelimData) Then
                        If IsNumeric(Valor.Substring(0, Valor.IndexOf(DelimData))) Then
                            MyMon = CInt(Valor.Substring(0, Valor.IndexOf(DelimData)))

                            Valor = Valor.Substring(Valor.IndexOf(DelimData) + 1)
                            If Valor.Contains(" ") Then
                                If IsNumeric(Valor.Substring(0, Valor.IndexOf(" ")).Trim) Then
                                    MyYer = CInt(Valor.Substring(0, Valor.IndexOf(" ")).Trim)

                                    Valor = Valor.Substring(Valor.IndexOf(" ") + 1)
                                    If Valor.Contains(":") AndAlso IsNumeric(Valor.Substring(0, Valor.IndexOf(":"))) Then
                                        MyHor = CInt(Valor.Substring(0, Valor.IndexOf(":")))

                                        Valor = Valor.Substring(Valor.IndexOf(":") + 1)
                                        If Valor.Contains(":") AndAlso IsNumeric(Valor.Substring(0, Valor.IndexOf(":"))) Then
                                            MyMin = CInt(Valor.Substring(0, Valor.IndexOf(":")))
                                        End If
                                    End If
                                End If
                            ElseIf IsNumeric(Valor) Then
                                MyYer = CInt(Valor)
                            End If
                        End If
                    End If
                End If
            End If

            ' New Date throws for impossible values such as day 31 of month 2 or month 13, and the
            ' Catch turns that into Nothing.
            If MyDay <> 0 And MyMon <> 0 And MyYer <> 0 Then
                FGetData = (New Date(MyYer, MyMon, MyDay, MyHor, MyMin, 0))
            End If
        Catch ex As Exception
            FGetData = Nothing
        End Try

        Return FGetData
    End Function

    ''' <summary>
    ''' Writes the date month first as #MM-dd-yyyy HH:mm:ss#; text parsed as 5 March 2021 gives
    ''' #03-05-2021 00:00:00#. Formatting uses the current culture, not InvariantCulture as FData
    ''' does, and non-dates give an empty string.
    ''' </summary>
    Public Function FImpData(ByVal Texto As String) As String
        If Not IsDate(Texto) Then Return ""

        Return "#" & CDate(Texto).ToString("MM-dd-yyyy HH:mm:ss") & "#"
    End Function

    ''' <summary>
    ''' Trims the text and doubles every single quote so it can sit inside a '...' SQL literal: "
    ''' O'Neil " becomes O''Neil. Nothing or empty gives an empty string.
    ''' </summary>
    Public Function FixString(ByVal Texto As String) As String
        If String.IsNullOrEmpty(Texto) Then Return ""

        Return Texto.Trim.Replace("'", "''")
    End Function

    Public Function FormatarNumero(ByVal Valor As Double) As String

        ' Whole values get no decimals and others get exactly two, both with the current culture's
        ' group separator: 1234 gives 1,234 and 1234.5 gives 1,234.50 under a comma-and-point
        ' culture.
        Return If(Valor = Math.Round(Valor), Valor.ToString("#,##0"), Valor.ToString("#,##0.00"))
    End Function

    ''' <summary>
    ''' Converts hours to days from 24 up: 48 becomes 2 with unit D, while 23 stays 23 with unit H.
    ''' UndTempo is set first because it tests the undivided value; swapping the two lines would
    ''' test 2 and mark days as H.
    ''' </summary>
    Public Sub FormatarTempos(ByRef Tempo As Tempos)

        With Tempo
            .UndTempo = If(.Tempo >= 24, "D", "H")
            .Tempo = If(.Tempo >= 24, .Tempo / 24, .Tempo)
        End With
    End Sub

    ''' <summary>
    ''' Writes dd-MM-yyyy HH:mm:00, the layout FGetData parses, with seconds always 00: 5 March 2021
    ''' 14:30:45 gives 05-03-2021 14:30:00.
    ''' </summary>
    Public Function FSetData(ByVal Valor As Date) As String
        Dim Data As String

        FSetData = String.Empty

        Try
            Data = Valor.Day.ToString("00") & "-" & Valor.Month.ToString("00") & "-" & Valor.Year.ToString("0000") & " " & Valor.Hour.ToString("00") & ":" & Valor.Minute.ToString("00") & ":00"
            FSetData = Data
        Catch ex As Exception
            FSetData = String.Empty
        End Try

        Return FSetData
    End Function

    ''' <summary>
    ''' Stores PalavraPasse in the Funcionario row whose CodFunCnr is Utilizador and sets its
    ''' SnhUserDD to today plus 60 days; ApagarOp1 also writes False to Op1SnhUsr. A FuncHist row
    ''' with the user, the current time and the password is added only when that update returns True
    ''' and PalavraPasseComplexa is True.
    ''' </summary>
    Public Sub GravarPalavraPasse(ByVal PalavraPasse As String _
                                , ByVal Utilizador As String _
                                , ByVal PalavraPasseComplexa As Boolean _
                                , ByVal ApagarOp1 As Boolean)
        ' Param must be a value type, since its elements are filled field by field with no New.
        ' SQLParam holds two entries, or three after the ReDim.
        Dim SQLParam(1) As Param
        Dim SQLParamHist(2) As Param

        ' ReDim runs before any entry is filled, so the contents it discards are still empty.
        If ApagarOp1 Then ReDim SQLParam(2)

        SQLParam(0).Campo = "SnhUser__"
        SQLParam(0).Tipo = DbType.String
        SQLParam(0).Valor = PalavraPasse

        ' Data Mínima for diferente de null(DBNull) significa validade da Palavra-Passe
        SQLParam(1).Campo = "SnhUserDD"
        SQLParam(1).Tipo = DbType.DateTime
        ' Now.Date drops the time, so the validity ends at midnight 60 days ahead.
        SQLParam(1).Valor = Now.Date.AddDays(60)

        If ApagarOp1 Then
            SQLParam(2).Campo = "Op1SnhUsr"
            SQLParam(2).Tipo = DbType.Boolean
            SQLParam(2).Valor = False
        End If

        If BDActualizar("Funcionario", SQLParam, "CodFunCnr = '" & FixString(Utilizador) & "'") Then

            If PalavraPasseComplexa Then
                SQLParamHist(0).Campo = "CodFunCnr"
                SQLParamHist(0).Tipo = DbType.String
                SQLParamHist(0).Valor = Utilizador

                SQLParamHist(1).Campo = "DatSnhUsr"
                SQLParamHist(1).Tipo = DbType.DateTime
                ' Now keeps the time of the change, unlike the date-only expiry above.
                SQLParamHist(1).Valor = Now

                SQLParamHist(2).Campo = "SnhUser__"
                SQLParamHist(2).Tipo = DbType.String
                SQLParamHist(2).Valor = PalavraPasse

                BDInserir("FuncHist", SQLParamHist)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds to Node one child per row of DS.Tables(0) whose CodDepto_ equals Node.Tag and whose
    ''' CodEspCld is set, then recurses into every child of Node, so rows pointing at a child's Tag
    ''' nest beneath it. The text is the code, plus " - " and DscEspCld when that is present.
    ''' </summary>
    Private Sub LerEspecialidades(ByVal Node As TreeNode)
        Dim NodeEsp As TreeNode
        Dim Registo As DataRow

        Try
            For Each Registo In DS.Tables(0).Rows
                ' A null CodDepto_ is overwritten with an empty string in the row itself, so the
                ' comparison never meets DBNull and such rows match only a node whose Tag compares
                ' equal to an empty string.
                If Registo.IsNull("CodDepto_") Then Registo.Item("CodDepto_") = ""

                If Registo.Item("CodDepto_") = Node.Tag AndAlso Not Registo.IsNull("CodEspCld") Then
                    Node.Nodes.Add(New TreeNode With {.Tag = Registo.Item("CodEspCld") _
                                                      , .Text = Registo.Item("CodEspCld") & If(Not Registo.IsNull("DscEspCld"), " - " & Registo.Item("DscEspCld"), "") _
                                                      , .ImageIndex = 5 _
                                                      , .SelectedImageIndex = 5 _
                                                      , .ForeColor = SystemColors.WindowText
                                                      })
                End If
            Next
        Catch ex As Exception
            Dim MyErro As New Erro With {.Produto = Me.Produto}
            MyErro.CodErro.Text = ex.Message
            MyErro.ShowDialog()
            ' After an error the method returns before recursing, so the dialog appears once and
            ' this node's subtree stays unfilled.
            Return
        End Try

        ' Each level rescans the whole table, so the work grows with rows times nodes.
        For Each NodeEsp In Node.Nodes
            LerEspecialidades(NodeEsp)
        Next
    End Sub

    ''' <summary>
    ''' Picks the main icon by Produto. Each code ending in E shares the icon of its base code, and
    ''' any other code falls out of the Select and returns Nothing.
    ''' </summary>
    Public Function LerIcon() As Icon

        Try
            Select Case Me.Produto
                Case "AWW", "AWWE"
                    Return My.Resources.AutoWinWin
                Case "IWW", "IWWE"
                    Return My.Resources.InnWinWin
                Case "MWW", "MWWE"
                    Return My.Resources.TorneLin
            End Select


        Catch ex As Exception
            Return Nothing

        End Try
    End Function

    ''' <summary>
    ''' Only the three base codes have an icon here; codes ending in E and unknown codes return
    ''' Nothing. The same holds for the other LerIcon variants below.
    ''' </summary>
    Public Function LerIconGesMaobra() As Icon

        Try
            Select Case Me.Produto
                Case "AWW"
                    Return My.Resources.AutoWinWinGesMaobra
                Case "IWW"
                    Return My.Resources.InnWinWinGesMaobra
                Case "MWW"
                    Return My.Resources.TorneLinRegMaobra
            End Select


        Catch ex As Exception
            Return Nothing

        End Try
    End Function

    Public Function LerIconPedMan() As Icon

        Try
            Select Case Me.Produto
                Case "AWW"
                    Return My.Resources.AutoWinWinPedMan
                Case "IWW"
                    Return My.Resources.InnWinWinPedMan
                Case "MWW"
                    Return My.Resources.TorneLinPedMan
            End Select


        Catch ex As Exception
            Return Nothing

        End Try
    End Function

    Public Function LerIconReqCmp() As Icon

        Try
            Select Case Me.Produto
                Case "AWW"
                    Return My.Resources.AutoWinWinReqCmp
                Case "IWW"
                    Return My.Resources.InnWinWinReqCmp
                Case "MWW"
                    Return My.Resources.TorneLinReqCmp
            End Select


        Catch ex As Exception
            Return Nothing

        End Try
    End Function

    Public Function LerIconReqMat() As Icon

        Try
            Select Case Me.Produto
                Case "AWW"
                    Return My.Resources.AutoWinWinReqMat
                Case "IWW"
                    Return My.Resources.InnWinWinReqMat
                Case "MWW"
                    Return My.Resources.TorneLinReqMat
            End Select


        Catch ex As Exception
            Return Nothing

        End Try
    End Function

    Public Function LerIconRegAbastecimento() As Icon

        Try
            Select Case Me.Produto
                Case "AWW"
                    Return My.Resources.AutoWinWinRegAbast
                Case "IWW"
                    Return My.Resources.InnWinWinRegAbast
                Case "MWW"
                    Return My.Resources.TorneLinRegAbast
            End Select


        Catch ex As Exception
            Return Nothing

        End Try
    End Function

    Public Function LerIconRegMaobra() As Icon

        Try
            Select Case Me.Produto
                Case "AWW"
                    Return My.Resources.AutoWinWinRegMaobra
                Case "IWW"
                    Return My.Resources.InnWinWinRegMaobra
                Case "MWW"
                    Return My.Resources.TorneLinRegMaobra
            End Select


        Catch ex As Exception
            Return Nothing

        End Try
    End Function

    ''' <summary>
    ''' Works like LerEspecialidades, but links rows by CodConPai to CodConta_, skips empty
    ''' CodConta_ and takes the text suffix from DscRubrica. With Cor True, rows whose FlgGestao is
    ''' N get a fixed ARGB colour, and all others are black.
    ''' </summary>
    Private Sub LerRubricas(ByVal Node As TreeNode, ByVal Cor As Boolean)

        Dim NodeRub As TreeNode
        Dim Registo As DataRow
        Dim MyDscParametros As New DscParametros
        Dim MyProperties As New Properties With {.Produto = Me.Produto}

        Try
            For Each Registo In DS.Tables(0).Rows
                If Registo.IsNull("CodConPai") Then Registo.Item("CodConPai") = ""

                If Registo.Item("CodConPai") = Node.Tag Then
                    If Not Registo.IsNull("CodConta_") AndAlso Registo.Item("CodConta_") <> "" Then
                        NodeRub = New TreeNode With {.Tag = Registo.Item("CodConta_") _
                                                     , .Text = Registo.Item("CodConta_") & MyDscParametros.DscRubrica(Registo, MyProperties.Idioma, True)}
                        ' AndAlso binds looser than And, so the test reads: FlgGestao not null,
                        ' and then FlgGestao = N together with Cor.
                        NodeRub.ForeColor = If(Not Registo.IsNull("FlgGestao") AndAlso Registo.Item("FlgGestao") = "N" And Cor, Color.FromArgb(255I, 248I, 34I, 61I), Color.Black)
                        NodeRub.ImageIndex = 5
                        NodeRub.SelectedImageIndex = 5
                        Node.Nodes.Add(NodeRub)
                    End If

                End If
            Next

            ' The recursion sits inside the Try, so an error deep in the tree shows a dialog at
            ' that level while the callers go on with their next child.
            For Each NodeRub In Node.Nodes
                LerRubricas(NodeRub, Cor)
            Next
        Catch ex As Exception
            Dim MyErro As New Erro With {.Produto = Me.Produto}
            MyErro.CodErro.Text = ex.Message
            MyErro.ShowDialog()
        End Try
    End Sub

    Public Function LoadImpString(ByVal Index As String) As String

        Return LoadString(Index).ToString.Trim.Replace("'", "''") & If(Index = "F0020", " V. " & My.Application.Info.Version.ToString, "")
    End Function

    ''' <summary>
    ''' Returns the text for key Index from the ObsaRen.Resources table in the language of
    ''' Properties.Idioma. If that first lookup is blank, it retries with pt-PT when Idioma is 5 and
    ''' en-GB otherwise. F0020 is not looked up but maps the Produto code to a window title, and an
    ''' unknown code yields an empty string.
    ''' </summary>
    Public Function LoadString(ByVal Index As String) As String
        Dim MyIdiomaApp As New IdiomaApp
        Dim MyProperties As New Properties With {.Produto = Me.Produto}
        Dim RM As New System.Resources.ResourceManager("ObsaRen.Resources", System.Reflection.Assembly.GetExecutingAssembly())
        Dim Texto As String = String.Empty

        ' The thread's UI culture is changed and never restored, so later resource lookups on this
        ' thread also use the chosen or fallback language. This line is outside the Try, so an
        ' unknown culture name propagates.
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(MyIdiomaApp.CodIdiomas(MyProperties.Idioma))


        Try
            If Index = "F0020" Then ' Título da Janela Principal
                If Me.Produto = "AWW" Then
                    Return "AutoWinWin"
                ElseIf Me.Produto = "AWWE" Then
                    Return "AutoWinWin Express"
                ElseIf Me.Produto = "IWW" Then
                    Return "InnWinWin"
                ElseIf Me.Produto = "IWWE" Then
                    Return "InnWinWin Express"
                ElseIf Me.Produto = "MWW" Then
                    Return "TorneLin"
                ElseIf Me.Produto = "MWWE" Then
                    Return "TorneLin Express"
                End If
            Else
                Texto = RM.GetString(Index)
                If String.IsNullOrWhiteSpace(Texto) Then
                    System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(If(MyProperties.Idioma = 5, "pt-PT", "en-GB"))
                    Texto = RM.GetString(Index)
                End If
            End If

        Catch ex As Exception
            ' A failing lookup or fallback culture gives an empty string.
            Texto = String.Empty
        End Try

        Return Texto
    End Function

    Public Function PalavraPasseImgam() As Bitmap

        Return My.Resources.Pass_strength_gradient
    End Function

    ''' <summary>
    ''' Scales all columns by one factor so that together they fill the grid width. The total is
    ''' padded by 16 when (rows + 1) × 22 exceeds the grid height, and the divisor adds 4 more.
    ''' Example: two 100-pixel columns in a 408-pixel grid with few rows get 100 × 408 / 204 = 200
    ''' each.
    ''' </summary>
    Public Sub RedimDataGridView(ByVal MyDataGrid As DataGridView)

        Dim I As Integer
        Dim MyWidth As Integer

        MyWidth = 0
        For I = 0 To MyDataGrid.Columns.Count - 1
            MyWidth = MyWidth + MyDataGrid.Columns(I).Width
        Next I

        If (MyDataGrid.Rows.Count + 1) * 22 > MyDataGrid.Height Then MyWidth = MyWidth + 16

        For I = 0 To MyDataGrid.Columns.Count - 1
            ' The product is a Double, rounded when it is stored back into the Integer Width.
            MyDataGrid.Columns(I).Width = MyDataGrid.Columns(I).Width * MyDataGrid.Width / (MyWidth + 4)
        Next I
    End Sub

    ''' <summary>
    ''' Sets each column to its share of the old total times the usable width. That width is the
    ''' control width less 6, and also less the scrollbar width when the items, measured by the
    ''' first item's height, are taller than the control. Example: columns of 50 and 150 with 400
    ''' usable pixels become 100 and 300.
    ''' </summary>
    Public Sub RedimListView(ByVal MyList As ListView)
        Dim WColumn As New List(Of Double)
        Dim MyHeight, I, MyColumn, MyWidth As Integer

        With MyList
            ' BeginUpdate and EndUpdate keep the list from repainting while the widths change.
            .BeginUpdate()
            MyHeight = 0
            MyWidth = 0

            MyWidth = .Width
            If .Items.Count <> 0 Then MyHeight = .Items.Count * .Items(0).Bounds.Height
            If MyHeight > .Height Then
                MyWidth = MyWidth - SystemInformation.VerticalScrollBarWidth - 6
            Else
                MyWidth = MyWidth - 6
            End If

            ' With no columns the sums and the division are skipped entirely.
            If .Columns.Count <> 0 Then
                MyColumn = 0
                For I = 0 To .Columns.Count - 1
                    MyColumn = MyColumn + .Columns(I).Width
                Next I

                For I = 0 To .Columns.Count - 1
                    WColumn.Add(.Columns(I).Width / MyColumn)
                Next

                For I = 0 To .Columns.Count - 1
                    .Columns(I).Width = Math.Round(WColumn(I) * MyWidth)
                Next
            End If

            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Turns on the protected DoubleBuffered property of any control through reflection, because it
    ''' cannot be set from outside the control; during a Terminal Services session it returns
    ''' without any change.
    ''' </summary>
    Public Sub SetDoubleBuffered(Ctrl As Control)
        ' verify not will be a terminal service client
        If SystemInformation.TerminalServerSession Then Return

        ' BindingFlags.NonPublic is required because DoubleBuffered is protected on Control.
        Dim Pi = GetType(Control).GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        Pi.SetValue(Ctrl, True, Nothing)
    End Sub

    ''' <summary>
    ''' Measures Texto as drawn in 10-point bold Arial on the Graphics of a 1×1 bitmap, and returns
    ''' its width in whole pixels; the Using block disposes the font, bitmap and surface.
    ''' </summary>
    Public Function StringWidth(ByVal Texto As String) As Integer
        Dim MySize As New SizeF(0, 0)
        Dim widthInPixels As Integer
        ' Create a graphics surface to measure the text on.
        Using MyFont As New Font("Arial", 10, FontStyle.Bold), MyBitmap As New Bitmap(1, 1, Imaging.PixelFormat.Format32bppArgb), surface As Graphics = Graphics.FromImage(MyBitmap)
            ' Measure the string; return the width in pixels.
            MySize = surface.MeasureString(Texto, MyFont)
        End Using
        ' Assigning the Single to an Integer rounds it to the nearest whole number.
        widthInPixels = MySize.Width
        Return widthInPixels
    End Function
End Class
