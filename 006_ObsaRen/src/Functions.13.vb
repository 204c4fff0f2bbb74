' Loads reference data from the database into the UI and into ByRef structures. It fills client
' lists into a TreeView, builds contact arrays, and fills single specialty, event, sheet and
' supplier records, plus VAT-rate and factor lists for ComboBoxes. Every loader builds a SQL
' string, runs it through BDSelect, reads the first table and clears the DataSet afterwards. The
' single-record loaders follow one pattern: an empty code resets the structure with Texto "", a
' found row fills it with Texto "code - description", and a missing row or a read exception resets
' it with Texto "<-->". Some methods use the shared DS member and others a local Using block, so a
' caller holding the shared DS sees it replaced and cleared.
Imports ObsaRen.AnaliseIVAProcVal
Imports ObsaRen.AppParameters
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Partial Public Class Functions

    ''' <summary>
    ''' Fills TV with a single root whose children are the clients linked to the given employee in
    ''' ClienteFunc. Each child's Tag holds the client code, and its text is "code - name", or just
    ''' the code when the name is null or empty. The root's Tag is an empty string, which tells it
    ''' apart from client nodes, whose Tag is never empty.
    ''' </summary>
    Public Sub CarregarClientes(ByRef TV As TreeView, ByVal RegFuncionario As Parametros.Funcionario)

        Dim SQL As String = String.Empty
        ' The root is built before the query and is added to TV at the end whatever happens, so
        ' the tree always ends with exactly one root, possibly without children.
        Dim Raiz As New TreeNode
        'Raiz
        With Raiz
            .ForeColor = Color.Black
            .NodeFont = New Font(TV.Font.Name, TV.Font.Size, FontStyle.Regular)
            .Tag = ""
            .Text = LoadString("F0221")
            .ImageIndex = 39
            .SelectedImageIndex = 39
        End With

        ' Forneced holds both clients and suppliers; CodTipEnt 'C' picks clients here, while
        ' CarregarFornecedor uses 'F'. Because the WHERE tests a ClienteFunc column, rows without
        ' a matching link are dropped despite the LEFT JOIN, so only clients assigned to this
        ' employee appear, sorted by name.
        SQL = "SELECT Forneced.CodForNcd, Forneced.NomFtsFcd " &
              "FROM (Forneced LEFT JOIN ClienteFunc ON Forneced.CodForNcd = ClienteFunc.CodForNcd) " &
              "WHERE (ClienteFunc.CodFunCnr = '" & FixString(RegFuncionario.CodFuncionario) & "') AND Forneced.CodTipEnt = 'C' " &
              "ORDER BY Forneced.NomFtsFcd"
        Using DS As DataSet = BDSelect(SQL)
            If Not DS.Tables.Count = 0 Then
                Try
                    For Each Linha As DataRow In DS.Tables(0).Rows
                        ' Rows whose code is null or empty are skipped, since the code becomes the
                        ' node's Tag and its identifying text.
                        If Not Linha.IsNull("CodForNcd") AndAlso Linha.Item("CodForNcd") <> "" Then
                            Dim Cliente As New TreeNode
                            'Cliente
                            With Cliente
                                .ForeColor = Color.Black
                                .NodeFont = New Font(TV.Font.Name, TV.Font.Size, FontStyle.Regular)
                                .Tag = Linha.Item("CodForNcd")
                                .Text = CStr(Linha.Item("CodForNcd"))
                                ' Example: code "C001" with name "Alfa" gives "C001 - Alfa"; with
                                ' a null or empty name the text stays "C001".
                                If Not Linha.IsNull("NomFtsFcd") AndAlso Linha.Item("NomFtsFcd") <> "" Then .Text &= " - " & Linha.Item("NomFtsFcd")
                                .ImageIndex = 5
                                .SelectedImageIndex = 5
                            End With
                            Raiz.Nodes.Add(Cliente)
                            Cliente = Nothing
                        End If
                    Next
                Catch ex As Exception
                    ' A failure while reading stops the loop and shows the message modally; nodes
                    ' already added stay under the root, which is still placed in TV below.
                    Dim Erro As New Erro
                    'Erro
                    With Erro
                        .Produto = Produto
                        .CodErro.Text = ex.Message
                    End With
                    Erro.ShowDialog()
                    Erro = Nothing
                End Try
            End If
            DS.Clear()
        End Using
        ' The old nodes are cleared only after the new root is complete, so TV keeps its previous
        ' content while the query runs.
        TV.Nodes.Clear()
        TV.Nodes.Add(Raiz)
    End Sub

    ''' <summary>
    ''' Builds the same tree as the employee overload but without the ClienteFunc filter: an empty
    ''' CodCliente lists every client, and a non-empty one restricts the root to at most that
    ''' client.
    ''' </summary>
    Public Sub CarregarClientes(ByRef TV As TreeView, ByVal CodCliente As String)
        Dim SQL As String = String.Empty
        Dim Raiz As New TreeNode
        'Raiz
        With Raiz
            .ForeColor = Color.Black
            .NodeFont = New Font(TV.Font.Name, TV.Font.Size, FontStyle.Regular)
            .Tag = ""
            .Text = LoadString("F0221")
            .ImageIndex = 39
            .SelectedImageIndex = 39
        End With

        ' Example: CodCliente "C001" adds "AND CodForNcd = 'C001' " before ORDER BY; an empty
        ' string leaves the clause out, so every row with CodTipEnt 'C' is returned.
        SQL = "SELECT CodForNcd, NomFtsFcd FROM Forneced WHERE CodTipEnt = 'C' " &
               If(CodCliente <> "", "AND CodForNcd = '" & FixString(CodCliente) & "' ", "") &
               "ORDER BY NomFtsFcd"
        Using DS As DataSet = BDSelect(SQL)
            If Not DS.Tables.Count = 0 Then
                Try
                    For Each Linha As DataRow In DS.Tables(0).Rows
                        If Not Linha.IsNull("CodForNcd") AndAlso Linha.Item("CodForNcd") <> "" Then
                            Dim Cliente As New TreeNode
                            'Cliente
                            With Cliente
                                .ForeColor = Color.Black
                                .NodeFont = New Font(TV.Font.Name, TV.Font.Size, FontStyle.Regular)
                                .Tag = Linha.Item("CodForNcd")
                                .Text = CStr(Linha.Item("CodForNcd"))
                                If Not Linha.IsNull("NomFtsFcd") AndAlso Linha.Item("NomFtsFcd") <> "" Then .Text &= " - " & Linha.Item("NomFtsFcd")
                                .ImageIndex = 5
                                .SelectedImageIndex = 5
                            End With
                            Raiz.Nodes.Add(Cliente)
                            Cliente = Nothing
                        End If
                    Next
                Catch ex As Exception
                    Dim Erro As New Erro
                    'Erro
                    With Erro
                        .Produto = Produto
                        .CodErro.Text = ex.Message
                    End With
                    Erro.ShowDialog()
                    Erro = Nothing
                End Try
            End If
            DS.Clear()
        End Using
        TV.Nodes.Clear()
        TV.Nodes.Add(Raiz)
    End Sub

    ''' <summary>
    ''' Returns one Contacto per Contactos row of the entity, ordered by contact name. It returns
    ''' Nothing when CodEntidade is -1, when no row matches, or when reading a row throws, so
    ''' callers must test for Nothing rather than for an empty array.
    ''' </summary>
    Public Function CarregarContactos(ByVal CodEntidade As Integer) As Contacto()
        Dim SQL As String = String.Empty
        Dim i As Integer = 0
        ' -1 is treated as no entity and skips the query entirely.
        If CodEntidade = -1 Then
            Return Nothing
        End If
        SQL = "SELECT UltCodCon, FlgCttDef, NomCttEnt FROM Contactos WHERE UltCodEnt = " & CodEntidade & " ORDER BY NomCttEnt"
        ' Uses the shared DS member rather than a local Using block, so whatever DS held before
        ' this call is replaced and then cleared.
        DS = BDSelect(SQL)
        If Not DS.Tables.Count = 0 Then
            If Not DS.Tables(0).Rows.Count = 0 Then
                ' The array is sized to the row count, so row i fills element i.
                Dim Regs((DS.Tables(0).Rows.Count - 1)) As Contacto
                Try
                    For i = 0 To DS.Tables(0).Rows.Count - 1
                        With DS.Tables(0).Rows(i)
                            ' Null columns fall back to -1 for the code, "" for the name and False
                            ' for the default flag.
                            Regs(i).CodContacto = CInt(IIf(Not .IsNull("UltCodCon"), .Item("UltCodCon"), -1))
                            Regs(i).NomeContacto = CStr(IIf(Not .IsNull("NomCttEnt"), .Item("NomCttEnt"), ""))
                            Regs(i).PreDefinido = CBool(IIf(Not .IsNull("FlgCttDef"), .Item("FlgCttDef"), False))
                        End With
                    Next
                    Return Regs
                Catch ex As Exception
                    ' An exception discards the partly filled array; the Finally still clears DS
                    ' before either return completes.
                    Return Nothing
                Finally
                    DS.Clear()
                End Try
            End If
        End If
        DS.Clear()
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills Reg from Especialidade by Reg.CodEspecialidade. Sair marks Reg as final, either after
    ''' an empty code has reset it with Texto "" or after a successful read. If Sair is still False
    ''' after the query, the code was not found or reading failed, and Reg is reset with Texto
    ''' "&lt;--&gt;".
    ''' </summary>
    Public Sub CarregarEspecialidade(ByRef Reg As Especialidade)
        Dim SQL As String = String.Empty
        Dim Sair As Boolean = False
        If Reg.CodEspecialidade = String.Empty Then
            Reg.CodDepartamento = ""
            Reg.CodEspecialidade = ""
            Reg.CustoHH = 0
            Reg.PrecoHH = 0
            Reg.DscEspecialidade = ""
            Reg.Texto = ""
            Sair = True
        End If
        If Sair = False Then
            SQL = "SELECT CodDepto_, DscEspCld, CstEspCld, PrcEspCld FROM Especialidade WHERE CodEspCld = '" & FixString(Reg.CodEspecialidade) & "'"
            ' Shared DS, replaced here and cleared after reading.
            DS = BDSelect(SQL)
            If Not DS.Tables.Count = 0 Then
                If Not DS.Tables(0).Rows.Count = 0 Then
                    Try
                        With DS.Tables(0).Rows(0)
                            Reg.CodDepartamento = CStr(If(Not .IsNull("CodDepto_"), .Item("CodDepto_"), ""))
                            Reg.DscEspecialidade = CStr(If(Not .IsNull("DscEspCld"), .Item("DscEspCld"), ""))
                            ' Texto is the display form; for example code "ELE" with description
                            ' "Electrical" gives "ELE - Electrical".
                            Reg.Texto = Reg.CodEspecialidade & " - " & Reg.DscEspecialidade
                            ' Hourly cost and price default to 0 when null.
                            Reg.CustoHH = If(Not .IsNull("CstEspCld"), CDbl(.Item("CstEspCld")), 0)
                            Reg.PrecoHH = If(Not .IsNull("PrcEspCld"), CDbl(.Item("PrcEspCld")), 0)
                        End With
                        Sair = True
                    Catch ex As Exception
                        Dim Erro As New Erro
                        'Erro
                        With Erro
                            .Produto = Produto
                            .CodErro.Text = ex.Message
                        End With
                        Erro.ShowDialog()
                        Erro = Nothing
                    End Try
                End If
            End If
            ' Runs whether or not a row was found, so the shared DS is empty after the call.
            DS.Clear()
        End If
        ' Reached after a missing row or an exception. CodEspecialidade is cleared too, so a later
        ' call with the same Reg takes the empty-code branch.
        If Sair = False Then
            Reg.CodDepartamento = ""
            Reg.CodEspecialidade = ""
            Reg.CustoHH = 0
            Reg.PrecoHH = 0
            Reg.DscEspecialidade = ""
            Reg.Texto = "<-->"
        End If
    End Sub

    ''' <summary>
    ''' Loads Reg only when its code contains CodEspecialidade as a substring, and otherwise clears
    ''' it. Example: Reg code "ELE1" with filter "ELE" loads, while filter "MEC" resets it with
    ''' Texto "&lt;--&gt;"; an empty Reg code resets with Texto "". An empty filter matches every
    ''' non-empty code, since String.Contains("") is True.
    ''' </summary>
    Public Sub CarregarEspecialidade(ByRef Reg As Especialidade, ByVal CodEspecialidade As String)
        If Reg.CodEspecialidade = String.Empty OrElse Reg.CodEspecialidade.Contains(CodEspecialidade) = False Then
            ' Texto is chosen before CodEspecialidade is cleared, because the test reads the
            ' original code.
            Reg.Texto = If(Reg.CodEspecialidade = String.Empty, "", "<-->")
            Reg.CodDepartamento = ""
            Reg.CodEspecialidade = ""
            Reg.CustoHH = 0
            Reg.PrecoHH = 0
            Reg.DscEspecialidade = ""
        Else
            Call CarregarEspecialidade(Reg)
        End If
    End Sub

    ''' <summary>
    ''' Returns BDSelect's DataSet as is, with all specialties ordered by code; unlike the other
    ''' loaders it is not cleared here, so the caller owns it.
    ''' </summary>
    Public Function CarregarEspecialidades() As DataSet
        Dim SQL As String = "SELECT CodDepto_, CodEspCld, DscEspCld FROM Especialidade ORDER BY CodEspCld"
        CarregarEspecialidades = BDSelect(SQL)
    End Function

    ''' <summary>
    ''' Same flow as CarregarEspecialidade, applied to Eventos. An empty code resets with Texto "",
    ''' a found row fills DscEvento, Texto and Credito, and a missing row or read exception resets
    ''' with Texto "&lt;--&gt;".
    ''' </summary>
    Public Sub CarregarEvento(ByRef Reg As Evento)
        Dim SQL As String = String.Empty
        Dim Sair As Boolean = False
        If Reg.CodEvento = String.Empty Then
            Reg.CodEvento = ""
            Reg.DscEvento = ""
            Reg.Credito = False
            Reg.Texto = ""
            Sair = True
        End If
        If Sair = False Then
            SQL = "SELECT DscEvento, CrdEvento FROM Eventos WHERE CodEvento = '" & FixString(Reg.CodEvento) & "' "
            ' Shared DS, replaced here and cleared after reading.
            DS = BDSelect(SQL)
            If Not DS.Tables.Count = 0 Then
                If Not DS.Tables(0).Rows.Count = 0 Then
                    Try
                        With DS.Tables(0).Rows(0)
                            Reg.DscEvento = CStr(IIf(Not .IsNull("DscEvento"), .Item("DscEvento"), ""))
                            Reg.Texto = Reg.CodEvento & " - " & Reg.DscEvento
                            ' A null CrdEvento counts as not a credit.
                            If Not .IsNull("CrdEvento") Then Reg.Credito = CBool(.Item("CrdEvento")) Else Reg.Credito = False
                        End With
                        Sair = True
                    Catch ex As Exception
                        Dim Erro As New Erro
                        'Erro
                        With Erro
                            .Produto = Produto
                            .CodErro.Text = ex.Message
                        End With
                        Erro.ShowDialog()
                        Erro = Nothing
                    End Try
                End If
            End If
            DS.Clear()
        End If
        If Sair = False Then
            Reg.CodEvento = ""
            Reg.DscEvento = ""
            Reg.Credito = False
            Reg.Texto = "<-->"
        End If
    End Sub

    ''' <summary>
    ''' Refills Combo with factors as Doubles. The values 0, 25, 50, 100 and 200 are always present,
    ''' plus every distinct CodFactor from Cadap rows of type 'H'. The previously shown value is
    ''' reselected when it is still in the list.
    ''' </summary>
    Public Sub CarregarFactoresCadap(ByRef Combo As ComboBox)
        Dim SQL As String = String.Empty
        Dim Tmp As New List(Of Double)
        Dim Sel As Double = 0
        ' The current text is kept only when the combo already has items and the text is numeric;
        ' on the first fill Sel stays 0, so 0 ends up selected.
        If Combo.Items.Count <> 0 And IsNumeric(Combo.Text) Then
            Sel = CDbl(Combo.Text)
        End If
        Tmp.Add(0)
        Tmp.Add(25)
        Tmp.Add(50)
        Tmp.Add(100)
        Tmp.Add(200)

        SQL = "SELECT CodFactor FROM Cadap WHERE CodTipReg = '" & "H" & "' GROUP BY CodFactor ORDER BY CodFactor"
        Using DS As DataSet = BDSelect(SQL)
            If Not DS.Tables.Count = 0 Then
                Try
                    For Each Linha As DataRow In DS.Tables(0).Rows
                        If Not Linha.IsNull("CodFactor") Then
                            ' Adds only values not already in Tmp, so database factors equal to a
                            ' fixed one are not duplicated. Example: rows 25 and 75 give 0, 25,
                            ' 50, 75, 100, 200 after sorting.
                            If Not Tmp.IndexOf(Linha.Item("CodFactor")) <> -1 Then
                                Tmp.Add(Linha.Item("CodFactor"))
                            End If
                        End If
                    Next
                Catch ex As Exception
                    Dim Erro As New Erro
                    'Erro
                    With Erro
                        .Produto = Produto
                        .CodErro.Text = ex.Message
                    End With
                    Erro.ShowDialog()
                    Erro = Nothing
                End Try
            End If
            DS.Clear()
        End Using
        ' The sort is numeric because Tmp holds Doubles, unlike the IVA combos below, which sort
        ' text.
        Tmp.Sort()
        Combo.Items.Clear()
        For Each IVA As Double In Tmp
            Combo.Items.Add(IVA)
        Next
        ' IndexOf returns -1 when Sel is no longer present, which leaves no item selected.
        Combo.SelectedIndex = Combo.Items.IndexOf(Sel)
    End Sub

    ''' <summary>
    ''' Loads Reg from the Fichas row matching both Reg.CodFMP and Reg.CodObjecto, so CodObjecto
    ''' must be set before the call. The description and task columns depend on Config.Idioma: the
    ''' DscParametros instance supplies their names for the query and reads their values back from
    ''' the row. An empty code resets Reg with Texto "", and a missing row or read exception resets
    ''' it with Texto "&lt;--&gt;".
    ''' </summary>
    Public Sub CarregarFMP(ByRef Reg As FMP)
        Dim SQL As String = String.Empty
        Dim Sair As Boolean = False
        ' This local named FMP shadows the structure type of the same name inside the method, so
        ' FMP below always means the DscParametros instance.
        Dim FMP As New DscParametros
        Dim Config As New Properties With {.Produto = Produto}
        Dim Idioma As Integer = Config.Idioma
        ' The empty-code reset leaves CodObjecto untouched.
        If String.IsNullOrEmpty(Reg.CodFMP) Then
            Reg.Activo = True
            Reg.Calendário = -1
            Reg.CodBiblioteca = ""
            Reg.CodFMP = ""
            Reg.CodIntFMP = -1
            Reg.CodTipoTrabalho = ""
            Reg.DscFMP = ""
            Reg.NroPrep = 0
            Reg.PróximaFMP = ""
            Reg.Registos = -1
            Reg.Tarefas = ""
            Reg.TarefasPrep = ""
            Reg.TDM = -1
            Reg.Texto = ""
            Reg.UndCalendário = -1
            Reg.RegBloqueado = False
            Sair = True
        End If
        If Sair = False Then
            ' Idioma is passed both to the column-name calls here and to the row-reading calls
            ' below, so both use the same language.
            SQL = "SELECT UltAptFic, " & FMP.DscFMP(Idioma) & ", CodTipTrb, PrdFicha_, " & _
                                         "NroPrdFic, NroPrdReg, CodFicPrx, TxtFicha_, " & FMP.TrfFMP(Idioma) & ", " & _
                                         "Tempo_Fic, CodPlnMan, FlgPlnMan, NroPlnMan, FlgActivo FROM Fichas " & _
                                         "WHERE CodFicha_ = '" & FixString(Reg.CodFMP) & "' " & _
                                         "AND CodObjeto = '" & FixString(Reg.CodObjecto) & "'"
            Using DS As DataSet = BDSelect(SQL)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Try
                            With DS.Tables(0).Rows(0)
                                ' Numeric fields fall back to -1 and text fields to "" when null;
                                ' FlgActivo defaults to True, FlgPlnMan to False and NroPlnMan to
                                ' 0, matching the reset values.
                                Reg.CodIntFMP = CInt(If(Not .IsNull("UltAptFic"), .Item("UltAptFic"), -1))
                                Reg.DscFMP = FMP.DscFMP(DS.Tables(0).Rows(0), Idioma, False)
                                Reg.Texto = Reg.CodFMP & " - " & Reg.DscFMP
                                Reg.CodTipoTrabalho = CStr(If(Not .IsNull("CodTipTrb"), .Item("CodTipTrb"), ""))
                                Reg.UndCalendário = CInt(If(Not .IsNull("PrdFicha_"), .Item("PrdFicha_"), -1))
                                Reg.Calendário = CInt(If(Not .IsNull("NroPrdFic"), .Item("NroPrdFic"), -1))
                                Reg.Registos = CInt(If(Not .IsNull("NroPrdReg"), .Item("NroPrdReg"), -1))
                                Reg.PróximaFMP = CStr(If(Not .IsNull("CodFicPrx"), .Item("CodFicPrx"), ""))
                                Reg.Tarefas = CStr(If(Not .IsNull("TxtFicha_"), .Item("TxtFicha_"), ""))
                                Reg.TarefasPrep = FMP.TrfFMP(DS.Tables(0).Rows(0), Idioma, False)
                                Reg.TDM = CDbl(If(Not .IsNull("Tempo_Fic"), .Item("Tempo_Fic"), -1))
                                Reg.Activo = CBool(If(Not .IsNull("FlgActivo"), .Item("FlgActivo"), True))
                                Reg.CodBiblioteca = CStr(If(Not .IsNull("CodPlnMan"), .Item("CodPlnMan"), ""))
                                Reg.RegBloqueado = CBool(If(Not .IsNull("FlgPlnMan"), .Item("FlgPlnMan"), False))
                                Reg.NroPrep = CInt(If(Not .IsNull("NroPlnMan"), .Item("NroPlnMan"), 0))
                            End With
                            Sair = True
                        Catch ex As Exception
                            Dim Erro As New Erro
                            'Erro
                            With Erro
                                .Produto = Produto
                                .CodErro.Text = ex.Message
                            End With
                            Erro.ShowDialog()
                            Erro = Nothing
                        End Try
                    End If
                End If
                DS.Clear()
            End Using
        End If
        ' Only after a successful load with a non-empty CodBiblioteca is it passed on with
        ' CodIntFMP: to ActualizarBiblioFMPActiva when the FlgPlnMan flag is set, and to
        ' ActualizarBiblioFMP otherwise.
        If Sair = True Then
            If Not String.IsNullOrEmpty(Reg.CodBiblioteca) Then
                If Reg.RegBloqueado = True Then
                    Call ActualizarBiblioFMPActiva(Reg.CodBiblioteca, Reg.CodIntFMP)
                Else
                    Call ActualizarBiblioFMP(Reg.CodBiblioteca, Reg.CodIntFMP)
                End If
            End If
        Else
            ' Same defaults as the empty-code branch except Texto "<-->", which marks a code that
            ' was given but not loaded.
            Reg.Activo = True
            Reg.Calendário = -1
            Reg.CodBiblioteca = ""
            Reg.CodFMP = ""
            Reg.CodIntFMP = -1
            Reg.CodTipoTrabalho = ""
            Reg.DscFMP = ""
            Reg.NroPrep = 0
            Reg.PróximaFMP = ""
            Reg.Registos = -1
            Reg.Tarefas = ""
            Reg.TarefasPrep = ""
            Reg.TDM = -1
            Reg.Texto = "<-->"
            Reg.UndCalendário = -1
            Reg.RegBloqueado = False
        End If
    End Sub

    ''' <summary>
    ''' Fills Reg from the Forneced row with Reg.CodFornecedor and CodTipEnt 'F', the supplier
    ''' counterpart of the client queries above. It follows the same empty, found and not-found
    ''' handling as the other record loaders; CodRegisto defaults to -1 and every text field to "".
    ''' </summary>
    Public Sub CarregarFornecedor(ByRef Reg As Fornecedor)
        Dim SQL As String = String.Empty
        Dim Sair As Boolean = False
        If String.IsNullOrEmpty(Reg.CodFornecedor) Then
            Reg.Cidade = ""
            Reg.CodFornecedor = ""
            Reg.CodCondPagamento = ""
            Reg.CodPostal = ""
            Reg.CodRegisto = -1
            Reg.DscFornecedor = ""
            Reg.Localidade = ""
            Reg.Morada = ""
            Reg.Pais = ""
            Reg.Texto = ""
            Sair = True
        End If
        If Sair = False Then
            SQL = "SELECT UltCodEnt, NomFtsFcd, CodCndPag, EndForNcd, CodPstFcd, LclForNcd, CidForNcd, PasForNcd FROM Forneced " & _
                  "WHERE CodForNcd = '" & FixString(Reg.CodFornecedor) & "' AND CodTipEnt = '" & "F" & "'"
            Using DS As DataSet = BDSelect(SQL)
                If Not DS.Tables.Count = 0 Then
                    If Not DS.Tables(0).Rows.Count = 0 Then
                        Try
                            With DS.Tables(0).Rows(0)
                                Reg.CodRegisto = CInt(If(Not .IsNull("UltCodEnt"), .Item("UltCodEnt"), -1))
                                Reg.DscFornecedor = CStr(If(Not .IsNull("NomFtsFcd"), .Item("NomFtsFcd"), ""))
                                Reg.Texto = Reg.CodFornecedor & " - " & Reg.DscFornecedor
                                Reg.CodCondPagamento = CStr(If(Not .IsNull("CodCndPag"), .Item("CodCndPag"), ""))
                                Reg.Morada = CStr(If(Not .IsNull("EndForNcd"), .Item("EndForNcd"), ""))
                                Reg.CodPostal = CStr(If(Not .IsNull("CodPstFcd"), .Item("CodPstFcd"), ""))
                                Reg.Localidade = CStr(If(Not .IsNull("LclForNcd"), .Item("LclForNcd"), ""))
                                Reg.Cidade = CStr(If(Not .IsNull("CidForNcd"), .Item("CidForNcd"), ""))
                                Reg.Pais = CStr(If(Not .IsNull("PasForNcd"), .Item("PasForNcd"), ""))
                            End With
                            Sair = True
                        Catch ex As Exception
                            Dim Erro As New Erro
                            'Erro
                            With Erro
                                .Produto = Produto
                                .CodErro.Text = ex.Message
                            End With
                            Erro.ShowDialog()
                            Erro = Nothing
                        End Try
                    End If
                End If
                DS.Clear()
            End Using
        End If
        If Sair = False Then
            Reg.Cidade = ""
            Reg.CodFornecedor = ""
            Reg.CodCondPagamento = ""
            Reg.CodPostal = ""
            Reg.CodRegisto = -1
            Reg.DscFornecedor = ""
            Reg.Localidade = ""
            Reg.Morada = ""
            Reg.Pais = ""
            Reg.Texto = "<-->"
        End If
    End Sub

    ''' <summary>
    ''' Lists each distinct CodTaxIva used in Cadap as "00.00" text, adds the configured default
    ''' Config.TaxaIVA if it is absent, and selects it. Example: rates 6 and 23 become "06.00" and
    ''' "23.00", written with the current culture's decimal separator.
    ''' </summary>
    Public Sub CarregarIVACadap(ByRef Combo As ComboBox)
        Dim SQL As String = String.Empty
        Dim Config As New Properties With {.Produto = Produto}
        Dim SelectedValue As Double = 0
        Combo.Items.Clear()
        SQL = "SELECT CodTaxIva FROM Cadap GROUP BY CodTaxIva ORDER BY CodTaxIva"
        ' Shared DS, replaced here and cleared after the loop.
        DS = BDSelect(SQL)
        If Not DS.Tables.Count = 0 Then
            Try
                For Each Linha As DataRow In DS.Tables(0).Rows
                    If Not Linha.IsNull("CodTaxIva") Then
                        SelectedValue = CDbl(Linha.Item("CodTaxIva"))
                        Combo.Items.Add(SelectedValue.ToString("00.00"))
                    End If
                Next
            Catch ex As Exception
                Dim Erro As New Erro
                'Erro
                With Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                End With
                Erro.ShowDialog()
                Erro = Nothing
            End Try
        End If
        DS.Clear()
        With Combo
            SelectedValue = Config.TaxaIVA
            ' FindStringExact compares text, so the default is formatted with the same "00.00"
            ' pattern as the items; a default of 23 is looked up as "23.00".
            If .FindStringExact(SelectedValue.ToString("00.00")) = -1 Then
                .Items.Add(SelectedValue.ToString("00.00"))
            End If
            ' Sorting is alphabetical on the strings, and the two-digit integer part keeps rates
            ' below 100 in numeric order. Setting Sorted also reorders the items already in the
            ' list, so the index is looked up afterwards.
            .Sorted = True
            ' The default is always found, because it was added just above when missing.
            .SelectedIndex = .FindStringExact(SelectedValue.ToString("00.00"))
        End With
    End Sub

    ''' <summary>
    ''' Same as CarregarIVACadap, but the rates come from Movimentos.
    ''' </summary>
    Public Sub CarregarIVAMovimentos(ByRef Combo As ComboBox)
        Dim SQL As String = String.Empty
        Dim Config As New Properties With {.Produto = Produto}
        Dim SelectedValue As Double = 0
        Combo.Items.Clear()
        SQL = "SELECT CodTaxIva FROM Movimentos GROUP BY CodTaxIva ORDER BY CodTaxIva"
        ' Shared DS, replaced here and cleared after the loop.
        DS = BDSelect(SQL)
        If Not DS.Tables.Count = 0 Then
            Try
                For Each Linha As DataRow In DS.Tables(0).Rows
                    If Not Linha.IsNull("CodTaxIva") Then
                        SelectedValue = CDbl(Linha.Item("CodTaxIva"))
                        Combo.Items.Add(SelectedValue.ToString("00.00"))
                    End If
                Next
            Catch ex As Exception
                Dim Erro As New Erro
                'Erro
                With Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                End With
                Erro.ShowDialog()
                Erro = Nothing
            End Try
        End If
        DS.Clear()
        With Combo
            SelectedValue = Config.TaxaIVA
            If .FindStringExact(SelectedValue.ToString("00.00")) = -1 Then
                .Items.Add(SelectedValue.ToString("00.00"))
            End If
            .Sorted = True
            .SelectedIndex = .FindStringExact(SelectedValue.ToString("00.00"))
        End With
    End Sub

    ''' <summary>
    ''' Same as CarregarIVACadap, but the rates come from ReqEncItemConsul.
    ''' </summary>
    Public Sub CarregarIVAReqEncItemConsul(ByRef Combo As ComboBox)
        Dim SQL As String = String.Empty
        Dim Config As New Properties With {.Produto = Produto}
        Dim SelectedValue As Double = 0
        Combo.Items.Clear()
        SQL = "SELECT CodTaxIva FROM ReqEncItemConsul GROUP BY CodTaxIva ORDER BY CodTaxIva"
        ' Shared DS, replaced here and cleared after the loop.
        DS = BDSelect(SQL)
        If Not DS.Tables.Count = 0 Then
            Try
                For Each Linha As DataRow In DS.Tables(0).Rows
                    If Not Linha.IsNull("CodTaxIva") Then
                        ' Converted to Double first so that the numeric "00.00" format applies,
                        ' giving the same text form as the default compared below.
                        Combo.Items.Add((CDbl(Linha.Item("CodTaxIva"))).ToString("00.00"))
                    End If
                Next
            Catch ex As Exception
                Dim Erro As New Erro
                'Erro
                With Erro
                    .Produto = Produto
                    .CodErro.Text = ex.Message
                End With
                Erro.ShowDialog()
                Erro = Nothing
            End Try
        End If
        DS.Clear()
        With Combo
            SelectedValue = Config.TaxaIVA
            If .FindStringExact(SelectedValue.ToString("00.00")) = -1 Then
                .Items.Add(SelectedValue.ToString("00.00"))
            End If
            .Sorted = True
            .SelectedIndex = .FindStringExact(SelectedValue.ToString("00.00"))
        End With
    End Sub

End Class
