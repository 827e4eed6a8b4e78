' Stand-in for the user32 and gdi32 calls that frmRadio.createSkin makes to draw its layered
' window; Windows DLLs can't be had here. A device context is a number, a memory DC remembers the
' bitmap selected into it, and UpdateLayeredWindow shows that bitmap as the window's picture.
Module LayeredWindow

    Public Const AC_SRC_OVER As Byte = &H0
    Public Const AC_SRC_ALPHA As Byte = &H1
    Public Const ULW_ALPHA As Integer = &H2

    Public Structure WSize
        Public cx As Integer
        Public cy As Integer
        Public Sub New(ByVal cx As Integer, ByVal cy As Integer)
            Me.cx = cx
            Me.cy = cy
        End Sub
    End Structure

    Public Structure WPoint
        Public x As Integer
        Public y As Integer
        Public Sub New(ByVal x As Integer, ByVal y As Integer)
            Me.x = x
            Me.y = y
        End Sub
    End Structure

    Public Structure BLENDFUNCTION
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure

    ' Under Mono an HBITMAP from Bitmap.GetHbitmap is a GDI+ image of libgdiplus.
    Private Declare Function GdipDisposeImage Lib "gdiplus" (ByVal image As IntPtr) As Integer

    Private selectedBitmap As New Dictionary(Of IntPtr, IntPtr) 'memory DC -> bitmap selected into it
    Private lastDC As Integer

    Public Function GetDC(ByVal hWnd As IntPtr) As IntPtr
        lastDC += 1
        Return New IntPtr(lastDC)
    End Function

    Public Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
        Return 1
    End Function

    Public Function CreateCompatibleDC(ByVal hDC As IntPtr) As IntPtr
        Dim memDC As IntPtr = GetDC(IntPtr.Zero)
        selectedBitmap(memDC) = IntPtr.Zero
        Return memDC
    End Function

    Public Function SelectObject(ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
        Dim oldObject As IntPtr = selectedBitmap(hDC)
        selectedBitmap(hDC) = hObject
        Return oldObject
    End Function

    Public Function DeleteObject(ByVal hObject As IntPtr) As Boolean
        Return GdipDisposeImage(hObject) = 0
    End Function

    Public Function DeleteDC(ByVal hDC As IntPtr) As Boolean
        Return selectedBitmap.Remove(hDC)
    End Function

    ''' <summary>
    ''' Moves and sizes the window to pptDst and psize and shows the bitmap selected into hdcSrc as
    ''' its background.
    ''' </summary>
    Public Function UpdateLayeredWindow(ByVal hWnd As IntPtr, ByVal hdcDst As IntPtr, ByRef pptDst As WPoint, ByRef psize As WSize, ByVal hdcSrc As IntPtr, ByRef pptSrc As WPoint, ByVal crKey As Integer, ByRef pblend As BLENDFUNCTION, ByVal dwFlags As Integer) As Boolean
        Dim window As Control = Control.FromHandle(hWnd)
        window.Bounds = New Rectangle(pptDst.x, pptDst.y, psize.cx, psize.cy)
        window.BackgroundImage = Image.FromHbitmap(selectedBitmap(hdcSrc))
        Return True
    End Function

End Module
