' Loads order-type codes from the database into the combo box, and colours the deadline fields
' when their combined date and time has passed. A nested class pairs an order number with a note.
Imports ObsaRen

Imports GalteTra
Partial Public Class RegOTHist
    Inherits System.Windows.Forms.Form

    Public Sub CarregarTiposOT()
        Dim selectQuery As String = String.Empty

        ' Clearing first lets repeated calls replace the list rather than add to it.
        CBCodTipoOT.Items.Clear()

        selectQuery = "SELECT CodTipClb FROM TiposOT ORDER BY CodTipClb"

        Using res As DataSet = Funcoes.BDSelect(selectQuery)

            If res.Tables.Count <> 0 Then

                ' Errors in the loop are swallowed, so any codes added before the error stay in
                ' the list.
                Try
                    For Each row As DataRow In res.Tables(0).Rows
                        ' Null and empty codes are skipped; the others appear uppercased, in query
                        ' order.
                        If Not row.IsNull("CodTipClb") Then
                            If row("CodTipClb") <> "" Then
                                CBCodTipoOT.Items.Add(row("CodTipClb").ToString.ToUpper)
                            End If
                        End If
                    Next

                Catch ex As Exception

                End Try

            End If

            res.Clear()

        End Using

    End Sub

    Public Sub VerificarDataLimite()
        ' Joins date and time with a space. Text that parses and is at or before now turns brown;
        ' anything else turns black.
        DataLimite.ForeColor = If(IsDate(DataLimite.DateValue + " " + HoraLimite.Text) _
            AndAlso DateTime.Compare(DataLimite.DateValue + " " + HoraLimite.Text, Now) <= 0,
            Color.Brown, Color.Black)

        ' Same test as above, so both fields always share one colour.
        HoraLimite.ForeColor = If(IsDate(DataLimite.DateValue + " " + HoraLimite.Text) _
            AndAlso DateTime.Compare(DataLimite.DateValue + " " + HoraLimite.Text, Now) <= 0,
            Color.Brown, Color.Black)
    End Sub

    Public Class ObsPedido
        Private _NroPedido As String
        Public Property NroPedido() As String
            Set(ByVal value As String)
                _NroPedido = value
            End Set
            Get
                Return _NroPedido
            End Get
        End Property

        Private _ObsPedido As String
        Public Property enc() As String
            Set(ByVal value As String)
                _ObsPedido = value
            End Set
            Get
                Return _ObsPedido
            End Get
        End Property
    End Class
End Class
