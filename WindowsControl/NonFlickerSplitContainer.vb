''' <summary>
''' A SplitContainer that paints its panels double-buffered, so moving the splitter does not flicker.
''' </summary>
Public Class NonFlickerSplitContainer
    Inherits SplitContainer

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
        For Each Painel As Control In {Panel1, Panel2}
            GetType(Control).GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Painel, True, Nothing)
        Next
    End Sub

End Class
