' Declares the controls of the RegIndComposto form (labels, a group box, buttons and two combo
' boxes) along with four state fields, and overrides Dispose so the component container is
' released before base disposal. Being Partial, these members merge with the rest of the class
' into one type.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegIndComposto
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The disposing flag is True only for an explicit Dispose call, so the managed
            ' container is released only then; components stays Nothing when the form has no
            ' components, which the check covers.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, the base form's disposal still runs even if releasing the
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to these fields, and assigning a new
    ''' control to one moves those handlers to it.
    ''' </summary>
    Friend WithEvents LBFormula As System.Windows.Forms.Label
    Friend WithEvents GBResultado As System.Windows.Forms.GroupBox
    Friend WithEvents Imprimir As System.Windows.Forms.Button
    Friend WithEvents Calcular As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents PFim As System.Windows.Forms.Label
    Friend WithEvents LBPeriodo As System.Windows.Forms.Label
    Friend WithEvents PInicio As System.Windows.Forms.Label
    Friend WithEvents LBPFim As System.Windows.Forms.Label
    Friend WithEvents LBDez As System.Windows.Forms.Label
    Friend WithEvents LBNov As System.Windows.Forms.Label
    Friend WithEvents LBOut As System.Windows.Forms.Label
    Friend WithEvents LBSet As System.Windows.Forms.Label
    Friend WithEvents LBAgo As System.Windows.Forms.Label
    Friend WithEvents LBJul As System.Windows.Forms.Label
    Friend WithEvents LBJun As System.Windows.Forms.Label
    Friend WithEvents LBMai As System.Windows.Forms.Label
    Friend WithEvents LBAbr As System.Windows.Forms.Label
    Friend WithEvents LBMar As System.Windows.Forms.Label
    Friend WithEvents LBFev As System.Windows.Forms.Label
    Friend WithEvents LBJan As System.Windows.Forms.Label
    Friend WithEvents Media As System.Windows.Forms.Label
    Friend WithEvents Total As System.Windows.Forms.Label
    Friend WithEvents Dezembro As System.Windows.Forms.Label
    Friend WithEvents Novembro As System.Windows.Forms.Label
    Friend WithEvents Outubro As System.Windows.Forms.Label
    Friend WithEvents Setembro As System.Windows.Forms.Label
    Friend WithEvents Agosto As System.Windows.Forms.Label
    Friend WithEvents Julho As System.Windows.Forms.Label
    Friend WithEvents Junho As System.Windows.Forms.Label
    Friend WithEvents Maio As System.Windows.Forms.Label
    Friend WithEvents Abril As System.Windows.Forms.Label
    Friend WithEvents Março As System.Windows.Forms.Label
    Friend WithEvents Fevereiro As System.Windows.Forms.Label
    Friend WithEvents Janeiro As System.Windows.Forms.Label
    Friend WithEvents LBMedia As System.Windows.Forms.Label
    Friend WithEvents LBTotal As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents CBPeriodo As System.Windows.Forms.ComboBox
    Friend WithEvents LBResultado As System.Windows.Forms.Label
    Friend WithEvents CBResultado As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Dim at class level makes these fields Private, so only this class can use them.
    ''' </summary>
    Dim OrdemImprimir As ObsaRen.Functions.OrdemImp
    ''' <summary>
    ''' Public, unlike the Dim fields around it, so code outside the form can read and set it.
    ''' </summary>
    Public CodRegisto As Integer
    ''' <summary>
    ''' Holds the default Date value, and IdiomaFormula holds zero, until code assigns them.
    ''' </summary>
    Dim DataPeriodoAnalise As Date
    Dim IdiomaFormula As Integer
End Class
