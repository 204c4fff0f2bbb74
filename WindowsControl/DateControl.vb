''' <summary>
''' A date box. DateValue is the date as text in the short date pattern of the current culture (the program's
''' date format), or "" when no date is set. A double-click, F4 or Alt+Down drop a month calendar.
''' </summary>
Public Class DateControl
    Inherits TextBox

    ''' <summary>Raised whenever DateValue changes, by typing, by the drop-down calendar or by code.</summary>
    Public Event DateValueChanged()

    Private WithEvents Calendario As New MonthView With {.Size = New Size(174, 148), .SelectionMode = MonthView.MonthViewSelection.Day}
    Private ReadOnly Janela As New ToolStripDropDown With {.Padding = Padding.Empty, .AutoSize = False}
    Private AAbrir As Boolean
    Private SoLeitura As Boolean

    Public Sub New()
        MaxLength = 10
        Janela.Items.Add(New ToolStripControlHost(Calendario) With {.Margin = Padding.Empty, .Padding = Padding.Empty, .AutoSize = False, .Size = Calendario.Size})
        Janela.Size = Calendario.Size
    End Sub

    ''' <summary>The date in the program's date format (the culture's short date pattern); "" when empty.
    ''' Text that is not a date is kept as typed, so callers can tell it apart with IsDate.</summary>
    <DefaultValue("")>
    Public Property DateValue As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = Formatar(value)
        End Set
    End Property

    ''' <summary>When True the date can be read and selected but not changed.</summary>
    <DefaultValue(False)>
    Public Property ReadOnlyDate As Boolean
        Get
            Return SoLeitura
        End Get
        Set(value As Boolean)
            SoLeitura = value
            [ReadOnly] = value
        End Set
    End Property

    ''' <summary>A date shown without its time in the short date pattern; anything else unchanged.</summary>
    Private Shared Function Formatar(Valor As String) As String
        If String.IsNullOrWhiteSpace(Valor) Then Return ""
        If IsDate(Valor) Then Return CDate(Valor).ToString(Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)
        Return Valor
    End Function

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        RaiseEvent DateValueChanged()
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        If Not SoLeitura Then
            Dim Formatado = Formatar(Text)
            If Formatado <> Text Then Text = Formatado
        End If
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If e.KeyCode = Keys.F4 OrElse (e.Alt AndAlso e.KeyCode = Keys.Down) Then
            AbrirCalendario()
            e.Handled = True
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        AbrirCalendario()
    End Sub

    Private Sub AbrirCalendario()
        If SoLeitura OrElse Not Enabled Then Return
        Dim Data = If(IsDate(Text), CDate(Text).Date, Today)
        AAbrir = True
        Calendario.Font = Font
        Calendario.MostrarMes(Data)
        Calendario.SelectionStart = Data
        Calendario.SelectionEnd = Data
        AAbrir = False
        Janela.Show(Me, New Point(0, Height))
    End Sub

    Private Sub Calendario_SelectionChanged(sender As Object, e As EventArgs) Handles Calendario.SelectionChanged
        If AAbrir Then Return
        Janela.Close()
        DateValue = Calendario.SelectionStart.ToString(Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)
        Focus()
        SelectAll()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then Janela.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
