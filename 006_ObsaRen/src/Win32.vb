Imports System.Runtime.InteropServices

''' <summary>
''' The user32/gdi32 calls the splash screens use to draw themselves as a layered window
''' (UpdateLayeredWindow with a per-pixel alpha bitmap), and DestroyIcon, which frees the handle a form's icon made
''' with Bitmap.GetHicon was read from (Icon.FromHandle does not own it). Those libraries exist only on Windows: on
''' any other system (Mono on Linux) each call does nothing and returns the value the Windows call
''' gives on failure, so the splash keeps its ordinary painting instead of stopping its Load.
''' </summary>
Public Class Win32

    Public Const ULW_ALPHA As Integer = 2
    Public Const AC_SRC_OVER As Byte = 0
    Public Const AC_SRC_ALPHA As Byte = 1

    <StructLayout(LayoutKind.Sequential)>
    Public Structure Size
        Public cx As Integer
        Public cy As Integer
        Public Sub New(cx As Integer, cy As Integer)
            Me.cx = cx
            Me.cy = cy
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure Point
        Public x As Integer
        Public y As Integer
        Public Sub New(x As Integer, y As Integer)
            Me.x = x
            Me.y = y
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BLENDFUNCTION
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure

    Private Shared ReadOnly NoWindows As Boolean = Environment.OSVersion.Platform <> PlatformID.Win32NT

    Private Declare Function NativeUpdateLayeredWindow Lib "user32.dll" Alias "UpdateLayeredWindow" (hwnd As IntPtr, hdcDst As IntPtr, ByRef pptDst As Point, ByRef psize As Size, hdcSrc As IntPtr, ByRef pprSrc As Point, crKey As Integer, ByRef pblend As BLENDFUNCTION, dwFlags As Integer) As Boolean
    Private Declare Function NativeGetDC Lib "user32.dll" Alias "GetDC" (hWnd As IntPtr) As IntPtr
    Private Declare Function NativeReleaseDC Lib "user32.dll" Alias "ReleaseDC" (hWnd As IntPtr, hDC As IntPtr) As Integer
    Private Declare Function NativeCreateCompatibleDC Lib "gdi32.dll" Alias "CreateCompatibleDC" (hDC As IntPtr) As IntPtr
    Private Declare Function NativeDeleteDC Lib "gdi32.dll" Alias "DeleteDC" (hdc As IntPtr) As Boolean
    Private Declare Function NativeSelectObject Lib "gdi32.dll" Alias "SelectObject" (hDC As IntPtr, hObject As IntPtr) As IntPtr
    Private Declare Function NativeDeleteObject Lib "gdi32.dll" Alias "DeleteObject" (hObject As IntPtr) As Boolean
    Private Declare Function NativeDestroyIcon Lib "user32.dll" Alias "DestroyIcon" (hIcon As IntPtr) As Boolean

    Public Shared Function UpdateLayeredWindow(hwnd As IntPtr, hdcDst As IntPtr, ByRef pptDst As Point, ByRef psize As Size, hdcSrc As IntPtr, ByRef pprSrc As Point, crKey As Integer, ByRef pblend As BLENDFUNCTION, dwFlags As Integer) As Boolean
        If NoWindows Then Return False
        Return NativeUpdateLayeredWindow(hwnd, hdcDst, pptDst, psize, hdcSrc, pprSrc, crKey, pblend, dwFlags)
    End Function

    Public Shared Function GetDC(hWnd As IntPtr) As IntPtr
        If NoWindows Then Return IntPtr.Zero
        Return NativeGetDC(hWnd)
    End Function

    Public Shared Function ReleaseDC(hWnd As IntPtr, hDC As IntPtr) As Integer
        If NoWindows Then Return 0
        Return NativeReleaseDC(hWnd, hDC)
    End Function

    Public Shared Function CreateCompatibleDC(hDC As IntPtr) As IntPtr
        If NoWindows Then Return IntPtr.Zero
        Return NativeCreateCompatibleDC(hDC)
    End Function

    Public Shared Function DeleteDC(hdc As IntPtr) As Boolean
        If NoWindows Then Return False
        Return NativeDeleteDC(hdc)
    End Function

    Public Shared Function SelectObject(hDC As IntPtr, hObject As IntPtr) As IntPtr
        If NoWindows Then Return IntPtr.Zero
        Return NativeSelectObject(hDC, hObject)
    End Function

    Public Shared Function DeleteObject(hObject As IntPtr) As Boolean
        If NoWindows Then Return False
        Return NativeDeleteObject(hObject)
    End Function

    Public Shared Function DestroyIcon(hIcon As IntPtr) As Boolean
        If NoWindows Then Return False
        Return NativeDestroyIcon(hIcon)
    End Function

    ''' <summary>
    ''' The form icon made from Imagem: a copy that owns its handle, so the handle Imagem.GetHicon gives is
    ''' freed at once.
    ''' </summary>
    Public Shared Function IconDoBitmap(Imagem As System.Drawing.Bitmap) As System.Drawing.Icon
        Dim HIcon As IntPtr = Imagem.GetHicon
        IconDoBitmap = CType(System.Drawing.Icon.FromHandle(HIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(HIcon)
    End Function

End Class
