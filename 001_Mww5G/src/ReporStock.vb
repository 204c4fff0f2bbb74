' Builds a stock-replenishment purchase requisition for one warehouse from a modal dialog.
' OK_Click calls CriarPedCompra, which picks the article scope from one of three option buttons,
' queries stock levels, and keeps only articles below their maximum stock. It inserts one
' ReqCompra header and then one ItReqCompra line per kept article, then opens RegPedidoCmpNovo on
' the new requisition. The dialog closes with OK only when that form returns OK. The caller must
' set Armazem before OK is pressed, since the filters and every line use it.
Imports ObsaRen

Public Class ReporStock
    ''' <summary>
    ''' Both helpers are bound to Principal.Produto. Funções supplies localized strings, quote
    ''' escaping for SQL literals, and the database select and insert calls used below.
    ''' </summary>
    Private ReadOnly Funções As New Functions With {.Produto = Principal.Produto}
    Private ReadOnly Propriedades As New Properties With {.Produto = Principal.Produto}

    Public Armazem As String

    Private Sub ReporStock_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        With Funções
            Me.Text = .LoadString("F3347")
            LBReqCompra.Text = .LoadString("F3348")
            OK.Text = .LoadString("F0075")
            Cancelar.Text = .LoadString("F0076")
        End With

        ' The single-article option is the default, so CriarPedCompra uses OpUm.Tag unless the
        ' user picks another option.
        OpUm.Checked = True

        OK.Select()

    End Sub

    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        ' The wait cursor and disabled button are set, and DoEvents lets them repaint before the
        ' database work blocks the UI thread.
        Me.Cursor = Cursors.WaitCursor
        Me.OK.Enabled = False
        Application.DoEvents()

        ' Setting DialogResult closes the modal form; on failure the form stays open and the
        ' button is re-enabled below.
        If CriarPedCompra() Then
            Me.Cursor = Cursors.Default
            Me.OK.Enabled = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

        Me.Cursor = Cursors.Default
        Me.OK.Enabled = True

    End Sub

    ''' <summary>
    ''' Returns True only when RegPedidoCmpNovo ends with OK. Every other path, including a failed
    ''' header insert or an exception, reaches End Function and returns the default False.
    ''' </summary>
    Public Function CriarPedCompra() As Boolean

        Dim MaterialList As New List(Of String)
        Dim StrListArmazenamento As String = String.Empty
        Dim Linha As Integer = 1

        If OpUm.Checked Then
            StrListArmazenamento = "WHERE Artigos.CodArmaze = '" & Funções.FixString(Armazem) & "' AND Artigos.CodArtigo = '" & Funções.FixString(CStr(OpUm.Tag)) & "'"
        ElseIf OpSel.Checked Then
            For Each item As ListViewItem In Principal.ListView.SelectedItems()
                ' Builds a quoted, comma-separated list; selected items A01 and B02 give 'A01',
                ' 'B02'.
                StrListArmazenamento &= If(StrListArmazenamento = "", "'", ", '") & Funções.FixString(item.Text) & "'"
            Next
            StrListArmazenamento = "WHERE Artigos.CodArmaze = '" & Funções.FixString(Armazem) & "' AND Artigos.CodArtigo IN (" & StrListArmazenamento & ") "
        ElseIf OpTodos.Checked Then
            ' This condition is appended unchanged after the joins, so it must supply its own
            ' WHERE.
            StrListArmazenamento = Principal.CondiçãoMateriaisArmazem
        End If

        ' When NroNormaMateriais is non-zero, the ARQ03Func join plus the appended CodFunCnr test
        ' limit articles to classes, families and subfamilies linked to the current user. DISTINCT
        ' collapses duplicate rows from that join.
        Dim str As String = "SELECT DISTINCT Artigos.CodArtigo, Artigos.SldExsArt, Artigos.SitMinArt, Artigos.SitMaxArt " _
            & "FROM ((Artigos " _
            & "LEFT JOIN MestreArtigos ON Artigos.CodArtigo = MestreArtigos.CodArtigo) " _
            & "LEFT JOIN ARQ03Func ON MestreArtigos.CodClasse = ARQ03Func.CodClasse AND MestreArtigos.CodFamLia = ARQ03Func.CodFamLia AND MestreArtigos.CodSubFml = ARQ03Func.CodSubFml) " _
            & StrListArmazenamento & If(Principal.Utilizador.NroNormaMateriais <> 0, "AND ARQ03Func.CodFunCnr = '" & Funções.FixString(Principal.Utilizador.CodFuncionario) & "' ", "") _
            & "ORDER BY Artigos.CodArtigo"

        Using Dados As DataSet = Funções.BDSelect(str)

            If Dados.Tables.Count <> 0 Then

                Try

                    For Each mRow As DataRow In Dados.Tables(0).Rows
                        ' Rows with null code, stock or maximum are skipped. Stock 3 with maximum
                        ' 10 qualifies; stock 10 with maximum 10 does not.
                        If Not mRow.IsNull("CodArtigo") AndAlso Not mRow.IsNull("SldExsArt") AndAlso Not mRow.IsNull("SitMaxArt") AndAlso CDbl(mRow("SldExsArt")) < CDbl(mRow("SitMaxArt")) Then
                            MaterialList.Add(CStr(mRow("CodArtigo")))
                        End If
                    Next

                    If MaterialList.Count <> 0 Then

                        ' The same number is stored as a double and as a seven-digit string, so 42
                        ' becomes "0000042".
                        Dim requisitionNumber As Integer = Funções.CalcularCódigoReqCmp()

                        Dim parameters() As Functions.Param = New Functions.Param(8) {}
                        parameters(0).Campo = "UltReqCmp" : parameters(0).Tipo = DbType.Double : parameters(0).Valor = requisitionNumber
                        parameters(1).Campo = "NroReqCmp" : parameters(1).Tipo = DbType.String : parameters(1).Valor = requisitionNumber.ToString("0000000")
                        parameters(2).Campo = "DscPedTrb" : parameters(2).Tipo = DbType.String : parameters(2).Valor = Funções.LoadString("F3347")
                        parameters(3).Campo = "DatPedTrb" : parameters(3).Tipo = DbType.DateTime : parameters(3).Valor = Now
                        parameters(4).Campo = "StaPedTrb" : parameters(4).Tipo = DbType.String : parameters(4).Valor = "P"
                        parameters(5).Campo = "CodFunCnr" : parameters(5).Tipo = DbType.String : parameters(5).Valor = Principal.Utilizador.CodFuncionario
                        parameters(6).Campo = "DatNcsPed" : parameters(6).Tipo = DbType.DateTime : parameters(6).Valor = Now
                        parameters(7).Campo = "FlgNovoPt" : parameters(7).Tipo = DbType.Boolean : parameters(7).Valor = False
                        parameters(8).Campo = "FlgRepStk" : parameters(8).Tipo = DbType.Boolean : parameters(8).Valor = True

                        ' Lines are written only after the header insert succeeds, and all of them
                        ' share its requisition number.
                        If Funções.BDInserir("ReqCompra", parameters) Then

                            Dim CodContaEntrada As String = Propriedades.RubEntradas

                            For Each Material As String In MaterialList
                                Dim rows() As DataRow = Dados.Tables(0).Select("CodArtigo = '" & Funções.FixString(Material) & "'")
                                If rows.Length <> 0 Then
                                    Dim Param() As Functions.Param = New Functions.Param(11) {}
                                    Param(0).Campo = "UltReqCmp" : Param(0).Tipo = DbType.Double : Param(0).Valor = requisitionNumber
                                    Param(1).Campo = "CodTipReg" : Param(1).Tipo = DbType.String : Param(1).Valor = "M"
                                    Param(2).Campo = "ItmEncArt" : Param(2).Tipo = DbType.Double : Param(2).Valor = Linha
                                    Param(3).Campo = "CodArtigo" : Param(3).Tipo = DbType.String : Param(3).Valor = Material
                                    ' Orders enough to refill up to the maximum; stock 3 with
                                    ' maximum 10 gives 7.
                                    Param(4).Campo = "QtdArtEnc" : Param(4).Tipo = DbType.Double : Param(4).Valor = CDbl(rows(0)("SitMaxArt")) - CDbl(rows(0)("SldExsArt"))
                                    Param(5).Campo = "FlgArmaze" : Param(5).Tipo = DbType.Boolean : Param(5).Valor = True
                                    Param(6).Campo = "CodArmaze" : Param(6).Tipo = DbType.String : Param(6).Valor = Armazem
                                    Param(7).Campo = "FlgTipEnt" : Param(7).Tipo = DbType.String : Param(7).Valor = If(Principal.Utilizador.TipoEntidade = "I" Or Principal.Utilizador.TipoEntidade = "A", "I", "E")
                                    Param(8).Campo = "CodCenCst" : Param(8).Tipo = DbType.String : Param(8).Valor = If(Principal.Utilizador.TipoEntidade = "I", Principal.Utilizador.CodCentroCusto, "")
                                    Param(9).Campo = "CodCliNte" : Param(9).Tipo = DbType.String : Param(9).Valor = If(Principal.Utilizador.TipoEntidade = "E", Principal.Utilizador.CodCliente, "")
                                    Param(10).Campo = "CodConta_" : Param(10).Tipo = DbType.String : Param(10).Valor = CodContaEntrada
                                    ' Priority is 0 when stock is at or below a non-null minimum
                                    ' and 2 otherwise; stock 2 with minimum 5 gives 0.
                                    Param(11).Campo = "PriPedTrb" : Param(11).Tipo = DbType.Double : Param(11).Valor = If(Not rows(0).IsNull("SitMinArt") AndAlso CDbl(rows(0)("SldExsArt")) <= CDbl(rows(0)("SitMinArt")), 0, 2)
                                    If Funções.BDInserir("ItReqCompra", Param) Then
                                        ' Linha advances only after a successful insert, so item
                                        ' numbers stay consecutive even when an insert fails.
                                        Linha += 1
                                    End If
                                End If
                            Next

                            Return New RegPedidoCmpNovo With {.CodIntPedido = requisitionNumber, .Tag = "IncluirPedidoReporStock"}.ShowDialog() = Windows.Forms.DialogResult.OK

                        End If

                    End If

                Catch ex As Exception
                    ' The error is only shown; execution continues past the Try block and the
                    ' function returns False.
                    MsgBox(ex.Message, MsgBoxStyle.Critical, Funções.LoadString("F0020"))
                End Try

            End If

            Dados.Clear()

        End Using

        ' This message appears when no article qualified, which includes the case where the query
        ' returned no tables.
        If MaterialList.Count = 0 Then
            MsgBox(Funções.LoadString("F3349"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            Return False
        End If

    End Function

End Class
