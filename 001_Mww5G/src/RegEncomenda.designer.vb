Partial Class RegEncomenda
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Shared CodIntFornecedor As String = String.Empty
    Public Shared UtilizadorArmazens As New List(Of String)
    Public Shared UtilizadorCentrosCusto As New List(Of String)
    Public Shared UtilizadorClientes As New List(Of String)
    Public Shared UtilizadorNormaMateriais As New List(Of Global.ObsaRen.Functions.MestreArtigos)
    Public Shared UtilizadorSistemas As New List(Of String)
    Public Shared LV1 As New ListView
    Public Shared LV2 As New ListView
    Public Shared LV3 As New ListView
    Public Shared LV4 As New ListView
    Public Shared LV5 As New ListView
    Public Shared LV6 As New ListView
    Public Shared LV7 As New ListView
    Public Shared RegAlterado As Boolean = False
End Class
