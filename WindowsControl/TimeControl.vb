''' <summary>
''' A time box: Text holds the time as "HH:mm" or "". Typed times such as "9:5" or "930" are written as "HH:mm"
''' when the box is left; anything that is not a time is kept as typed.
''' </summary>
Public Class TimeControl
    Inherits TextBox

    Public Sub New()
        MaxLength = 5
    End Sub

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        If Not (Char.IsDigit(e.KeyChar) OrElse e.KeyChar = ":"c OrElse Char.IsControl(e.KeyChar)) Then e.Handled = True
        MyBase.OnKeyPress(e)
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        If Not [ReadOnly] Then
            Dim Formatado = Formatar(Text)
            If Formatado <> Text Then Text = Formatado
        End If
        MyBase.OnLeave(e)
    End Sub

    Private Shared Function Formatar(Valor As String) As String
        Dim Texto = Valor.Trim
        If Texto.Length >= 3 AndAlso Texto.Length <= 4 AndAlso Texto.All(AddressOf Char.IsDigit) Then
            Texto = Texto.Substring(0, Texto.Length - 2) & ":" & Texto.Substring(Texto.Length - 2)
        ElseIf Texto.Length >= 1 AndAlso Texto.Length <= 2 AndAlso Texto.All(AddressOf Char.IsDigit) Then
            Texto &= ":00"
        End If
        Dim Partes = Texto.Split(":"c)
        Dim Horas, Minutos As Integer
        If Partes.Length = 2 AndAlso Integer.TryParse(Partes(0), Horas) AndAlso Integer.TryParse(Partes(1), Minutos) _
            AndAlso Horas >= 0 AndAlso Horas < 24 AndAlso Minutos >= 0 AndAlso Minutos < 60 Then
            Return Horas.ToString("00") & ":" & Minutos.ToString("00")
        End If
        Return Valor
    End Function

End Class
