' Shows a dialog for picking a date and one of three view modes, with localized texts, today's
' date as the default, and OK accepted only for a non-empty, parseable date.
Imports ObsaRen

Public Class IrParaData

#Region "Variáveis"

  Private Funções As New Functions
  Private Propriedades As New Properties

#End Region

#Region "Construtor"

  Public Sub New()

    InitializeComponent()

    ' Set here as well as in Load, so the combo item texts below are fetched with the product
    ' already assigned.
    Funções.Produto = Principal.Produto

    ' The first item is selected by default.
    With CBModoVis
      .Items.Add(Funções.LoadString("F1835"))
      .Items.Add(Funções.LoadString("F1836"))
      .Items.Add(Funções.LoadString("F1837"))
      .SelectedIndex = 0
    End With

  End Sub

#End Region

#Region "Load"

  Private Sub IrParaData_Load(ByVal sender As Object, _
                                ByVal e As System.EventArgs) _
                                  Handles Me.Load

    ' Enter presses OK and Esc presses Cancelar.
    AcceptButton = OK
    CancelButton = Cancelar

    Funções.Produto = Principal.Produto
    Propriedades.Produto = Principal.Produto

    With Funções
      Text = .LoadString("F1834")
      LBData.Text = .LoadString("F0104") & ":"
      LBModoVis.Text = .LoadString("F1839") & ":"
      OK.Text = .LoadString("F0075")
      Cancelar.Text = .LoadString("F0076")
    End With

    ' The control holds the date as text in Propriedades.DateFormat, which ValidarDados later
    ' parses with IsDate.
    Data.DateValue = Now.Date.ToString(Propriedades.DateFormat)

  End Sub

#End Region

#Region "Cancelar_Click"

  Private Sub Cancelar_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                Handles Cancelar.Click

    Me.DialogResult = Windows.Forms.DialogResult.Cancel

  End Sub

#End Region

#Region "OK_Click"

  Private Sub OK_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles OK.Click

    ' On failure DialogResult stays unset, so the form stays open with focus on the date field.
    If ValidarDados() Then
      Me.DialogResult = Windows.Forms.DialogResult.OK
    End If

  End Sub

#End Region

#Region "Validar Dados"

  Public Function ValidarDados() As Boolean

    ' A blank field gets its own message before the parse check.
    If String.IsNullOrEmpty(Data.DateValue) Then
      MsgBox(Funções.LoadString("F1855"), MsgBoxStyle.Information, Funções.LoadString("F0020"))
      Data.Focus()
      Return False
    End If

    If Not IsDate(Data.DateValue) Then
      MsgBox(Funções.LoadString("F0956"), _
             MsgBoxStyle.Exclamation + _
             MsgBoxStyle.OkOnly, Funções.LoadString("F0020"))
      Data.Focus()
      Return False
    End If

    Return True

  End Function

#End Region

End Class
