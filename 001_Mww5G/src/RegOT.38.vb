' Removes the first selected row from one of four list views (LVRMaoObra, LVRMateriais, LVROutros,
' LVPontosLeitura), deleting the matching database row that the item's Tag identifies. For the
' three Cadap lists, each handler works out whether the user may delete, asks for confirmation,
' and reads the Cadap fields it needs later before calling BDDelete, because the row no longer
' exists afterwards. Once the delete succeeds, the cost handlers call Main.ExcluirItemCusto with a
' one-letter prefix plus the key. They also refresh the cost document and, where one is linked,
' the order. Every handler then removes the list item, selects a neighbour, reruns the matching
' cost calculation and enables Aplicar when Alterar is set. Focus always returns to the list
' afterwards.
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Image
Imports ObsaRen

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes the selected LVRMaoObra row. This is the only handler that refuses to remove the
    ''' last remaining row in some states and that reruns CalcularTempos and VerificarEstadoOT after
    ''' the delete.
    ''' </summary>
    Public Sub ExcluirRegMaoObra()
        Dim CodGastos As String = String.Empty
        ' flg True means the deletion is refused; only the permission branches below can clear it.
        Dim flg As Boolean = True

        With LVRMaoObra
            If .SelectedItems.Count <> 0 Then   'a listview tem itens clicados
                ' The user may delete if the item is theirs and they hold CST003, or if they hold
                ' CST006 whether or not they own it. VB And evaluates both calls. Example: an
                ' owner without CST006 or CST003 keeps flg True; a non-owner with CST006 reaches
                ' the ElseIf and gets False; a non-owner without CST006 stays refused.
                If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CType(.SelectedItems(0).Tag, Integer), False) And Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) = False Then
                    flg = Not Funções.VerificarAcesso(Principal.Utilizador, "CST003", False)
                ElseIf Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) Then
                    flg = False
                End If
                ' This check only bites when the user is otherwise allowed, so a refused user
                ' still gets F1114 rather than F5123. Example: one row left, EstadoOT.Tag "HI" and
                ' OTParam.RegMaoObraObrigatorio True means the row is kept.
                If (Not flg And .Items.Count = 1) And (EstadoOT.Tag = "TM" Or EstadoOT.Tag = "HI") And OTParam.RegMaoObraObrigatorio Then
                    MsgBox(Funções.LoadString("F5123"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                Else  'VERIFICAR SE LEITOR PODE ELIMINAR //
                    If Not flg Then 'O leitor tem acesso para excluir regMaoObra
                        If MsgBox(Funções.LoadString("F0848") & " " & .SelectedItems(0).SubItems(1).Text & " " & Funções.LoadString("F0772") & " " & .SelectedItems(0).SubItems(2).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                            ' CodGastos must be read before the delete. With no row, a null column
                            ' or an exception, it stays empty and the cost document refresh below
                            ' is skipped.
                            Using Ds As DataSet = Funções.BDSelect("SELECT CodGastos FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag)
                                If Ds.Tables.Count <> 0 Then
                                    If Ds.Tables(0).Rows.Count <> 0 Then
                                        Try
                                            CodGastos = If(Not Ds.Tables(0).Rows(0).IsNull("CodGastos"), Ds.Tables(0).Rows(0).Item("CodGastos"), "")
                                        Catch ex As Exception
                                            'Não necessita de mensagem de erro
                                        End Try
                                    End If
                                End If
                                Ds.Clear()
                            End Using
                            ' Nothing in the list or the totals changes unless BDDelete reports
                            ' success.
                            If Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag) Then 'elimina a rubrica de mão de obra registada para esta OT
                                If CodGastos <> String.Empty Then Main.ActualizarValorDocumentoCusto(CodGastos)
                                ' The H prefix separates this register from the M and O prefixes
                                ' used with the same numeric key in the other handlers.
                                Call Main.ExcluirItemCusto("H" & .SelectedItems(0).Tag)
                                ParamAuto = True
                                ' The same index is reselected, so the row that followed the
                                ' deleted one takes its place; if the last row was deleted, the
                                ' new last row is picked. Example: 3 rows, delete index 2, count
                                ' becomes 2, 2 <= 2 gives index 1. An emptied list selects
                                ' nothing.
                                Dim IndexSel As Integer = .SelectedItems(0).Index
                                .Items.RemoveAt(IndexSel)
                                If .Items.Count <> 0 Then
                                    If .Items.Count <= IndexSel Then IndexSel = .Items.Count - 1
                                    .Items(IndexSel).Selected = True
                                    .Items(IndexSel).Focused = True
                                End If
                                CalcularCustoRegMaoObra()   'Calcula custo total do Reg Mão-de-Obra para esta OT
                                CalcularTempos()
                                VerificarEstadoOT()
                                If Alterar Then Aplicar.Enabled = True
                            End If
                        End If
                    Else    'O leitor não tem acesso para excluir uma regMaoObra
                        MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                    End If
                End If
            Else   'o user não seleccionou itens
                MsgBox(Funções.LoadString("F1008"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            ' Reached on every path, including refusals and a declined prompt.
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected LVRMateriais row. On top of the shared ownership/CST003/CST006 rule, it
    ''' applies the user's materials norm, refuses rows flagged FlgArmaze, requires PAR009, and
    ''' updates a linked order after the delete.
    ''' </summary>
    Public Sub ExcluirRegMaterial()
        Dim CodGastos As String = String.Empty
        ' -1 marks "no linked order"; any other value triggers the order updates after deletion.
        Dim UltRQCEnc As Integer = -1
        Dim Strsql As String = String.Empty
        Dim flg As Boolean = True
        Dim FlgArmazem As Boolean = False

        With LVRMateriais
            If .SelectedItems.Count <> 0 Then
                ' Same permission rule as in ExcluirRegMaoObra: (X = False) = True is equivalent
                ' to X = False.
                If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CType(.SelectedItems(0).Tag, Integer), False) And Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) = False = True Then
                    flg = Not Funções.VerificarAcesso(Principal.Utilizador, "CST003", False)
                ElseIf Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) Then
                    flg = False
                End If
                ' When NroNormaMateriais is non-zero, an allowed user may only delete articles
                ' whose class, family and subfamily triple appears in UtilizadorNormaMateriais. If
                ' any of the three is null or empty, including when the LEFT JOIN finds no
                ' MestreArtigos row, the check is skipped and the delete stays allowed. An
                ' exception also leaves flg unchanged.
                If Not flg And Principal.Utilizador.NroNormaMateriais <> 0 Then 'forçar leitor com norma a não poder apagar materiais 
                    StrSql = "SELECT MestreArtigos.CodClasse, MestreArtigos.CodFamLia, MestreArtigos.CodSubFml FROM Cadap LEFT JOIN MestreArtigos ON Cadap.CodArtigo = MestreArtigos.CodArtigo WHERE Cadap.UltAptReg = " & .SelectedItems(0).Tag
                    Using Ds As DataSet = Funções.BDSelect(StrSql)
                        If Ds.Tables.Count <> 0 Then
                            If Ds.Tables(0).Rows.Count <> 0 Then
                                Try
                                    With Ds.Tables(0).Rows(0)
                                        If Not .IsNull("CodClasse") AndAlso .Item("CodClasse") <> "" AndAlso Not .IsNull("CodFamLia") AndAlso .Item("CodFamLia") <> "" AndAlso Not .IsNull("CodSubFml") AndAlso .Item("CodSubFml") <> "" Then
                                            ' Example: an article with class A, family B,
                                            ' subfamily C and a norm list holding only A/B/D gives
                                            ' no match, so flg becomes True and F1114 is shown.
                                            If UtilizadorNormaMateriais.FirstOrDefault(Function(file) file.CodClasse = .Item("CodClasse") AndAlso file.CodFamilia = .Item("CodFamLia") AndAlso file.CodSubFamilia = .Item("CodSubFml")) Is Nothing Then flg = True
                                        End If
                                    End With
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                        Ds.Clear()
                    End Using
                End If
                If Not flg Then
                    ' Read before deletion. If the row is missing or an exception occurs, the
                    ' defaults False, empty and -1 stand, so the delete goes ahead with no cost or
                    ' order updates.
                    StrSql = "SELECT FlgArmaze, CodGastos, UltRqcEnc FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag
                    Using Ds As DataSet = Funções.BDSelect(StrSql)
                        If Ds.Tables.Count <> 0 Then
                            If Ds.Tables(0).Rows.Count <> 0 Then
                                Try
                                    FlgArmazem = If(Not Ds.Tables(0).Rows(0).IsNull("FlgArmaze"), Ds.Tables(0).Rows(0).Item("FlgArmaze"), False)
                                    CodGastos = If(Not Ds.Tables(0).Rows(0).IsNull("CodGastos"), Ds.Tables(0).Rows(0).Item("CodGastos"), "")
                                    UltRQCEnc = If(Not Ds.Tables(0).Rows(0).IsNull("UltRqcEnc"), Ds.Tables(0).Rows(0).Item("UltRqcEnc"), -1)
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                        Ds.Clear()
                    End Using

                    ' Rows with FlgArmaze set are never deleted here; the user only sees F2012.
                    If FlgArmazem Then 'O registo Material foi efectuado através do armazem. Não pode ser eliminado nesta operação
                        MsgBox(Funções.LoadString("F2012"), MsgBoxStyle.Exclamation, Funções.LoadString("F0020"))
                    Else
                        ' PAR009 is checked only after the earlier rules have passed. Unlike the
                        ' other access checks here, it passes True as the third argument.
                        If Funções.VerificarAcesso(Principal.Utilizador, "PAR009", True) Then
                            If MsgBox(Funções.LoadString("F0811") & " " & .SelectedItems(0).SubItems(1).Text & " - " & .SelectedItems(0).SubItems(2).Text & " " & Funções.LoadString("F0772") & " " &
                                      .SelectedItems(0).SubItems(4).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                                If Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag) Then
                                    If CodGastos <> String.Empty Then Main.ActualizarValorDocumentoCusto(CodGastos)
                                    Call Main.ExcluirItemCusto("M" & .SelectedItems(0).Tag)
                                    ' Only when the deleted row carried an order: the order
                                    ' reception is updated first, then Main.ActualizarEncomenda
                                    ' runs for the same order.
                                    If UltRQCEnc <> -1 Then
                                        Encomendas.ActualizarRecepcaoEncomenda(UltRQCEnc, Principal.Utilizador.CodFuncionario)
                                        Call Main.ActualizarEncomenda(UltRQCEnc)
                                    End If
                                    ParamAuto = True
                                    Dim IndexSel As Integer = .SelectedItems(0).Index
                                    .Items.RemoveAt(IndexSel)
                                    If .Items.Count <> 0 Then
                                        If .Items.Count <= IndexSel Then IndexSel = .Items.Count - 1
                                        .Items(IndexSel).Selected = True
                                        .Items(IndexSel).Focused = True
                                    End If
                                    CalcularCustoRegMateriais()   'Calcula custo total do Reg materiais para esta OT
                                    If Alterar Then Aplicar.Enabled = True
                                End If
                            End If
                        End If
                    End If
                Else    'O leitor não tem acesso para excluir um regMaterial
                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            Else   'o user não seleccionou itens
                MsgBox(Funções.LoadString("F1009"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected LVROutros row. It uses the same ownership rule, with no norm or
    ''' FlgArmaze check, and asks for confirmation before reading Cadap, whereas the materials
    ''' handler reads first.
    ''' </summary>
    Public Sub ExcluirRegOutros()
        Dim CodGastos As String = String.Empty
        Dim UltRQCEnc As Integer = -1
        Dim Strsql As String = String.Empty
        Dim flg As Boolean = True

        With LVROutros
            If .SelectedItems.Count <> 0 Then
                If Funções.VerificarUtilizadorItemCusto(Principal.Utilizador, CType(.SelectedItems(0).Tag, Integer), False) And Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) = False Then
                    flg = Not Funções.VerificarAcesso(Principal.Utilizador, "CST003", False)
                ElseIf Funções.VerificarAcesso(Principal.Utilizador, "CST006", False) Then
                    flg = False
                End If

                If Not flg Then
                    If MsgBox(Funções.LoadString("F0900") & " " & .SelectedItems(0).SubItems(1).Text & " " & Funções.LoadString("F0772") & " " & .SelectedItems(0).SubItems(2).Text & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                        StrSql = "SELECT CodGastos, UltRqcEnc FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag
                        Using Ds As DataSet = Funções.BDSelect(StrSql)
                            If Ds.Tables.Count <> 0 Then
                                If Ds.Tables(0).Rows.Count <> 0 Then
                                    Try
                                        CodGastos = If(Not Ds.Tables(0).Rows(0).IsNull("CodGastos"), Ds.Tables(0).Rows(0).Item("CodGastos"), "")
                                        ' CInt converts the stored value; any failure is swallowed
                                        ' and UltRQCEnc stays -1, so no order update follows.
                                        UltRQCEnc = If(Not Ds.Tables(0).Rows(0).IsNull("UltRqcEnc"), CInt(Ds.Tables(0).Rows(0).Item("UltRqcEnc")), -1)
                                    Catch ex As Exception
                                        'nunca deve acontecer
                                    End Try
                                End If
                            End If
                            Ds.Clear()
                        End Using
                        If Funções.BDDelete("DELETE FROM Cadap WHERE UltAptReg = " & .SelectedItems(0).Tag) Then
                            If CodGastos <> String.Empty Then Main.ActualizarValorDocumentoCusto(CodGastos)
                            ' The O prefix keys the cost item, as H and M do for the other two
                            ' registers.
                            Call Main.ExcluirItemCusto("O" & .SelectedItems(0).Tag)
                            If UltRQCEnc <> -1 Then
                                Encomendas.ActualizarRecepcaoEncomenda(UltRQCEnc, Principal.Utilizador.CodFuncionario)
                                Call Main.ActualizarEncomenda(UltRQCEnc)
                            End If
                            ParamAuto = True
                            Dim IndexSel As Integer = .SelectedItems(0).Index
                            .Items.RemoveAt(IndexSel)
                            If .Items.Count <> 0 Then
                                If .Items.Count <= IndexSel Then IndexSel = .Items.Count - 1
                                .Items(IndexSel).Selected = True
                                .Items(IndexSel).Focused = True
                            End If
                            CalcularCustoRegOutros()   'Calcula custo total do Reg outros para esta OT
                            If Alterar Then Aplicar.Enabled = True
                        End If
                    End If
                Else    'O leitor não tem acesso para excluir um regOutros
                    MsgBox(Funções.LoadString("F1114"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
                End If
            Else   'o user não seleccionou itens
                MsgBox(Funções.LoadString("F0792"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Deletes the selected LVPontosLeitura row from Leituras by its Tag. There is no permission
    ''' check and no cost recalculation; reselection and the Aplicar handling match the cost
    ''' handlers.
    ''' </summary>
    Public Sub ExcluirRegPontoLeitura()
        With LVPontosLeitura
            If .SelectedItems.Count <> 0 Then   'a listview tem itens clicados
                If MsgBox(Funções.LoadString("F2441") & " " & .SelectedItems(0).Text & " - " & "(" & .SelectedItems(0).SubItems(1).Text & ")" & "  ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Funções.LoadString("F0020")) = MsgBoxResult.Yes Then
                    ' Only the key held in Tag selects the row; the prompt text comes from the
                    ' item's Text and first subitem.
                    If Funções.BDDelete("DELETE FROM Leituras WHERE UltPonto_ = " & .SelectedItems(0).Tag) Then 'elimina linha
                        Dim IndexSel As Integer = .SelectedItems(0).Index
                        .Items.RemoveAt(IndexSel)
                        If .Items.Count <> 0 Then
                            If .Items.Count <= IndexSel Then IndexSel = .Items.Count - 1
                            .Items(IndexSel).Selected = True
                            .Items(IndexSel).Focused = True
                        End If
                        If Alterar Then Aplicar.Enabled = True
                    End If
                End If
            Else   'o user não seleccionou itens
                MsgBox(Funções.LoadString("F2428"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            End If
            .Select()
            .Focus()
        End With
    End Sub

End Class
