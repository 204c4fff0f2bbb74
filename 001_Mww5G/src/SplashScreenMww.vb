' Shows a splash form as a layered window whose pixels carry their own alpha, drawn by pushing
' 32-bit ARGB bitmaps through UpdateLayeredWindow instead of normal painting. Load builds a
' gradient rounded rectangle with FillRoundedRectangle and RoundedRect and sends it to SetBitmap.
' It then sends the layout panel's background image, which is what stays on screen. Load also
' records this process in the current user's registry and sets the icon and title through Funcoes,
' and Shown brings windows forward.
Imports System.Security.Permissions
Imports Microsoft.Win32

Public NotInheritable Class SplashScreenMww

    'Lets import the Win32 functions that we will need.
    Public Declare Function BringWindowToTop Lib "user32.dll" (
        ByVal hWnd As IntPtr) As Boolean

    Public Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr

    Public Declare Function ShowWindow Lib "user32.dll" (
        ByVal hWnd As IntPtr,
        ByVal nCmdShow As System.UInt32) As Boolean

    'This is the command to show the window.
    Private Const SW_SHOW As UInt32 = 5UI

    Dim Funcoes As New ObsaRen.Functions With {.Produto = "MWW"}

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' &H80000 is WS_EX_LAYERED, which the UpdateLayeredWindow call in SetBitmap needs;
            ' without it that call has no layered window to update.
            cp.ExStyle = cp.ExStyle Or &H80000
            Return cp
        End Get
    End Property

    Private Sub SplashScreenMww_Load(sender As Object,
                                     e As EventArgs) Handles MyBase.Load

        Dim bm As New Bitmap(Width, Height)
        Dim R As RegistryKey = Nothing
        Dim G As Graphics = Graphics.FromImage(bm)
        ' Subtracting one keeps Right and Bottom inside the bitmap: a 400x300 form gives Right 399
        ' and Bottom 299.
        Dim BackgroundRect As Rectangle = New Rectangle(0, 0, Width - 1, Height - 1)
        Dim BackgroundBrush As Brush = New System.Drawing.Drawing2D.LinearGradientBrush(BackgroundRect, Color.DarkSlateBlue, Color.MediumPurple, 0.0F)

        G.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
        FillRoundedRectangle(G, BackgroundBrush, BackgroundRect, 10)
        SetBitmap(bm)
        G.Dispose()
        BackgroundBrush.Dispose()
        bm.Dispose()
        ' A layered window shows only the last bitmap sent, so this replaces the gradient; the
        ' image must be 32bpp ARGB or SetBitmap throws.
        SetBitmap(MainLayoutPanel.BackgroundImage)

        Funcoes.VerificarRegistos()

        ' Opened writable; if the key is absent, OpenSubKey returns Nothing and nothing is
        ' written.
        R = Registry.CurrentUser.OpenSubKey("Software\Cyberen\TorneLin", True)
        If R IsNot Nothing Then
            R.SetValue("ini_ProcID", Process.GetCurrentProcess.Id)
            R.SetValue("ini_InstLoc", Application.StartupPath)
            R.Close()
        End If

        Me.Cursor = Cursors.WaitCursor

        Me.Icon = Funcoes.LerIcon
        Me.Text = Funcoes.LoadString("F0020")

    End Sub

    Private Sub SplashScreenMww_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Read before Activate, so h is the window that held the foreground until now; that window
        ' is raised and shown again after the splash activates.
        Dim h As IntPtr = GetForegroundWindow()

        Me.BringToFront()

        Me.Activate()

        BringWindowToTop(h)
        ShowWindow(h, SW_SHOW)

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

        ' Each corner is a 90-degree arc in a square of side 2*Radius, moved clockwise round
        ' Bounds: with Bounds 0,0,399,299 and Radius 10 the squares sit at X 0 or 379 and Y 0 or
        ' 279.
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
        SetBitmap(Bitmap, 255)
    End Sub

    ''' <summary>
    ''' Copies the pixels into a GDI bitmap inside a screen-compatible memory DC;
    ''' UpdateLayeredWindow with ULW_ALPHA then uses each pixel's alpha, Opacity scales the whole
    ''' window, and the window keeps its current Left and Top.
    ''' </summary>
    Public Sub SetBitmap(ByVal Bitmap As Bitmap, ByVal Opacity As Byte)

        If (Bitmap.PixelFormat = System.Drawing.Imaging.PixelFormat.Format32bppArgb) = False Then
            Throw New System.ApplicationException("The bitmap must be 32ppp with alpha-channel.")
        End If

        Dim screenDC As IntPtr = ObsaRen.Win32.GetDC(IntPtr.Zero)
        Dim memDC As IntPtr = ObsaRen.Win32.CreateCompatibleDC(screenDC)
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim hOldBitmap As IntPtr = IntPtr.Zero

        Try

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

            ObsaRen.Win32.UpdateLayeredWindow(Handle, screenDC, topPos, size, memDC, pointSource, 0, blend, ObsaRen.Win32.ULW_ALPHA)

        Finally

            ' Runs even when the update fails: the screen DC is released, and the old bitmap is
            ' reselected so the GDI bitmap is no longer in use before it is deleted. The memory DC
            ' is freed last.
            ObsaRen.Win32.ReleaseDC(IntPtr.Zero, screenDC)

            If hBitmap <> IntPtr.Zero Then
                ObsaRen.Win32.SelectObject(memDC, hOldBitmap)
                ObsaRen.Win32.DeleteObject(hBitmap)
            End If

            ObsaRen.Win32.DeleteDC(memDC)

        End Try

    End Sub

End Class
