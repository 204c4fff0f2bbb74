' Partial Windows Forms class that disposes the designer's component container and declares the
' form's working state: two datasets, helper objects tied to Principal.Produto, record counters
' and change flags. Field initializers run before the constructor body builds the controls.
Imports WindowsControl.GlobalSubs
Imports ObsaRen

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegTempoReq
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block runs the base disposal even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CBValoresFixos As System.Windows.Forms.CheckBox

    Dim Alterar As Boolean = True
    Dim DS As New DataSet
    Dim DSTempo As New DataSet
    ''' <summary>
    ''' Principal.Produto is read once, when the form is created, for all three helpers.
    ''' </summary>
    Dim Funções As New Functions With {.Produto = Principal.Produto}
    Dim Parametros As New Parametros With {.Produto = Principal.Produto}
    Dim Propriedades As New Properties With {.Produto = Principal.Produto}
    Dim TempoAlterado As Boolean = False
    ''' <summary>
    ''' Assigning Nothing to an Integer stores 0, as it does for TotalReg.
    ''' </summary>
    Dim Reg As Integer = Nothing
    Dim TotalReg As Integer = Nothing
    Dim CodTempo As Integer = -1
    Dim RegObjecto As Functions.Objecto
    Dim RegSistema As New Parametros.Sistema

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
