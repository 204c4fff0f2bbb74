' Runs a splash screen as a layered form whose pixels carry their own alpha, drawn by pushing
' 32-bit ARGB bitmaps to UpdateLayeredWindow. On Load, RoundedRect and FillRoundedRectangle draw a
' gradient rounded rectangle that SetBitmap displays, and the layout panel's background image is
' then displayed in its place. Load also stores the process ID under this variant's registry key
' and sets the icon and a fixed title. Shown raises windows and calls user32 only on Win32NT
' platforms.
Imports System.Security.Permissions
Imports Microsoft.Win32

Partial Public NotInheritable Class SplashScreenMwwExpress

    'Lets import the Win32 functions that we will need.
    Public Declare Function BringWindowToTop Lib "user32.dll" (
        ByVal hWnd As IntPtr) As Boolean

    Public Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr

    Public Declare Function ShowWindow Lib "user32.dll" (
        ByVal hWnd As IntPtr,
        ByVal nCmdShow As System.UInt32) As Boolean

    'This is the command to show the window.
    Private Const SW_SHOW As UInt32 = 5UI

    Dim Funcoes As New ObsaRen.Functions With {.Produto = "MWWE"}

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' OR-ing in &H80000 (WS_EX_LAYERED) at window creation is what lets SetBitmap update
            ' the form through UpdateLayeredWindow.
            cp.ExStyle = cp.ExStyle Or &H80000
            Return cp
        End Get
    End Property

    Private Sub SplashScreenMww_Load(sender As Object,
                                     e As EventArgs) Handles MyBase.Load

        ' A Bitmap created from just a width and height is 32bpp ARGB, which is the format
        ' SetBitmap requires.
        Dim bm As New Bitmap(Width, Height)
        Dim R As RegistryKey = Nothing
        Dim G As Graphics = Graphics.FromImage(bm)
        Dim BackgroundRect As Rectangle = New Rectangle(0, 0, Width - 1, Height - 1)
        Dim BackgroundBrush As Brush = New System.Drawing.Drawing2D.LinearGradientBrush(BackgroundRect, Color.DarkSlateBlue, Color.MediumPurple, 0.0F)

        G.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        FillRoundedRectangle(G, BackgroundBrush, BackgroundRect, 10)
        SetBitmap(bm)
        G.Dispose()
        BackgroundBrush.Dispose()
        bm.Dispose()
        ' A second bitmap replaces the first; the panel image must also be 32bpp ARGB, otherwise
        ' SetBitmap throws and Load stops before the registry and title steps.
        SetBitmap(MainLayoutPanel.BackgroundImage)

        Funcoes.VerificarRegistos()

        ' Writable open; a missing key yields Nothing, so only an existing key gets the process
        ' ID.
        R = Registry.CurrentUser.OpenSubKey("Software\Cyberen\TorneLin Express", True)
        If R IsNot Nothing Then
            R.SetValue("ini_ProcID", Process.GetCurrentProcess.Id)
            R.Close()
        End If

        Me.Cursor = Cursors.WaitCursor

        Me.Icon = Funcoes.LerIcon
        Me.Text = "TorneLin Express"

    End Sub

    Private Sub SplashScreenMww_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' user32 is not to be had off Windows (Mono).
        Dim Windows As Boolean = Environment.OSVersion.Platform = PlatformID.Win32NT
        ' Off Win32NT the handle stays zero and the user32 calls below are skipped; on Windows it
        ' is the window that was in the foreground before Activate.
        Dim h As IntPtr = If(Windows, GetForegroundWindow(), IntPtr.Zero)

        Me.BringToFront()

        Me.Activate()

        If Windows Then
            BringWindowToTop(h)
            ShowWindow(h, SW_SHOW)
        End If

    End Sub

    Public Sub FillRoundedRectangle(ByVal G As Graphics,
                                    ByVal BR As Brush,
                                ByVal Bounds As Rectangle,
                                 ByVal CornerRadius As Integer)

        Using AP As Drawing2D.GraphicsPath = RoundedRect(Bounds, CornerRadius)

            G.FillPath(BR, AP)

        End Using

    End Sub

    Public Function RoundedRect(ByVal Bounds As Rectangle, ByVal Radius As Integer) As Drawing2D.GraphicsPath

        ' The corner squares have side 2*Radius. With Radius 10 and Bounds 0,0,399,299 the arcs go
        ' top-left at 0,0, top-right at X 379, bottom-right at 379,279 and bottom-left at Y 279;
        ' straight edges join consecutive arcs and CloseFigure joins the last to the first.
        Dim Diameter As Integer = Radius * 2
        Dim Size As Size = New Size(Diameter, Diameter)
        Dim Arc As Rectangle = New Rectangle(Bounds.Location, Size)
        Dim Path As System.Drawing.Drawing2D.GraphicsPath = New System.Drawing.Drawing2D.GraphicsPath

        If (Radius = 0) Then

            Path.AddRectangle(Bounds)
            Return Path

        End If

        Path.AddArc(Arc, 180, 90)
        Arc.X = (Bounds.Right - Diameter)
        Path.AddArc(Arc, 270, 90)
        Arc.Y = (Bounds.Bottom - Diameter)
        Path.AddArc(Arc, 0, 90)
        Arc.X = Bounds.Left
        Path.AddArc(Arc, 90, 90)
        Path.CloseFigure()
        Return Path

    End Function

    Public Sub SetBitmap(ByVal Bitmap As Bitmap)
        ' Full constant opacity, so only each pixel's own alpha decides transparency.
        SetBitmap(Bitmap, 255)
    End Sub

    Public Sub SetBitmap(ByVal Bitmap As Bitmap, ByVal Opacity As Byte)

        If (Bitmap.PixelFormat = System.Drawing.Imaging.PixelFormat.Format32bppArgb) = False Then
            Throw New System.ApplicationException("The bitmap must be 32ppp with alpha-channel.")
        End If

        Dim screenDC As IntPtr = ObsaRen.Win32.GetDC(IntPtr.Zero)
        Dim memDC As IntPtr = ObsaRen.Win32.CreateCompatibleDC(screenDC)
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim hOldBitmap As IntPtr = IntPtr.Zero

        Try

            ' Converts to a GDI bitmap handle with transparent black as the background colour,
            ' then selects it into the memory DC, keeping the DC's previous bitmap for cleanup.
            hBitmap = Bitmap.GetHbitmap(System.Drawing.Color.FromArgb(0))
            hOldBitmap = ObsaRen.Win32.SelectObject(memDC, hBitmap)

            Dim size As ObsaRen.Win32.Size = New ObsaRen.Win32.Size(Bitmap.Width, Bitmap.Height)
            Dim pointSource As ObsaRen.Win32.Point = New ObsaRen.Win32.Point(0, 0)
            Dim topPos As ObsaRen.Win32.Point = New ObsaRen.Win32.Point(Left, Top)

            Dim blend As ObsaRen.Win32.BLENDFUNCTION
            blend = New ObsaRen.Win32.BLENDFUNCTION()
            blend.BlendOp = ObsaRen.Win32.AC_SRC_OVER
            blend.BlendFlags = 0
            blend.SourceConstantAlpha = Opacity
            blend.AlphaFormat = ObsaRen.Win32.AC_SRC_ALPHA

            ' Places the window at its current Left and Top and blends with AC_SRC_ALPHA, which
            ' reads per-pixel alpha from the source.
            ObsaRen.Win32.UpdateLayeredWindow(Handle, screenDC, topPos, size, memDC, pointSource, 0, blend, ObsaRen.Win32.ULW_ALPHA)

        Finally

            ' Whether or not the update succeeded, the screen DC is freed, the old bitmap is
            ' reselected before the GDI bitmap is deleted, and the memory DC is deleted.
            ObsaRen.Win32.ReleaseDC(IntPtr.Zero, screenDC)

            If hBitmap <> IntPtr.Zero Then
                ObsaRen.Win32.SelectObject(memDC, hOldBitmap)
                ObsaRen.Win32.DeleteObject(hBitmap)
            End If

            ObsaRen.Win32.DeleteDC(memDC)

        End Try

    End Sub

End Class
