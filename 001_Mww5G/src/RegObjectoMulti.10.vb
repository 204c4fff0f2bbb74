' Holds the per-object record type and two helpers for the form. The first helper reports whether
' an object code is already in the Objectos collection. The second switches the shared CodCenCusto
' field between showing a cost centre and a client, depending on CenCusto.Tag.
Imports ObsaRen
Imports GalteTra
Imports WindowsControl
Imports System.Windows.Forms
Imports Mww5G.MwwColors
Imports Mww5G.MwwControls
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System
Imports System.Drawing
Imports System.Data.OleDb
Imports Mww5G.RegObjectoMulti
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class RegObjectoMulti
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Plain data holder with no logic of its own. Unset members keep their defaults: Nothing for
    ''' strings, Date.MinValue for dates, False for Booleans and 0 for Doubles.
    ''' </summary>
    Class MultiObj
        Public Property CodCenCusto As String
        Public Property CodCliente As String
        Public Property CodFamilia As String
        Public Property CodFornecedorContrato As String
        Public Property CodFornecedorGarantia As String
        Public Property CodLocalizacao As String
        Public Property CodObjeto As String
        Public Property CodObjetoLongo As String
        Public Property CodOperador As String
        Public Property CodPai As String
        Public Property CodSistema As String
        Public Property DataContrato As Date
        Public Property DataContratoValidade As Date
        Public Property DataGarantia As Date
        Public Property DataInactivo As Date
        Public Property DscCenCusto As String
        Public Property DscCliente As String
        Public Property DscFamilia As String
        Public Property DscLocalizacao As String
        Public Property DscObjeto As String
        Public Property DscOperador As String
        Public Property DscPai As String
        Public Property DscSistema As String
        Public Property FlgContrato As Boolean
        Public Property FlgGarantia As Boolean
        Public Property FlgInactivo As Boolean
        Public Property FlgManutencao As Boolean
        Public Property HistUtilizacao As Boolean
        Public Property Indisponivel As Boolean
        Public Property ObsContrato As String
        Public Property ObsGarantia As String
        Public Property RegContador As Double
        Public Property RegInicial As Double
        Public Property RegTotal As Double
        Public Property RegGarantia As String
        Public Property TipoEntidade As String
    End Class

    ''' <summary>
    ''' Returns True as soon as one or more entries in Objectos match CodObjeto, so duplicates count
    ''' the same as a single match. An empty collection gives False.
    ''' </summary>
    Public Function VerificarObjectosSeleccionado(ByVal CodObjeto As String) As Boolean
        If (From X As MultiObj In Objectos Where X.CodObjeto = CodObjeto).Count = 0 Then Return False Else Return True
    End Function

    ''' <summary>
    ''' The CodCenCusto box serves either source: its Tag stores the code and its Text shows the
    ''' uppercased description. If CenCusto.Tag is neither "CenCusto" nor "Client", the box is left
    ''' unchanged.
    ''' </summary>
    Sub VerificarOrigem()
        If CenCusto.Tag = "CenCusto" Then
            CenCusto.Text = Funções.LoadString("F0052")
            ' Inactive cost centres are greyed out.
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            ' A null or empty code becomes "", so Tag never holds Nothing.
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), RegCentroCusto.CodCenCusto, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCentroCusto.Texto), RegCentroCusto.Texto.ToUpper, "")
            CodCenCusto.MaxLength = 20
        ElseIf CenCusto.Tag = "Cliente" Then
            CenCusto.Text = Funções.LoadString("F0053")
            ' The colour is reset here so that grey left over from an inactive cost centre does
            ' not carry over to a client.
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(Not String.IsNullOrEmpty(RegCliente.CodCliente), RegCliente.CodCliente, "")
            CodCenCusto.Text = If(Not String.IsNullOrEmpty(RegCliente.Texto), RegCliente.Texto.ToUpper, "")
            ' The length limit depends on the source: 20 characters for cost centres, 10 for
            ' clients.
            CodCenCusto.MaxLength = 10
        End If
    End Sub

End Class
