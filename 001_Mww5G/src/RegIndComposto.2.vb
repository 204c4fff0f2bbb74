' Windows form whose constructor moves PInicio once the designer layout is built, and whose
' closing handler sets the dialog result when the Tag marks an inclusion.
Partial Public Class RegIndComposto
    Inherits System.Windows.Forms.Form

    Dim Alterar As Boolean = True
    Dim Funções As New ObsaRen.Functions With {.Produto = Principal.Produto}
    Dim Indicadores As New ObsaRen.Indicadores With {.Produto = Principal.Produto}
    Dim Propriedades As New ObsaRen.Properties With {.Produto = Principal.Produto}
    Dim IncluirIndicador As Boolean = False

    Public Sub New()
        ' InitializeComponent must run first so PInicio exists before it is moved to (710, 40).
        Me.InitializeComponent()
        '
        'Ajuste para Areas de Resultado Maior
        '
        PInicio.Location = New Point(710, 40)

    End Sub

    Private Sub RegIndComposto_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FechadoPeloUtilizador(Me, e) Then
            ' Forms whose Tag lacks this prefix keep their current DialogResult when closing.
            If Me.Tag.ToString.StartsWith("IncluirInd") Then
                If ApagarIndicador() = True Then
                    Me.DialogResult = DialogResult.Cancel
                Else
                    Me.DialogResult = DialogResult.None
                End If
            End If
        End If
    End Sub


End Class
