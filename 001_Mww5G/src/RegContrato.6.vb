' Loads and saves a contract record and its child data (notes, linked objects and work orders)
' between the form's controls and the Contratos, NotasContrato and ContratosObj tables.
' LerContrato fills the header controls from one joined row and then calls the three child
' readers; LerContratoNotas also rebuilds the in-memory Notas list. GravarNotas later writes that
' list back by comparing it with the stored ids. IncluirContrato, IncluirContratoObjecto and
' IncluirContratoOT add new rows or links for the contract. All of these methods share
' CodIntContrato as the key in every query, so it must be set before any of them runs.
Imports System.Data.OleDb
Imports ObsaRen.Parametros.Tarefa
Imports ObsaRen.Parametros.Equipa
Imports WindowsControl

Partial Public Class RegContrato
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes NotasContrato match the Notas list. First it collects every stored note id for this
    ''' contract. Each note then either inserts a row, updates its row, or keeps its id off the
    ''' delete list. Ids left on the list at the end are deleted. A note whose CodIntNota is zero
    ''' matches neither branch, so it is neither written nor kept.
    ''' </summary>
    Public Sub GravarNotas()
        Dim ListaNotasDelete As New List(Of Int32)
        Dim Comando As String = "SELECT UltNotCon FROM NotasContrato WHERE " & _
              "UltCodCon = " & CodIntContrato

        ' Any error while reading is swallowed. The list then holds only the ids read before the
        ' error, and only those can be deleted later.
        Using DsDados As DataSet = Funcoes.BDSelect(Comando)
            Try
                If DsDados.Tables.Count <> 0 Then
                    For Each Registos As DataRow In DsDados.Tables(0).Rows
                        If Not Registos.IsNull("UltNotCon") Then
                            ListaNotasDelete.Add(Registos("UltNotCon"))
                        End If
                    Next
                End If
            Catch Exp As Exception
            End Try
            DsDados.Clear()
        End Using

        For Each RegNota As ObsaRen.Nota In Notas
            ' A negative CodIntNota marks a note that is not yet stored. Each such note gets its
            ' own fresh number from CalcularCódigoNotasContrato, so it can never match an id on
            ' the delete list.
            If RegNota.CodIntNota < 0 Then
                Dim NroNota As Int32 = Funcoes.CalcularCódigoNotasContrato()
                ' VB array bounds are upper limits, so Campos(5) has six slots, 0 to 5, one per
                ' inserted column.
                Dim Campos(5) As ObsaRen.Functions.Param
                Campos(0).Campo = "UltNotCon"
                Campos(0).Tipo = DbType.Double
                Campos(0).Valor = NroNota
                Campos(1).Campo = "DatNotCon"
                Campos(1).Tipo = DbType.DateTime
                Campos(1).Valor = RegNota.DataNota
                Campos(2).Campo = "CodFunCnr"
                Campos(2).Tipo = DbType.String
                Campos(2).Valor = RegNota.CodFuncionario
                Campos(3).Campo = "UltCodCon"
                Campos(3).Tipo = DbType.Double
                Campos(3).Valor = CodIntContrato
                Campos(4).Campo = "TxtNotCon"
                Campos(4).Tipo = DbType.String
                Campos(4).Valor = RegNota.TxtNota
                Campos(5).Campo = "NomDocmto"
                Campos(5).Tipo = DbType.String
                Campos(5).Valor = RegNota.Ficheiro

                Funcoes.BDInserir("NotasContrato", Campos)
            ElseIf RegNota.CodIntNota > 0 Then
                ' Campos(1) holds two slots, for the two updated columns.
                Dim Campos(1) As ObsaRen.Functions.Param
                Campos(0).Campo = "TxtNotCon"
                Campos(0).Tipo = DbType.String
                Campos(0).Valor = RegNota.TxtNota
                Campos(1).Campo = "NomDocmto"
                Campos(1).Tipo = DbType.String
                Campos(1).Valor = RegNota.Ficheiro

                Funcoes.BDActualizar("NotasContrato", Campos,
                                     "UltNotCon = " & RegNota.CodIntNota)
                ' The id comes off the delete list even when the update fails, so the stored row
                ' is kept. Any stored id left on the list after this loop has its row deleted below.
                If ListaNotasDelete.IndexOf(RegNota.CodIntNota) <> -1 Then
                    ListaNotasDelete.RemoveAt(ListaNotasDelete.IndexOf(RegNota.CodIntNota))
                End If
            End If
        Next

        If ListaNotasDelete.Count() <> 0 Then
            ' Joins the leftover ids into an IN list. For ids 4, 9 and 15 the first pass adds no
            ' separator, giving "4, 9, 15" and the statement "UltNotCon IN (4, 9, 15)".
            Dim Str As String = ""
            For Each Item In ListaNotasDelete
                Str = Str & If(Str = "", "", ", ") & Item
            Next
            Funcoes.BDDelete("DELETE FROM NotasContrato WHERE " &
                             "UltNotCon IN (" & Str & ")")
        End If
    End Sub

    ''' <summary>
    ''' Allocates a new contract number and inserts a row holding only the key column.
    ''' CodIntContrato is assigned before the insert, so the form keeps the new number even when
    ''' BDInserir reports failure. The function returns that insert result.
    ''' </summary>
    Public Function IncluirContrato() As Boolean
        Dim Campos(0) As ObsaRen.Functions.Param
        CodIntContrato = Funcoes.CalcularCódigoContrato()
        Campos(0).Campo = "UltCodCon"
        Campos(0).Tipo = DbType.Double
        Campos(0).Valor = CodIntContrato

        If Funcoes.BDInserir("Contratos", Campos) Then
            IncluirContrato = True
        Else
            IncluirContrato = False
        End If
    End Function

    ''' <summary>
    ''' Shows the shared object picker in multi-select mode. After OK it inserts a ContratosObj link
    ''' for each selected code not yet stored and copies the item into LVObjectos. Cancelling
    ''' inserts nothing but still moves focus to LVObjectos.
    ''' </summary>
    Public Sub IncluirContratoObjecto()
        Dim Param4 As Param4
        Dim Rs As DataSet
        Dim RegOP As ListViewItem
        Dim Existe As Boolean

        Param4 = Principal.SelObjectos
        Param4.MultiObjectos = True

        If Param4.ShowDialog() = DialogResult.OK Then
            ' The stored codes are read once, before the loop. Each selection is checked against
            ' this snapshot rather than queried again.
            Rs = Funcoes.BDSelect("SELECT CodObjeto " &
                                  "FROM ContratosObj " &
                                  "WHERE UltCodCon = " & CodIntContrato)

            Existe = False

            LVObjectos.BeginUpdate()
            For Each Registo As ListViewItem In Param4.LVParam.SelectedItems
                Existe = False

                If Rs.Tables.Count <> 0 Then
                    ' DataTable.Select filters the in-memory snapshot, not the database. The code
                    ' is passed through Funcoes.FixString and wrapped in quotes for the filter
                    ' expression.
                    If Rs.Tables(0).Select("CodObjeto = '" & Funcoes.FixString(Registo.Text) & "'").Count <> 0 Then
                        Existe = True
                    End If
                End If

                If Existe = False Then
                    Dim Campos(1) As ObsaRen.Functions.Param
                    Campos(0).Campo = "UltCodCon"
                    Campos(0).Tipo = DbType.Double
                    Campos(0).Valor = CodIntContrato
                    Campos(1).Campo = "CodObjeto"
                    Campos(1).Tipo = DbType.String
                    Campos(1).Valor = Registo.Text

                    If Funcoes.BDInserir("ContratosObj", Campos) Then
                        ' The item is cloned because a ListViewItem can belong to only one
                        ' ListView at a time, and the original stays in the picker.
                        RegOP = Registo.Clone

                        ' Remaps the picker's image indexes to those used by LVObjectos: 9→0,
                        ' 10→1, 11→2, 45→3, 46→4. Any other index is copied unchanged.
                        Select Case RegOP.ImageIndex
                            Case 9
                                RegOP.ImageIndex = 0
                            Case 10
                                RegOP.ImageIndex = 1
                            Case 11
                                RegOP.ImageIndex = 2
                            Case 45
                                RegOP.ImageIndex = 3
                            Case 46
                                RegOP.ImageIndex = 4
                        End Select

                        ' Items.Add returns the item as added, so the selection and scrolling
                        ' calls act on the copy now in LVObjectos.
                        RegOP = LVObjectos.Items.Add(RegOP)
                        RegOP.Selected = True
                        RegOP.Focused = True
                        RegOP.EnsureVisible()
                    End If
                End If
            Next
            LVObjectos.EndUpdate()

            ' Columns are resized only after EndUpdate, once all new rows are in the list.
            Funcoes.RedimListView(LVObjectos)
            Rs.Clear()
        End If

        ' Only the local reference is dropped. The dialog held in Principal.SelObjectos is not
        ' disposed, so later calls can use it again.
        Param4 = Nothing
        LVObjectos.Select()
        LVObjectos.Focus()
    End Sub

    ''' <summary>
    ''' Opens the work-order dialog for this contract, but only when ValidarDados passes. The
    ''' contract's internal id, code and name are assigned through the dialog's LinkContrato, with
    ''' the texts trimmed, before it is shown.
    ''' </summary>
    Public Sub IncluirContratoOT()
        If ValidarDados() Then
            ' RegAlteradoOT is cleared before the dialog opens and read after it closes. Costs are
            ' recalculated and Aplicar enabled only when it is True by then.
            RegAlteradoOT = False

            Dim RegistoOT As New RegOT() With {
                .Tag = "IncluirOTContrato"
            }

            Dim VarContrato As ObsaRen.Parametros.Contrato = RegistoOT.LinkContrato

            VarContrato.CodIntContrato = CodIntContrato
            VarContrato.CodContrato = CodContrato.Text.Trim
            VarContrato.NomContrato = NomContrato.Text.Trim()

            RegistoOT.ShowDialog()
            RegistoOT.Dispose()
            ' Not has lower precedence than =, so this reads Not (RegAlteradoOT = False), which is
            ' true only when RegAlteradoOT is True.
            If Not RegAlteradoOT = False Then
                CalcularCustosContrato()
                Aplicar.Enabled = True
            End If

            LVOT.Select()
            LVOT.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Alterar stays False for the whole load and becomes True only after all three child readers
    ''' have run. OTS and Notas are cleared first because LerContratoNotas appends to Notas rather
    ''' than replacing it.
    ''' </summary>
    Public Sub LerContrato()
        Dim Comando As String = String.Empty
        Alterar = False
        OTS.Clear()
        Notas.Clear()

        ' Forneced is joined twice under two aliases: one for the client code and one for the
        ' supplier code. The WHERE keeps the row only if each code is null or empty, or its joined
        ' row has the matching type ('C' for client, 'F' for supplier). A client code with no
        ' matching Forneced row leaves ForCliente.CodTipEnt null, so no row comes back and the
        ' controls are not filled.
        Comando = "SELECT " &
                  "Contratos.CodContra, " &
                  "Contratos.NomContra, " &
                  "Contratos.FlgContra, " &
                  "Contratos.DscContra, " &
                  "Contratos.NroHorCon, " &
                  "Contratos.NroDiaCon, " &
                  "Contratos.NroEvtCon, " &
                  "Contratos.CodTipEnt, " &
                  "Contratos.CodCenCst, " & DscParam.DscCentroCusto(Idioma) & ", " &
                  "Contratos.CodCliNte, " &
                  "ForCliente.NomFtsFcd AS NomCliente, " &
                  "Contratos.CodForNcd, " &
                  "ForFornecedor.NomFtsFcd AS NomFornecedor, " &
                  "Contratos.DatIniCon, " &
                  "Contratos.DatFimCon, " &
                  "Contratos.CstMatCon, " &
                  "Contratos.CstTotCon " &
                  "FROM (((Contratos LEFT JOIN Cencusto ON Contratos.CodCenCst = Cencusto.CodCenCst) " &
                  "LEFT JOIN Forneced AS ForCliente " &
                  "ON Contratos.CodCliNte = ForCliente.CodForncd) " &
                  "LEFT JOIN Forneced AS ForFornecedor " &
                  "ON Contratos.CodForNcd = ForFornecedor.CodForncd) " &
                  "WHERE (Contratos.CodCliNte IS NULL OR Contratos.CodCliNte = '' OR " &
                  "(Contratos.CodCliNte IS NOT NULL AND Contratos.CodCliNte <> '' AND ForCliente.CodTipEnt = 'C')) " &
                  "AND (Contratos.CodForNcd IS NULL OR Contratos.CodForNcd = '' OR " &
                  "(Contratos.CodForNcd IS NOT NULL AND Contratos.CodForNcd <> '' AND ForFornecedor.CodTipEnt = 'F')) AND " &
                  "Contratos.UltCodCon = " & CodIntContrato

        Using DsDados As DataSet = Funcoes.BDSelect(Comando)

            ' Existem dados
            If DsDados.Tables.Count <> 0 Then
                If DsDados.Tables(0).Rows.Count <> 0 Then
                    '  Carrega o registo..
                    Try
                        With DsDados.Tables(0).Rows(0)
                            CodContrato.Text = If(Not .IsNull("CodContra"), .Item("CodContra"), "")
                            NomContrato.Text = If(Not .IsNull("NomContra"), .Item("NomContra"), "")

                            ' Tag 1 with text F0954 means the flag is set; a null or false flag
                            ' gives Tag 0 with F3720. VerificarEstadoContrato runs after the Tag
                            ' is set.
                            If Not .IsNull("FlgContra") AndAlso .Item("FlgContra") Then
                                EstadoContrato.Tag = 1
                                EstadoContrato.Text = Funcoes.LoadString("F0954")
                            Else
                                EstadoContrato.Tag = 0
                                EstadoContrato.Text = Funcoes.LoadString("F3720")
                            End If
                            VerificarEstadoContrato()

                            DscContrato.Text = If(Not .IsNull("DscContra"), .Item("DscContra"), "")

                            ' Null counts become 0 before being shown through ToDecimal.
                            NroHorasPrv.Text = If(Not .IsNull("NroHorCon"), CDbl(.Item("NroHorCon")).ToDecimal, CDbl(0).ToDecimal)
                            NroDiasPrv.Text = If(Not .IsNull("NroDiaCon"), CDbl(.Item("NroDiaCon")).ToDecimal, CDbl(0).ToDecimal)
                            NroEventosPrv.Text = If(Not .IsNull("NroEvtCon"), CDbl(.Item("NroEvtCon")).ToDecimal, CDbl(0).ToDecimal)

                            ' CodTipEnt is compared after ToUpper, so case does not matter. "I"
                            ' maps to CenCusto, "E" to Cliente and "F" to Fornecedor. Any other
                            ' value, including null, falls back to CenCusto. The label and
                            ' MaxLength change only when the Tag differs from the current one: 20
                            ' characters for cost centres, 10 for clients and suppliers.
                            If Not .IsNull("CodTipEnt") AndAlso .Item("CodTipEnt").ToString.ToUpper = "I" Then
                                If Entidade.Tag <> "CenCusto" Then
                                    Entidade.Tag = "CenCusto"
                                    Entidade.Text = Funcoes.LoadString("F0052")
                                    CodEntidade.MaxLength = 20
                                End If
                            ElseIf Not .IsNull("CodTipEnt") AndAlso .Item("CodTipEnt").ToString.ToUpper = "E" Then
                                If Entidade.Tag <> "Cliente" Then
                                    Entidade.Tag = "Cliente"
                                    Entidade.Text = Funcoes.LoadString("F0053")
                                    CodEntidade.MaxLength = 10
                                End If
                            ElseIf Not .IsNull("CodTipEnt") AndAlso .Item("CodTipEnt").ToString.ToUpper = "F" Then
                                If Entidade.Tag <> "Fornecedor" Then
                                    Entidade.Tag = "Fornecedor"
                                    Entidade.Text = Funcoes.LoadString("F0013")
                                    CodEntidade.MaxLength = 10
                                End If
                            Else
                                If Entidade.Tag <> "CenCusto" Then
                                    Entidade.Tag = "CenCusto"
                                    Entidade.Text = Funcoes.LoadString("F0052")
                                    CodEntidade.MaxLength = 20
                                End If
                            End If

                            ' All three entity records are blanked first, so only the one matching
                            ' Entidade.Tag holds data after the load.
                            Me.RegCentroCusto.CodCenCusto = ""
                            Me.RegCentroCusto.DscCenCusto = ""
                            Me.RegCentroCusto.Texto = ""
                            Me.RegCliente.CodCliente = ""
                            Me.RegCliente.DscCliente = ""
                            Me.RegCliente.Texto = ""
                            Me.RegFornecedor.CodFornecedor = ""
                            Me.RegFornecedor.DscFornecedor = ""
                            Me.RegFornecedor.Texto = ""

                            If Entidade.Tag = "CenCusto" Then
                                If Not .IsNull("CodCenCst") AndAlso .Item("CodCenCst") <> "" Then
                                    Me.RegCentroCusto.CodCenCusto = .Item("CodCenCst")
                                    ' The description is read from the row through
                                    ' DscParam.DscCentroCusto. This matches the language-dependent
                                    ' column that DscParam.DscCentroCusto(Idioma) added to the
                                    ' query.
                                    Me.RegCentroCusto.DscCenCusto = DscParam.DscCentroCusto(DsDados.Tables(0).Rows(0), Idioma, False)
                                    Me.RegCentroCusto.Texto = Me.RegCentroCusto.CodCenCusto &
                                                              If(Me.RegCentroCusto.DscCenCusto <> "", " - " & Me.RegCentroCusto.DscCenCusto, "")
                                End If

                                ' CodEntidade.Tag keeps the raw code, while Text shows "code -
                                ' description" in upper case. For example, code "c01" with
                                ' description "Norte" shows "C01 - NORTE". With no description it
                                ' shows only the code.
                                Me.CodEntidade.Tag = Me.RegCentroCusto.CodCenCusto
                                Me.CodEntidade.Text = Me.RegCentroCusto.Texto.ToUpper
                            ElseIf Entidade.Tag = "Cliente" Then
                                If Not .IsNull("CodCliNte") AndAlso .Item("CodCliNte") <> "" Then
                                    Me.RegCliente.CodCliente = .Item("CodCliNte")
                                    Me.RegCliente.DscCliente = If(Not .IsNull("NomCliente") AndAlso .Item("NomCliente") <> "", .Item("NomCliente"), "")
                                    Me.RegCliente.Texto = Me.RegCliente.CodCliente &
                                                          If(Me.RegCliente.DscCliente <> "", " - " & Me.RegCliente.DscCliente, "")
                                End If

                                Me.CodEntidade.Tag = Me.RegCliente.CodCliente
                                Me.CodEntidade.Text = Me.RegCliente.Texto.ToUpper
                            ElseIf Entidade.Tag = "Fornecedor" Then
                                If Not .IsNull("CodForNcd") AndAlso .Item("CodForNcd") <> "" Then
                                    Me.RegFornecedor.CodFornecedor = .Item("CodForNcd")
                                    Me.RegFornecedor.DscFornecedor = If(Not .IsNull("NomFornecedor") AndAlso .Item("NomFornecedor") <> "", .Item("NomFornecedor"), "")
                                    Me.RegFornecedor.Texto = Me.RegFornecedor.CodFornecedor &
                                                             If(Me.RegFornecedor.DscFornecedor <> "", " - " & Me.RegFornecedor.DscFornecedor, "")
                                End If

                                Me.CodEntidade.Tag = Me.RegFornecedor.CodFornecedor
                                Me.CodEntidade.Text = Me.RegFornecedor.Texto.ToUpper
                            End If

                            ' Null dates become an empty DateValue; other dates are passed as
                            ' short date strings.
                            DataInicio.DateValue = If(Not .IsNull("DatIniCon"), CDate(.Item("DatIniCon")).ToShortDateString, "")
                            DataFim.DateValue = If(Not .IsNull("DatFimCon"), CDate(.Item("DatFimCon")).ToShortDateString, "")

                            '
                            ' Custos associados às OT's
                            '
                            CstMateriaisPrv.Text = If(Not .IsNull("CstMatCon"), CDbl(.Item("CstMatCon")).ToDecimal, CDbl(0).ToDecimal)
                            CstTotalPrv.Text = If(Not .IsNull("CstTotCon"), CDbl(.Item("CstTotCon")).ToDecimal, CDbl(0).ToDecimal)
                        End With
                    Catch Exp As Exception
                        ' Erro no Load
                        Dim MsgErro As New ObsaRen.Erro With {
                            .Produto = Principal.Produto
                        }
                        ' Load errors are shown in the Erro dialog. Controls already filled keep
                        ' their values, and the child lists below are still read.
                        MsgErro.CodErro.Text = Exp.Message
                        MsgErro.ShowDialog()
                    End Try
                End If
            End If
            DsDados.Clear()
        End Using

        ' The child readers run even when no contract row was found.
        LerContratoNotas()
        LerContratoObjectos()
        LerContratoOTS()

        Alterar = True
    End Sub

    ''' <summary>
    ''' Reads the contract's notes into LVNotas and Notas from the same rows. Each row with a
    ''' non-null id gives both a list item, tagged with the id, and an ObsaRen.Nota carrying that
    ''' id. Rows with a null id are skipped in both, so the list view and Notas hold the same notes.
    ''' </summary>
    Public Sub LerContratoNotas()
        Dim Comando As String
        Dim Dados As System.Collections.Generic.List(Of System.Windows.Forms.ListViewItem) =
            New System.Collections.Generic.List(Of System.Windows.Forms.ListViewItem)
        Dim RegNota As ObsaRen.Nota
        Dim Str As String

        LVNotas.Items.Clear()
        LVNotas.BeginUpdate()
        DscNota.Text = ""
        ' The description box is emptied and made read-only until another action fills it.
        DscNota.ReadOnly = True

        Comando = "SELECT " &
                  "NotasContrato.UltNotCon, " &
                  "NotasContrato.DatNotCon, " &
                  "NotasContrato.CodFunCnr, " &
                  "Funcionario.NomFunCnr, " &
                  "NotasContrato.TxtNotCon, " &
                  "NotasContrato.NomDocmto " &
                  "FROM (NotasContrato " &
                  "LEFT JOIN Funcionario " &
                  "ON NotasContrato.CodFunCnr = Funcionario.CodFunCnr) " &
                  "WHERE NotasContrato.UltCodCon = " & CodIntContrato

        Using DsDados As System.Data.DataSet = Funcoes.BDSelect(Comando)
            ' Existem dados
            If DsDados.Tables.Count <> 0 Then
                Try
                    ' An error part-way through the rows leaves the rows already read in Dados and
                    ' Notas. Only those rows reach the list view.
                    For Each Registos As System.Data.DataRow In DsDados.Tables(0).Rows
                        If Not Registos.IsNull("UltNotCon") Then
                            Dim RegLista As New System.Windows.Forms.ListViewItem() With {
                                .Tag = Registos("UltNotCon")
                            }

                            If Not Registos.IsNull("DatNotCon") Then
                                ' The stored date is shown in the configured date format followed
                                ' by the 24-hour time.
                                RegLista.Text = CDate(Registos("DatNotCon")).ToString(Propriedades.DateFormat & " HH:mm")
                            End If

                            Str = ""
                            ' The employee column shows "code - name", only the code when the name
                            ' is missing or empty, or an empty string when there is no code.
                            If Not Registos.IsNull("CodFunCnr") AndAlso Registos("CodFunCnr") <> "" Then
                                Str = Registos("CodFunCnr") & If(Not Registos.IsNull("NomFunCnr") AndAlso Registos("NomFunCnr") <> "", " - " & Registos("NomFunCnr"), "")
                            End If
                            RegLista.SubItems.Add(Str)

                            RegLista.SubItems.Add(If(Not Registos.IsNull("NomDocmto") AndAlso Registos("NomDocmto") <> "", Registos("NomDocmto"), ""))

                            Dados.Add(RegLista)

                            RegNota = New ObsaRen.Nota() With {
                                .CodIntNota = Registos("UltNotCon")
                            }

                            If Not Registos.IsNull("DatNotCon") Then
                                RegNota.DataNota = Registos("DatNotCon")
                            End If
                            RegNota.CodFuncionario = If(Not Registos.IsNull("CodFunCnr"), Registos("CodFunCnr"), "")
                            RegNota.Ficheiro = If(Not Registos.IsNull("NomDocmto"), Registos("NomDocmto"), "")
                            RegNota.TxtNota = If(Not Registos.IsNull("TxtNotCon"), Registos("TxtNotCon"), "")
                            Notas.Add(RegNota)
                        End If
                    Next
                Catch Exp As Exception
                    ' Erro no Load
                    Dim MsgErro As New ObsaRen.Erro With {
                        .Produto = Principal.Produto
                    }
                    MsgErro.CodErro.Text = Exp.Message
                    MsgErro.ShowDialog()
                End Try
            End If

            DsDados.Clear()
        End Using

        ' Items are buffered in Dados and added in one AddRange. Columns are then resized and the
        ' list sorted, so the first item selected below is the top row after sorting.
        LVNotas.Items.AddRange(Dados.ToArray())
        Funcoes.RedimListView(LVNotas)
        LVNotas.Sort()
        If LVNotas.Items.Count <> 0 Then
            LVNotas.Items(0).Selected = True
            LVNotas.Items(0).Focused = True
            LVNotas.Items(0).EnsureVisible()
        End If
        LVNotas.EndUpdate()
    End Sub
End Class
