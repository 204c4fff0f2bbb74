''' <summary>
''' The planning calendar. SetViewRange picks the days shown: up to seven days are shown as columns divided into
''' time slots of TimeScale minutes (WorkWeek mode, scrolled vertically, the hours outside the working times shaded);
''' longer ranges are shown as whole weeks in rows with each day's items listed (Month mode, where the mouse wheel
''' moves the view a week and raises ScrollDayShortMode). A click picks a slot or a day (SelectedElementStart, and
''' SelectedElementEnd when dragged) or an item; dragging an unlocked item moves it by whole slots (or days) and
''' raises ItemDatesChanged with its new dates when the mouse is released; a double-click on an item raises
''' ItemDoubleClick.
''' </summary>
Public Class Calendar
    Inherits Control

    ''' <summary>
    ''' Raised once per drag, on mouse-up, and only when the dragged item's start or end differs
    ''' from its value at mouse-down; while the mouse moves, the item's dates are changed directly
    ''' and no event is raised.
    ''' </summary>
    Public Event ItemDatesChanged As EventHandler(Of CalendarItemEventArgs)
    Public Event ItemDoubleClick As EventHandler(Of CalendarItemEventArgs)
    ''' <summary>
    ''' Raised after the Month view has already moved one week. It receives the original wheel
    ''' arguments, so a negative Delta means the view moved a week later.
    ''' </summary>
    Public Event ScrollDayShortMode As MouseEventHandler

    ''' <summary>
    ''' Assigned first thing in the constructor with this control passed in. Reorganizar returns
    ''' early while this is still Nothing.
    ''' </summary>
    Private ReadOnly ListaItems As CalendarItemCollection
    ''' <summary>
    ''' Rebuilt with fresh CalendarDay objects by every SetViewRange call. Methods check for an
    ''' empty array before indexing it.
    ''' </summary>
    Private ListaDias As CalendarDay() = {}
    ''' <summary>
    ''' Its integer value is used as a number of minutes. For example, a scale of 30 gives 1440 \ 30
    ''' = 48 slots a day in DataEm and OnPaint.
    ''' </summary>
    Private Escala As CalendarTimeScale.CalendarTimeScale = CalendarTimeScale.CalendarTimeScale.ThirtyMinutes
    Private PrimeiroDia As DayOfWeek = DayOfWeek.Sunday
    ''' <summary>
    ''' The range as requested, before Month mode widens it to whole weeks. DaysMode, the mouse
    ''' wheel and the month shading in OnPaint use these two fields, not the first and last shown
    ''' days.
    ''' </summary>
    Private InicioVista As Date = Today
    Private FimVista As Date = Today
    ''' <summary>
    ''' Declared WithEvents so that Barra_Scroll can handle its Scroll event. In WorkWeek mode its
    ''' Value is the vertical pixel offset of the time grid, and YHora and DataEm subtract or add
    ''' it.
    ''' </summary>
    Private WithEvents Barra As New VScrollBar
    ''' <summary>
    ''' Item rectangles from Reorganizar, in client coordinates with the scroll offset already
    ''' applied. They are painted in list order, so HitTest walks the list backwards to find the
    ''' item drawn on top.
    ''' </summary>
    Private Desenhos As New List(Of KeyValuePair(Of CalendarItem, Rectangle))
    ''' <summary>
    ''' The selection ends. While dragging, Fim may lie before Inicio, so MarcarDias and
    ''' SeleccaoContem always take the smaller and the larger of the two.
    ''' </summary>
    Private Inicio As CalendarDay
    Private Fim As CalendarDay

    ' Mouse state.
    Private ASeleccionar As Boolean
    ''' <summary>
    ''' Set on a left press over an unlocked item inside the grid, and cleared on mouse-up.
    ''' </summary>
    Private ItemArrastado As CalendarItem
    ''' <summary>
    ''' The slot (WorkWeek) or day (Month) under the press. Drag offsets are measured from it, so an
    ''' item moves by whole slots or whole days.
    ''' </summary>
    Private OrigemArrasto As Date
    ''' <summary>
    ''' The dragged item's dates at mouse-down. Every move is applied relative to them, not added
    ''' up, and mouse-up compares against them to decide whether to raise ItemDatesChanged.
    ''' </summary>
    Private InicioOriginal As Date
    Private FimOriginal As Date
    ''' <summary>
    ''' The item under the last press, or Nothing when the press was on empty space.
    ''' </summary>
    Private ItemPremido As CalendarItem
    ''' <summary>
    ''' Created lazily by FonteHoje. OnFontChanged disposes and clears it so it is rebuilt from the
    ''' new Font.
    ''' </summary>
    Private FonteNegrito As Font

    Public Sub New()
        ' Must come before SetViewRange below, because SetViewRange ends in Reorganizar, which
        ' needs the collection.
        ListaItems = New CalendarItemCollection(Me)
        ' User painting with double buffering draws the whole control in OnPaint without flicker.
        ' ResizeRedraw repaints on resize. Selectable lets Focus() in OnMouseDown take focus so
        ' that OnKeyDown receives Delete.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
        Barra.Dock = DockStyle.Right
        Barra.Visible = False
        ' Docked right, so LarguraUtil subtracts its width whenever it is visible.
        Controls.Add(Barra)
        ' Starts on a one-day WorkWeek view of today.
        SetViewRange(Today, Today)
    End Sub

    Public Sub New(container As IContainer)
        Me.New()
        ' A Nothing container just skips registration.
        container?.Add(Me)
    End Sub

#Region "Properties"

    Public ReadOnly Property Items As CalendarItemCollection
        Get
            Return ListaItems
        End Get
    End Property

    ''' <summary>The days shown, in order.</summary>
    Public ReadOnly Property Days As CalendarDay()
        Get
            Return ListaDias
        End Get
    End Property

    Public ReadOnly Property DaysMode As CalendarDaysMode.CalendarDaysMode
        Get
            ' For example, Today to Today+6 gives TotalDays 6, so WorkWeek with seven columns;
            ' Today to Today+7 gives 7, so Month.
            Return If((FimVista - InicioVista).TotalDays < 7, CalendarDaysMode.CalendarDaysMode.WorkWeek, CalendarDaysMode.CalendarDaysMode.Month)
        End Get
    End Property

    ''' <summary>The slot or day where the selection starts; Nothing when none.</summary>
    Public ReadOnly Property SelectedElementStart As CalendarDay
        Get
            Return Inicio
        End Get
    End Property

    ''' <summary>The slot or day where the selection ends; Nothing when none.</summary>
    Public ReadOnly Property SelectedElementEnd As CalendarDay
        Get
            Return Fim
        End Get
    End Property

    Public Property TimeScale As CalendarTimeScale.CalendarTimeScale
        Get
            Return Escala
        End Get
        Set(value As CalendarTimeScale.CalendarTimeScale)
            Escala = value
            ' The slot count and slot positions change, so the scroll range and item rectangles
            ' are recomputed.
            Reorganizar()
        End Set
    End Property

    Public Property FirstDayOfWeek As DayOfWeek
        Get
            Return PrimeiroDia
        End Get
        Set(value As DayOfWeek)
            PrimeiroDia = value
            ' Rebuilds the days, because the Month mode widening depends on the first day of the
            ' week.
            SetViewRange(InicioVista, FimVista)
        End Set
    End Property

    ''' <summary>
    ''' Only the time of day is read, through TimeOfDay in HorarioTrabalho, so Date.MinValue is just
    ''' a base. With these defaults, slots from 08:00 up to but not including 17:00 count as working
    ''' time.
    ''' </summary>
    Public Property WorkStartTime As Date = Date.MinValue.AddHours(8)
    Public Property WorkEndTime As Date = Date.MinValue.AddHours(17)
    ''' <summary>Working times per day of the week; when set they stand for WorkStartTime/WorkEndTime.</summary>
    Public Property WorkStartTimeWeek As CalendarWorkTimes
    ''' <summary>
    ''' Each bound is chosen on its own in HorarioTrabalho. Setting only the start table still takes
    ''' the end from WorkEndTime.
    ''' </summary>
    Public Property WorkEndTimeWeek As CalendarWorkTimes
    ''' <summary>Names of the days, Sunday first.</summary>
    Public Property DayNames As List(Of String)
    ''' <summary>Names of the months, January first.</summary>
    Public Property MonthNames As List(Of String)
    ''' <summary>Format of the start time shown before the text of items in Month mode.</summary>
    Public Property ItemsTimeFormat As String = "HH:mm"
    ''' <summary>
    ''' Checked by OnKeyDown before selected, unlocked items are removed with Delete.
    ''' </summary>
    Public Property AllowDelete As Boolean = True
    Public Property AllowItemEdit As Boolean = True
    Public Property AllowNew As Boolean = True
    ''' <summary>
    ''' With this set, a left click with Ctrl held toggles an item's selection instead of making it
    ''' the only selected item.
    ''' </summary>
    Public Property MultiSelect As Boolean = True
    ''' <summary>
    ''' In WorkWeek mode the scroll bar is shown only when this is True and the day's slots are
    ''' taller than the visible area. Desloca does nothing while the bar is hidden, so EnsureVisible
    ''' and the wheel do nothing either.
    ''' </summary>
    Public Property AutoScroll As Boolean = True

#End Region

#Region "Methods"

    ''' <summary>Shows the days from <paramref name="dateStart"/> to <paramref name="dateEnd"/>. Ranges longer than a week
    ''' are widened to whole weeks. A selection outside the new days is dropped.</summary>
    Public Sub SetViewRange(dateStart As Date, dateEnd As Date)
        ' Time parts are dropped so the days and the DaysMode span count whole dates only.
        Dim De = dateStart.Date
        Dim Ate = dateEnd.Date
        ' A reversed range collapses to the single start day.
        If Ate < De Then Ate = De
        ' Stored before widening, so that DaysMode reflects the span the caller asked for.
        InicioVista = De
        FimVista = Ate
        If DaysMode = CalendarDaysMode.CalendarDaysMode.Month Then
            ' For example, with PrimeiroDia Sunday and a Wednesday-to-Friday month range, De moves
            ' back to the Sunday before and Ate forward to the Saturday after. The day count then
            ' becomes a multiple of seven, which Semanas and RectanguloDia rely on.
            Do While De.DayOfWeek <> PrimeiroDia : De = De.AddDays(-1) : Loop
            Do While Ate.AddDays(1).DayOfWeek <> PrimeiroDia : Ate = Ate.AddDays(1) : Loop
        End If
        Dim Lista As New List(Of CalendarDay)
        Dim Dia = De
        Do While Dia <= Ate
            Lista.Add(New CalendarDay(Dia))
            Dia = Dia.AddDays(1)
        Loop
        ListaDias = Lista.ToArray
        ' Only the start of the selection decides whether it is kept. When it is dropped, both
        ' ends are cleared together.
        If Inicio IsNot Nothing AndAlso Not DentroDaVista(Inicio.DateValue) Then
            Inicio = Nothing
            Fim = Nothing
        End If
        ' The new CalendarDay objects start unmarked, so their Selected flags are set again from
        ' the selection.
        MarcarDias()
        Reorganizar()
    End Sub

    ''' <summary>Selects the slot (WorkWeek) or the day (Month) of <paramref name="dateValue"/>, if it is shown.</summary>
    Public Sub SelectDay(dateValue As Date)
        If Not DentroDaVista(dateValue) Then Return
        ' In WorkWeek mode the date passes through InicioSlot. In Month mode it is kept as given,
        ' time included.
        Inicio = New CalendarDay(If(DaysMode = CalendarDaysMode.CalendarDaysMode.WorkWeek, InicioSlot(dateValue), dateValue))
        Fim = Inicio
        ' Selecting a day clears every item's selection, just as a click on empty space does.
        For Each Item In ListaItems
            Item.Selected = False
        Next
        MarcarDias()
        Invalidate()
    End Sub

    ''' <summary>Scrolls so that the time of <paramref name="dateValue"/> is in sight (WorkWeek mode).</summary>
    Public Sub EnsureVisible(dateValue As Date)
        If DaysMode <> CalendarDaysMode.CalendarDaysMode.WorkWeek Then Return
        Dim Topo = CInt(dateValue.TimeOfDay.TotalMinutes) \ CInt(Escala) * AlturaSlot
        Dim Visivel = ClientSize.Height - AlturaCabecalho
        ' Scrolls only when the target slot starts above the visible area or ends below it. The
        ' target is then placed about a third of the way down the visible area.
        If Topo < Barra.Value OrElse Topo + AlturaSlot > Barra.Value + Visivel Then
            Desloca(Topo - Visivel \ 3)
        End If
    End Sub

    ''' <summary>What is at <paramref name="p"/>: a CalendarItem, a CalendarDay standing for the slot or day, or Nothing.</summary>
    Public Function HitTest(p As Point) As Object
        ' Later rectangles are painted over earlier ones, so the search runs backwards to return
        ' the item the user sees.
        For i = Desenhos.Count - 1 To 0 Step -1
            If Desenhos(i).Value.Contains(p) Then Return Desenhos(i).Key
        Next
        Dim Data = DataEm(p)
        If Not Data.HasValue Then Return Nothing
        ' In Month mode this returns the shown CalendarDay itself, so its Selected flag is
        ' current. In WorkWeek mode it returns a new CalendarDay for the slot start.
        If DaysMode = CalendarDaysMode.CalendarDaysMode.Month Then Return ListaDias.FirstOrDefault(Function(D) D.DateValue = Data.Value)
        Return New CalendarDay(Data.Value)
    End Function

#End Region

#Region "Layout"

    Private ReadOnly Property AlturaCabecalho As Integer
        Get
            Return Font.Height + 8
        End Get
    End Property

    Private ReadOnly Property AlturaSlot As Integer
        Get
            ' At least 16 pixels, so small fonts still give slots tall enough to click.
            Return Math.Max(16, Font.Height + 4)
        End Get
    End Property

    Private ReadOnly Property LarguraHoras As Integer
        Get
            ' The 50-pixel hour label column exists only in WorkWeek mode.
            Return If(DaysMode = CalendarDaysMode.CalendarDaysMode.WorkWeek, 50, 0)
        End Get
    End Property

    Private ReadOnly Property LarguraUtil As Integer
        Get
            Return ClientSize.Width - LarguraHoras - If(Barra.Visible, Barra.Width, 0)
        End Get
    End Property

    Private ReadOnly Property Semanas As Integer
        Get
            ' The number of Month rows. The minimum of 1 keeps the division in RectanguloDia from
            ' dividing by zero.
            Return Math.Max(1, ListaDias.Length \ 7)
        End Get
    End Property

    Private Function DentroDaVista(Data As Date) As Boolean
        ' Compares dates only, so any time on the first or last shown day counts as inside the
        ' view.
        Return ListaDias.Length > 0 AndAlso Data.Date >= ListaDias(0).DateValue AndAlso Data.Date <= ListaDias(ListaDias.Length - 1).DateValue
    End Function

    Private Function InicioSlot(Data As Date) As Date
        Dim Minutos = CInt(Data.TimeOfDay.TotalMinutes) \ CInt(Escala) * CInt(Escala)
        Return Data.Date.AddMinutes(Minutos)
    End Function

    ''' <summary>The rectangle of day <paramref name="Indice"/> (the whole column in WorkWeek mode).</summary>
    Private Function RectanguloDia(Indice As Integer) As Rectangle
        If DaysMode = CalendarDaysMode.CalendarDaysMode.WorkWeek Then
            ' Each edge is rounded separately so columns tile without gaps. For example, 700
            ' usable pixels over 3 days gives 233.33, and the columns start at 50, 283 and 517 and
            ' end at 750.
            Dim Largura = LarguraUtil / Math.Max(1, ListaDias.Length)
            Dim X = LarguraHoras + CInt(Indice * Largura)
            ' The column runs from the header to the bottom. The scroll offset is applied per slot
            ' through YHora, not here.
            Return New Rectangle(X, AlturaCabecalho, LarguraHoras + CInt((Indice + 1) * Largura) - X, ClientSize.Height - AlturaCabecalho)
        End If
        Dim LarguraCelula = LarguraUtil / 7
        Dim AlturaCelula = (ClientSize.Height - AlturaCabecalho) / Semanas
        ' For example, index 9 falls in row 1, column 2.
        Dim Coluna = Indice Mod 7, Linha = Indice \ 7
        Dim Xi = CInt(Coluna * LarguraCelula), Yi = AlturaCabecalho + CInt(Linha * AlturaCelula)
        Return New Rectangle(Xi, Yi, CInt((Coluna + 1) * LarguraCelula) - Xi, AlturaCabecalho + CInt((Linha + 1) * AlturaCelula) - Yi)
    End Function

    ''' <summary>The vertical position of a time of day in WorkWeek mode, in client coordinates.</summary>
    Private Function YHora(Minutos As Double) As Integer
        ' Converts minutes to pixels. For example, 90 minutes with a scale of 30 and 20-pixel
        ' slots is 3 slots, or 60 pixels below the header, minus the scroll offset.
        Return AlturaCabecalho + CInt(Minutos / CInt(Escala) * AlturaSlot) - Barra.Value
    End Function

    ''' <summary>The slot start (WorkWeek) or the day (Month) under <paramref name="p"/>.</summary>
    Private Function DataEm(p As Point) As Date?
        ' Points on the header, the hour column or the scroll bar give no date.
        If p.Y < AlturaCabecalho OrElse p.X < LarguraHoras OrElse p.X >= LarguraHoras + LarguraUtil OrElse ListaDias.Length = 0 Then Return Nothing
        For i = 0 To ListaDias.Length - 1
            Dim R = RectanguloDia(i)
            If R.Contains(p) Then
                If DaysMode = CalendarDaysMode.CalendarDaysMode.Month Then Return ListaDias(i).DateValue
                ' Adds the scroll offset to turn a client Y into a position on the full-day grid.
                Dim Slot = (p.Y - AlturaCabecalho + Barra.Value) \ AlturaSlot
                Dim Slots = 1440 \ CInt(Escala)
                ' A column taller than the day's slots leaves empty space at the bottom, and that
                ' space gives no date.
                If Slot >= Slots Then Return Nothing
                Return ListaDias(i).DateValue.AddMinutes(Slot * CInt(Escala))
            End If
        Next
        Return Nothing
    End Function

    Friend Sub ItemAlterado(Item As CalendarItem)
        ' A Nothing item forces a relayout. Otherwise only items in this calendar's collection
        ' trigger one.
        If Item Is Nothing OrElse ListaItems.Contains(Item) Then Reorganizar()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        Reorganizar()
    End Sub

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        MyBase.OnFontChanged(e)
        ' The cached bold font was built from the old Font, so it is released here and FonteHoje
        ' rebuilds it.
        FonteNegrito?.Dispose()
        FonteNegrito = Nothing
        Reorganizar()
    End Sub

    ''' <summary>Sets the scroll bar and places the items.</summary>
    Private Sub Reorganizar()
        If ListaItems Is Nothing Then Return
        If DaysMode = CalendarDaysMode.CalendarDaysMode.WorkWeek Then
            Dim Total = 1440 \ CInt(Escala) * AlturaSlot
            Dim Visivel = Math.Max(1, ClientSize.Height - AlturaCabecalho)
            Barra.Visible = AutoScroll AndAlso Total > Visivel
            Barra.Minimum = 0
            ' With Maximum at Total-1 and LargeChange at the visible height, the highest Value the
            ' user can reach is Total-Visivel. The next line clamps to that after a resize, and
            ' Desloca uses the same bound.
            Barra.Maximum = Math.Max(0, Total - 1)
            Barra.LargeChange = Visivel
            Barra.SmallChange = AlturaSlot
            If Barra.Value > Math.Max(0, Total - Visivel) Then Barra.Value = Math.Max(0, Total - Visivel)
        Else
            Barra.Visible = False
            ' Month mode is never scrolled, so a zero offset keeps YHora and DataEm unshifted.
            Barra.Value = 0
        End If
        ' A new list on every call. HitTest and OnPaint both read it, so item hits follow the last
        ' layout.
        Desenhos = New List(Of KeyValuePair(Of CalendarItem, Rectangle))
        If ListaDias.Length = 0 Then Invalidate() : Return
        If DaysMode = CalendarDaysMode.CalendarDaysMode.WorkWeek Then
            For i = 0 To ListaDias.Length - 1
                Dim Dia = ListaDias(i).DateValue
                ' Takes the items that start before the next midnight and end after this one, so a
                ' multi-day item appears in each day it touches.
                Dim DoDia = ListaItems.Where(Function(X) X.StartDate < Dia.AddDays(1) AndAlso Fecho(X) > Dia).OrderBy(Function(X) X.StartDate).ToList
                ' Items that overlap share the column side by side.
                Dim Faixas As New List(Of Date)
                Dim FaixaDe As New Dictionary(Of CalendarItem, Integer)
                For Each Item In DoDia
                    ' Items are sorted by start, and each one takes the first lane whose last end
                    ' is at or before its own start, or else a new lane. For example, A 9:00-10:00
                    ' takes lane 0, B 9:30-11:00 takes lane 1, and C 10:00-12:00 reuses lane 0.
                    Dim f = Faixas.FindIndex(Function(FimFaixa) FimFaixa <= Item.StartDate)
                    If f < 0 Then Faixas.Add(Fecho(Item)) : f = Faixas.Count - 1 Else Faixas(f) = Fecho(Item)
                    FaixaDe(Item) = f
                Next
                Dim Coluna = RectanguloDia(i)
                ' Every item of the day gets the width of one lane, based on the number of lanes
                ' the day ever needed, with 3 pixels left on each side.
                Dim LarguraFaixa = (Coluna.Width - 6) / Math.Max(1, Faixas.Count)
                For Each Item In DoDia
                    ' Clipped to the day: an item that started earlier begins at minute 0, and one
                    ' running past midnight ends at minute 1440.
                    Dim De = If(Item.StartDate < Dia, 0, (Item.StartDate - Dia).TotalMinutes)
                    Dim Ate = If(Fecho(Item) > Dia.AddDays(1), 1440, (Fecho(Item) - Dia).TotalMinutes)
                    ' At least half a slot tall, so very short items can still be seen and
                    ' clicked.
                    Dim Y1 = YHora(De), Y2 = Math.Max(YHora(Ate), YHora(De) + AlturaSlot \ 2)
                    Dim X1 = Coluna.X + 3 + CInt(FaixaDe(Item) * LarguraFaixa)
                    Desenhos.Add(New KeyValuePair(Of CalendarItem, Rectangle)(Item, New Rectangle(X1, Y1, Math.Max(4, CInt(LarguraFaixa) - 2), Y2 - Y1)))
                Next
            Next
        Else
            ' Month cells list one single text line per item.
            Dim AlturaLinha = Font.Height + 2
            For i = 0 To ListaDias.Length - 1
                Dim Dia = ListaDias(i).DateValue
                Dim Celula = RectanguloDia(i)
                ' Starts below the day number line drawn in OnPaint.
                Dim Y = Celula.Y + AlturaLinha + 2
                For Each Item In ListaItems.Where(Function(X) X.StartDate < Dia.AddDays(1) AndAlso Fecho(X) > Dia).OrderBy(Function(X) X.StartDate)
                    ' Items that do not fit in the cell are not placed, so they are neither
                    ' painted nor found by HitTest.
                    If Y + AlturaLinha > Celula.Bottom Then Exit For
                    Desenhos.Add(New KeyValuePair(Of CalendarItem, Rectangle)(Item, New Rectangle(Celula.X + 2, Y, Celula.Width - 4, AlturaLinha - 1)))
                    Y += AlturaLinha
                Next
            Next
        End If
        Invalidate()
    End Sub

    ''' <summary>The end of an item as drawn: at least its start.</summary>
    Private Shared Function Fecho(Item As CalendarItem) As Date
        ' An item of zero or negative length counts as one minute, so the overlap tests above
        ' still pick it up.
        Return If(Item.EndDate > Item.StartDate, Item.EndDate, Item.StartDate.AddMinutes(1))
    End Function

    Private Sub Desloca(Valor As Integer)
        If Not Barra.Visible Then Return
        ' Clamped to the highest value the user could reach with the bar itself; see Reorganizar.
        Barra.Value = Math.Max(0, Math.Min(Valor, Barra.Maximum - Barra.LargeChange + 1))
        Reorganizar()
    End Sub

    Private Sub Barra_Scroll(sender As Object, e As ScrollEventArgs) Handles Barra.Scroll
        ' Item rectangles carry the scroll offset, so they must be recomputed on every scroll.
        Reorganizar()
    End Sub

#End Region

#Region "Mouse and keyboard"

    Private Sub MarcarDias()
        ' These defaults give an empty range when nothing is selected, so every day gets Selected
        ' False.
        Dim De As Date = Date.MaxValue, Ate As Date = Date.MinValue
        If Inicio IsNot Nothing AndAlso Fim IsNot Nothing Then
            ' Compared by date only, so a selection of a few slots marks its whole days.
            De = If(Inicio.DateValue < Fim.DateValue, Inicio.DateValue, Fim.DateValue).Date
            Ate = If(Inicio.DateValue < Fim.DateValue, Fim.DateValue, Inicio.DateValue).Date
        End If
        For Each Dia In ListaDias
            Dia.Selected = Dia.DateValue >= De AndAlso Dia.DateValue <= Ate
        Next
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' Takes focus first, so that Delete presses reach OnKeyDown.
        Focus()
        MyBase.OnMouseDown(e)
        Dim Alvo = HitTest(e.Location)
        Dim Data = DataEm(e.Location)
        ItemPremido = TryCast(Alvo, CalendarItem)
        If ItemPremido IsNot Nothing Then
            If e.Button = MouseButtons.Left AndAlso MultiSelect AndAlso (ModifierKeys And Keys.Control) = Keys.Control Then
                ItemPremido.Selected = Not ItemPremido.Selected
            ElseIf Not ItemPremido.Selected Then
                For Each Item In ListaItems
                    Item.Selected = Item Is ItemPremido
                Next
            End If
            ' A drag needs a starting date, so it begins only when the press is inside the grid.
            If e.Button = MouseButtons.Left AndAlso Not ItemPremido.Locked AndAlso Data.HasValue Then
                ItemArrastado = ItemPremido
                OrigemArrasto = Data.Value
                InicioOriginal = ItemPremido.StartDate
                FimOriginal = ItemPremido.EndDate
            End If
        Else
            For Each Item In ListaItems
                Item.Selected = False
            Next
        End If
        ' A left press always moves the selection. Other buttons move it only when there is none
        ' or the press falls outside it, so a right-click inside a selected range keeps the range.
        If Data.HasValue AndAlso (e.Button = MouseButtons.Left OrElse Inicio Is Nothing OrElse Not SeleccaoContem(Data.Value)) Then
            Inicio = New CalendarDay(Data.Value)
            Fim = Inicio
            ' Range dragging starts only on a left press that did not hit an item.
            ASeleccionar = e.Button = MouseButtons.Left AndAlso ItemPremido Is Nothing
            MarcarDias()
        End If
        Invalidate()
    End Sub

    Private Function SeleccaoContem(Data As Date) As Boolean
        If Inicio Is Nothing OrElse Fim Is Nothing Then Return False
        Dim De = If(Inicio.DateValue < Fim.DateValue, Inicio.DateValue, Fim.DateValue)
        Dim Ate = If(Inicio.DateValue < Fim.DateValue, Fim.DateValue, Inicio.DateValue)
        Return Data >= De AndAlso Data <= Ate
    End Function

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If e.Button <> MouseButtons.Left Then Return
        Dim Data = DataEm(e.Location)
        If Not Data.HasValue Then Return
        If ItemArrastado IsNot Nothing Then
            ' For example, pressing at 10:00 and moving to 11:30 shifts both original dates by 1.5
            ' hours. Moving back to 10:00 restores them.
            Dim Diferenca = Data.Value - OrigemArrasto
            ' Assigns only when the slot changed, so moves within the same slot do not set the
            ' dates again.
            If ItemArrastado.StartDate <> InicioOriginal + Diferenca Then
                ItemArrastado.StartDate = InicioOriginal + Diferenca
                ItemArrastado.EndDate = FimOriginal + Diferenca
            End If
        ElseIf ASeleccionar AndAlso (Fim Is Nothing OrElse Fim.DateValue <> Data.Value) Then
            Fim = New CalendarDay(Data.Value)
            MarcarDias()
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If ItemArrastado IsNot Nothing Then
            Dim Item = ItemArrastado
            ItemArrastado = Nothing
            If Item.StartDate <> InicioOriginal OrElse Item.EndDate <> FimOriginal Then
                RaiseEvent ItemDatesChanged(Me, New CalendarItemEventArgs(Item))
            End If
        End If
        ' Puts the ends in order after a backward drag, so Inicio is not after Fim.
        If ASeleccionar AndAlso Inicio IsNot Nothing AndAlso Fim IsNot Nothing AndAlso Fim.DateValue < Inicio.DateValue Then
            Dim Troca = Inicio : Inicio = Fim : Fim = Troca
        End If
        ASeleccionar = False
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        Dim Item = TryCast(HitTest(e.Location), CalendarItem)
        If Item IsNot Nothing AndAlso e.Button = MouseButtons.Left Then RaiseEvent ItemDoubleClick(Me, New CalendarItemEventArgs(Item))
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        If DaysMode = CalendarDaysMode.CalendarDaysMode.WorkWeek Then
            ' Three slots per notch in the wheel's direction, whatever the size of Delta.
            Desloca(Barra.Value - Math.Sign(e.Delta) * AlturaSlot * 3)
        Else
            Dim Semana = If(e.Delta < 0, 7, -7)
            ' Kept before SetViewRange, which may drop the selection. SelectDay puts it back only
            ' if the date is still shown.
            Dim Seleccao = Inicio?.DateValue
            SetViewRange(InicioVista.AddDays(Semana), FimVista.AddDays(Semana))
            If Seleccao.HasValue Then SelectDay(Seleccao.Value)
            RaiseEvent ScrollDayShortMode(Me, e)
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        If e.KeyCode = Keys.Delete AndAlso AllowDelete Then
            ' Works on a list copy because items are removed from the collection being filtered.
            ' Locked items stay.
            For Each Item In ListaItems.Where(Function(X) X.Selected AndAlso Not X.Locked).ToList
                ListaItems.Remove(Item)
            Next
        End If
    End Sub

#End Region

#Region "Painting"

    Private Function NomeDia(Dia As Date) As String
        ' DayOfWeek counts Sunday as 0, so a custom list must start with Sunday. Any other count
        ' than seven uses the current culture's abbreviations.
        If DayNames IsNot Nothing AndAlso DayNames.Count = 7 Then Return DayNames(CInt(Dia.DayOfWeek))
        Return Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetAbbreviatedDayName(Dia.DayOfWeek)
    End Function

    Private Function NomeMes(Mes As Integer) As String
        If MonthNames IsNot Nothing AndAlso MonthNames.Count >= 12 Then Return MonthNames(Mes - 1)
        Return Globalization.CultureInfo.CurrentCulture.DateTimeFormat.GetAbbreviatedMonthName(Mes)
    End Function

    ''' <summary>Whether the slot starting at <paramref name="Momento"/> is in working hours.</summary>
    Private Function HorarioTrabalho(Momento As Date) As Boolean
        ' A per-day table, when set, replaces the single time for that bound. Only the time of day
        ' is compared.
        Dim De = If(WorkStartTimeWeek IsNot Nothing, WorkStartTimeWeek.Inicio(Momento.DayOfWeek), WorkStartTime).TimeOfDay
        Dim Ate = If(WorkEndTimeWeek IsNot Nothing, WorkEndTimeWeek.Fim(Momento.DayOfWeek), WorkEndTime).TimeOfDay
        ' The end is exclusive, so the slot starting at WorkEndTime is shaded.
        Return Momento.TimeOfDay >= De AndAlso Momento.TimeOfDay < Ate
    End Function

    ''' <summary>The font of today's date.</summary>
    Private ReadOnly Property FonteHoje As Font
        Get
            If FonteNegrito Is Nothing Then FonteNegrito = New Font(Font, FontStyle.Bold)
            Return FonteNegrito
        End Get
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim g = e.Graphics
        g.Clear(BackColor)
        If ListaDias.Length = 0 Then Return
        Dim Linha = SystemPens.ControlDark
        Dim Seleccao = SystemColors.Highlight
        If DaysMode = CalendarDaysMode.CalendarDaysMode.WorkWeek Then
            Dim Slots = 1440 \ CInt(Escala)
            ' Paints only the slots from the scroll offset down to the bottom of the client area,
            ' capped at the last slot of the day.
            Dim Primeiro = Math.Max(0, Barra.Value \ AlturaSlot)
            Dim Ultimo = Math.Min(Slots - 1, (Barra.Value + ClientSize.Height) \ AlturaSlot)
            For i = 0 To ListaDias.Length - 1
                Dim Coluna = RectanguloDia(i)
                For s = Primeiro To Ultimo
                    Dim Momento = ListaDias(i).DateValue.AddMinutes(s * CInt(Escala))
                    Dim R = New Rectangle(Coluna.X, YHora(s * CInt(Escala)), Coluna.Width, AlturaSlot)
                    ' The selection colour takes precedence over the working-hours shading.
                    Dim Cor = If(SeleccaoContem(Momento), Seleccao, If(HorarioTrabalho(Momento), SystemColors.Window, Color.FromArgb(230, 236, 242)))
                    Using Pincel As New SolidBrush(Cor)
                        g.FillRectangle(Pincel, R)
                    End Using
                    ' A darker line marks each full hour; lighter lines mark the slots in between.
                    g.DrawLine(If(Momento.Minute = 0, Linha, SystemPens.ControlLight), R.Left, R.Top, R.Right, R.Top)
                Next
                g.DrawLine(Linha, Coluna.Left, AlturaCabecalho, Coluna.Left, ClientSize.Height)
            Next
            ' Hours on the left.
            g.FillRectangle(SystemBrushes.Control, 0, AlturaCabecalho, LarguraHoras, ClientSize.Height)
            For s = Primeiro To Ultimo
                Dim Minutos = s * CInt(Escala)
                If Minutos Mod 60 = 0 Then
                    TextRenderer.DrawText(g, (Minutos \ 60).ToString("00") & ":00", Font, New Rectangle(0, YHora(Minutos), LarguraHoras - 4, AlturaSlot), ForeColor, TextFormatFlags.Right Or TextFormatFlags.Top)
                End If
            Next
        Else
            For i = 0 To ListaDias.Length - 1
                Dim Dia = ListaDias(i)
                Dim Celula = RectanguloDia(i)
                ' Days from the requested start and end months use the window colour. The padding
                ' days of other months are grey, and selected days are tinted.
                Dim Cor = If(Dia.Selected, Color.FromArgb(214, 226, 240), If(Dia.DateValue.Month = InicioVista.Month OrElse Dia.DateValue.Month = FimVista.Month, SystemColors.Window, SystemColors.Control))
                Using Pincel As New SolidBrush(Cor)
                    g.FillRectangle(Pincel, Celula)
                End Using
                g.DrawRectangle(Linha, Celula.X, Celula.Y, Celula.Width, Celula.Height)
                ' Shows the month name on the first of a month and in the first cell, so every
                ' view names its starting month.
                Dim Titulo = If(Dia.DateValue.Day = 1 OrElse i = 0, Dia.DateValue.Day & " " & NomeMes(Dia.DateValue.Month), CStr(Dia.DateValue.Day))
                TextRenderer.DrawText(g, Titulo, If(Dia.DateValue = Today, FonteHoje, Font), New Rectangle(Celula.X + 3, Celula.Y + 1, Celula.Width - 6, Font.Height + 2), ForeColor, TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
            Next
        End If

        ' Items.
        For Each Desenho In Desenhos
            Dim Item = Desenho.Key
            Dim R = Desenho.Value
            ' Skips rectangles that lie wholly above the grid or below the control.
            If R.Bottom < AlturaCabecalho OrElse R.Top > ClientSize.Height Then Continue For
            Dim Fundo = If(Item.BackgroundColor.IsEmpty, Color.FromArgb(210, 225, 245), Item.BackgroundColor)
            Dim Claro = If(Item.BackgroundColorLighter.IsEmpty, Color.White, Item.BackgroundColorLighter)
            Dim Contorno = If(Item.Selected, SystemColors.Highlight, If(Item.BorderColor.IsEmpty, SystemColors.ControlDarkDark, Item.BorderColor))
            Dim CorTexto = If(Item.ForeColor.IsEmpty, SystemColors.ControlText, Item.ForeColor)
            Using Pincel As New Drawing2D.LinearGradientBrush(New Rectangle(R.X, R.Y - 1, R.Width + 1, R.Height + 2), Claro, Fundo, Drawing2D.LinearGradientMode.Vertical)
                g.FillRectangle(Pincel, R)
            End Using
            Using Caneta As New Pen(Contorno, If(Item.Selected, 2, 1))
                g.DrawRectangle(Caneta, R)
            End Using
            ' In Month mode the text gets the start time in front and line breaks turned into
            ' spaces, to fit a single line.
            Dim Texto = If(DaysMode = CalendarDaysMode.CalendarDaysMode.Month, Item.StartDate.ToString(ItemsTimeFormat) & " " & Item.Text.Replace(Environment.NewLine, " "), Item.Text)
            Dim Formato = If(DaysMode = CalendarDaysMode.CalendarDaysMode.Month, TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis, TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis)
            TextRenderer.DrawText(g, Texto, Font, Rectangle.Inflate(R, -2, -1), CorTexto, Formato Or TextFormatFlags.Left Or TextFormatFlags.NoPrefix)
        Next

        ' Day names on top.
        g.FillRectangle(SystemBrushes.Control, 0, 0, ClientSize.Width, AlturaCabecalho)
        If DaysMode = CalendarDaysMode.CalendarDaysMode.WorkWeek Then
            For i = 0 To ListaDias.Length - 1
                Dim Coluna = RectanguloDia(i)
                Dim Titulo = NomeDia(ListaDias(i).DateValue) & " " & ListaDias(i).DateValue.Day
                TextRenderer.DrawText(g, Titulo, If(ListaDias(i).DateValue = Today, FonteHoje, Font), New Rectangle(Coluna.X, 0, Coluna.Width, AlturaCabecalho), ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                g.DrawLine(Linha, Coluna.Left, 0, Coluna.Left, AlturaCabecalho)
            Next
        Else
            ' Month mode names the columns from the first row only; Math.Min guards views of fewer
            ' than seven days.
            For c = 0 To Math.Min(6, ListaDias.Length - 1)
                Dim Celula = RectanguloDia(c)
                TextRenderer.DrawText(g, NomeDia(ListaDias(c).DateValue), Font, New Rectangle(Celula.X, 0, Celula.Width, AlturaCabecalho), ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            Next
        End If
        g.DrawLine(Linha, 0, AlturaCabecalho - 1, ClientSize.Width, AlturaCabecalho - 1)
        MyBase.OnPaint(e)
    End Sub

#End Region

End Class
