' Declares a designer-generated partial Windows Form with labels, text boxes, check boxes, a combo
' box and buttons, plus private fields for a tree node, client, article, supplier and object
' records, and a Boolean flag.
Option Explicit On

Imports System.Reflection.Assembly
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports WindowsControl


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class RegViatura
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers bind to these controls' events through Handles clauses, and
    ''' Friend makes them reachable from elsewhere in the same assembly.
    ''' </summary>
    Friend WithEvents LB37 As System.Windows.Forms.Label
    Friend WithEvents Car37 As System.Windows.Forms.TextBox
    Friend WithEvents LBIndisponibilidade As System.Windows.Forms.Label
    Friend WithEvents LB1 As System.Windows.Forms.Label
    Friend WithEvents CBTF As System.Windows.Forms.CheckBox
    Friend WithEvents CBTRQ As System.Windows.Forms.CheckBox
    Friend WithEvents Reiniciar As System.Windows.Forms.Button
    Friend WithEvents LBRegParcial As Label
    Friend WithEvents RegParcial As Label
    Friend WithEvents UltRegisto As Label
    Friend WithEvents Pai As Button
    Friend WithEvents CodPai As TextBox
    Friend WithEvents LBCriticidade As Label
    Friend WithEvents CBCriticidade As ComboBox
    Friend WithEvents ObjContador As Button
    Friend WithEvents CodObjContador As TextBox
    Friend WithEvents LBAnosVida As Label
    Friend WithEvents AnosVida As TextBox
    Friend WithEvents LBValorActual As Label
    Friend WithEvents ValorActual As Label
    Friend WithEvents CBHistUtilizacao As CheckBox

    ''' <summary>
    ''' Each field holds one reference of its declared type. The three Fornecedor fields are
    ''' separate, so each supplier role keeps its own record rather than overwriting a shared one.
    ''' </summary>
    Private Node As TreeNode
    Private RegCliente As ObsaRen.Functions.Cliente
    Private RegCombustivel As ObsaRen.Functions.Artigo
    Private RegFornecedor As ObsaRen.Functions.Fornecedor
    Private RegFornecedorGarantia As ObsaRen.Functions.Fornecedor
    Private RegFornecedorManutenção As ObsaRen.Functions.Fornecedor
    Private RegObjContador As ObsaRen.Functions.Objecto
    Private RegObjPai As ObsaRen.Functions.Objecto
    ''' <summary>
    ''' As a Boolean field, it starts as False until assigned.
    ''' </summary>
    Private RegIniciarContador As Boolean
End Class
