' Keeps the rest of the application in step with the work order being edited on this form. One
' routine counts the order's task rows that have a value in UltAptTrf and writes that count onto
' the order's Calibra record. The other reads the form's current controls and rewrites the order's
' entry in each list that holds it: a ListView row and a list object in the "Parque" module, the
' list object alone in "Trabalhos", and in both cases a row in the SelTiposTrabalho list. Each
' list is searched by the code held in CodOT.Tag, and the state code in EstadoOT.Tag picks the
' text colour and icon index.
Imports System.Windows.Forms
Imports System.Data
Imports ObsaRen
Imports ObsaRen.Functions

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the number of task rows for the current order whose UltAptTrf is not null, after
    ''' storing it in Calibra.NroPlnMan. It returns 0 when the store fails, even if the count was
    ''' higher.
    ''' </summary>
    Public Function ActualizarNroPreparacoes() As Integer
        ' Stays 0 if the query yields no table, no row, a null total, or an error while reading
        ' it.
        Dim NroPreparacoes = 0
        Dim RegConsulta As Param() = New Param(0) {}
        ' SQL COUNT over a column skips nulls, so rows with no UltAptTrf value are not counted.
        Using RsConsulta = Funções.BDSelect("SELECT COUNT(UltAptTrf) As Total FROM TarefasOts WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'")
            If RsConsulta.Tables.Count <> 0 Then
                If RsConsulta.Tables(0).Rows.Count <> 0 Then
                    ' Any exception while reading or converting the total is swallowed, and the
                    ' count stays 0.
                    Try
                        If Not RsConsulta.Tables(0).Rows(0).IsNull("Total") Then
                            NroPreparacoes = RsConsulta.Tables(0).Rows(0)("Total")
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If
            RsConsulta.Clear()
        End Using
        RegConsulta(0).Campo = "NroPlnMan"
        RegConsulta(0).Tipo = DbType.Double
        ' A count of zero is written as an empty string rather than as 0.
        RegConsulta(0).Valor = If(NroPreparacoes <> 0, NroPreparacoes, "")
        ' The Calibra row to update is chosen by the same order code as the query. For example, a
        ' count of 4 is stored as 4 and returned as 4, unless BDActualizar reports failure.
        If Not Funções.BDActualizar("Calibra", RegConsulta, "CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "'") Then
            Return 0
        End If
        Return NroPreparacoes
    End Function

    ''' <summary>
    ''' Copies the form's current values into every list that shows this order, so the lists match
    ''' the edit without being reloaded. Rows are found by CodOT.Tag and then given the code from
    ''' CodigoOT(). If no entry holds CodOT.Tag, that list is left untouched.
    ''' </summary>
    Public Sub ActualizarOT()
        Dim LVMar As ListViewItem
        Dim LVPar As PrincipalOTObjListView
        Dim Entidade As String = String.Empty
        ' The alarm colour is worked out once here and is used only for the icon of orders in
        ' state "PR".
        Dim Corr = VerificarAlarmeOT()
        If Principal.Modulo = "Parque" Then
            ' In the "Parque" list the order code lives in column 1, not in the item text.
            LVMar = OT.ListView.Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.SubItems(1).Text = CodOT.Tag)
            If LVMar IsNot Nothing Then
                With LVMar
                    .Tag = EstadoOT.Tag
                    .Text = If(Not String.IsNullOrEmpty(CodObjecto.Tag), CodObjecto.Tag, "")
                    .SubItems(1).Text = CodigoOT()
                    .SubItems(2).Text = DescricaoOT.Text
                    ' When CenCusto's Tag is "CenCusto", column 3 shows the cost centre; otherwise
                    ' it shows the client.
                    .SubItems(3).Text = If(DirectCast(CenCusto, Control).Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                    Entidade = ""
                    If Not String.IsNullOrEmpty(CodEspecialidade.Tag) Then
                        ' The Interno check box decides between specialty and supplier text.
                        ' Nothing is shown unless CodEspecialidade.Tag is set.
                        Entidade = If(Interno.Checked, RegEspecialidade.Texto, RegFornecedor.Texto)
                    End If
                    If CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList Then
                        ' The responsible person is appended only when the combo is a drop-down
                        ' list. The combo index is one ahead of ListaResp, so combo entry 3 reads
                        ' ListaResp(2). With specialty "E", the column would read "E / " followed
                        ' by that person's name.
                        Entidade += If(Not String.IsNullOrEmpty(Entidade), " / ", "") & ListaResp.Item(CBResponsavel.SelectedIndex - 1).TxtFuncionario
                    End If
                    .SubItems(4).Text = Entidade
                    ' For state "EM" the column shows the resource string F0418 instead of the
                    ' state text.
                    .SubItems(5).Text = If(EstadoOT.Tag = "EM", Funções.LoadString("F0418"), EstadoOT.Text)
                    .SubItems(6).Text = If(Not String.IsNullOrEmpty(DataProgramado.DateValue), CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat), "")
                    ' Start and end dates are blanked for state "NR" even when the date fields
                    ' hold values.
                    .SubItems(7).Text = If(Not String.IsNullOrEmpty(DataInicio.DateValue) And EstadoOT.Tag <> "NR", CDate(DataInicio.DateValue).ToString(Propriedades.DateFormat), "")
                    .SubItems(8).Text = If(Not String.IsNullOrEmpty(DataFim.DateValue) And EstadoOT.Tag <> "NR", CDate(DataFim.DateValue).ToString(Propriedades.DateFormat), "")
                    ' In state "PR" the icon follows the alarm colour. If the colour is none of
                    ' the four checked here, the previous icon stays.
                    If EstadoOT.Tag = "PR" Then
                        .ForeColor = SystemColors.WindowText
                        If Corr = Color.Green Then LVMar.ImageIndex = 0
                        If Corr = Color.Yellow Then LVMar.ImageIndex = 1
                        If Corr = Color.Orange Then LVMar.ImageIndex = 8
                        If Corr = Color.Red Then LVMar.ImageIndex = 2
                    ElseIf EstadoOT.Tag = "EM" Then
                        .ForeColor = SystemColors.WindowText
                        ' The limit date and time are joined into one string. If it parses and is
                        ' at or before the current moment, icon 5 is used; if it is in the future
                        ' or does not parse, icon 3 is used.
                        .ImageIndex = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 5, 3)
                    ElseIf EstadoOT.Tag = "TM" Then
                        .ForeColor = SystemColors.WindowText
                        .ImageIndex = 4
                    ElseIf EstadoOT.Tag = "NR" Then
                        .ForeColor = SystemColors.WindowText
                        .ImageIndex = 6
                    ElseIf EstadoOT.Tag = "HI" Then
                        .ForeColor = Color.Gray
                        .ImageIndex = 7
                    End If
                    ' Selecting, focusing and scrolling to the row keep the edited order visible
                    ' after the update.
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
            End If

            ' The list object gets the same data as the ListView row but uses its own icon
            ' numbers, for example 12, 13, 46 and 14 instead of 0, 1, 8 and 2 for state "PR".
            LVPar = Principal.LVOTS.FirstOrDefault(Function(X) X.Codigo = CodOT.Tag)
            If LVPar IsNot Nothing Then
                With LVPar
                    .Estado = EstadoOT.Tag
                    .EstadoOT = EstadoOT.Text
                    ' When either OTParam flag is set, the order is in "EM" and EstadoWEB is not
                    ' empty, the stored state becomes EstadoWEB instead of the form's state code.
                    If (OTParam.EstadoExecutar Or OTParam.EstadoAprovar) AndAlso EstadoOT.Tag = "EM" And EstadoWEB <> "" Then .Estado = EstadoWEB
                    .Codigo = CodigoOT()
                    .Descricao = DescricaoOT.Text
                    .CodObjeto = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")
                    ' Entidade starts as the object text and then has the cost centre or client
                    ' appended. For example, object "X" and cost centre "Y" give "X / Y", and no
                    ' object gives just "Y".
                    .Entidade = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")
                    If DirectCast(CenCusto, Control).Tag = "CenCusto" Then
                        .CodCentroCusto = RegCentroCusto.Texto
                        .Entidade += If(Not String.IsNullOrEmpty(.Entidade), " / ", "") & .CodCentroCusto
                    Else
                        .CodCliente = RegCliente.Texto
                        .Entidade += If(Not String.IsNullOrEmpty(.Entidade), " / ", "") & .CodCliente
                    End If
                    .CodEspecialidade = If(Interno.Checked, RegEspecialidade.Texto, "")
                    .CodFornecedor = If(Externo.Checked, RegFornecedor.Texto, "")
                    ' The intervener is the specialty for internal work and otherwise the
                    ' supplier. The supplier text is empty unless Externo is checked.
                    .Interventor = If(Interno.Checked, .CodEspecialidade, .CodFornecedor)
                    .CodResponsavel = If(CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList, ListaResp.Item(CBResponsavel.SelectedIndex - 1).TxtFuncionario, "")
                    If CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList Then
                        .Interventor += If(Not String.IsNullOrEmpty(.Interventor), " / ", "") & .CodResponsavel
                    End If
                    .DataProgramado = If(Not String.IsNullOrEmpty(DataProgramado.DateValue), CDate(DataProgramado.DateValue), Nothing)
                    ' The programmed reading is kept only if it is numeric and nonzero; blank,
                    ' text or "0" clear it.
                    If IsNumeric(RegProgramado.Text) AndAlso CDbl(RegProgramado.Text) <> 0 Then
                        .RegProgramado = RegProgramado.Text
                    Else
                        .RegProgramado = Nothing
                    End If
                    If Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso EstadoOT.Tag <> "NR" Then .DataInicio = CDate(DataInicio.DateValue) Else .DataInicio = Nothing
                    If Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso EstadoOT.Tag <> "NR" Then .DataFim = CDate(DataFim.DateValue) Else .DataFim = Nothing
                    If EstadoOT.Tag = "PR" Then
                        .Cor = SystemColors.WindowText
                        If Corr = Color.Green Then .Imagem = 12
                        If Corr = Color.Yellow Then .Imagem = 13
                        If Corr = Color.Orange Then .Imagem = 46
                        If Corr = Color.Red Then .Imagem = 14
                    ElseIf EstadoOT.Tag = "EM" Then
                        .Cor = SystemColors.WindowText
                        ' With either OTParam flag set, web state "R" gives icon 40 and "A" gives
                        ' icon 42. Any other web state falls back to the overdue check, which
                        ' gives 28 when the limit has passed and 15 otherwise.
                        If (OTParam.EstadoExecutar Or OTParam.EstadoAprovar) Then
                            If EstadoWEB = "R" Then
                                .Imagem = 40
                            ElseIf EstadoWEB = "A" Then
                                .Imagem = 42
                            Else
                                .Imagem = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 28, 15)
                            End If
                        Else
                            .Imagem = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 28, 15)
                        End If
                    ElseIf EstadoOT.Tag = "TM" Then
                        .Cor = SystemColors.WindowText
                        .Imagem = 16
                    ElseIf EstadoOT.Tag = "NR" Then
                        .Cor = SystemColors.WindowText
                        .Imagem = 11
                    ElseIf EstadoOT.Tag = "HI" Then
                        .Cor = Color.Gray
                        .Imagem = 38
                    End If
                End With
            End If


        ElseIf Principal.Modulo = "Trabalhos" Then
            ' Same field mapping as in the "Parque" branch, but here no ListView row is updated,
            ' only the list object.
            LVPar = Principal.LVOTS.FirstOrDefault(Function(X) X.Codigo = CodOT.Tag)
            If LVPar IsNot Nothing Then
                With LVPar
                    .Estado = EstadoOT.Tag
                    .EstadoOT = EstadoOT.Text
                    If (OTParam.EstadoExecutar Or OTParam.EstadoAprovar) AndAlso EstadoOT.Tag = "EM" And EstadoWEB <> "" Then .Estado = EstadoWEB
                    .Codigo = CodigoOT()
                    .Descricao = DescricaoOT.Text
                    .CodObjeto = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")
                    .Entidade = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")
                    If DirectCast(CenCusto, Control).Tag = "CenCusto" Then
                        .CodCentroCusto = RegCentroCusto.Texto
                        .Entidade += If(Not String.IsNullOrEmpty(.Entidade), " / ", "") & .CodCentroCusto
                    Else
                        .CodCliente = RegCliente.Texto
                        .Entidade += If(Not String.IsNullOrEmpty(.Entidade), " / ", "") & .CodCliente
                    End If
                    .CodEspecialidade = If(Interno.Checked, RegEspecialidade.Texto, "")
                    .CodFornecedor = If(Externo.Checked, RegFornecedor.Texto, "")
                    .Interventor = If(Interno.Checked, .CodEspecialidade, .CodFornecedor)
                    .CodResponsavel = If(CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList, ListaResp.Item(CBResponsavel.SelectedIndex - 1).TxtFuncionario, "")
                    If CBResponsavel.DropDownStyle = ComboBoxStyle.DropDownList Then
                        .Interventor += If(Not String.IsNullOrEmpty(.Interventor), " / ", "") & .CodResponsavel
                    End If
                    .DataProgramado = If(Not String.IsNullOrEmpty(DataProgramado.DateValue), CDate(DataProgramado.DateValue), Nothing)
                    If IsNumeric(RegProgramado.Text) AndAlso CDbl(RegProgramado.Text) <> 0 Then
                        .RegProgramado = RegProgramado.Text
                    Else
                        .RegProgramado = Nothing
                    End If
                    If Not String.IsNullOrEmpty(DataInicio.DateValue) AndAlso EstadoOT.Tag <> "NR" Then .DataInicio = CDate(DataInicio.DateValue) Else .DataInicio = Nothing
                    If Not String.IsNullOrEmpty(DataFim.DateValue) AndAlso EstadoOT.Tag <> "NR" Then .DataFim = CDate(DataFim.DateValue) Else .DataFim = Nothing
                    If EstadoOT.Tag = "PR" Then
                        .Cor = SystemColors.WindowText
                        If Corr = Color.Green Then .Imagem = 12
                        If Corr = Color.Yellow Then .Imagem = 13
                        If Corr = Color.Orange Then .Imagem = 46
                        If Corr = Color.Red Then .Imagem = 14
                    ElseIf EstadoOT.Tag = "EM" Then
                        .Cor = SystemColors.WindowText
                        If (OTParam.EstadoExecutar Or OTParam.EstadoAprovar) Then
                            If EstadoWEB = "R" Then
                                .Imagem = 40
                            ElseIf EstadoWEB = "A" Then
                                .Imagem = 42
                            Else
                                .Imagem = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 28, 15)
                            End If
                        Else
                            .Imagem = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 28, 15)
                        End If
                    ElseIf EstadoOT.Tag = "TM" Then
                        .Cor = SystemColors.WindowText
                        .Imagem = 16
                    ElseIf EstadoOT.Tag = "NR" Then
                        .Cor = SystemColors.WindowText
                        .Imagem = 11
                    ElseIf EstadoOT.Tag = "HI" Then
                        .Cor = Color.Gray
                        .Imagem = 38
                    End If
                    ' Pushes the changed object back into the object list view so its displayed
                    ' row reflects the new values.
                    Principal.ListViewObj.UpdateObject(LVPar)
                End With
            End If
        End If

        ' This list is updated in every module. It matches on the item text rather than a subitem.
        LVMar = DirectCast(Principal.SelTiposTrabalho.LVParam, ListView).Items.Cast(Of ListViewItem).FirstOrDefault(Function(X) X.Text = CodOT.Tag)
        If LVMar IsNot Nothing Then
            With LVMar
                .Tag = EstadoOT.Tag
                .Text = CodigoOT()
                .SubItems(1).Text = DescricaoOT.Text
                Entidade = If(Not String.IsNullOrEmpty(CodObjecto.Tag), RegObjecto.Texto, "")
                ' Unlike the "Parque" row, this entity column combines the object with the cost
                ' centre or client and omits the specialty, supplier and responsible person.
                Entidade += If(Entidade <> "", " / ", "") & If(DirectCast(CenCusto, Control).Tag = "CenCusto", RegCentroCusto.Texto, RegCliente.Texto)
                .SubItems(2).Text = Entidade
                .SubItems(3).Text = EstadoOT.Text
                .SubItems(4).Text = If(Not String.IsNullOrEmpty(DataProgramado.DateValue), CDate(DataProgramado.DateValue).ToString(Propriedades.DateFormat), "")
                .SubItems(5).Text = If(Not String.IsNullOrEmpty(DataInicio.DateValue) And EstadoOT.Tag <> "NR", CDate(DataInicio.DateValue).ToString(Propriedades.DateFormat), "")
                .SubItems(6).Text = If(Not String.IsNullOrEmpty(DataFim.DateValue) And EstadoOT.Tag <> "NR", CDate(DataFim.DateValue).ToString(Propriedades.DateFormat), "")
                If EstadoOT.Tag = "PR" Then
                    .ForeColor = SystemColors.WindowText
                    If Corr = Color.Green Then .ImageIndex = 12
                    If Corr = Color.Yellow Then .ImageIndex = 13
                    If Corr = Color.Orange Then .ImageIndex = 46
                    If Corr = Color.Red Then .ImageIndex = 14
                ElseIf EstadoOT.Tag = "EM" Then
                    .ForeColor = SystemColors.WindowText
                    If (OTParam.EstadoExecutar Or OTParam.EstadoAprovar) Then
                        If EstadoWEB = "R" Then
                            .ImageIndex = 40
                        ElseIf EstadoWEB = "A" Then
                            .ImageIndex = 42
                        Else
                            .ImageIndex = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 28, 15)
                        End If
                    Else
                        .ImageIndex = If(IsDate(DataLimite.DateValue & " " & HoraLimite.Text) AndAlso CDate(DataLimite.DateValue & " " & HoraLimite.Text) <= Now, 28, 15)
                    End If
                ElseIf EstadoOT.Tag = "TM" Then
                    .ForeColor = SystemColors.WindowText
                    .ImageIndex = 16
                ElseIf EstadoOT.Tag = "NR" Then
                    .ForeColor = SystemColors.WindowText
                    ' State "NR" uses icon 48 in this list, while the list object uses 11 and the
                    ' "Parque" row uses 6.
                    .ImageIndex = 48
                ElseIf EstadoOT.Tag = "HI" Then
                    .ForeColor = Color.Gray
                    .ImageIndex = 38
                End If
                .Selected = True
                .Focused = True
                .EnsureVisible()
            End With
        End If
    End Sub
End Class
