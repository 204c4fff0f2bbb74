''' <summary>
''' A small month calendar to pick days: a click on a day selects the day, its week, its working week or its month,
''' as SelectionMode says, and raises SelectionChanged; the arrows in the title (or GoBackward/GoForward) page the
''' months shown. Months(0) is the first month shown. As many months are shown as fit.
''' </summary>
Public Class MonthView
    Inherits Control

    ''' <summary>What a click on a day selects.</summary>
    Public Enum MonthViewSelection
        ''' <summary>
        ''' With this mode, Seleccionar returns without changing the selection.
        ''' </summary>
        None
        Day
        Week
        WorkWeek
        Month
        ''' <summary>
        ''' Seleccionar has no case for this value, so a click selects only the day, as with Day.
        ''' </summary>
        SingleInverter
    End Enum

    ''' <summary>A month shown: DateValue is its first day.</summary>
    Public Class MonthViewMonth
        Public ReadOnly Property DateValue As Date
        Public Sub New(DateValue As Date)
            Me.DateValue = DateValue
        End Sub
    End Class

    ''' <summary>
    ''' Raised by the SelectionStart and SelectionEnd setters when their value changes, and once per
    ''' effective click by Seleccionar.
    ''' </summary>
    Public Event SelectionChanged As EventHandler

    ''' <summary>
    ''' The first day of the first month shown. Every assignment keeps it on day 1: it is built with
    ''' day 1 or moved with AddMonths.
    ''' </summary>
    Private PrimeiroMes As Date = New Date(Today.Year, Today.Month, 1)
    ''' <summary>
    ''' Inicio and Fim bound the selection. While Inicio is Date.MinValue, painting treats nothing
    ''' as selected.
    ''' </summary>
    Private Inicio As Date
    Private Fim As Date
    ''' <summary>
    ''' The weekday of each grid's first column and the start day of Week selections.
    ''' </summary>
    Private PrimeiroDia As DayOfWeek = DayOfWeek.Sunday
    ''' <summary>
    ''' -1 while the back arrow is held down, 1 for the forward arrow, 0 otherwise.
    ''' </summary>
    Private SetaPremida As Integer

    Public Sub New()
        ' ResizeRedraw is needed because the number of months and the cell sizes follow the client
        ' size.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

    Public Sub New(container As IContainer)
        Me.New()
        container?.Add(Me)
    End Sub

    Public Property SelectionMode As MonthViewSelection = MonthViewSelection.Day
    Public Property MaxSelectionCount As Integer = 42
    Public Property DayNames As List(Of String)
    Public Property MonthNames As List(Of String)
    ''' <summary>
    ''' Day names are cut to this many characters; zero or less keeps them whole.
    ''' </summary>
    Public Property DayNamesLenght As Integer = 2
    ''' <summary>
    ''' The padding adds to the cell height and the minimum month width, and half of it insets the
    ''' selection box.
    ''' </summary>
    Public Property ItemPadding As Padding = New Padding(2)
    Public Property ArrowsColor As Color = SystemColors.Window
    Public Property ArrowsSelectedColor As Color = Color.Gray
    Public Property DayBackgroundColor As Color = SystemColors.Control
    Public Property DayGrayedText As Color = SystemColors.GrayText
    Public Property DaySelectedBackgroundColor As Color = SystemColors.Highlight
    Public Property DaySelectedColor As Color = SystemColors.WindowText
    Public Property DaySelectedTextColor As Color = SystemColors.HighlightText
    Public Property MonthTitleColor As Color = SystemColors.ActiveCaption
    Public Property MonthTitleColorInactive As Color = SystemColors.InactiveCaption
    Public Property MonthTitleTextColor As Color = SystemColors.ActiveCaptionText
    Public Property MonthTitleTextColorInactive As Color = SystemColors.InactiveCaptionText
    Public Property TodayBorderColor As Color = Color.Maroon

    Public Property FirstDayOfWeek As DayOfWeek
        Get
            Return PrimeiroDia
        End Get
        Set(value As DayOfWeek)
            PrimeiroDia = value
            Invalidate()
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectionStart As Date
        Get
            Return Inicio
        End Get
        Set(value As Date)
            ' Assigning the current value neither repaints nor raises the event.
            If value = Inicio Then Return
            Inicio = value
            Invalidate()
            ' A caller that sets SelectionStart and then SelectionEnd can receive two events.
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectionEnd As Date
        Get
            Return Fim
        End Get
        Set(value As Date)
            If value = Fim Then Return
            Fim = value
            Invalidate()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>The months shown, in order.</summary>
    Public ReadOnly Property Months As MonthViewMonth()
        Get
            Dim Lista As New List(Of MonthViewMonth)
            ' The count is Colunas * Linhas, so it follows the current size. Each call builds new
            ' objects.
            For i = 0 To Colunas * Linhas - 1
                Lista.Add(New MonthViewMonth(PrimeiroMes.AddMonths(i)))
            Next
            Return Lista.ToArray
        End Get
    End Property

    ''' <summary>Shows one month earlier.</summary>
    Public Sub GoBackward()
        ' Moves by one month even when several months are shown.
        PrimeiroMes = PrimeiroMes.AddMonths(-1)
        Invalidate()
    End Sub

    ''' <summary>Shows one month later.</summary>
    Public Sub GoForward()
        PrimeiroMes = PrimeiroMes.AddMonths(1)
        Invalidate()
    End Sub

    ''' <summary>Shows the month of <paramref name="Data"/> first.</summary>
    Friend Sub MostrarMes(Data As Date)
        ' The day and the time of Data are dropped.
        PrimeiroMes = New Date(Data.Year, Data.Month, 1)
        Invalidate()
    End Sub

#Region "Layout"

    Private ReadOnly Property AlturaCelula As Integer
        Get
            Return Font.Height + ItemPadding.Vertical
        End Get
    End Property

    Private ReadOnly Property LarguraMinimaMes As Integer
        Get
            ' Seven columns, each wide enough for "00" plus the horizontal padding.
            Return 7 * (TextRenderer.MeasureText("00", Font).Width + ItemPadding.Horizontal)
        End Get
    End Property

    Private ReadOnly Property Colunas As Integer
        Get
            ' The number of minimum month widths that fit, never less than one. The inner Max
            ' keeps the divisor from being zero. For example, a width of 400 with a minimum month
            ' width of 168 gives 2 columns.
            Return Math.Max(1, ClientSize.Width \ Math.Max(1, LarguraMinimaMes))
        End Get
    End Property

    Private ReadOnly Property Linhas As Integer
        Get
            ' Each month needs eight cell rows. For example, a cell 17 pixels high needs 136, so a
            ' height of 148 gives 1 row.
            Return Math.Max(1, ClientSize.Height \ Math.Max(1, 8 * AlturaCelula))
        End Get
    End Property

    Private Function RectanguloMes(Indice As Integer) As Rectangle
        ' Months are laid out row by row in equal shares. With 2 columns, index 3 is column 1 of
        ' row 1.
        Dim L = ClientSize.Width \ Colunas, A = ClientSize.Height \ Linhas
        Return New Rectangle((Indice Mod Colunas) * L, (Indice \ Colunas) * A, L, A)
    End Function

    ''' <summary>The first day of the grid of a month (the first day of the week on or before the 1st).</summary>
    Private Function InicioGrelha(Mes As Date) As Date
        Dim Dia = Mes
        ' Walks back at most six days. If the 1st is a Wednesday and weeks start on Sunday, the
        ' grid starts three days earlier, in the previous month.
        Do While Dia.DayOfWeek <> PrimeiroDia : Dia = Dia.AddDays(-1) : Loop
        Return Dia
    End Function

    ''' <summary>Rows of a month: the title, the day names and six weeks.</summary>
    Private Function AlturaLinha(Mes As Rectangle) As Integer
        ' Integer division can leave a few unused pixels at the bottom of the month.
        Return Mes.Height \ 8
    End Function

    ''' <summary>
    ''' Returns the date under p and sets Mes to that month. The result is Nothing over the title,
    ''' the day-name rows or outside every month. Grayed days of adjacent months are still returned.
    ''' </summary>
    Private Function DiaEm(p As Point, ByRef Mes As Date) As Date?
        For i = 0 To Colunas * Linhas - 1
            Dim R = RectanguloMes(i)
            If Not R.Contains(p) Then Continue For
            Dim A = AlturaLinha(R)
            ' Takes off the title row and the day-name row. With rows 17 pixels high, a point 40
            ' pixels down gives 2 - 2 = 0, the first week.
            Dim Linha = (p.Y - R.Y) \ A - 2
            If Linha < 0 OrElse Linha > 5 Then Return Nothing
            ' Clamps the rightmost pixel into column 6.
            Dim Coluna = Math.Min(6, (p.X - R.X) * 7 \ R.Width)
            Mes = PrimeiroMes.AddMonths(i)
            Return InicioGrelha(Mes).AddDays(Linha * 7 + Coluna)
        Next
        Return Nothing
    End Function

    Private Function SetaEm(p As Point) As Integer
        Dim Primeiro = RectanguloMes(0)
        ' The back arrow is a 20-pixel-wide box at the left of the first month's title. The
        ' forward arrow sits at the right of the last month in the first row. These are the same
        ' boxes OnPaint draws.
        If New Rectangle(Primeiro.X, Primeiro.Y, 20, AlturaLinha(Primeiro)).Contains(p) Then Return -1
        Dim Ultimo = RectanguloMes(Colunas - 1)
        If New Rectangle(Ultimo.Right - 20, Ultimo.Y, 20, AlturaLinha(Ultimo)).Contains(p) Then Return 1
        Return 0
    End Function

#End Region

#Region "Mouse"

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then Return
        ' A press on an arrow is only recorded and shown; paging waits for the release.
        SetaPremida = SetaEm(e.Location)
        If SetaPremida <> 0 Then Invalidate() : Return
        Dim Mes As Date
        Dim Dia = DiaEm(e.Location, Mes)
        If Dia.HasValue Then Seleccionar(Dia.Value)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        ' Pages only when the button is released over the arrow that was pressed, so dragging off
        ' the arrow cancels the paging.
        If SetaPremida <> 0 AndAlso SetaEm(e.Location) = SetaPremida Then
            If SetaPremida < 0 Then GoBackward() Else GoForward()
        End If
        ' Clears the arrow highlight.
        SetaPremida = 0
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>Selects what SelectionMode makes of a click on <paramref name="Dia"/>, raising SelectionChanged once.</summary>
    Private Sub Seleccionar(Dia As Date)
        ' Day, and any mode without a case below, selects just the clicked day.
        Dim De = Dia, Ate = Dia
        Select Case SelectionMode
            Case MonthViewSelection.None
                Return
            Case MonthViewSelection.Week
                ' With Sunday as the first day, a click on Wednesday the 10th selects Sunday the
                ' 7th through Saturday the 13th.
                Do While De.DayOfWeek <> PrimeiroDia : De = De.AddDays(-1) : Loop
                Ate = De.AddDays(6)
            Case MonthViewSelection.WorkWeek
                ' Always runs Monday to Friday, whatever FirstDayOfWeek is. A Sunday walks back
                ' six days, so it selects the working week before it.
                Do While De.DayOfWeek <> DayOfWeek.Monday : De = De.AddDays(-1) : Loop
                Ate = De.AddDays(4)
            Case MonthViewSelection.Month
                De = New Date(Dia.Year, Dia.Month, 1)
                ' One month ahead minus one day is the month's last day; a day in a 30-day month
                ' selects the 1st through the 30th.
                Ate = De.AddMonths(1).AddDays(-1)
        End Select
        ' Clicking into the same range again raises no event.
        If De = Inicio AndAlso Ate = Fim Then Return
        ' The fields are set directly rather than through the properties, so the event is raised
        ' once instead of twice.
        Inicio = De
        Fim = Ate
        Invalidate()
        RaiseEvent SelectionChanged(Me, EventArgs.Empty)
    End Sub

#End Region

#Region "Painting"

    Private Function NomeMes(Mes As Date) As String
        ' Custom names are used only when there are at least twelve; otherwise the culture's month
        ' name is used.
        If MonthNames IsNot Nothing AndAlso MonthNames.Count >= 12 Then Return MonthNames(Mes.Month - 1) & " " & Mes.Year
        Return Mes.ToString("MMMM yyyy")
    End Function

    Private Function NomeDia(Dia As DayOfWeek) As String
        ' DayNames is indexed by the DayOfWeek value (Sunday = 0) and used only when it has
        ' exactly seven entries.
        Dim Nome = If(DayNames IsNot Nothing AndAlso DayNames.Count = 7, DayNames(CInt(Dia)), Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetAbbreviatedDayName(Dia))
        ' For example, "Monday" with a length of 2 gives "Mo".
        Return If(DayNamesLenght > 0 AndAlso Nome.Length > DayNamesLenght, Nome.Substring(0, DayNamesLenght), Nome)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.Clear(DayBackgroundColor)
        Dim Centro = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPadding
        For i = 0 To Colunas * Linhas - 1
            Dim R = RectanguloMes(i)
            Dim A = AlturaLinha(R)
            Dim Mes = PrimeiroMes.AddMonths(i)
            ' Only the month that contains SelectionStart gets the active title colours.
            Dim Activo = Inicio <> Date.MinValue AndAlso Inicio.Year = Mes.Year AndAlso Inicio.Month = Mes.Month
            Dim Titulo = New Rectangle(R.X, R.Y, R.Width, A)
            Using Pincel As New SolidBrush(If(Activo, MonthTitleColor, MonthTitleColorInactive))
                g.FillRectangle(Pincel, Titulo)
            End Using
            TextRenderer.DrawText(g, NomeMes(Mes), Font, Titulo, If(Activo, MonthTitleTextColor, MonthTitleTextColorInactive), Centro)
            ' The arrows appear on the first month and on the last month of the first row,
            ' matching SetaEm.
            If i = 0 Then DesenharSeta(g, New Rectangle(R.X, R.Y, 20, A), -1)
            If i = Colunas - 1 Then DesenharSeta(g, New Rectangle(R.Right - 20, R.Y, 20, A), 1)

            ' A fractional width spreads the seven columns across the month; each cell is then
            ' rounded with CInt.
            Dim Largura = R.Width / 7
            Dim Dia = InicioGrelha(Mes)
            For c = 0 To 6
                ' The names are taken from the grid's first week, so they line up with
                ' FirstDayOfWeek.
                TextRenderer.DrawText(g, NomeDia(Dia.AddDays(c).DayOfWeek), Font, New Rectangle(R.X + CInt(c * Largura), R.Y + A, CInt(Largura), A), DayGrayedText, Centro)
            Next
            For l = 0 To 5
                For c = 0 To 6
                    Dim Celula = New Rectangle(R.X + CInt(c * Largura), R.Y + (l + 2) * A, CInt(Largura), A)
                    ' Compares dates only, inclusive at both ends, so any time part in the
                    ' selection bounds is ignored.
                    Dim Seleccionado = Inicio <> Date.MinValue AndAlso Dia >= Inicio.Date AndAlso Dia <= Fim.Date
                    Dim DoMes = Dia.Month = Mes.Month
                    ' Days of adjacent months stay unhighlighted even when they fall inside the
                    ' range.
                    If Seleccionado AndAlso DoMes Then
                        Using Pincel As New SolidBrush(DaySelectedBackgroundColor)
                            g.FillRectangle(Pincel, Rectangle.Inflate(Celula, -ItemPadding.Left \ 2, -ItemPadding.Top \ 2))
                        End Using
                        Using Caneta As New Pen(DaySelectedColor)
                            g.DrawRectangle(Caneta, Rectangle.Inflate(Celula, -ItemPadding.Left \ 2, -ItemPadding.Top \ 2))
                        End Using
                    End If
                    If Dia = Today Then
                        Using Caneta As New Pen(TodayBorderColor)
                            g.DrawRectangle(Caneta, Celula.X + 1, Celula.Y, Celula.Width - 3, Celula.Height - 1)
                        End Using
                    End If
                    ' Days outside the month are gray; selected days use the selected text colour,
                    ' and all others use ForeColor.
                    Dim Cor = If(Not DoMes, DayGrayedText, If(Seleccionado, DaySelectedTextColor, ForeColor))
                    TextRenderer.DrawText(g, CStr(Dia.Day), Font, Celula, Cor, Centro)
                    ' Across the six rows, Dia walks 42 days from the grid's start.
                    Dia = Dia.AddDays(1)
                Next
            Next
        Next
        MyBase.OnPaint(e)
    End Sub

    Private Sub DesenharSeta(g As Graphics, R As Rectangle, Sentido As Integer)
        Dim Cx = R.X + R.Width \ 2, Cy = R.Y + R.Height \ 2
        ' A triangle 6 pixels wide and 10 high, pointing left for the back arrow and right for the
        ' forward one.
        Dim Pontos = If(Sentido < 0,
            {New Point(Cx + 3, Cy - 5), New Point(Cx + 3, Cy + 5), New Point(Cx - 3, Cy)},
            {New Point(Cx - 3, Cy - 5), New Point(Cx - 3, Cy + 5), New Point(Cx + 3, Cy)})
        ' The arrow being held down is drawn in ArrowsSelectedColor.
        Using Pincel As New SolidBrush(If(SetaPremida = Sentido, ArrowsSelectedColor, ArrowsColor))
            g.FillPolygon(Pincel, Pontos)
        End Using
    End Sub

#End Region

End Class
