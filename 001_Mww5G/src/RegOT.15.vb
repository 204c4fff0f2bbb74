Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub ActualizarDataPedido()
        ' Date.MaxValue means no date found yet, so any real date replaces it; if it survives both
        ' sources, the date and time fields are cleared.
        Dim AuxNow As Date = Date.MaxValue

        If NroPedido.Text <> "" Then
            Using Ds As DataSet = Funções.BDSelect("SELECT DatPedTrb FROM PTs WHERE NroPedTrb = '" & Funções.FixString(NroPedido.Text) & "'")
                If Ds.Tables.Count <> 0 AndAlso Ds.Tables(0).Rows.Count <> 0 Then
                    ' A stored value that fails to convert is ignored, and the list dates still
                    ' count.
                    Try
                        If Not Ds.Tables(0).Rows(0).IsNull("DatPedTrb") AndAlso CDate(Ds.Tables(0).Rows(0)("DatPedTrb")) < AuxNow Then
                            AuxNow = CDate(Ds.Tables(0).Rows(0)("DatPedTrb"))
                        End If
                    Catch ex As Exception
                    End Try
                End If

                Ds.Clear()
            End Using
        End If

        For Each lvi As ListViewItem In LVPedidos.Items
            ' Column 4 holds the request date; text that is not a date is skipped.
            If IsDate(lvi.SubItems(4).Text) AndAlso CDate(lvi.SubItems(4).Text) < AuxNow Then
                AuxNow = CDate(lvi.SubItems(4).Text)
            End If
        Next

        DataPedido.DateValue = If(AuxNow <> Date.MaxValue, AuxNow.ToString(Propriedades.DateFormat), "")
        HoraPedido.Text = If(AuxNow <> Date.MaxValue, AuxNow.ToString("HH:mm"), "")
    End Sub

    ''' <summary>
    ''' Adds the failure seen in this order to the FMEA tree of its object type: the symptom under the
    ''' component (Fmea01) and the cause under the symptom (Fmea02), each only when not there yet.
    ''' Nothing is added without object type, component and symptom.
    ''' </summary>
    Public Sub ActualizarFMEA()
        If String.IsNullOrEmpty(RegObjecto.CodTipoObjecto) OrElse String.IsNullOrEmpty(CStr(CodOrgao.Tag)) OrElse String.IsNullOrEmpty(CStr(CodSintoma.Tag)) Then Return
        Dim Campos As New List(Of Functions.Param) From {
            New Functions.Param With {.Campo = "CodTipObj", .Tipo = DbType.String, .Valor = RegObjecto.CodTipoObjecto},
            New Functions.Param With {.Campo = "UltAptOrg", .Tipo = DbType.Double, .Valor = RegOrgao.CodIntOrgao},
            New Functions.Param With {.Campo = "CodSintom", .Tipo = DbType.String, .Valor = CStr(CodSintoma.Tag)}}
        If String.IsNullOrEmpty(CStr(CodCausa.Tag)) = False Then Campos.Add(New Functions.Param With {.Campo = "CodCausa_", .Tipo = DbType.String, .Valor = CStr(CodCausa.Tag)})
        ' Fmea01 takes the first three values and Fmea02 all four; a row is added where no row has them all.
        For Each Tabela As String In If(Campos.Count = 4, {"Fmea01", "Fmea02"}, {"Fmea01"})
            Dim Chave As Functions.Param() = Campos.Take(If(Tabela = "Fmea01", 3, 4)).ToArray
            Using DS As DataSet = BDSelect("SELECT " & String.Join(", ", Chave.Select(Function(P) P.Campo)) & " FROM " & Tabela)
                If DS.Tables.Count <> 0 AndAlso Not DS.Tables(0).Rows.Cast(Of DataRow).Any(Function(R) Chave.All(Function(P) Not R.IsNull(P.Campo) AndAlso CStr(R(P.Campo)) = CStr(P.Valor))) Then
                    BDInserir(Tabela, Chave)
                End If
            End Using
        Next
    End Sub

    Public Sub ActualizarEstadoCalibr()

        Dim Param(0) As ObsaRen.Functions.Param

        If RegObjecto.EMM Then
            Param(0).Campo = "CodQualde"
            Param(0).Tipo = DbType.String
            ' The combo's position is stored, not its text, so the item order fixes the saved
            ' code; with nothing selected this is -1.
            Param(0).Valor = CBEstadoCalibr.SelectedIndex
            Funções.BDActualizar("Objectos", Param, "CodObjeto = '" & Funções.FixString(RegObjecto.CodObjecto) & "'")
        End If

    End Sub

#End Region

End Class
