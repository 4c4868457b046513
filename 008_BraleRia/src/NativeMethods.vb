Imports System.Runtime.InteropServices

''' <summary>
''' The Win32 functions that TextBox calls to repaint its border.
''' </summary>
Friend NotInheritable Class NativeMethods

    ''' <summary>
    ''' Only shared declarations live here, so the private constructor keeps the class from being
    ''' instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' CharSet.Auto lets the runtime bind the ANSI or Unicode entry point for the platform.
    ''' </summary>
    <DllImport("user32", CharSet:=CharSet.Auto)>
    Friend Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' A device context obtained from GetDCEx must be handed back with ReleaseDC for the same
    ''' window.
    ''' </summary>
    <DllImport("user32")>
    Friend Shared Function GetDCEx(ByVal hWnd As IntPtr, ByVal hrgnClip As IntPtr, ByVal flags As Integer) As IntPtr
    End Function

    <DllImport("user32")>
    Friend Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    <DllImport("gdi32")>
    Friend Shared Function SelectClipRgn(ByVal hdc As IntPtr, ByVal hrgn As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' SelectObject returns the object it replaced, which a caller can select back before deleting
    ''' its own.
    ''' </summary>
    <DllImport("gdi32")>
    Friend Shared Function SelectObject(ByVal hdc As IntPtr, ByVal hgdiobj As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' dwRop names the raster operation that combines the source and destination pixels.
    ''' </summary>
    <DllImport("gdi32")>
    Friend Shared Function BitBlt(ByVal hdc As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer,
                                  ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
    End Function

    <DllImport("gdi32")>
    Friend Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

End Class
