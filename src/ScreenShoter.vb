''' <summary>
''' Captures screen pixels into 24-bit bitmaps by copying from the desktop window's device context
''' with GDI BitBlt, and can stamp text onto a captured image. Both the full-screen and the
''' active-window captures go through ShotScreenPart. On an exception they show the error text and
''' return a 1x1 placeholder bitmap. If the foreground window's rectangle cannot be read, the
''' active-window capture falls back to the full screen.
''' </summary>
Public Class ScreenShoter

    Private Declare Function BitBlt Lib "GDI32" (ByVal hDestDC As IntPtr, ByVal X As Int32, ByVal Y As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, ByVal hSrcDC As IntPtr, ByVal SrcX As Int32, ByVal SrcY As Int32, ByVal Rop As Int32) As Int32
    Private Declare Function GetForegroundWindow Lib "user32" () As System.IntPtr
    Private Declare Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpRect As Rectangle) As Int32
    Private Declare Function GetDesktopWindow Lib "user32" () As System.IntPtr


    Public Shared Function ShotScreen() As Bitmap
        Try
            Dim start As New Point(0, 0)
            ' Uses the bounds of the screen that contains the origin. Only its size is passed on,
            ' so the copy always starts at desktop coordinates 0,0.
            Dim dimscreen As Rectangle = Screen.GetBounds(start)


            Return ShotScreenPart(dimscreen.Width, dimscreen.Height)
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return emptybitmap()
        End Try

    End Function

    Public Shared Function ShotActiveWin() As Bitmap
        Try
            Dim dimactivewin As Rectangle
            ' GetWindowRect writes the RECT fields left, top, right and bottom into the
            ' Rectangle's X, Y, Width and Height slots. So Size.Width holds the right edge and
            ' Size.Height holds the bottom edge.
            If GetWindowRect(GetForegroundWindow, dimactivewin) > 0 Then
                ' The right edge minus the left edge gives the true width, for example 500 - 100 =
                ' 400.
                Dim Considered_ZeroX As Integer = (dimactivewin.Size.Width - dimactivewin.Left)
                Dim Considered_ZeroY As Integer = (dimactivewin.Size.Height - dimactivewin.Top)
                Return ShotScreenPart(Considered_ZeroX, Considered_ZeroY, dimactivewin.Left, dimactivewin.Top)
            Else
                Return (ShotScreen)
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return emptybitmap()
        End Try
    End Function

    Public Shared Function ShotScreenPart(ByVal nwidth As Integer, ByVal nheight As Integer, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0) As Bitmap
        Dim curbitmap As Bitmap

        ' A zero dimension returns Nothing rather than a placeholder, so callers can receive a
        ' null bitmap.
        If nwidth = 0 Or nheight = 0 Then Return Nothing
        curbitmap = New Bitmap(nwidth, nheight, Imaging.PixelFormat.Format24bppRgb)
        Dim pageGraphics As Graphics = Graphics.FromHwnd(GetDesktopWindow)
        Dim bmpGraphics As Graphics
        bmpGraphics = Graphics.FromImage(curbitmap)
        ' Despite the variable names, this handle belongs to the new bitmap and is the copy
        ' destination. The next handle belongs to the desktop and is the source.
        Dim hdcDesktop As IntPtr = bmpGraphics.GetHdc
        Dim hdcBitmap As IntPtr = pageGraphics.GetHdc

        ' Copies an nwidth by nheight block starting at desktop position x,y into the bitmap's
        ' top-left corner.
        BitBlt(hdcDesktop, 0, 0, nwidth, nheight, hdcBitmap, x, y, &HCC0020)
        ' Both handles must be released before their Graphics objects are disposed.
        pageGraphics.ReleaseHdc(hdcBitmap)
        bmpGraphics.ReleaseHdc(hdcDesktop)
        pageGraphics.Dispose()
        bmpGraphics.Dispose()

        Return curbitmap

    End Function

    Public Shared Function emptybitmap() As Bitmap
        Dim bmp As New Bitmap(1, 1)
        Return bmp
    End Function

    ''' <summary>
    ''' Draws directly onto the bitmap passed in and returns that same instance, so the caller's
    ''' image is changed in place.
    ''' </summary>
    Public Shared Function TagShoot(ByVal curshot As Bitmap, ByVal tag As String, ByVal x As Single, ByVal y As Single, ByVal txtcolor As Color) As Bitmap
        Dim gc As Graphics = Graphics.FromImage(curshot)
        Dim vfont As New Font("Arial", 16)
        Dim mybrush As New SolidBrush(txtcolor)
        gc.DrawString(tag, vfont, mybrush, x, y)
        gc.Flush()
        mybrush.Dispose()
        vfont.Dispose()
        gc.Dispose()
        Return curshot
    End Function

End Class
