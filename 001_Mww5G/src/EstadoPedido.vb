Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.FuncoesGlobais

Imports ObsaRen.Functions.ListViewColumn
Imports ObsaRen.Functions.ListViewFunction
Imports ObsaRen.Functions.ListViewSubItem

Imports WindowsControl

Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class EstadoPedido
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents RegTotal As Label
    Friend WithEvents LBRegParcial As Label
    Friend WithEvents RegParcial As TextBox
    Friend WithEvents LBRegTotal As Label
    Friend WithEvents CBObjectoIndisponivel As CheckBox
    Friend WithEvents TBCodUtilizador02 As TextBox
    Friend WithEvents LBCodUtilizador02 As Label
    Friend WithEvents CBCodUtilizador02 As ComboBox
    Friend WithEvents TBCodUtilizador01 As TextBox
    Friend WithEvents LBCodUtilizador01 As Label
    Friend WithEvents CBCodUtilizador01 As ComboBox
    Friend WithEvents IncluirPedDocumento As Button
    Friend WithEvents ExcluirPedDocumento As Button
    Friend WithEvents CMDocumentosIncluir As ToolStripMenuItem
    Friend WithEvents CMDocumentosExcluir As ToolStripMenuItem

#Region "Definições Locais"

#Region "Variáveis"

#Disable Warning IDE0044 ' Adicionar modificador de apenas leitura
#Enable Warning IDE0044 ' Adicionar modificador de apenas leitura
#Disable Warning IDE0044 ' Adicionar modificador de apenas leitura
#Enable Warning IDE0044 ' Adicionar modificador de apenas leitura

    Private RegCliente As Cliente
    Private RegEspecialidade As Especialidade
    Private RegFMP As FMP
    Private RegFornecedor As Fornecedor
    Private RegObjecto As Objecto

    ''' <summary>
    ''' DataConcluPedido is Shared, so two open EstadoPedido windows share one value and the last
    ''' assignment wins for both. It is a Date, so until assigned it holds Date's default value
    ''' rather than Nothing.
    ''' </summary>
    Public Shared DataConcluPedido As Date
    Private DatAprPedido As Date
    Private DatAtnPedido As Date
    Private DatOrcPedido As Date
    Private DatRejPedido As Date
#Disable Warning IDE0044 ' Adicionar modificador de apenas leitura
#Enable Warning IDE0044 ' Adicionar modificador de apenas leitura
#Disable Warning IDE0032 ' Usar propriedade automática
#Enable Warning IDE0032 ' Usar propriedade automática
#End Region 'Variáveis

#Region "Propriedades"
    Public Shared LVOT1 As ListView
    Public Shared LVOrc1 As ListView
    Public Shared LVOrc2 As ListView
    Public Shared LVOrc3 As ListView

#Disable Warning IDE0044
    ''' <summary>
    ''' OrdemImprimir is a public instance field, so code holding the form can replace it directly.
    ''' The analyzer suggestion to make it ReadOnly is suppressed so that this stays possible.
    ''' </summary>
    Public OrdemImprimir As OrdemImp
#Enable Warning IDE0044

#End Region 'Propriedades

#Disable Warning IDE0044 ' Adicionar modificador de apenas leitura
    ''' <summary>
    ''' LVMsg is Shared like the list view fields above, so all instances of this form and any
    ''' outside code share this single reference.
    ''' </summary>
    Public Shared LVMsg As ListView
#Enable Warning IDE0044 ' Adicionar modificador de apenas leitura

#End Region 'Definições Locais

End Class
