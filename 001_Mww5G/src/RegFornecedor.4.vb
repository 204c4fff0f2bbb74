' Edits one row of the Forneced table for either a customer or a supplier, with the form's Tag
' string (AbrirCliente, IncluirCliente, AbrirFornecedor or IncluirFornecedor) choosing the mode.
' The mode decides the cost-centre caption, which access key is checked, which code field is saved
' and which selection list in Principal is refreshed after a save. Codigo.Tag holds the record key
' used in every WHERE clause, and Codigo.Text holds the visible code. Contacts and document links
' live in the Contactos and LinksForneced tables under that key and are shown in LVContactos and
' LVDocumentos. The default contact is copied onto the Forneced row and into the contact text
' boxes. GravarEntidade validates and writes the row, then updates the list item at Reg, which
' AbrirFornecedor sets from the supplier list selection.
Imports WindowsControl
Partial Public Class RegFornecedor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the contact dialog in the mode that matches this form and passes it the entity key.
    ''' After the dialog closes and is disposed, the default contact is reapplied when Definir is
    ''' disabled, and focus returns to the contact list.
    ''' </summary>
    Public Sub AbrirContacto()
        Dim FrmId As New RegContacto
        ' A Tag that matches neither pair leaves the dialog's Tag unset.
        If Me.Tag = "AbrirCliente" Or Me.Tag = "IncluirCliente" Then FrmId.Tag = "AbrirContactoCliente"
        If Me.Tag = "AbrirFornecedor" Or Me.Tag = "IncluirFornecedor" Then FrmId.Tag = "AbrirContactoFornecedor"
        FrmId.CodEntidade = Codigo.Tag
        FrmId.ShowDialog()
        FrmId.Dispose()
        FrmId = Nothing
        ' Lets queued window messages run after the dialog closes and before the default contact
        ' is reapplied.
        Application.DoEvents()
        ' ContactoPreDefinido works on the item currently selected in LVContactos, not on the
        ' contact the dialog just edited.
        If Definir.Enabled = False Then Call ContactoPreDefinido()
        LVContactos.Select()
        LVContactos.Focus()
    End Sub 'AbrirContacto
    ''' <summary>
    ''' Needs an item selected in the supplier list, because SelectedItems(0) throws otherwise. Reg
    ''' keeps the item's index so GravarEntidade can update that row later. For example, the third
    ''' of ten items gives Reg 2 and shows "3 / 10".
    ''' </summary>
    Public Sub AbrirFornecedor()
        ' The code of an existing record can't be edited.
        Codigo.Enabled = False
        With Principal.SelFornecedor.LVParam
            Reg = .SelectedItems.Item(0).Index
            TotalReg = .Items.Count
            Registo.Text = Reg + 1 & " / " & TotalReg
            ' The list item's Tag carries the record key that LerEntidade loads.
            Call LerEntidade(.SelectedItems(0).Tag)
        End With
    End Sub 'AbrirFornecedor
    ''' <summary>
    ''' The access key to check depends on whether Tag contains Cliente or Fornecedor, and either
    ''' passing check is enough. A Tag that contains neither leaves Acesso False, so the note dialog
    ''' never opens.
    ''' </summary>
    Public Sub AbrirNotaEntidade()
        Dim Acesso As Boolean = False
        If Me.Tag.ToString.Contains("Cliente") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ104", True) = True Then Acesso = True
        End If 'Cliente
        If Me.Tag.ToString.Contains("Fornecedor") Then
            If Funções.VerificarAcesso(Principal.Utilizador, "WIZ103", True) = True Then Acesso = True
        End If 'Fornecedor
        If Acesso = True Then
            Dim FrmId As New RegNota
            FrmId.Tag = "AbrirEntidade"
            FrmId.ShowDialog()
            ' An OK result enables Aplicar so the note can be saved through GravarEntidade.
            If FrmId.DialogResult = System.Windows.Forms.DialogResult.OK Then Aplicar.Enabled = True
        End If
    End Sub 'AbrirNotaEntidade
    ''' <summary>
    ''' The document list item's text is a file path, and Process.Start opens it with its associated
    ''' program. A missing file and a failed start each show their own message, and no selection
    ''' shows a third. Focus returns to the list in every case.
    ''' </summary>
    Public Sub AbrirRegDocumento()
        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If IO.File.Exists(.SelectedItems(0).Text) Then
                    Try
                        Process.Start(.SelectedItems(0).Text)
                    Catch ex As Exception
                        MsgBox(Funções.LoadString("F1007"), vbExclamation, Funções.LoadString("F0020"))
                    End Try
                Else
                    MsgBox(Funções.LoadString("F0669"), vbExclamation, Funções.LoadString("F0020"))
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), vbInformation, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With 'LVDocumentos
    End Sub 'AbrirRegDocumento
    ''' <summary>
    ''' Sets CodCenCst to the current cost centre on Cadap rows whose FlgTipEnt is 'E' and whose
    ''' CodCliNte equals the code. The code text goes through Funções.FixString before it is quoted.
    ''' </summary>
    Public Sub ActualizarCenCusto()
        Dim Filtar(0) As ObsaRen.Functions.Param
        Filtar(0).Campo = "CodCenCst"
        Filtar(0).Tipo = DbType.String
        Filtar(0).Valor = RegCentroCusto.CodCenCusto
        Funções.BDActualizar("Cadap", Filtar, "FlgTipEnt = 'E' AND CodCliNte = '" & Funções.FixString(Codigo.Text) & "'")
    End Sub 'ActualizarCenCusto
    ''' <summary>
    ''' Clears every selection in the customer list only when MultiCliente is set, so that after a
    ''' save only the saved item stays selected.
    ''' </summary>
    Public Sub AnularSelecçãoItensListagem()
        If Principal.SelCliente.MultiCliente = True Then
            For Each ListaItem As ListViewItem In Principal.SelCliente.LVParam.Items
                ListaItem.Selected = False
                ListaItem.Focused = False
            Next ListaItem
        End If
    End Sub 'AnularSelecçãoItensListagem
    ''' <summary>
    ''' Asks for confirmation only when the entity has contacts or documents listed. Answering No
    ''' returns False with nothing deleted. The counts come from the list views, so a child delete
    ''' runs only when its list shows rows. Child rows are removed before the Forneced row, and True
    ''' is returned once that delete has been issued.
    ''' </summary>
    Public Function ApagarEntidade() As Boolean
        If LVContactos.Items.Count <> 0 Or LVDocumentos.Items.Count <> 0 Then
            If MsgBox(Funções.LoadString("F0490"), vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                If LVContactos.Items.Count <> 0 Then Funções.BDDelete("DELETE FROM Contactos WHERE UltCodEnt = " & Codigo.Tag)
                If LVDocumentos.Items.Count <> 0 Then Funções.BDSelect("DELETE FROM LinksForneced WHERE UltCodEnt = " & Codigo.Tag)
            Else
                Return False
            End If
        End If
        Funções.BDDelete("DELETE FROM Forneced WHERE UltCodEnt = " & Codigo.Tag)
        Return True
    End Function 'ApagarEntidade
    ''' <summary>
    ''' Starts the lookup from the key held in CodCenCusto.Tag. It loads for the login entity code
    ''' when one is set, otherwise for the current user. It then writes back the resolved key and
    ''' the upper-cased text, greyed when the centre is inactive.
    ''' </summary>
    Public Sub CarregarCenCusto()
        With RegCentroCusto
            .CodCenCusto = CodCenCusto.Tag
            If Principal.LoginEntidade.CodeText <> "" Then Parametros.CarregarCentroCusto(RegCentroCusto, Principal.LoginEntidade.CodeText) Else Parametros.CarregarCentroCusto(RegCentroCusto, Principal.Utilizador)
            CodCenCusto.ForeColor = IIf(.Inactivo = True, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub 'CarregarCenCusto
    ''' <summary>
    ''' Follows the same pattern for the payment condition, reading and writing the key and text
    ''' through the CodCenCusto box.
    ''' </summary>
    Public Sub CarregarCondPagamento()
        With RegCondPagamento
            .CodCondPagamento = CodCenCusto.Tag
            Parametros.CarregarCondPagamento(RegCondPagamento)
            CodCenCusto.Tag = .CodCondPagamento
            CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub 'CarregarCondPagamento
    ''' <summary>
    ''' Fills the CodSector autocomplete list with the sector codes in sorted order. An exception in
    ''' the row loop is swallowed, and the entries collected before it are still added. DS is
    ''' cleared afterwards whether or not a table came back.
    ''' </summary>
    Public Sub CarregarSectores()
        Dim Sql As String = String.Empty
        Dim Sectores As New WindowsControl.AutoCompleteEntryCollection
        Sql = "SELECT CodSector FROM Sectores ORDER BY CodSector"
        DS = Funções.BDSelect(Sql)
        If DS.Tables.Count <> 0 Then
            Try
                For Each Registo As DataRow In DS.Tables(0).Rows
                    ' AndAlso keeps null values from reaching the comparison with an empty string,
                    ' so null and empty codes are both skipped.
                    If Not Registo.IsNull("CodSector") AndAlso Registo("CodSector") <> "" Then
                        Sectores.Add(New WindowsControl.AutoCompleteEntry(Registo("CodSector"), New String() {Registo("CodSector")}))
                    End If
                Next Registo
            Catch ex As Exception
            End Try
        End If
        DS.Clear()
        CodSector.Items.AddRange(Sectores)
    End Sub 'CarregarSectores
    ''' <summary>
    ''' First clears FlgCttDef on all of the entity's contacts and goes on only if that update
    ''' succeeds. It removes the bold from every item. If an item is selected, it copies that item's
    ''' five columns (name, function, phone, mobile, email) onto the Forneced row, flags the contact
    ''' as default, makes it bold and fills the contact boxes. With nothing selected, no contact
    ''' stays flagged and the Forneced contact fields are left unchanged.
    ''' </summary>
    Public Sub ContactoPreDefinido()
        Dim Filtar(0) As ObsaRen.Functions.Param
        Dim Dados(4) As ObsaRen.Functions.Param

        Filtar(0).Campo = "FlgCttDef"
        Filtar(0).Tipo = DbType.Boolean
        Filtar(0).Valor = False
        If Funções.BDActualizar("Contactos", Filtar, "UltCodEnt = " & Codigo.Tag) = True Then
            With LVContactos
                For Each ListaItem As ListViewItem In .Items
                    ' The regular font is rebuilt from the list's font, so any item left bold from
                    ' an earlier default goes back to normal.
                    If ListaItem.Font.Bold = True Then _
                    ListaItem.Font = New System.Drawing.Font(.Font.Name, .Font.Size, Drawing.FontStyle.Regular)
                Next ListaItem
                If .SelectedItems.Count <> 0 Then
                    Dim ListaItem As ListViewItem = .SelectedItems(0)
                    Dados(0).Campo = "NomCttEnt"
                    Dados(0).Tipo = DbType.String
                    Dados(0).Valor = ListaItem.Text
                    Dados(1).Campo = "FunCttEnt"
                    Dados(1).Tipo = DbType.String
                    Dados(1).Valor = ListaItem.SubItems(1).Text
                    Dados(2).Campo = "TelCttEnt"
                    Dados(2).Tipo = DbType.String
                    Dados(2).Valor = ListaItem.SubItems(2).Text
                    Dados(3).Campo = "TmvCttEnt"
                    Dados(3).Tipo = DbType.String
                    Dados(3).Valor = ListaItem.SubItems(3).Text
                    Dados(4).Campo = "EmlCttEnt"
                    Dados(4).Tipo = DbType.String
                    Dados(4).Valor = ListaItem.SubItems(4).Text
                    If Funções.BDActualizar("Forneced", Dados, "UltCodEnt = " & Codigo.Tag) = True Then
                        ' Reuses the same filter array and switches its value to True so the
                        ' matching contact is flagged.
                        Filtar(0).Valor = True
                        ' The contact is matched by entity and name, so two contacts with the same
                        ' name would both be flagged.
                        If Funções.BDActualizar("Contactos", Filtar, "UltCodEnt = " & Codigo.Tag & " AND NomCttEnt = '" & Funções.FixString(ListaItem.Text) & "'") = True Then
                            ListaItem.Font = New System.Drawing.Font(ListaItem.Font.Name, ListaItem.Font.Size, Drawing.FontStyle.Bold)
                            Contacto.Text = ListaItem.Text
                            Funcao.Text = ListaItem.SubItems(1).Text
                            TelefoneContacto.Text = ListaItem.SubItems(2).Text
                            TelemovelContacto.Text = ListaItem.SubItems(3).Text
                            MailContacto.Text = ListaItem.SubItems(4).Text
                            Call VerificarContactoPreDefinido()
                        End If
                    End If
                End If 'Itens
                .Select()
                .Focus()
            End With 'LVContactos
        End If
    End Sub 'ContactoPreDefinido
    ''' <summary>
    ''' The Tag suffix decides the cost-centre caption. Fornecedor gives regular text and a
    ''' 4-character limit, and Cliente gives bold brown text and a 20-character limit. Any other
    ''' suffix leaves the controls as they are.
    ''' </summary>
    Public Sub DesenharForm()
        If Me.Tag.ToString.EndsWith("Fornecedor") = True Then
            CenCusto.ForeColor = SystemColors.ControlText
            CenCusto.Font = New System.Drawing.Font(CenCusto.Font.Name, CenCusto.Font.Size, Drawing.FontStyle.Regular)
            CenCusto.Text = Funções.LoadString("F2683")
            CodCenCusto.MaxLength = 4
        ElseIf Me.Tag.ToString.EndsWith("Cliente") = True Then
            CenCusto.ForeColor = Color.Brown
            CenCusto.Font = New System.Drawing.Font(CenCusto.Font.Name, CenCusto.Font.Size, Drawing.FontStyle.Bold)
            CenCusto.Text = Funções.LoadString("F0052")
            CodCenCusto.MaxLength = 20
        End If
    End Sub 'DesenharForm
    ''' <summary>
    ''' Deletes the selected contact by the UltCodCon key in its Tag after a confirmation whose
    ''' default answer is No. FlgD records, before the removal, whether Definir was disabled, so the
    ''' default is reapplied to the contact selected next.
    ''' </summary>
    Public Sub ExcluirContacto()
        Dim Idx As Integer = 0
        Dim FlgD As Boolean = False

        With LVContactos
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F0491") & " " & .SelectedItems(0).Text & " ?", vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    If Funções.BDDelete("DELETE FROM Contactos WHERE UltCodCon = " & .SelectedItems(0).Tag) = True Then
                        If Definir.Enabled = False Then FlgD = True
                        Idx = .SelectedItems(0).Index
                        .Items.RemoveAt(Idx)
                        If .Items.Count <> 0 Then
                            ' Keeps the selection in range after the removal. With three items and
                            ' the last one (index 2) deleted, the count of 2 is at most 2, so Idx
                            ' becomes 1, the new last item.
                            If .Items.Count <= Idx Then Idx = .Items.Count - 1
                            .Items(Idx).Selected = True
                            .Items(Idx).Focused = True
                            .Items(Idx).EnsureVisible()
                            If FlgD = True Then Call ContactoPreDefinido()
                        Else 'regs.
                            ' Once no contacts remain, the contact boxes are emptied so they don't
                            ' keep showing the deleted contact.
                            Contacto.Text = ""
                            Funcao.Text = ""
                            TelefoneContacto.Text = ""
                            TelemovelContacto.Text = ""
                            MailContacto.Text = ""
                        End If 'regs.
                    End If
                End If
                .Select()
                .Focus()
            Else
                MsgBox(Funções.LoadString("F0484"), vbInformation + vbOKOnly, Funções.LoadString("F0020"))
            End If 'regs.
        End With 'LVContactos
    End Sub 'ExcluirContacto
    ''' <summary>
    ''' Deletes the selected document link by entity key and document name, then selects a neighbour
    ''' the same way ExcluirContacto does. It also resizes the list columns and enables Aplicar.
    ''' </summary>
    Public Sub ExcluirRegDocumento()
        Dim Idx As Integer = 0
        With LVDocumentos
            If .SelectedItems.Count <> 0 Then
                If MsgBox(Funções.LoadString("F0668") & " " & .SelectedItems(0).Text & " ?", vbQuestion + vbYesNo + vbDefaultButton2, Funções.LoadString("F0020")) = vbYes Then
                    If Funções.BDDelete("DELETE FROM LinksForneced WHERE UltCodEnt = " & Codigo.Tag & " AND NomDocMto = '" & Funções.FixString(.SelectedItems(0).Text) & "' ") = True Then
                        Idx = .SelectedItems(0).Index
                        .Items.RemoveAt(Idx)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= Idx Then Idx = .Items.Count - 1
                            .Items(Idx).Selected = True
                            .Items(Idx).Focused = True
                        End If
                        Funções.RedimListView(LVDocumentos)
                        Aplicar.Enabled = True
                    End If
                End If
            Else
                MsgBox(Funções.LoadString("F0664"), vbInformation + vbOKOnly, Funções.LoadString("F0020"))
            End If 'regs.
            .Select()
            .Focus()
        End With 'LVDocumentos
    End Sub 'ExcluirRegDocumento
    ''' <summary>
    ''' Does nothing and returns False unless ValidarDados passes. It builds 23 field values,
    ''' updates the Forneced row keyed by Codigo.Tag, then updates or adds the matching item in the
    ''' selection list for the current mode.
    ''' </summary>
    Public Function GravarEntidade() As Boolean
        Dim Dados(22) As ObsaRen.Functions.Param

        If ValidarDados() = True Then
            Dados(0).Campo = "CodForNcd"
            Dados(0).Tipo = DbType.String
            Dados(0).Valor = Codigo.Text
            Dados(1).Campo = "CodTipEnt"
            Dados(1).Tipo = DbType.String
            ' The entity type is 'C' or 'F' depending on the word in Tag, and an empty string when
            ' Tag contains neither.
            If Me.Tag.ToString.Contains("Cliente") Then
                Dados(1).Valor = "C"
            ElseIf Me.Tag.ToString.Contains("Fornecedor") Then
                Dados(1).Valor = "F"
            Else
                Dados(1).Valor = ""
            End If
            Dados(2).Campo = "NomFtsFcd"
            Dados(2).Tipo = DbType.String
            Dados(2).Valor = NomeAbreviado.Text
            Dados(3).Campo = "NomCmlFcd"
            Dados(3).Tipo = DbType.String
            Dados(3).Valor = NomeComercial.Text
            Dados(4).Campo = "NroCtbFcd"
            Dados(4).Tipo = DbType.String
            Dados(4).Valor = NIF.Text
            Dados(5).Campo = "TelForNcd"
            Dados(5).Tipo = DbType.String
            Dados(5).Valor = Telefone.Text
            Dados(6).Campo = "FaxForNcd"
            Dados(6).Tipo = DbType.String
            Dados(6).Valor = Fax.Text
            Dados(7).Campo = "Email_Fcd"
            Dados(7).Tipo = DbType.String
            Dados(7).Valor = MailEmpresa.Text
            Dados(8).Campo = "EndForNcd"
            Dados(8).Tipo = DbType.String
            Dados(8).Valor = Morada.Text
            Dados(9).Campo = "CodPstFcd"
            Dados(9).Tipo = DbType.String
            Dados(9).Valor = CodPostal.Text
            Dados(10).Campo = "LclForNcd"
            Dados(10).Tipo = DbType.String
            Dados(10).Valor = Localidade.Text
            Dados(11).Campo = "CidForNcd"
            Dados(11).Tipo = DbType.String
            Dados(11).Valor = Cidade.Text
            Dados(12).Campo = "PasForNcd"
            Dados(12).Tipo = DbType.String
            Dados(12).Valor = Pais.Text
            Dados(13).Campo = "WebUrlFcd"
            Dados(13).Tipo = DbType.String
            Dados(13).Valor = URL.Text
            Dados(14).Campo = "CodSector"
            Dados(14).Tipo = DbType.String
            Dados(14).Valor = CodSector.Text
            Dados(15).Campo = "CodCenCst"
            Dados(15).Tipo = DbType.String
            ' Only customers save a cost centre and only suppliers save a payment condition. The
            ' field that does not apply is written as empty.
            If Me.Tag.ToString.EndsWith("Cliente") Then Dados(15).Valor = RegCentroCusto.CodCenCusto Else Dados(15).Valor = ""
            Dados(16).Campo = "CodCndPag"
            Dados(16).Tipo = DbType.String
            If Me.Tag.ToString.EndsWith("Fornecedor") Then Dados(16).Valor = RegCondPagamento.CodCondPagamento Else Dados(16).Valor = ""
            Dados(17).Campo = "NomCttEnt"
            Dados(17).Tipo = DbType.String
            Dados(17).Valor = Contacto.Text
            Dados(18).Campo = "FunCttEnt"
            Dados(18).Tipo = DbType.String
            Dados(18).Valor = Funcao.Text
            Dados(19).Campo = "TelCttEnt"
            Dados(19).Tipo = DbType.String
            Dados(19).Valor = TelefoneContacto.Text
            Dados(20).Campo = "TmvCttEnt"
            Dados(20).Tipo = DbType.String
            Dados(20).Valor = TelemovelContacto.Text
            Dados(21).Campo = "EmlCttEnt"
            Dados(21).Tipo = DbType.String
            Dados(21).Valor = MailContacto.Text
            Dados(22).Campo = "ObsForNcd"
            Dados(22).Tipo = DbType.String
            ' ObsForNcd is written as empty here, and notes are saved separately through
            ' GravarNotas when RegAlterado is set.
            Dados(22).Valor = ""

            If Funções.BDActualizar("Forneced", Dados, "UltCodEnt = " & Codigo.Tag) = True Then
                If RegAlterado = True Then Call GravarNotas()

                If Me.Tag = "AbrirCliente" Then
                    ' Entidade is compared with the new cost centre, so Cadap rows are updated
                    ' only when the centre changed.
                    If Entidade <> RegCentroCusto.CodCenCusto Then ActualizarCenCusto()

                    AnularSelecçãoItensListagem()

                    ' Reg is the index recorded when the record was opened. Columns 1 to 7 follow
                    ' the order name, NIF, contact, phone, sector, locality, country.
                    With Principal.SelCliente.LVParam.Items(Reg)
                        .Text = Codigo.Text
                        .SubItems(1).Text = NomeAbreviado.Text.Trim
                        .SubItems(2).Text = NIF.Text.Trim
                        .SubItems(3).Text = Contacto.Text.Trim
                        .SubItems(4).Text = TelefoneContacto.Text.Trim
                        .SubItems(5).Text = CodSector.Text.Trim
                        .SubItems(6).Text = Localidade.Text.Trim
                        .SubItems(7).Text = Pais.Text.Trim
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                    ' Only the customer paths set Principal.RegAlterado.
                    Principal.RegAlterado = True
                End If 'AbrirCliente
                If Me.Tag = "AbrirFornecedor" Then
                    With Principal.SelFornecedor.LVParam.Items(Reg)
                        .Text = Codigo.Text
                        .SubItems(1).Text = NomeAbreviado.Text.Trim
                        .SubItems(2).Text = NIF.Text.Trim
                        .SubItems(3).Text = Contacto.Text.Trim
                        .SubItems(4).Text = TelefoneContacto.Text.Trim
                        .SubItems(5).Text = CodSector.Text.Trim
                        .SubItems(6).Text = Localidade.Text.Trim
                        .SubItems(7).Text = Pais.Text.Trim
                        .Selected = True
                        .Focused = True
                        .EnsureVisible()
                    End With
                End If 'AbrirFornecedor
                ' The new item's Tag carries the record key, which the open routines pass to
                ' LerEntidade.
                If Me.Tag = "IncluirCliente" Then
                    AnularSelecçãoItensListagem()
                    Dim NovoItem As New ListViewItem
                    NovoItem.Tag = Codigo.Tag
                    NovoItem.Text = Codigo.Text
                    NovoItem.SubItems.Add(NomeAbreviado.Text.Trim)
                    NovoItem.SubItems.Add(NIF.Text.Trim)
                    NovoItem.SubItems.Add(Contacto.Text.Trim)
                    NovoItem.SubItems.Add(TelefoneContacto.Text.Trim)
                    NovoItem.SubItems.Add(CodSector.Text.Trim)
                    NovoItem.SubItems.Add(Localidade.Text.Trim)
                    NovoItem.SubItems.Add(Pais.Text.Trim)
                    With Principal.SelCliente
                        NovoItem = .LVParam.Items.Add(NovoItem)
                        NovoItem.Selected = True
                        NovoItem.Focused = True
                        NovoItem.EnsureVisible()
                        ' The filters are extended only when they are already non-empty, so an
                        ' unfiltered list stays unfiltered. The new code is joined with OR so the
                        ' new record matches the print condition. For example,
                        ' "{Forneced.CodForNcd} = 'A1'" with new code B2 becomes
                        ' "{Forneced.CodForNcd} = 'A1' OR {Forneced.CodForNcd} = 'B2'".
                        If .CondImprimir <> "" Then
                            .CondImprimir &= " OR {Forneced.CodForNcd} = '" & Funções.FixString(Codigo.Text) & "'"
                            .FiltroEntidade &= Environment.NewLine & Funções.LoadString("F0492") & " " & Codigo.Text
                        End If
                    End With 'SelCliente
                    Principal.RegAlterado = True
                End If 'IncluirCliente
                If Me.Tag = "IncluirFornecedor" Then
                    Dim NovoItem As New ListViewItem
                    NovoItem.Tag = Codigo.Tag
                    NovoItem.Text = Codigo.Text
                    NovoItem.SubItems.Add(NomeAbreviado.Text.Trim)
                    NovoItem.SubItems.Add(NIF.Text.Trim)
                    NovoItem.SubItems.Add(Contacto.Text.Trim)
                    NovoItem.SubItems.Add(TelefoneContacto.Text.Trim)
                    NovoItem.SubItems.Add(CodSector.Text.Trim)
                    NovoItem.SubItems.Add(Localidade.Text.Trim)
                    NovoItem.SubItems.Add(Pais.Text.Trim)
                    With Principal.SelFornecedor
                        NovoItem = .LVParam.Items.Add(NovoItem)
                        NovoItem.Selected = True
                        NovoItem.Focused = True
                        NovoItem.EnsureVisible()
                        ' The supplier list also has its entity condition extended in the same OR
                        ' form.
                        If .CondEntidade <> "" Then .CondEntidade &= " OR CodForNcd = '" & Funções.FixString(Codigo.Text) & "' "
                        If .CondImprimir <> "" Then
                            .CondImprimir &= " OR {Forneced.CodForNcd} = '" & Funções.FixString(Codigo.Text) & "'"
                            .FiltroEntidade &= Environment.NewLine & Funções.LoadString("F0492") & " " & Codigo.Text
                        End If
                    End With 'SelFornecedor
                End If 'IncluirFornecedor
                ' Returns True once the update succeeds, even when Tag matches none of the four
                ' modes and no list is touched.
                Return True
            End If
        End If

        ' Reached when validation fails or the Forneced update returns False.
        Return False
    End Function 'GravarEntidade
End Class
