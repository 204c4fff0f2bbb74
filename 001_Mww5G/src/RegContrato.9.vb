' Copies the open contract into a new one, checks the form's fields, lets the user pick the
' contract's entity, and enables buttons by contract state. RepetirContrato runs ValidarDados
' first. It then clears FlgContra on the contract keyed by CodIntContrato, inserts a new Contratos
' row and copies its ContratosObj links. Finally it adds a row to the Contratos list. If a later
' step fails, it deletes what it inserted and ReabrirContrato puts the original back. Entidade.Tag
' picks the entity kind, CodEntidade.Tag holds the chosen code, and Reg indexes the original
' contract's row in Contratos.ListView.
Imports ObsaRen

Partial Public Class RegContrato
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Repetir Contrato "

    ''' <summary>
    ''' Returns True only when the new contract, its object links and its list row all exist. The
    ''' order is: validate, flag the old contract off, insert the new row, then copy the links.
    ''' </summary>
    Function RepetirContrato() As Boolean

        Dim Str As String = String.Empty

        ' ValidarDados shows its own message and focuses the bad field, so a False here needs no
        ' further report.
        If ValidarDados() Then
            Dim BDParam1(0) As Functions.Param
            With BDParam1(0)
                .Campo = "FlgContra" : .Tipo = DbType.Boolean : .Valor = False
            End With
            ' The original contract is flagged off before anything is inserted. If this update
            ' fails, nothing else runs and False is returned; later failures undo the flag through
            ' ReabrirContrato.
            If Funcoes.BDActualizar("Contratos", BDParam1, "UltCodCon = " & CodIntContrato) Then
                ' Pending note edits are written only when RegAlteradoNotas is set.
                If RegAlteradoNotas = True Then GravarNotas()
                ' The row's colour and icon are saved so ReabrirContrato can put them back after a
                ' failed insert.
                Dim CorAnt As Color = Contratos.ListView.Items.Item(Reg).ForeColor
                Dim ImgAnt As Integer = Contratos.ListView.Items.Item(Reg).ImageIndex
                With Contratos.ListView.Items.Item(Reg)
                    .ForeColor = Color.Gray
                    ' Grey with image 3 is the same look the new row gets below when
                    ' EstadoContrato.Tag is false.
                    .ImageIndex = 3
                End With

                ' This one key is reused for the Contratos row, the copied ContratosObj rows, the
                ' list item's Tag and the print filter.
                Dim UltCód As Integer = Funcoes.CalcularCódigoContrato
                ' There are sixteen parameters, indexes 0 to 15. The numeric fields pass the raw
                ' text, which ValidarDados has already checked with IsNumeric.
                Dim Sql(15) As Functions.Param
                With Sql(0) : .Campo = "UltCodCon" : .Tipo = DbType.Double : .Valor = UltCód : End With
                With Sql(1) : .Campo = "CodContra" : .Tipo = DbType.String : .Valor = CodContrato.Text : End With
                With Sql(2) : .Campo = "NomContra" : .Tipo = DbType.String : .Valor = NomContrato.Text : End With
                With Sql(3) : .Campo = "FlgContra" : .Tipo = DbType.Boolean : .Valor = True : End With
                With Sql(4) : .Campo = "DscContra" : .Tipo = DbType.String : .Valor = DscContrato.Text : End With
                With Sql(5) : .Campo = "NroHorCon" : .Tipo = DbType.Double : .Valor = NroHorasPrv.Text : End With
                With Sql(6) : .Campo = "NroDiaCon" : .Tipo = DbType.Double : .Valor = NroDiasPrv.Text : End With
                With Sql(7) : .Campo = "NroEvtCon" : .Tipo = DbType.Double : .Valor = NroEventosPrv.Text : End With
                With Sql(8) : .Campo = "CodTipEnt" : .Tipo = DbType.String
                    If Entidade.Tag = "CenCusto" Then
                        .Valor = "I"
                    ElseIf Entidade.Tag = "Cliente" Then
                        .Valor = "E"
                    ElseIf Entidade.Tag = "Fornecedor" Then
                        .Valor = "F"
                    End If
                End With
                ' Only the column matching Entidade.Tag gets CodEntidade.Tag; the other two get
                ' empty strings. For example, Tag "Cliente" fills CodCliNte and leaves CodCenCst
                ' and CodForNcd as "".
                With Sql(9) : .Campo = "CodCenCst" : .Tipo = DbType.String : .Valor = If(Entidade.Tag = "CenCusto", CodEntidade.Tag, "") : End With
                With Sql(10) : .Campo = "CodCliNte" : .Tipo = DbType.String : .Valor = If(Entidade.Tag = "Cliente", CodEntidade.Tag, "") : End With
                With Sql(11) : .Campo = "CodForNcd" : .Tipo = DbType.String : .Valor = If(Entidade.Tag = "Fornecedor", CodEntidade.Tag, "") : End With
                With Sql(12) : .Campo = "DatIniCon" : .Tipo = DbType.DateTime : .Valor = DataInicio.DateValue : End With
                With Sql(13) : .Campo = "DatFimCon" : .Tipo = DbType.DateTime : .Valor = DataFim.DateValue : End With
                With Sql(14) : .Campo = "CstMatCon" : .Tipo = DbType.Double : .Valor = CstMateriaisPrv.Text : End With
                With Sql(15) : .Campo = "CstTotCon" : .Tipo = DbType.Double : .Valor = CstTotalPrv.Text : End With

                ' If this insert fails, the Else branch deletes any Contratos row with the new key
                ' and reopens the original.
                If Funcoes.BDInserir("Contratos", Sql) Then
                    ' One INSERT ... SELECT copies every object link of the old contract under the
                    ' new key.
                    Str = "INSERT INTO ContratosObj (UltCodCon, CodObjeto) SELECT " & UltCód & _
                          ", CodObjeto FROM ContratosObj WHERE UltCodCon = " & CodIntContrato

                    ' If the copy fails, any copied links and the new contract are removed. The
                    ' original is reopened, and control jumps to RET to return False.
                    If Not Funcoes.BDInserir(Str) Then
                        Funcoes.BDDelete("DELETE FROM ContratosObj WHERE UltCodCon = " & UltCód)
                        Funcoes.BDDelete("DELETE FROM Contratos WHERE UltCodCon = " & UltCód)
                        ReabrirContrato(CorAnt, ImgAnt) : GoTo RET
                    End If

                    ' Tag holds the numeric key and Text the trimmed code. Sub-items follow in
                    ' this order: name, entity description, end date.
                    Dim it As New ListViewItem()
                    With it
                        .Tag = UltCód : .Text = CodContrato.Text.Trim
                    End With
                    it.SubItems.Add(NomContrato.Text.Trim)
                    If Entidade.Tag = "CenCusto" Then
                        it.SubItems.Add(RegCentroCusto.Texto)
                    ElseIf Entidade.Tag = "Cliente" Then
                        it.SubItems.Add(RegCliente.Texto)
                    ElseIf Entidade.Tag = "Fornecedor" Then
                        it.SubItems.Add(RegFornecedor.Texto)
                    End If

                    ' An active contract's icon depends on how much of its period has passed. Take
                    ' start 1 Jan and end 31 Jan, so Dias is 30 days and the 90% point is 28 Jan.
                    ' Today 28 Jan gives icon 0, 29 Jan gives icon 2, and 31 Jan or later gives
                    ' icon 1.
                    If CBool(EstadoContrato.Tag) = True Then
                        Dim Dias As TimeSpan = CDate(DataFim.DateValue) - CDate(DataInicio.DateValue)

                        ' Now.Date drops the time of day, so the comparison is by whole days.
                        If Now.Date <= CDate(DataInicio.DateValue).AddDays(Dias.TotalDays * 0.9) Then
                            it.ImageIndex = 0
                        ElseIf Now.Date > CDate(DataInicio.DateValue).AddDays(Dias.TotalDays * 0.9) And
                            CDate(DataFim.DateValue) <= Now.Date Then
                            it.ImageIndex = 1
                        Else
                            it.ImageIndex = 2
                        End If
                    Else
                        it.ForeColor = Color.Gray : it.ImageIndex = 3
                    End If
                    it.SubItems.Add(CDate(DataFim.DateValue).ToShortDateString)
                    ' Items.Add returns the item held by the list, and the selection calls below
                    ' act on it.
                    it = Contratos.ListView.Items.Add(it)
                    it.Selected = True : it.Focused = True : it.EnsureVisible()

                    ' Adds one AND condition on the new key to the print filter string, so each
                    ' repeat lengthens the filter.
                    Contratos.CondImprimir &= "AND {Contratos.UltCodCon} = " & UltCód & " "

                    Return True

                Else : Funcoes.BDDelete("DELETE FROM Contratos WHERE UltCodCon = " & UltCód)
                    ' The row that failed to insert has just been deleted, so only the original
                    ' contract's flag and look remain to restore.
                    ReabrirContrato(CorAnt, ImgAnt)
                End If
            End If
        End If

RET:
        ' Reached on failed validation, a failed flag update or after a rollback.
        Return False

    End Function

    ''' <summary>
    ''' Sets FlgContra back on the original contract and restores its row's colour and icon.
    ''' </summary>
    Private Sub ReabrirContrato(Cor As Color, Img As Integer)
        Dim BDParam1(0) As Functions.Param
        With BDParam1(0)
            .Campo = "FlgContra" : .Tipo = DbType.Boolean : .Valor = True
        End With
        ' This uses CodIntContrato and Reg, as RepetirContrato does, so both must still point at
        ' the original contract. The update's result is not checked; the row's look is restored
        ' either way.
        Funcoes.BDActualizar("Contratos", BDParam1, "UltCodCon = " & CodIntContrato)
        With Contratos.ListView.Items.Item(Reg)
            .ForeColor = Cor : .ImageIndex = Img
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Opens the shared cost-centre picker without multi-select. On OK, the selected node's Tag
    ''' becomes CodEntidade.Tag and CarregarCentroCusto reloads the details. A cancelled dialog
    ''' leaves the code unchanged.
    ''' </summary>
    Sub SeleccionarCentroCusto()
        With Principal.SelCentrosCusto
            .Filtro = True : .MultiCentrosCusto = False : .Parametrização = False
            ' With an empty code, Nível1 is left as the picker last had it.
            If CodEntidade.Tag <> "" Then .Nível1 = CodEntidade.Tag
            If .ShowDialog = Windows.Forms.DialogResult.OK Then CodEntidade.Tag = .TVParam.SelectedNode.Tag : CarregarCentroCusto()
        End With
    End Sub

    Sub SeleccionarCliente()
        With Principal.SelCliente
            .Filtro = True : .Parametrização = False
            If CodEntidade.Tag <> "" Then .Item = CodEntidade.Tag
            ' Only the first selected item's text is taken as the client code.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then CodEntidade.Tag = .LVParam.SelectedItems(0).Text : CarregarCliente()
        End With
    End Sub

    Sub SeleccionarFornecedor()
        With Principal.SelFornecedor
            .MultiFornecedor = False : .Parametrização = False
            If CodEntidade.Tag <> "" Then .Item = CodEntidade.Tag
            ' Same flow as SeleccionarCliente, but for the supplier picker and CarregarFornecedor.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then CodEntidade.Tag = .LVParam.SelectedItems(0).Text : CarregarFornecedor()
        End With
    End Sub

    ''' <summary>
    ''' Checks fields in a fixed order and stops at the first failure, showing a localized message
    ''' and focusing that field. Most checks first switch TBContrato to tab 0 and call DoEvents, so
    ''' the field's tab is shown before the message box.
    ''' </summary>
    Function ValidarDados() As Boolean
        If String.IsNullOrWhiteSpace(CodContrato.Text) = True Then
            MsgBox(Funcoes.LoadString("F4376"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            CodContrato.Focus() : Return False
        End If

        ' The duplicate-code check runs only when Me.Tag is IncluirContrato or RepetirContrato. In
        ' other modes the code may match an existing row.
        If Me.Tag = "IncluirContrato" Or Me.Tag = "RepetirContrato" Then
            ' FixString is applied to the typed code before it is put into the SQL text.
            Using Ds As DataSet = Funcoes.BDSelect("SELECT CodContra FROM Contratos WHERE CodContra = '" &
                                                   Funcoes.FixString(CodContrato.Text) & "'") ' Não permite duplicados.
                If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                    MsgBox(Funcoes.LoadString("F4377"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
                    CodContrato.Focus() : Ds.Clear() : Return False
                End If
                Ds.Clear()
            End Using
        End If

        If String.IsNullOrWhiteSpace(NomContrato.Text) = True Then
            MsgBox(Funcoes.LoadString("F4378"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            NomContrato.Focus() : Return False
        End If

        If String.IsNullOrWhiteSpace(NroHorasPrv.Text) = True Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F1657"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            NroHorasPrv.Focus() : Return False
        ElseIf IsNumeric(NroHorasPrv.Text) = False Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F1658"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            NroHorasPrv.Focus() : Return False
        End If

        If String.IsNullOrWhiteSpace(NroDiasPrv.Text) = True Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F4379"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            NroDiasPrv.Focus() : Return False
        ElseIf IsNumeric(NroDiasPrv.Text) = False Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F4380"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            NroDiasPrv.Focus() : Return False
        End If

        If String.IsNullOrWhiteSpace(NroEventosPrv.Text) = True Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F4381"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            NroEventosPrv.Focus() : Return False
        ElseIf IsNumeric(NroEventosPrv.Text) = False Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F4382"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            NroEventosPrv.Focus() : Return False
        End If

        ' The text "<-->" counts as no entity chosen, the same as blank text.
        If String.IsNullOrWhiteSpace(CodEntidade.Text) Or CodEntidade.Text.Trim = "<-->" Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            If Entidade.Tag = "CenCusto" Then
                MsgBox(Funcoes.LoadString("F0310"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            ElseIf Entidade.Tag = "Cliente" Then
                MsgBox(Funcoes.LoadString("F0397"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            ElseIf Entidade.Tag = "Fornecedor" Then
                MsgBox(Funcoes.LoadString("F0398"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            End If
            CodEntidade.Focus() : Return False
        End If

        ' Only cost centres are checked for being inactive, and only when a code is set.
        If Entidade.Tag = "CenCusto" AndAlso Not String.IsNullOrEmpty(CodEntidade.Tag) AndAlso RegCentroCusto.Inactivo = True Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F5066"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CodEntidade.Focus() : Return False
        End If

        If String.IsNullOrWhiteSpace(DataInicio.DateValue) OrElse Not IsDate(DataInicio.DateValue) Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F0019"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataInicio.Focus() : Return False
        End If

        If String.IsNullOrWhiteSpace(DataFim.DateValue) OrElse Not IsDate(DataFim.DateValue) Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F0021"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataFim.Focus() : Return False
        End If

        ' A start date after the end date is rejected; equal dates pass.
        If CDate(DataInicio.DateValue) > CDate(DataFim.DateValue) Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F0022"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            DataFim.Focus() : Return False
        End If

        If String.IsNullOrWhiteSpace(CstMateriaisPrv.Text) = True Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F0897"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            CstMateriaisPrv.Focus() : Return False
        ElseIf IsNumeric(CstMateriaisPrv.Text) = False Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F0897"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CstMateriaisPrv.Focus() : Return False
        End If

        ' The realised materials cost must also be numeric, though RepetirContrato does not store
        ' it.
        If String.IsNullOrWhiteSpace(CstMateriaisRlz.Text) = True Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F0897"), MsgBoxStyle.Information, Funcoes.LoadString("F0020"))
            CstMateriaisRlz.Focus() : Return False
        ElseIf IsNumeric(CstMateriaisRlz.Text) = False Then
            TBContrato.SelectedIndex() = 0 : Application.DoEvents()
            MsgBox(Funcoes.LoadString("F0897"), MsgBoxStyle.Exclamation, Funcoes.LoadString("F0020"))
            CstMateriaisRlz.Focus() : Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Sets the label, the code length limit (20 for a cost centre, 10 otherwise) and
    ''' CodEntidade.Tag from the matching Reg form, then loads that entity. An unknown Entidade.Tag
    ''' changes nothing.
    ''' </summary>
    Sub VerificarEntidade()
        If Entidade.Tag = "CenCusto" Then
            Entidade.Text = Funcoes.LoadString("F0052")
            CodEntidade.MaxLength = 20 : CodEntidade.Tag = RegCentroCusto.CodCenCusto : CarregarCentroCusto()
        ElseIf Entidade.Tag = "Cliente" Then
            Entidade.Text = Funcoes.LoadString("F0053")
            CodEntidade.MaxLength = 10 : CodEntidade.Tag = RegCliente.CodCliente : CarregarCliente()
        ElseIf Entidade.Tag = "Fornecedor" Then
            Entidade.Text = Funcoes.LoadString("F0013")
            CodEntidade.MaxLength = 10 : CodEntidade.Tag = RegFornecedor.CodFornecedor : CarregarFornecedor()
        End If
    End Sub

    ''' <summary>
    ''' Every button here is enabled only when EstadoContrato.Tag equals 1. By contrast,
    ''' RepetirContrato's CBool treats any nonzero Tag as active. ExcluirOT and Excluir copy
    ''' IncluirOT.Enabled, which has that same value.
    ''' </summary>
    Sub VerificarEstadoContrato()
        Encerrar.Enabled = CBool(EstadoContrato.Tag = 1)
        IncluirObjecto.Enabled = CBool(EstadoContrato.Tag = 1) : ExcluirObjecto.Enabled = CBool(EstadoContrato.Tag = 1)
        IncluirOT.Enabled = CBool(EstadoContrato.Tag = 1) : ExcluirOT.Enabled = IncluirOT.Enabled
        Incluir.Enabled = CBool(EstadoContrato.Tag = 1) : Excluir.Enabled = IncluirOT.Enabled
        Recursos.Enabled = CBool(EstadoContrato.Tag = 1)
    End Sub
End Class
