' Handles events and helper routines of an object-record form. They keep the unit labels, the
' depreciated value and the counter-reset data in step with the fields, open linked images and
' files, and load related records into coded boxes whose Tag holds the code and whose Text holds
' the upper-cased description. The routines share form-level state such as Objecto, Acessos,
' PostoActivo, Notas and the Reg* records. CarregarAcessos must run before the permission lookups
' in AbrirNotaObjecto, because it rebuilds Acessos and PostoActivo. CarregarNotas merges a pending
' note held in Notas with CodIntNota -1 and the rows read from NotasObjectos, then fills the list
' in one batch.
Imports ObsaRen.Functions
Imports ObsaRen.Funções
Imports ObsaRen
Imports ObjectListView
Imports System.ComponentModel
Imports System.Linq
Imports GalteTra

Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When the tab at index 4 becomes current, focus returns to whichever notes control is named
    ''' in TBNotas.Tag; any other tag value falls back to the LVNotas list.
    ''' </summary>
    Private Sub TB1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB1.SelectedIndexChanged
        If TB1.SelectedIndex = 4 Then
            If TBNotas.Tag = LVNotas.Name Then
                LVNotas.Select()
                LVNotas.Focus()
            ElseIf TBNotas.Tag = DscNota.Name Then
                DscNota.Focus()
                DscNota.Select()
            Else
                LVNotas.Select()
                LVNotas.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each label gets the unit in parentheses, so unit "km" gives "&lt;text&gt; (km):" and an
    ''' empty unit gives just "&lt;text&gt;:". LBRegGarantia reuses the same resource string as
    ''' LBRegCompra.
    ''' </summary>
    Private Sub Unidade_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Unidade.SelectedIndexChanged
        ' A unit change counts as an edit only while Alterar is set.
        If Alterar Then Aplicar.Enabled = True
        LBRegCompra.Text = LoadString("F0112") & If(Unidade.Text <> "", " (" & Unidade.Text & "):", ":")
        LBUltRegisto.Text = LoadString("F0701") & If(Unidade.Text <> "", " (" & Unidade.Text & "):", ":")
        LBRegParcial.Text = LoadString("F2460") & If(Unidade.Text <> "", " (" & Unidade.Text & "):", ":")
        LBRegGarantia.Text = LoadString("F0112") & If(Unidade.Text <> "", " (" & Unidade.Text & "):", ":")
    End Sub

    Private Sub Responsavel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Responsavel.Click
        ' Focus moves to the code box after the selection so the user can keep typing there.
        SeleccionarResponsável()
        CodResponsável.Focus()
    End Sub

    Private Sub Sistema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sistema.Click
        SeleccionarSistema()
        CodSistema.Focus()
    End Sub

    Private Sub ValorActual_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ValorActual.Paint
        ' sender is accessed late-bound, so it must expose Width and Height. Subtracting 1 keeps
        ' the right and bottom edges inside the control, because DrawRectangle covers width+1 by
        ' height+1 pixels.
        Dim Rec As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rec)
    End Sub

    Private Sub Reiniciar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Reiniciar.Click
        ' The whole reset is skipped unless the user passes the PAR016 check.
        If VerificarAcesso(Utilizador, "PAR016", True) Then
            ' This runs before the dialog opens, so it happens even when the user then cancels.
            Parque.ActualizarReiniciarContador(Objecto)

            Dim F As New RegIniciarContador
            F.CodObjecto = Objecto
            ' The purchase date is passed only when it holds a valid date; otherwise the dialog
            ' keeps its own default.
            If IsDate(DataCompra.DateValue) Then F.DataObjecto = DataCompra.DateValue
            F.LBUNContador.Text = Unidade.Text
            F.ContadorAntigo.Text = RegParcial.Text
            F.LBUNContadorAntigo.Text = Unidade.Text
            F.LBUNContadorNovo.Text = Unidade.Text
            ' On OK, the dialog's total becomes the last reading and its new counter becomes the
            ' partial reading, and Reiniciar is left disabled after a successful reset.
            If F.ShowDialog() = Windows.Forms.DialogResult.OK Then
                DataUltRegisto.DateValue = F.Data.DateValue
                UltRegisto.Text = F.ContadorTotal.Text
                RegParcial.Text = F.ContadorNovo.Text
                Reiniciar.Enabled = False
            End If
            F = Nothing
        End If
    End Sub

    Private Sub ValorCompra_LostFocus(sender As Object, e As System.EventArgs) Handles ValorCompra.LostFocus
        ' Only numeric text is reformatted, but the value is recalculated even when the text is
        ' not a number.
        If IsNumeric(ValorCompra.Text) Then ValorCompra.Text = CDbl(ValorCompra.Text).ToDecimal
        Call CalcularValorActual()
    End Sub

    ''' <summary>
    ''' Straight-line depreciation: purchase value minus purchase value times elapsed days over
    ''' (years of life × 365.25). For example, 1000 with a 4-year life after 730.5 days gives 1000 −
    ''' 1000×730.5/1461 = 500. The result stays 0 when the date is invalid or in the future, when
    ''' the life is zero, or when either field is not numeric.
    ''' </summary>
    Public Sub CalcularValorActual()
        Dim TS As New TimeSpan
        Dim VActual As Double = 0.0
        If IsDate(DataCompra.DateValue) And IsNumeric(AnosVida.Text) And IsNumeric(ValorCompra.Text) Then
            If (CDate(DataCompra.DateValue) <= Now.Date) And (CInt(AnosVida.Text) <> 0) Then
                TS = Now.Date - CDate(DataCompra.DateValue)
                ' The text fields convert implicitly to numbers here; the IsNumeric checks above
                ' make that conversion possible.
                VActual = ValorCompra.Text - (TS.TotalDays * ValorCompra.Text) / (CInt(AnosVida.Text) * 365.25)
            End If
        End If
        ' Past the end of the useful life the formula goes negative, so the value is floored at
        ' zero.
        If VActual < 0.0 Then VActual = 0.0
        ValorActual.Text = VActual.ToDecimal
    End Sub

    ''' <summary>
    ''' One handler draws the same border for both counter boxes.
    ''' </summary>
    Private Sub UltRegisto_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles UltRegisto.Paint, RegParcial.Paint
        Dim Rec As New Rectangle(0, 0, sender.width - 1, sender.height - 1)
        e.Graphics.DrawRectangle(Pens.CadetBlue, Rec)
    End Sub

    ''' <summary>
    ''' Serves both the menu item and a double-click on the image. Which file opens depends on which
    ''' control has focus, and Process.Start hands the path to its associated program.
    ''' </summary>
    Private Sub VerMenuItem_Click(sender As Object, e As EventArgs) Handles VerMenuItem.Click, Imagem.DoubleClick
        If Imagem.Focused Or Figura.Focused Then
            If Imagem.ImageLocation IsNot Nothing Or Imagem.ImageLocation <> "" Then
                If System.IO.File.Exists(Imagem.ImageLocation) Then
                    Try
                        Process.Start(Imagem.ImageLocation)
                    Catch ex As Exception
                        Dim F As New Erro
                        With F
                            .Produto = Principal.Produto
                            .CodErro.Text = ex.Message
                        End With
                        F.ShowDialog()
                    End Try
                End If
            End If
        End If
        ' This is checked separately from the image branch, so the typed file path opens when
        ' Ficheiro has focus.
        If Ficheiro.Focused Then
            If System.IO.File.Exists(Ficheiro.Text) Then
                Try
                    Process.Start(Ficheiro.Text)
                Catch ex As Exception
                    Dim F As New Erro
                    With F
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                    End With
                    F.ShowDialog()
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' The required rights depend on the Tag prefix: "Abrir" needs PAR001 and PAR019, while
    ''' "Incluir" or "Repetir" needs PAR001 and PAR018. With an inactive station, only ActivarPosto
    ''' is offered and Acesso stays False, so the note dialog does not open in that call. Any other
    ''' prefix opens nothing.
    ''' </summary>
    Public Sub AbrirNotaObjecto()
        Dim Acesso As Boolean = False
        Call CarregarAcessos()
        If Me.Tag.ToString.StartsWith("Abrir") Then
            If PostoActivo Then
                ' FirstOrDefault always finds an entry here because CarregarAcessos has just
                ' seeded every code it looks up.
                If (From X As Acesso In Acessos Where X.CodAcesso = "PAR001").FirstOrDefault.ResAcesso AndAlso (From X As Acesso In Acessos Where X.CodAcesso = "PAR019").FirstOrDefault.ResAcesso Then
                    Acesso = True
                Else
                    MsgBox(LoadString("F1114"), vbInformation + vbOKOnly, LoadString("F0020"))
                End If
            Else
                Call ActivarPosto()
            End If
        End If

        If Me.Tag.ToString.StartsWith("Incluir") Or Me.Tag.ToString.StartsWith("Repetir") Then
            If PostoActivo Then
                If (From X As Acesso In Acessos Where X.CodAcesso = "PAR001").FirstOrDefault.ResAcesso AndAlso (From X As Acesso In Acessos Where X.CodAcesso = "PAR018").FirstOrDefault.ResAcesso Then
                    Acesso = True
                Else
                    MsgBox(LoadString("F1114"), vbInformation + vbOKOnly, LoadString("F0020"))
                End If
            Else
                Call ActivarPosto()
            End If
        End If

        If Acesso Then
            Dim F As New RegNota With {.Tag = "AbrirObjecto"}
            ' A confirmed note marks the record as changed, and the dialog is disposed either way.
            If F.ShowDialog() = Windows.Forms.DialogResult.OK Then Aplicar.Enabled = True
            F.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Reg is zero-based, so the third of ten items shows "3 / 10". List mode needs at least one
    ''' selected item and takes its text as the object code. Tree mode needs a selected node with a
    ''' parent, counts that node's siblings and takes the code from the node Tag.
    ''' </summary>
    Public Sub AbrirObjecto()
        If ModoVisualizacaoObjectos = "Lista" Then
            With Principal.ListView
                Reg = .SelectedItems(0).Index
                TotalReg = .Items.Count
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                Objecto = .SelectedItems(0).Text
                Call LerObjecto()
            End With
        ElseIf ModoVisualizacaoObjectos = "Arvore" Then
            With Principal.TVObj
                Node = .SelectedNode
                Reg = .SelectedNode.Index
                TotalReg = .SelectedNode.Parent.Nodes.Count()
                Registo.Text = CStr(Reg + 1) & " / " & CStr(TotalReg)
                Objecto = .SelectedNode.Tag
                Call LerObjecto()
            End With
        End If
    End Sub

    Public Sub ActivarPosto()
        ' Only a Yes answer opens the station renewal dialog, which receives the product and the
        ' current user.
        If MsgBox(LoadString("F5089"), vbQuestion + vbYesNo, LoadString("F0020")) = vbYes Then
            Dim F As New RenovarPosto
            F.Produto = Principal.Produto : F.Funcionario = Utilizador : F.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Writes the entity type, system and owner code to the Cadap rows for this object with
    ''' CodTipReg 'F'. FlgTipEnt is "I" for a cost centre and "E" for a client, and only the
    ''' matching code column is filled while the other is set to "". If CenCusto.Tag is neither
    ''' value, FlgTipEnt gets no value.
    ''' </summary>
    Public Sub ActualizarRegFuncionamento()
        Dim Ano As Integer
        Dim Parametros(3) As Param

        Parametros(0).Campo = "FlgTipEnt" : Parametros(0).Tipo = DbType.String
        If CenCusto.Tag = "CenCusto" Then
            Parametros(0).Valor = "I"
        ElseIf CenCusto.Tag = "Cliente" Then
            Parametros(0).Valor = "E"
        End If
        Parametros(1).Campo = "CodSistem" : Parametros(1).Tipo = DbType.String : Parametros(1).Valor = CodSistema.Tag
        Parametros(2).Campo = "CodCenCst" : Parametros(2).Tipo = DbType.String : Parametros(2).Valor = If(CenCusto.Tag = "CenCusto", RegCentroCusto.CodCenCusto, "")
        Parametros(3).Campo = "CodCliNte" : Parametros(3).Tipo = DbType.String : Parametros(3).Valor = If(CenCusto.Tag = "Cliente", RegCliente.CodCliente, "")

        Call BDActualizar("Cadap", Parametros, "CodTipReg = 'F' AND CodObjeto = '" & FixString(Objecto) & "'")
        ' The RF indicators are rebuilt only when the calculation flag or FMD differs from the
        ' stored CalcRegBD and FMDBD. FMD.Text must be numeric for CDbl to succeed.
        If CalcRegBD <> CBCalcRegistos.Checked Or FMDBD <> CDbl(FMD.Text) Then
            If BDDelete("DELETE FROM Indicadores WHERE CodTipEnt = 'O' AND CodObjeto = '" & FixString(Objecto) & "' AND CodTipInd = 'RF'") Then
                ' Recalculation runs once per year from the purchase year up to the current year,
                ' so a purchase three years back gives four calls. It starts only if the delete
                ' reported success.
                Ano = CDate(DataCompra.DateValue).Year
                Do While Ano <= Now.Year
                    Indicadores.CalcularRegFuncObjecto(Objecto, Ano, True, Nothing)
                    Ano = Ano + 1
                Loop
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the initial MoviObj entry to the new purchase date and reading, matching the row by
    ''' the original date and reading kept in LogObjOrigem.
    ''' </summary>
    Public Sub ActualizarRegistoInicialObjecto()
        Dim Parametros(1) As Param

        Parametros(0).Campo = "DatMovMto" : Parametros(0).Tipo = DbType.DateTime : Parametros(0).Valor = DataCompra.DateValue
        Parametros(1).Campo = "ObjRegAtu" : Parametros(1).Tipo = DbType.Double : Parametros(1).Valor = RegCompra.Text
        ' The "R" format with the invariant culture writes the stored double in full with a '.'
        ' separator, so the filter matches the saved value whatever the machine's locale.
        Call BDActualizar("MoviObj", Parametros, "CodObjeto = '" & FixString(CodObjecto.Text) & "' AND DatMovMto = " & _
                          FData(LogObjOrigem.DatObjeto) & " AND ObjRegAtu = " & LogObjOrigem.RegObjeto.ToString("R", System.Globalization.CultureInfo.InvariantCulture))
    End Sub

    ''' <summary>
    ''' Returns True without asking when Aplicar is disabled. Otherwise it asks with No as the
    ''' default button, and True means the caller may go ahead.
    ''' </summary>
    Public Function AapagarObjecto() As Boolean
        If Aplicar.Enabled Then
            If MsgBox(LoadString("F1299"), vbQuestion + vbYesNo + vbDefaultButton2, LoadString("F0020")) = vbYes Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function

    Private Sub TipoObjecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TipoObjecto.Click
        ' An empty Tag means no type is chosen yet, so the user picks one; otherwise the chosen
        ' type is loaded.
        If CodTipoObjecto.Tag = "" Then
            SeleccionarTipoObjecto()
        Else
            CarregarTipoObjecto()
        End If
    End Sub

    Public Sub CarregarAcessos()
        ' Every code is seeded as denied before VerificarAcessos fills in the real results and
        ' PostoActivo, so codes the check leaves untouched stay False.
        Acessos.Clear() : PostoActivo = False
        Acessos.Add(New Acesso With {.CodAcesso = "PAR001", .ResAcesso = False})
        Acessos.Add(New Acesso With {.CodAcesso = "PAR018", .ResAcesso = False})
        Acessos.Add(New Acesso With {.CodAcesso = "PAR019", .ResAcesso = False})
        Acessos.Add(New Acesso With {.CodAcesso = "PAR023", .ResAcesso = False})
        Call VerificarAcessos(Utilizador, Acessos, PostoActivo)
    End Sub

    Public Sub CarregarObjectoContador()
        With RegObjContador
            ' The record is reloaded only when its code is empty or differs from the box Tag,
            ' which avoids repeated loads of the same object.
            If String.IsNullOrEmpty(.CodObjecto) OrElse (.CodObjecto <> CodObjContador.Tag) Then
                .CodObjecto = CStr(CodObjContador.Tag)
                ' The overload follows the login entity: "I" with a cost centre code, "E" with a
                ' client code, or by user when no entity code is given.
                If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                    CarregarObjecto(RegObjContador, "I", LoginEntidade.CodeText)
                ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    CarregarObjecto(RegObjContador, "E", LoginEntidade.CodeText)
                Else
                    CarregarObjecto(RegObjContador, Utilizador)
                End If
            End If
            CodObjContador.Tag = .CodObjecto : CodObjContador.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarCentroCusto()
        ' Unlike the counter, location and fuel loaders, this one reloads on every call, with no
        ' check against the current code.
        With CType(RegCentroCusto, Parametros.CentroCusto)
            If LoginEntidade.CodeText <> "" Then
                Call Parametros.CarregarCentroCusto(RegCentroCusto, LoginEntidade.CodeText)
            Else
                Call Parametros.CarregarCentroCusto(RegCentroCusto, Utilizador)
            End If
            ' An inactive cost centre is shown in gray.
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, System.Drawing.SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto : CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarCliente()
        With RegCliente
            If LoginEntidade.CodeText <> "" Then
                Call Funções.CarregarCliente(RegCliente, LoginEntidade.CodeText)
            Else
                Call Funções.CarregarCliente(RegCliente, Utilizador)
            End If
            ' The client shares the CodCenCusto box with the cost centre and is always shown in
            ' the normal colour.
            CodCenCusto.ForeColor = System.Drawing.SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente : CodCenCusto.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarLocalizacao()
        With CType(RegLocalizacao, Parametros.LocalObjecto)
            ' This uses the same reload-only-on-change rule as CarregarObjectoContador.
            If .CodLocalizacao = "" OrElse .CodLocalizacao <> CodLocal.Tag Then
                .CodLocalizacao = CStr(CodLocal.Tag)
                Call Parametros.CarregarLocalObjecto(RegLocalizacao)
            End If
            CodLocal.Tag = .CodLocalizacao : CodLocal.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarCombustivel()
        With RegCombustivel
            ' The fuel item is cached by code in the same way and then loaded as an article for
            ' the current user.
            If .CodArtigo = "" OrElse .CodArtigo <> CodCombustivel.Tag Then
                .CodArtigo = CStr(CodCombustivel.Tag)
                Call CarregarArtigo(RegCombustivel, Utilizador)
            End If
            CodCombustivel.Tag = .CodArtigo : CodCombustivel.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarNotas()
        Dim Sql As String = String.Empty, Nots As New List(Of ListViewItem)
        Dim Nt As Nota
        Dim Nome As String = String.Empty
        Dim It As ListViewItem

        ' A pending note with CodIntNota -1 is listed first, attributed to the responsible person
        ' if one is set and otherwise to the current user.
        Nt = Notas.Where(Function(X) X.CodIntNota = -1).FirstOrDefault
        If Nt IsNot Nothing Then
            It = New ListViewItem
            With Nt
                It.Tag = .CodIntNota : It.Text = .DataNota.ToString(DateFormat & " HH:mm")
                If RegResponsável.Texto <> "" Then
                    It.SubItems.Add(RegResponsável.Texto)
                Else
                    ' The user's name is left blank when the user code is CYBEREN.
                    It.SubItems.Add(If(Utilizador.CodFuncionario <> "CYBEREN", Utilizador.Texto, ""))
                End If
                It.SubItems.Add("")
                Nots.Add(It)
            End With
        End If

        ' The list is cleared and the note text is emptied and made read-only until a note is
        ' picked from the list again.
        LVNotas.Items.Clear() : LVNotas.BeginUpdate()
        DscNota.Text = "" : DscNota.ReadOnly = True
        Sql = "SELECT NotasObjectos.UltNotObj, NotasObjectos.DatNotObj, NotasObjectos.CodFunCnr, Funcionario.NomFunCnr, " & _
           "NotasObjectos.TxtNotObj, NotasObjectos.NomDocmto FROM (NotasObjectos LEFT JOIN Funcionario ON NotasObjectos.CodFunCnr = Funcionario.CodFunCnr) WHERE " & _
              "NotasObjectos.CodObjeto = '" & FixString(Objecto) & "'"
        Using Ds As DataSet = BDSelect(Sql)
            If Ds.Tables.Count <> 0 Then
                Try
                    For Each dRow As DataRow In Ds.Tables(0).Rows
                        ' Rows without a UltNotObj value are skipped entirely.
                        If Not dRow.IsNull("UltNotObj") Then
                            It = New ListViewItem With {.Tag = dRow("UltNotObj")}
                            If Not dRow.IsNull("DatNotObj") Then _
                        It.Text = CDate(dRow("DatNotObj")).ToString(DateFormat & " HH:mm")
                            Nome = ""
                            ' The author column reads "code - name", or just the code when the
                            ' name is empty.
                            If Not dRow.IsNull("CodFunCnr") AndAlso dRow("CodFunCnr") <> "" Then
                                Nome = dRow("CodFunCnr")
                                If Not dRow.IsNull("NomFunCnr") AndAlso dRow("NomFunCnr") <> "" Then Nome &= " - " & dRow("NomFunCnr")
                            End If
                            It.SubItems.Add(Nome)
                            It.SubItems.Add(If(Not dRow.IsNull("NomDocmto") AndAlso dRow("NomDocmto") <> "", dRow("NomDocmto"), ""))
                            Nots.Add(It)

                            ' Each row is also stored in Notas with the same UltNotObj value that
                            ' the list item carries in its Tag.
                            Nt = New Nota With {.CodIntNota = dRow("UltNotObj")}
                            If Not dRow.IsNull("DatNotObj") Then Nt.DataNota = CDate(dRow("DatNotObj"))
                            Nt.CodFuncionario = If(Not dRow.IsNull("CodFunCnr"), dRow("CodFunCnr"), "")
                            Nt.Ficheiro = If(Not dRow.IsNull("NomDocmto"), dRow("NomDocmto"), "")
                            Nt.TxtNota = If(Not dRow.IsNull("TxtNotObj"), dRow("TxtNotObj"), "")
                            Notas.Add(Nt)
                        End If
                    Next
                Catch ex As Exception
                    Dim F As New Erro
                    With F
                        .Produto = Principal.Produto
                        .CodErro.Text = ex.Message
                    End With
                    F.ShowDialog()
                End Try
            End If
            Ds.Clear()
        End Using

        ' Items are added in one batch, the columns are resized and the list is sorted, and all of
        ' this happens before EndUpdate repaints.
        LVNotas.Items.AddRange(Nots.ToArray) : RedimListView(LVNotas) : LVNotas.Sort()
        ' The colon-joined statements all belong to the single-line If, so selection, focus and
        ' scrolling apply only when the list is not empty.
        If LVNotas.Items.Count <> 0 Then LVNotas.Items(0).Selected = True : LVNotas.Items(0).Focused = True : LVNotas.Items(0).EnsureVisible()
        LVNotas.EndUpdate()
    End Sub
End Class
