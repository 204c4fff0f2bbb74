' Builds search conditions from the text in ProcurarPor and the field chosen in ProcurarEm, then
' reloads the order list through one of three loaders. Each search routine runs the same sequence:
' it does nothing when the text is empty or VerificarCondPedidos(True) returns False. Otherwise it
' marks the form as filtered, cancels any running BWActualizarPedidos refresh and waits for it,
' then clears the filter in FConjuntoPedidosCmp. Next it appends one AND fragment to an SQL
' condition string and a matching fragment in curly-brace field syntax to CondImpPedidos, plus a
' readable line to FiltroPedidos. Fragments are added with &=, so whatever these shared strings
' already hold is kept and the new condition is ANDed onto it before the loader runs.
Imports ObsaRen
Imports GalteTra
Imports GalteTra.MSSQL.DAOEngine
Imports GalteTra.Oracle.DAOEngine
Imports GalteTra.MySQL.DAOEngine
Imports GalteTra.MSAccess.DAOEngine

Imports System.Data.Odbc

Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

    'declaração das variáveis internas do form

    '"publicacao" do texto do form para a janela da Impressão


    Public Sub ProcurarPedidos()
        'nova rotina
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then
            'testar se os todos os pedidos foram carregados, ou seja, tivemos que fazer aqui uma pesquisa antes
            If VerificarCondPedidos(True) Then
                'iniciar o filtro
                Filtro = True

                'actualizar a lista
                Limpar.Enabled = True
                ' Both the button and its menu item are enabled, so the filter can be cleared from
                ' either place.
                LimparMenuItem.Enabled = True

                'limpar a grelha do FormOriginal
                CarregamentoPedidos = "Procurar"

                ' The running refresh is stopped before the condition strings change, so the
                ' reload at the end does not overlap it.
                If ActualizarPedidos Then
                    'cancelar a actualizacao da lista
                    BWActualizarPedidos.CancelAsync()

                    ' CancelAsync only requests cancellation, so this waits until
                    ' ActualizarPedidos turns False. Nothing in this method clears the flag, and
                    ' DoEvents lets pending messages and events run while waiting.
                    Do While ActualizarPedidos = True
                        Me.Cursor = Cursors.WaitCursor
                        Application.DoEvents()
                    Loop

                End If

                ' Restored on every path, including when no refresh was running and the wait
                ' cursor was never set.
                Me.Cursor = Cursors.Default

                ' DBValor goes into the curly-brace conditions in CondImpPedidos and DBValorAux
                ' into the SQL conditions, so each target gets text prepared by its own helper.
                Dim DBValor As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text)) 'retirar eventuais plicas que possam existir para o Delphi
                Dim DBValorAux As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))

                With FConjuntoPedidosCmp
                    ' Clearing first means only the box filled by the chosen case below, if any,
                    ' shows a value.
                    .LimparFiltro()

                    ' The index picks the column to search. An index outside 0 to 2 adds no
                    ' condition but still reloads with Filtro set.
                    Select Case ProcurarEm.SelectedIndex
                        Case 0  'Nº Pedido
                            .NroPedido.Text = ProcurarPor.Text

                            ' A numeric entry is matched exactly after padding to seven digits, so
                            ' "42" becomes '0000042'. A number outside the Integer range, and any
                            ' other entry, uses LIKE.
                            CondPedidos &= If(Integer.TryParse(ProcurarPor.Text, Nothing), "AND ReqCompra.NroReqCmp = '" & CInt(ProcurarPor.Text).ToString("0000000") & "' ", "AND ReqCompra.NroReqCmp LIKE '" & DBValorAux & "' ")
                            ' The print condition makes the same exact-or-LIKE choice, but its
                            ' LIKE branch uses DBValor. A negative entry such as -5 also takes the
                            ' exact branch and becomes '-0000005'. An entry longer than seven
                            ' digits, such as 12345678, is kept in full.
                            CondImpPedidos &= If(Integer.TryParse(ProcurarPor.Text, Nothing), "AND {ReqCompra.NroReqCmp} = '" & CInt(ProcurarPor.Text).ToString("0000000") & "' ", "AND {ReqCompra.NroReqCmp} LIKE '" & DBValor & "' ")
                            ' Each search adds one line to FiltroPedidos: a label from LoadString,
                            ' followed by the raw entry in parentheses.
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3312") & " (" & ProcurarPor.Text & ")"  'numero do pedido
                        Case 1  'Requisitante
                            ' Only the code box is filled, although the condition below matches
                            ' either the code column or the name column.
                            .CodFuncionario.Text = ProcurarPor.Text

                            CondPedidos &= "AND (ReqCompra.CodFunCnr LIKE '" & DBValorAux & "' OR Funcionario.NomFunCnr LIKE '" & DBValorAux & "') "
                            CondImpPedidos &= "AND ({ReqCompra.CodFunCnr} LIKE '" & DBValor & "' OR {Funcionario.NomFunCnr} LIKE '" & DBValor & "') "
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0849") & " (" & ProcurarPor.Text & ")"  'requisitante
                        Case 2  'Titulo do Pedido
                            ' The title search has no numeric branch, so any entry is matched with
                            ' LIKE.
                            .TituloPedido.Text = ProcurarPor.Text

                            CondPedidos &= "AND ReqCompra.DscPedTrb LIKE '" & DBValorAux & "' "
                            CondImpPedidos &= "AND {ReqCompra.DscPedTrb} LIKE '" & DBValor & "' "
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3313") & " (" & ProcurarPor.Text & ")"  'titulo do pedido
                    End Select
                End With

                'proceder ao carregamento dos pedidos
                CarregarPedidos()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same sequence as ProcurarPedidos, but appends to CondPedidosArtigos instead of
    ''' CondPedidos and reloads through CarregarPedidosArtigos. Its cases search columns of
    ''' ItReqCompra and the tables joined to it.
    ''' </summary>
    Public Sub ProcurarPedidosArtigos()
        'nova rotina
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then
            'testar se os todos os pedidos foram carregados, ou seja, tivemos que fazer aqui uma pesquisa antes
            If VerificarCondPedidos(True) Then
                'iniciar o filtro
                Filtro = True

                'actualizar a lista
                Limpar.Enabled = True
                LimparMenuItem.Enabled = True

                'limpar a grelha do FormOriginal
                CarregamentoPedidos = "Procurar"

                ' As in ProcurarPedidos, any running refresh is cancelled and waited for before
                ' the conditions are built.
                If ActualizarPedidos Then
                    'cancelar a actualizacao da lista
                    BWActualizarPedidos.CancelAsync()

                    Do While ActualizarPedidos = True
                        Me.Cursor = Cursors.WaitCursor
                        Application.DoEvents()
                    Loop

                End If

                Me.Cursor = Cursors.Default

                ' Column expression chosen for the current Idioma. Only case 1 uses it, and
                ' rewrites it before use.
                Dim StrSQLEspecial As String = Me.DscParam.DscMestreArtigos(Idioma)
                Dim DBValor As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text)) 'retirar eventuais plicas que possam existir para o Delphi
                Dim DBValorAux As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))

                With FConjuntoPedidosCmp
                    .LimparFiltro()

                    ' Only case 0 fills a box in FConjuntoPedidosCmp. The other cases leave it as
                    ' LimparFiltro left it.
                    Select Case ProcurarEm.SelectedIndex
                        Case 0  'Nº Pedido
                            .NroPedido.Text = ProcurarPor.Text

                            CondPedidosArtigos &= If(Integer.TryParse(ProcurarPor.Text, Nothing), "AND ReqCompra.NroReqCmp = '" & CInt(ProcurarPor.Text).ToString("0000000") & "' ", "AND ReqCompra.NroReqCmp LIKE '" & DBValorAux & "' ")
                            CondImpPedidos &= If(Integer.TryParse(ProcurarPor.Text, Nothing), "AND {ReqCompra.NroReqCmp} = '" & CInt(ProcurarPor.Text).ToString("0000000") & "' ", "AND {ReqCompra.NroReqCmp} LIKE '" & DBValor & "' ")
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3328") & " (" & ProcurarPor.Text & ")"  'nº do pedido
                        Case 1  'Código do artigo
                            ' If the expression is exactly MestreArtigos.DscArtigo it becomes "",
                            ' so only DscArtigo is searched. Otherwise the
                            ' "MestreArtigos.DscArtigo, " prefix is removed, so
                            ' "MestreArtigos.DscArtigo, X" becomes "X".
                            StrSQLEspecial = If(StrSQLEspecial <> "MestreArtigos.DscArtigo", StrSQLEspecial.Replace("MestreArtigos.DscArtigo, ", ""), "")

                            ' A row matches on the article code, on the column in StrSQLEspecial,
                            ' or on DscArtigo when that column is NULL or empty. When
                            ' StrSQLEspecial is "", this reduces to code OR DscArtigo.
                            CondPedidosArtigos &= "AND (ItReqCompra.CodArtigo LIKE '" & DBValorAux & "' OR " & If(StrSQLEspecial <> "",
                            "((" & StrSQLEspecial & " IS NULL OR " & StrSQLEspecial & " = '') AND MestreArtigos.DscArtigo LIKE '" & DBValorAux & "') OR " &
                            StrSQLEspecial & " LIKE '" & DBValorAux & "') ", "MestreArtigos.DscArtigo LIKE '" & DBValorAux & "') ")

                            ' Print version of the same test. Its final branch also requires the
                            ' column to be non-null before applying LIKE.
                            CondImpPedidos &= "AND ({ItReqCompra.CodArtigo} LIKE '" & DBValor & "' OR " & If(StrSQLEspecial <> "",
                            "((IsNull({" & StrSQLEspecial & "}) OR {" & StrSQLEspecial & "} = '') AND {MestreArtigos.DscArtigo} LIKE '" & DBValor & "') OR " &
                            "(Not IsNUll({" & StrSQLEspecial & "}) AND {" & StrSQLEspecial & "} LIKE '" & DBValor & "')) ", "{MestreArtigos.DscArtigo} LIKE '" & DBValor & "') ")

                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3325") & " (" & ProcurarPor.Text & ")"  'código do artigo
                        Case 2  'Requisição Interna
                            ' The internal requisition number uses the same seven-digit padding,
                            ' so "315" becomes '0000315'. Non-numeric entries use LIKE.
                            CondPedidosArtigos &= If(Integer.TryParse(ProcurarPor.Text, Nothing), "AND Req_Saida.NroReqInt = '" & CInt(ProcurarPor.Text).ToString("0000000") & "' ", "AND Req_Saida.NroReqInt LIKE '" & DBValorAux & "' ")
                            CondImpPedidos &= If(Integer.TryParse(ProcurarPor.Text, Nothing), "AND {Req_Saida.NroReqInt} = '" & CInt(ProcurarPor.Text).ToString("0000000") & "' ", "AND {Req_Saida.NroReqInt} LIKE '" & DBValor & "' ")
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3312") & " (" & ProcurarPor.Text & ")"  'nº requisição interna
                        Case 3  'Requisição externa
                            ' There is no numeric branch here, so the external code is always
                            ' matched with LIKE.
                            CondPedidosArtigos &= "AND ReqEnc.CodRqcEnc LIKE '" & DBValorAux & "' "
                            CondImpPedidos &= "AND {ReqEnc.CodRqcEnc} LIKE '" & DBValor & "' "
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3908") & " (" & ProcurarPor.Text & ")"  'requisição externa
                        Case 4  'Armazem
                            CondPedidosArtigos &= "AND (ItReqCompra.CodArmaze LIKE '" & DBValorAux & "' OR Armazem.DscArmaze LIKE '" & DBValorAux & "') "
                            CondImpPedidos &= "AND ({ItReqCompra.CodArmaze} LIKE '" & DBValor & "' OR {Armazem.DscArmaze} LIKE '" & DBValor & "') "
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F2165") & " (" & ProcurarPor.Text & ")"  'Armazém
                        Case 5  'Calibração
                            ' Numeric calibration entries are padded to six digits, not seven, so
                            ' "7" becomes '000007'. A longer number keeps all its digits.
                            ' Non-numeric entries search both the code and the description.
                            If Integer.TryParse(ProcurarPor.Text, Nothing) Then
                                'aqui não colocamos os "%" antes e depois do valor, porque neste campo não aceita "%"
                                CondPedidosArtigos &= "AND (ItReqCompra.CodOrdClb = '" & Funções.FixString(CInt(ProcurarPor.Text).ToString("000000")) & "') "
                                CondImpPedidos &= "AND ({ItReqCompra.CodOrdClb} = '" & Funções.FixString(CInt(ProcurarPor.Text).ToString("000000")) & "') "
                            Else
                                CondPedidosArtigos &= "AND (ItReqCompra.CodOrdClb LIKE '" & DBValorAux & "' OR Calibra.DscOrdClb LIKE '" & DBValorAux & "') "
                                CondImpPedidos &= "AND ({ItReqCompra.CodOrdClb} LIKE '" & DBValor & "' OR {Calibra.DscOrdClb} LIKE '" & DBValor & "') "
                            End If
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0812") & " (" & ProcurarPor.Text & ")"  'Ordem de Calibração
                        Case 6  'Objecto
                            CondPedidosArtigos &= "AND (ItReqCompra.CodObjeto LIKE '" & DBValorAux & "' OR Objectos.DscObjeto LIKE '" & DBValorAux & "') "
                            CondImpPedidos &= "AND ({ItReqCompra.CodObjeto} LIKE '" & DBValor & "' OR {Objectos.DscObjeto} LIKE '" & DBValor & "') "
                            ' The label key depends on Principal.Produto: F1530 for AWW or AWWE,
                            ' F0625 otherwise.
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1530", "F0625")) & " (" & ProcurarPor.Text & ")"  'Objecto
                        Case 7  'Centro de Custo / Cliente
                            ' A single entry is tested against four columns, and a match in any of
                            ' CodCenCst, DscCenCst, CodCliNte or NomFtsFcd keeps the row.
                            CondPedidosArtigos &= "AND (ItReqCompra.CodCenCst LIKE '" & DBValorAux & "' OR CenCusto.DscCenCst LIKE '" & DBValorAux & "' OR ItReqCompra.CodCliNte LIKE '" & DBValorAux & "' OR Forneced.NomFtsFcd LIKE '" & DBValorAux & "') "
                            ' Print version of the same four-way OR, built with DBValor.
                            CondImpPedidos &= "AND ({ItReqCompra.CodCenCst} LIKE '" & DBValor & "' OR {CenCusto.DscCenCst} LIKE '" & DBValor & "' OR {ItReqCompra.CodCliNte} LIKE '" & DBValor & "' OR {Forneced.NomFtsFcd} LIKE '" & DBValor & "') "
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0798") & " (" & ProcurarPor.Text & ")"  'Centro custo / cliente
                    End Select
                End With

                'proceder ao carregamento dos pedidos
                CarregarPedidosArtigos()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same sequence again, reloading through CarregarPedidosOutros. The field indexes
    ''' differ from ProcurarPedidosArtigos, so the same index searches a different column here.
    ''' </summary>
    Public Sub ProcurarPedidosOutros()
        'nova rotina
        If Not String.IsNullOrEmpty(ProcurarPor.Text) Then
            'testar se os todos os pedidos foram carregados, ou seja, tivemos que fazer aqui uma pesquisa antes
            If VerificarCondPedidos(True) Then
                'iniciar o filtro
                Filtro = True

                'actualizar a lista
                Limpar.Enabled = True
                LimparMenuItem.Enabled = True

                'limpar a grelha do FormOriginal
                CarregamentoPedidos = "Procurar"

                ' Any running refresh is cancelled and waited for before the conditions change, as
                ' in the routines above.
                If ActualizarPedidos Then
                    'cancelar a actualizacao da lista
                    BWActualizarPedidos.CancelAsync()

                    Do While ActualizarPedidos = True
                        Me.Cursor = Cursors.WaitCursor
                        Application.DoEvents()
                    Loop

                End If

                Me.Cursor = Cursors.Default

                Dim DBValor As String = Funções.FixString(Funções.ValidarTextoImpressão(ProcurarPor.Text)) 'retirar eventuais plicas que possam existir para o Delphi
                Dim DBValorAux As String = Funções.FixString(Funções.ValidarTextoPesquisa(ProcurarPor.Text))

                With FConjuntoPedidosCmp
                    .LimparFiltro()

                    Select Case ProcurarEm.SelectedIndex
                        Case 0  'Nº Pedido
                            .NroPedido.Text = ProcurarPor.Text

                            ' Same seven-digit exact match for numeric order numbers as in
                            ' ProcurarPedidos.
                            CondPedidos &= If(Integer.TryParse(ProcurarPor.Text, Nothing), "AND ReqCompra.NroReqCmp = '" & CInt(ProcurarPor.Text).ToString("0000000") & "' ", "AND ReqCompra.NroReqCmp LIKE '" & DBValorAux & "' ")
                            CondImpPedidos &= If(Integer.TryParse(ProcurarPor.Text, Nothing), "AND {ReqCompra.NroReqCmp} = '" & CInt(ProcurarPor.Text).ToString("0000000") & "' ", "AND {ReqCompra.NroReqCmp} LIKE '" & DBValor & "' ")
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3312") & " (" & ProcurarPor.Text & ")"  'numero do pedido
                        Case 1  'Apartado
                            ' This search uses only LIKE on DscAptReg, with no numeric branch.
                            CondPedidos &= "AND (ItReqCompra.DscAptReg LIKE '" & DBValorAux & "') "
                            CondImpPedidos &= "AND ({ItReqCompra.DscAptReg} LIKE '" & DBValor & "') "
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0901") & " (" & ProcurarPor.Text & ")"  'apartado
                        Case 2  'Requisição externa
                            ' The external requisition code is always matched with LIKE.
                            CondPedidosOutros &= "AND ReqEnc.CodRqcEnc LIKE '" & DBValorAux & "' "
                            CondImpPedidos &= "AND {ReqEnc.CodRqcEnc} LIKE '" & DBValor & "' "
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F3908") & " (" & ProcurarPor.Text & ")"  'requisição externa
                        Case 3  'Calibração
                            ' Numeric entries are padded to six digits for an exact match, as in
                            ' ProcurarPedidosArtigos. Other entries search the code and the
                            ' description.
                            If Integer.TryParse(ProcurarPor.Text, Nothing) Then
                                'aqui não colocamos os "%" antes e depois do valor, porque neste campo não aceita "%"
                                CondPedidos &= "AND (ItReqCompra.CodOrdClb = '" & Funções.FixString(CInt(ProcurarPor.Text).ToString("000000")) & "') "
                                CondImpPedidos &= "AND ({ItReqCompra.CodOrdClb} = '" & Funções.FixString(CInt(ProcurarPor.Text).ToString("000000")) & "') "
                            Else
                                CondPedidos &= "AND (ItReqCompra.CodOrdClb LIKE '" & DBValorAux & "' OR Calibra.DscOrdClb LIKE '" & DBValorAux & "') "
                                CondImpPedidos &= "AND ({ItReqCompra.CodOrdClb} LIKE '" & DBValor & "' OR {Calibra.DscOrdClb} LIKE '" & DBValor & "') "
                            End If
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0812") & " (" & ProcurarPor.Text & ")"  'Ordem de Calibração
                        Case 4  'Objecto
                            CondPedidos &= "AND (ItReqCompra.CodObjeto LIKE '" & DBValorAux & "' OR Objectos.DscObjeto LIKE '" & DBValorAux & "') "
                            CondImpPedidos &= "AND ({ItReqCompra.CodObjeto} LIKE '" & DBValor & "' OR {Objectos.DscObjeto} LIKE '" & DBValor & "') "
                            ' The label key is chosen by Principal.Produto, as in
                            ' ProcurarPedidosArtigos.
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString(If(Principal.Produto = "AWW" Or Principal.Produto = "AWWE", "F1530", "F0625")) & " (" & ProcurarPor.Text & ")"  'Objecto
                        Case 5  'Centro de Custo / Cliente
                            ' Any of the four columns matching the entry is enough to keep the
                            ' row.
                            CondPedidos &= "AND (ItReqCompra.CodCenCst LIKE '" & DBValorAux & "' OR CenCusto.DscCenCst LIKE '" & DBValorAux & "' OR ItReqCompra.CodCliNte LIKE '" & DBValorAux & "' OR Forneced.NomFtsFcd LIKE '" & DBValorAux & "') "
                            CondImpPedidos &= "AND ({ItReqCompra.CodCenCst} LIKE '" & DBValor & "' OR {CenCusto.DscCenCst} LIKE '" & DBValor & "' OR {ItReqCompra.CodCliNte} LIKE '" & DBValor & "' OR {Forneced.NomFtsFcd} LIKE '" & DBValor & "') "
                            FiltroPedidos &= Environment.NewLine & Funções.LoadString("F0798") & " (" & ProcurarPor.Text & ")"  'Centro custo / cliente
                    End Select
                End With

                'proceder ao carregamento dos pedidos
                CarregarPedidosOutros()
            End If
        End If
    End Sub

End Class
