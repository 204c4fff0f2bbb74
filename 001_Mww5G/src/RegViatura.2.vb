Imports GalteTra
Imports ObsaRen
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports WinCtrl
Imports System.Data.OleDb

Partial Public Class RegViatura
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim Alterar As Boolean = True
    Dim DS As New DataSet
    Dim Ficheiros As New Ficheiro
    ''' <summary>
    ''' These With initializers run as the form instance is constructed, so each helper takes the
    ''' value Principal.Produto has at that moment.
    ''' </summary>
    Dim Funções As New Functions() With {.Produto = Principal.Produto}
    Dim Indicadores As New Indicadores() With {.Produto = Principal.Produto}
    Dim MateriaisParam As New MateriaisParam
    Dim Parametros As New Parametros() With {.Produto = Principal.Produto}
    Dim Parque As New Parque() With {.Produto = Principal.Produto}
    Dim Propriedades As New Properties() With {.Produto = Principal.Produto}
    Dim NClasse As Int32 = 0
    Dim NFamilia As Int32 = 0
    Dim NSubFamilia As Int32 = 0
    Dim Reg As Int32 = 0
    Dim TotalReg As Int32 = 0
    Dim RegCentroCusto As New Parametros.CentroCusto
    Dim RegFamilia As New Parametros.Familia
    Dim RegResponsável As New Parametros.Funcionario
    Dim RegSistema As New Parametros.Sistema
    Dim RegTipoObjecto As New Parametros.TipoObjecto
    Dim FRegIniciarContador As RegIniciarContador = New RegIniciarContador
    Dim CalcRegBD As Boolean = False
    Dim FMDBD As Double = 0.0
    Dim NSequencial As String = String.Empty
    Dim Objecto As String = String.Empty
    Dim ObjectoPai As String = String.Empty
    Dim ObjectoParam As New ObjectosParam
    Dim TObjecto As String = String.Empty
    Dim ObjOrigem As New LogObjectos

    ''' <summary>
    ''' The field initializers above have already run when InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on explicit disposal, and the container may be Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
