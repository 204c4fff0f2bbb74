' Designer-side half of a Windows Forms form: Dispose frees the component container before base
' cleanup, and the class holds reload flags, form-wide shared state and user32 imports for
' restoring and focusing windows.
Option Explicit On

Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class PedidosCmp
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Kept in Finally so base cleanup still runs if disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Dim ActualizarPedidos As Boolean
    Public PrimeiraVez As Boolean
    Public CarregarNovosPedidos As Boolean
    ''' <summary>
    ''' Shared, so every form instance sees one value.
    ''' </summary>
    Public Shared OrdemPedidos As Functions.OrdemImp
    Public Shared RegAlterado As Boolean = False
    ''' <summary>
    ''' The Win32 OpenIcon restores a minimized window by handle.
    ''' </summary>
    Declare Function OpenIcon Lib "user32" (ByVal hwnd As IntPtr) As Integer
    Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Integer
End Class
