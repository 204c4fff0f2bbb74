' Builds SQL filter text for work orders in the Calibra table and checks whether a selected cost
' record has a supplier. VerificarEstadoOT puts together CondOT, a field of the form, from several
' parts in order: the checked state boxes, then the login entity or the user's assigned entities
' and systems, and finally a subquery over active Objectos that depends on the view mode and
' database engine. VerificarNaoFornecedorDocCusto reads the Gastos row for the first selected
' LVParam item.
Imports WindowsControl
Imports ObsaRen
Imports GalteTra
Imports System.Data.OleDb
Imports scg = System.Collections.Generic

Partial Public Class Param4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Plain property bag with no logic of its own.
    ''' </summary>
    Public Class Projecto
        Public Property CodIntProjecto As Integer
        Public Property CodTipTrabalho As String
        Public Property Calendario As Integer
        Public Property UndCalendario As Integer
    End Class

#Region "---------- Estados das OTs Defeito"

    ''' <summary>
    ''' Returns False and leaves CondOT empty when no state box is checked. Otherwise it returns
    ''' True, and CondOT holds a string of "AND ..." clauses ready to add after an existing WHERE.
    ''' </summary>
    Public Function VerificarEstadoOT() As Boolean
        Dim VerificarEstadoOT_Ret As Boolean
        Dim CondObjecto As String = String.Empty
        CondOT = ""

        ' The first checked state opens the group with "AND (" and each later one joins with "OR
        ' ". For example, with Programada and Terminada checked the text becomes "AND
        ' (Calibra.StaOrdClb = 'PR' OR Calibra.StaOrdClb = 'TM' " before it is closed.
        If EstadoOTProgramada.Checked = True Then CondOT = "AND (Calibra.StaOrdClb = 'PR' "
        ' When the execute or approve stage is enabled, 'EM' orders only count as in progress if
        ' WebOt.StaOrClEx is null or empty. This keeps executed and approved orders under their
        ' own boxes.
        If EstadoOTEmCurso.Checked = True Then CondOT = CondOT & If(CondOT <> "", "OR ", "AND (") & "(Calibra.StaOrdClb = 'EM' " & If(OTParam.EstadoExecutar Or OTParam.EstadoAprovar, "AND (WebOt.StaOrClEx IS NULL OR WebOt.StaOrClEx = '')) ", ") ")
        ' Executed ('R') and approved ('A') orders are offered only when OTParam enables those
        ' stages.
        If OTParam.EstadoExecutar = True And EstadoOTExecutada.Checked = True Then CondOT = CondOT & If(CondOT <> "", "OR ", "AND (") & "Calibra.StaOrdClb = 'EM' AND WebOt.StaOrClEx = 'R' "
        If OTParam.EstadoAprovar = True And EstadoOTAprovada.Checked = True Then CondOT = CondOT & If(CondOT <> "", "OR ", "AND (") & "Calibra.StaOrdClb = 'EM' AND WebOt.StaOrClEx = 'A' "
        If EstadoOTTerminada.Checked = True Then CondOT = CondOT & If(CondOT <> "", "OR ", "AND (") & "Calibra.StaOrdClb = 'TM' "
        If EstadoOTNaoRealizada.Checked = True Then CondOT = CondOT & If(CondOT <> "", "OR ", "AND (") & "Calibra.StaOrdClb = 'NR' "

        ' With no state chosen, the list and status text are cleared, a message is shown and focus
        ' goes back to the list.
        If CondOT = "" Then
            StatusLabel.Text = ""
            LVParam.Items.Clear()
            MsgBox(Funções.LoadString("F0433"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
            LVParam.Select()
            LVParam.Focus()
            VerificarEstadoOT_Ret = False
            Return VerificarEstadoOT_Ret
        End If

        ' Trim drops the trailing space, then the parenthesis opened by the first state is closed.
        CondOT = CondOT.Trim + ") "

        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
            ' Matches the cost centre itself or, through a LIKE pattern built from the code plus
            ' ".", entries below it.
            CondOT = CondOT & "AND Calibra.FlgTipEnt = 'I' AND (Calibra.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Calibra.CodCenCst LIKE '" & Funções.FixString(LoginEntidade.CodeText + ".").ToChildTree & "') "
        ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
            CondOT = CondOT & "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
        ElseIf Utilizador.NroEntidades <> 0 Then
            If Utilizador.TipoEntidade = "I" Then
                CondOT = CondOT & "AND Calibra.FlgTipEnt = 'I' AND Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            ElseIf Utilizador.TipoEntidade = "E" Then
                CondOT = CondOT & "AND Calibra.FlgTipEnt = 'E' AND Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') "
            ElseIf Utilizador.TipoEntidade = "A" Then
                CondOT = CondOT & "AND (Calibra.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Calibra.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
            End If
        End If

        ' Orders with no system code still pass the system restriction.
        If Utilizador.NroSistemas <> 0 Then CondOT = CondOT & "AND (Calibra.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "') OR Calibra.CodSistem IS NULL OR Calibra.CodSistem = '') "

        ' The starting WHERE for objects depends on the mode and the engine. JET compares flags
        ' with True and SQL compares them with 1.
        If ModoVisualizacao = "DMM" Then
            If Propriedades.MotorBD = "JET" Then
                CondObjecto = "WHERE " & "Objectos.FlgActivo = True AND Objectos.ObjEime__ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondObjecto = "WHERE " & "Objectos.FlgActivo = 1 AND Objectos.ObjEime__ = 1 "
            End If
        ElseIf ModoVisualizacao = "Parque" Then
            If Propriedades.MotorBD = "JET" Then
                CondObjecto = "WHERE " & "Objectos.FlgActivo = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondObjecto = "WHERE " & "Objectos.FlgActivo = 1 "
            End If
        ElseIf ModoVisualizacao = "Viatura" Then
            If Propriedades.MotorBD = "JET" Then
                CondObjecto = "WHERE " & "Objectos.FlgActivo = True AND Objectos.ObjFrota_ = True "
            ElseIf Propriedades.MotorBD = "SQL" Then
                CondObjecto = "WHERE " & "Objectos.FlgActivo = 1 AND Objectos.ObjFrota_ = 1 "
            End If
        End If
        ' Applies to objects the same entity precedence used for orders above.
        If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
            CondObjecto = CondObjecto & "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst = '" & Funções.FixString(LoginEntidade.CodeText) & "' OR Objectos.CodCenCst LIKE '" & Funções.FixString(LoginEntidade.CodeText + ".").ToChildTree & "') "
        ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
            CondObjecto = CondObjecto & "AND Objectos.FlgTipEnt = 'E' AND Objectos.CodCliNte = '" & Funções.FixString(LoginEntidade.CodeText) & "' "
        ElseIf Utilizador.NroEntidades <> 0 Then
            If Utilizador.TipoEntidade = "I" Then
                CondObjecto = CondObjecto & "AND Objectos.FlgTipEnt = 'I' AND (Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
            ElseIf Utilizador.TipoEntidade = "E" Then
                CondObjecto = CondObjecto & "AND Objectos.FlgTipEnt = 'E' AND (Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "
            ElseIf Utilizador.TipoEntidade = "A" Then
                CondObjecto = CondObjecto & "AND ((Objectos.CodCenCst IN (SELECT CodCenCst FROM CencustoFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) OR (Objectos.CodCliNte IN (SELECT CodForNcd FROM ClienteFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "'))) "
            End If
        End If
        ' Unlike orders, objects without a system are not let through here.
        If Utilizador.NroSistemas <> 0 Then CondObjecto = CondObjecto & "AND (Objectos.CodSistem IN (SELECT CodSistem FROM SistemasFunc WHERE CodFunCnr = '" & Funções.FixString(Utilizador.CodFuncionario) & "')) "

        CondObjecto = "SELECT CodObjeto FROM Objectos " & CondObjecto

        ' Orders pass if their object is in the subquery or if they have no object at all.
        CondOT = CondOT & "AND (Calibra.CodObjeto IN (" & CondObjecto & ") OR Calibra.CodObjeto IS NULL OR Calibra.CodObjeto ='') "

        VerificarEstadoOT_Ret = True
        Return VerificarEstadoOT_Ret
    End Function

    ''' <summary>
    ''' Verifica Relação de Fornecedor no Documento do Custo
    ''' </summary>
    ''' <returns>True/False</returns>
    Function VerificarNaoFornecedorDocCusto() As Boolean
        VerificarNaoFornecedorDocCusto = False

        ' Needs at least one selected item, whose Tag is used as the CodGastos key.
        Using DSCusto = Funções.BDSelect("SELECT CodForNcd FROM Gastos WHERE CodGastos = '" & Funções.FixString(Convert.ToString(LVParam.SelectedItems(0).Tag)) & "'")
            ' Verifica dados devolvidos
            If DSCusto.Tables.Count = 0 OrElse DSCusto.Tables(0).Rows.Count = 0 Then GoTo FinallyTrue

            ' Any error while reading the row is swallowed and leaves the result False.
            Try   ' Via Dados
                With DSCusto.Tables(0).Rows(0)
                    ' True only when CodForNcd is both non-null and non-empty.
                    If Not .IsNull("CodForNcd") AndAlso Not String.IsNullOrEmpty(.Item("CodForNcd")) Then
                        VerificarNaoFornecedorDocCusto = True
                    End If
                End With
            Catch ex As Exception
            End Try
FinallyTrue:
            ' Both the normal path and the jump arrive here, so the dataset is cleared before the
            ' Using block disposes it.
            DSCusto.Clear()
        End Using
    End Function

#End Region
End Class
