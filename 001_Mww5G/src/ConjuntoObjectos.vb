' Part of a Windows Forms form class that declares its location, maintenance and tool controls,
' client and supplier records, and a public condition string.
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.ObjectosParam
Imports ObsaRen.Parametros
Imports WindowsControl

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ConjuntoObjectos
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to these controls' events.
    ''' </summary>
    Friend WithEvents LimparLocal As Label
    Friend WithEvents CBLocal As ComboBox
    Friend WithEvents Local As Button
    Friend WithEvents CBEmManutencao As CheckBox
    Friend WithEvents CBFerramenta As CheckBox

    Private RegCliente As Cliente
    Private RegFornecedor As Fornecedor
    ''' <summary>
    ''' Public field, so any code holding the form can read or set it.
    ''' </summary>
    Public Condição As String

End Class
