' Designer half of the PedidosMat form: it disposes the form's component container, holds
' order-loading state and declares two Win32 calls that act on a window handle.
Imports ObsaRen
Imports ObsaRen.Functions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PedidosMat
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Declarações"

    ''' <summary>
    ''' Shared, so every PedidosMat instance sees the same value.
    ''' </summary>
    Public Shared OrdemPedidos As OrdemImp

    Public CarregarNovosPedidos As Boolean
    Public PrimeiraVez As Boolean

    ''' <summary>
    ''' Win32 OpenIcon restores a minimized window from its handle.
    ''' </summary>
    Declare Function OpenIcon Lib "user32" (ByVal hwnd As IntPtr) As Integer
    Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Integer

#End Region

End Class
