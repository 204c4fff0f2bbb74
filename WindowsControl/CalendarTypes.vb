Namespace CalendarTimeScale
    ''' <summary>Length in minutes of one time slot of a Calendar in WorkWeek mode.</summary>
    Public Enum CalendarTimeScale
        FiveMinutes = 5
        SixMinutes = 6
        TenMinutes = 10
        FifteenMinutes = 15
        ThirtyMinutes = 30
        HalfHour = 30
        SixtyMinutes = 60
        OneHour = 60
    End Enum
End Namespace

Namespace CalendarDaysMode
    ''' <summary>How a Calendar shows its days: a column per day divided into time slots (ranges of up to seven
    ''' days), or whole weeks in rows with the items listed in each day (longer ranges).</summary>
    Public Enum CalendarDaysMode
        WorkWeek
        Month
    End Enum
End Namespace

''' <summary>One day shown by a Calendar, or a time slot or day picked in it: DateValue is its date and time.</summary>
Public Class CalendarDay
    Public ReadOnly Property DateValue As Date
    Public Property Selected As Boolean

    Public Sub New(DateValue As Date)
        Me.DateValue = DateValue
    End Sub
End Class

''' <summary>The working hours of each day of the week, for a Calendar (only the time of each value counts).</summary>
Public Class CalendarWorkTimes
    Public Property WorkStartTimeMon As Date
    Public Property WorkEndTimeMon As Date
    Public Property WorkStartTimeTue As Date
    Public Property WorkEndTimeTue As Date
    Public Property WorkStartTimeWed As Date
    Public Property WorkEndTimeWed As Date
    Public Property WorkStartTimeThu As Date
    Public Property WorkEndTimeThu As Date
    Public Property WorkStartTimeFri As Date
    Public Property WorkEndTimeFri As Date
    Public Property WorkStartTimeSat As Date
    Public Property WorkStartTimeSun As Date
    Public Property WorkEndTimeSat As Date
    Public Property WorkEndTimeSun As Date

    Friend Function Inicio(Dia As DayOfWeek) As Date
        Select Case Dia
            Case DayOfWeek.Monday : Return WorkStartTimeMon
            Case DayOfWeek.Tuesday : Return WorkStartTimeTue
            Case DayOfWeek.Wednesday : Return WorkStartTimeWed
            Case DayOfWeek.Thursday : Return WorkStartTimeThu
            Case DayOfWeek.Friday : Return WorkStartTimeFri
            Case DayOfWeek.Saturday : Return WorkStartTimeSat
            Case Else : Return WorkStartTimeSun
        End Select
    End Function

    Friend Function Fim(Dia As DayOfWeek) As Date
        Select Case Dia
            Case DayOfWeek.Monday : Return WorkEndTimeMon
            Case DayOfWeek.Tuesday : Return WorkEndTimeTue
            Case DayOfWeek.Wednesday : Return WorkEndTimeWed
            Case DayOfWeek.Thursday : Return WorkEndTimeThu
            Case DayOfWeek.Friday : Return WorkEndTimeFri
            Case DayOfWeek.Saturday : Return WorkEndTimeSat
            Case Else : Return WorkEndTimeSun
        End Select
    End Function
End Class

''' <summary>An entry of a Calendar: a text from StartDate to EndDate, drawn in its colours. A locked item
''' cannot be moved.</summary>
Public Class CalendarItem
    Private ReadOnly Calendario As Calendar
    Private Inicio As Date
    Private Fim As Date

    Public Sub New(calendar As Calendar)
        Calendario = calendar
    End Sub

    Public Property StartDate As Date
        Get
            Return Inicio
        End Get
        Set(value As Date)
            Inicio = value
            Calendario?.ItemAlterado(Me)
        End Set
    End Property

    Public Property EndDate As Date
        Get
            Return Fim
        End Get
        Set(value As Date)
            Fim = value
            Calendario?.ItemAlterado(Me)
        End Set
    End Property

    ''' <summary>The date the item stands at (its start).</summary>
    Public ReadOnly Property DateValue As Date
        Get
            Return Inicio
        End Get
    End Property

    Public Property Text As String = ""
    Public Property Tag As Object
    Public Property Locked As Boolean
    Public Property Selected As Boolean
    Public Property BackgroundColor As Color
    Public Property BackgroundColorLighter As Color
    Public Property BorderColor As Color
    Public Property ForeColor As Color

    ''' <summary>Colours the item after <paramref name="color"/>: the background, a lighter shade, a darker border and
    ''' a text colour that reads on it.</summary>
    Public Sub ApplyColor(color As Color)
        BackgroundColor = color
        BackgroundColorLighter = Color.FromArgb(color.A, color.R + (255 - color.R) \ 2, color.G + (255 - color.G) \ 2, color.B + (255 - color.B) \ 2)
        BorderColor = Color.FromArgb(color.A, color.R * 2 \ 3, color.G * 2 \ 3, color.B * 2 \ 3)
        ForeColor = If(color.GetBrightness < 0.4, Color.White, Color.Black)
        Calendario?.ItemAlterado(Me)
    End Sub
End Class

''' <summary>The items of a Calendar; the calendar is redrawn as they change.</summary>
Public Class CalendarItemCollection
    Inherits System.Collections.ObjectModel.Collection(Of CalendarItem)

    Private ReadOnly Calendario As Calendar

    Friend Sub New(Dono As Calendar)
        Calendario = Dono
    End Sub

    ''' <summary>Redraws <paramref name="item"/> after its dates or colours were changed.</summary>
    Public Sub Update(item As CalendarItem)
        Calendario.ItemAlterado(item)
    End Sub

    Protected Overrides Sub InsertItem(index As Integer, item As CalendarItem)
        MyBase.InsertItem(index, item)
        Calendario.ItemAlterado(item)
    End Sub

    Protected Overrides Sub SetItem(index As Integer, item As CalendarItem)
        MyBase.SetItem(index, item)
        Calendario.ItemAlterado(item)
    End Sub

    Protected Overrides Sub RemoveItem(index As Integer)
        MyBase.RemoveItem(index)
        Calendario.ItemAlterado(Nothing)
    End Sub

    Protected Overrides Sub ClearItems()
        MyBase.ClearItems()
        Calendario.ItemAlterado(Nothing)
    End Sub
End Class

''' <summary>Data of the Calendar events about one item.</summary>
Public Class CalendarItemEventArgs
    Inherits EventArgs

    Public ReadOnly Property Item As CalendarItem

    Public Sub New(item As CalendarItem)
        Me.Item = item
    End Sub
End Class
