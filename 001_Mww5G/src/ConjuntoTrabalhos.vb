<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ConjuntoTrabalhos
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure Is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed members may be touched only when disposing is True; False means the call came
        ' from the finalizer. components stays Nothing when the designer added no non-visual
        ' components, and AndAlso skips the Dispose call in that case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs on both paths and after the components, so the base form can release its
        ' window handle and child controls last.
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents CBOTProgLaranja As System.Windows.Forms.CheckBox
    Friend WithEvents CBOTProgAmarela As System.Windows.Forms.CheckBox
    Friend WithEvents CBOTProgVerde As System.Windows.Forms.CheckBox
    '------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------
    Private RegCliente As ObsaRen.Functions.Cliente
    Private RegEspecialidade As ObsaRen.Functions.Especialidade
    Private RegFMP As ObsaRen.Functions.FMP
    Private RegFornecedor As ObsaRen.Functions.Fornecedor
    Private RegObjecto As ObsaRen.Functions.Objecto
    Private RegProjecto As ObsaRen.Functions.Projecto
    '------------------------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------------------
    Public Condição As String
    '------------------------------------------------------------------------------------------------
End Class
