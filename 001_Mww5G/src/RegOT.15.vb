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
