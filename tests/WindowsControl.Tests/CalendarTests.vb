''' <summary>
''' Drives the Calendar control without showing it. A subclass calls the protected mouse handlers to
''' simulate a left-button drag, and finds points by scanning down the vertical centre line with
''' HitTest until the predicate accepts the hit; it throws if no point qualifies. Each test builds a
''' 400×700 one-day view at a one-hour scale, holding one item from 10:00 to 11:00. Dragging that
''' item onto the 13:00 slot must raise ItemDatesChanged once for the same item, now 13:00–14:00
''' with its length kept. A locked item raises nothing and keeps its 10:00 start.
''' </summary>
Public Class CalendarTests

    Private Class CalendarioTeste
        Inherits Calendar

        Public Sub Arrastar(De As Point, Para As Point)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, De.X, De.Y, 0))
            OnMouseMove(New MouseEventArgs(MouseButtons.Left, 0, Para.X, Para.Y, 0))
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, Para.X, Para.Y, 0))
        End Sub

        ''' <summary>The first point, going down the middle of the day, where HitTest gives what <paramref name="Procura"/> wants.</summary>
        Public Function Ponto(Procura As Func(Of Object, Boolean)) As Point
            For Y = 0 To Height - 1
                Dim P = New Point(Width \ 2, Y)
                If Procura(HitTest(P)) Then Return P
            Next
            Throw New InvalidOperationException("not found")
        End Function
    End Class

    Private Shared ReadOnly Dia As New Date(2024, 3, 15)

    Private Shared Function Preparar(ByRef Item As CalendarItem) As CalendarioTeste
        Dim Calendario As New CalendarioTeste With {.Size = New Size(400, 700)}
        Calendario.TimeScale = CalendarTimeScale.CalendarTimeScale.OneHour
        Calendario.SetViewRange(Dia, Dia)
        Item = New CalendarItem(Calendario) With {.StartDate = Dia.AddHours(10), .EndDate = Dia.AddHours(11), .Text = "OT1"}
        Calendario.Items.Add(Item)
        Return Calendario
    End Function

    <Fact>
    Public Sub ArrastarItem_AvisaComAsNovasDatas()
        Dim Item As CalendarItem = Nothing
        Dim Calendario = Preparar(Item)
        Dim Avisos As New List(Of CalendarItemEventArgs)
        AddHandler Calendario.ItemDatesChanged, Sub(s, e) Avisos.Add(e)

        Dim De = Calendario.Ponto(Function(X) X Is Item)
        Dim Para = Calendario.Ponto(Function(X) TypeOf X Is CalendarDay AndAlso DirectCast(X, CalendarDay).DateValue = Dia.AddHours(13))
        Calendario.Arrastar(De, Para)

        Assert.Single(Avisos)
        Assert.Same(Item, Avisos(0).Item)
        Assert.Equal(Dia.AddHours(13), Avisos(0).Item.StartDate)
        Assert.Equal(Dia.AddHours(14), Avisos(0).Item.EndDate)
    End Sub

    <Fact>
    Public Sub ArrastarItemBloqueado_NaoMexe()
        Dim Item As CalendarItem = Nothing
        Dim Calendario = Preparar(Item)
        Item.Locked = True
        Dim Avisos = 0
        AddHandler Calendario.ItemDatesChanged, Sub() Avisos += 1

        Dim De = Calendario.Ponto(Function(X) X Is Item)
        Dim Para = Calendario.Ponto(Function(X) TypeOf X Is CalendarDay AndAlso DirectCast(X, CalendarDay).DateValue = Dia.AddHours(13))
        Calendario.Arrastar(De, Para)

        Assert.Equal(0, Avisos)
        Assert.Equal(Dia.AddHours(10), Item.StartDate)
    End Sub

End Class
