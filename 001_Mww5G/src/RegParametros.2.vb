' Form that shows a wait cursor as soon as it is built, keeps helper objects initialised with the
' main form's Produto value, and answers Escape by setting an OK dialog result.
Partial Public Class RegParametros
    Inherits System.Windows.Forms.Form

    Dim Alterar As Boolean = True
    Dim CSParametros As New ObsaRen.ListViewSorter
    Dim Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Dim Indicadores As New ObsaRen.Indicadores With {.Produto = Principal.Produto}
    Dim Parque As New ObsaRen.Parque With {.Produto = Principal.Produto}
    Dim Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    Dim NObjectos As Boolean = False
    Dim Reg As Integer = 0
    Dim TotalReg As Integer = 0
    Dim Texto As String = String.Empty
    Dim ImpParamAuto As New ObsaRen.ImpParamAuto
    Dim ImpParamManual As Integer = 0
    Dim TipoParametro As Boolean = True

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        UseWaitCursor = True
        ' Cursor.Current switches the cursor immediately, while UseWaitCursor keeps it over the
        ' form and its controls until set back to False.
        Cursor.Current = Cursors.WaitCursor

    End Sub

    Private Sub RegParametros_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode

            Case Windows.Forms.Keys.Escape

                ' Escape reports OK, not Cancel; when shown with ShowDialog, setting DialogResult
                ' hides the form and returns this value to the caller.
                DialogResult = Windows.Forms.DialogResult.OK

        End Select

    End Sub

End Class
