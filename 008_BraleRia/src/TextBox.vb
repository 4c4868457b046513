' Extends the standard WinForms text box with an optional custom border, and with undo, redo and
' paste queries sent straight to the native edit control. The border path starts in the
' BorderColor and PaintBorder setters and in OnResize, which each send the non-client paint
' message &H85 to the control itself. WndProc then takes that message when the style is Fixed3D, a
' parent exists and PaintBorder is on. In that case NCPaint blits a two-pixel frame, and the
' default procedure paints inside the region built by GetHRegion. The constructor sets the native
' text mode once, and the undo and redo members ask the native control on every call, so each of
' them creates the window handle if it does not exist yet.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class TextBox
    Inherits System.Windows.Forms.TextBox


    ''' <summary>
    ''' Black until set; NCPaint reads it as the pen colour for the frame.
    ''' </summary>
    Private m_borderColor As Color = Color.Black
    ''' <summary>
    ''' Off by default, so the control paints like an ordinary text box until this is set; WndProc
    ''' checks it before any custom painting.
    ''' </summary>
    Private m_PaintBorder As Boolean = False


    Public Property BorderColor() As System.Drawing.Color
        Get
            Return m_borderColor
        End Get

        Set(ByVal Value As System.Drawing.Color)
            ' Repaints only on a real change, so assigning the same colour sends no message.
            If Not m_borderColor.Equals(Value) Then
                m_borderColor = Value
                NativeMethods.SendMessage(Me.Handle, &H85, New IntPtr(1), IntPtr.Zero)
            End If
        End Set
    End Property

    Public Property PaintBorder() As Boolean
        Get
            Return m_PaintBorder
        End Get

        Set(ByVal Value As Boolean)
            m_PaintBorder = Value

            ' Unlike BorderColor, this always forces a frame repaint, even when the value is
            ' unchanged, so switching it off hands painting back to the base class at once.
            NativeMethods.SendMessage(Me.Handle, &H85, New IntPtr(1), IntPtr.Zero)
        End Set
    End Property

    ''' <summary>
    ''' Values are powers of two, so the constructor can add them and get the same result as a
    ''' bitwise Or; 1 + 8 + 32 gives 41.
    ''' </summary>
    Public Enum TextMode As Integer
        TM_PLAINTEXT = 1
        TM_RICHTEXT = 2
        TM_SINGLELEVELUNDO = 4
        TM_MULTILEVELUNDO = 8
        TM_SINGLECODEPAGE = 16
        TM_MULTICODEPAGE = 32
    End Enum

    ' Messages used by Windows to update and repaint the edit controls                                                       
    Public Const WM_COPY As Integer = &H301
    Public Const WM_CUT As Integer = &H300
    Public Const WM_PASTE As Integer = &H302
    Public Const WM_USER As Integer = &H400
    ''' <summary>
    ''' Rich-edit messages are offsets from WM_USER, so this one is &amp;H400 + 89 = &amp;H459.
    ''' </summary>
    Public Const EM_SETTEXTMODE As Integer = WM_USER + 89
    Public Const EM_UNDO As Integer = &HC7
    Public Const EM_REDO As Integer = WM_USER + 84
    Public Const EM_CANPASTE As Integer = WM_USER + 50
    Public Const EM_CANUNDO As Integer = &HC6
    Public Const EM_CANREDO As Integer = WM_USER + 85
    Public Const EM_GETUNDONAME As Integer = WM_USER + 86
    Public Const EM_GETREDONAME As Integer = WM_USER + 87

    ''' <summary>
    ''' Codes that the native control returns for its pending undo or redo action; TranslateUndoType
    ''' turns each code into a label.
    ''' </summary>
    Public Enum ERECUndoTypeConstants As Integer
        ercUID_UNKNOWN = 0
        ercUID_TYPING = 1
        ercUID_DELETE = 2
        ercUID_DRAGDROP = 3
        ercUID_CUT = 4
        ercUID_PASTE = 5
    End Enum

    Public Enum ERECViewModes As Integer
        ercDefault = 0
        ercWordWrap = 1
        ercWYSIWYG = 2
    End Enum

    Public ReadOnly Property UndoType() As ERECUndoTypeConstants
        Get
            Dim nResult As IntPtr
            Dim eUndoConstant As ERECUndoTypeConstants
            ' The message's return value is the action code. It is cast without a range check, so
            ' a code above 5 becomes an unnamed enum value, which translates to an empty string.
            nResult = NativeMethods.SendMessage(Me.Handle, EM_GETUNDONAME, New IntPtr(0), New IntPtr(0))
            eUndoConstant = CType(nResult.ToInt32, ERECUndoTypeConstants)
            Return eUndoConstant
        End Get
    End Property

    Public ReadOnly Property RedoType() As ERECUndoTypeConstants
        Get
            Dim nResult As IntPtr
            Dim eUndoConstant As ERECUndoTypeConstants
            ' Same cast as UndoType, but for the action that Redo would repeat.
            nResult = NativeMethods.SendMessage(Me.Handle, EM_GETREDONAME, New IntPtr(0), New IntPtr(0))
            eUndoConstant = CType(nResult.ToInt32, ERECUndoTypeConstants)
            Return eUndoConstant
        End Get
    End Property

    Public ReadOnly Property CanPaste(ByVal clipFormat As DataFormats.Format) As Boolean
        Get
            Dim FormatSupported As Boolean = False

            ' Decides only by comparing the format's name with six text-like formats and never
            ' looks at the clipboard, so Bitmap gives False while Rtf gives True whatever is
            ' actually copied.
            If clipFormat.Name = DataFormats.Html Then
                FormatSupported = True
            ElseIf clipFormat.Name = DataFormats.OemText Then
                FormatSupported = True
            ElseIf clipFormat.Name = DataFormats.Rtf Then
                FormatSupported = True
            ElseIf clipFormat.Name = DataFormats.StringFormat Then
                FormatSupported = True
            ElseIf clipFormat.Name = DataFormats.Text Then
                FormatSupported = True
            ElseIf clipFormat.Name = DataFormats.UnicodeText Then
                FormatSupported = True
            End If

            Return FormatSupported
        End Get
    End Property

    Public ReadOnly Property CanCopy() As Boolean
        Get
            Dim Copy As Boolean

            ' Copy starts False, so a selection length of 0 yields False.
            If Me.SelectionLength > 0 Then Copy = True

            Return Copy
        End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean
        Get
            Dim nResult As IntPtr
            Dim bCanRedo As Boolean

            nResult = NativeMethods.SendMessage(Me.Handle, EM_CANREDO, New IntPtr(0), New IntPtr(0))
            ' Any nonzero reply counts as able to redo.
            bCanRedo = nResult.ToInt32 <> 0

            Return bCanRedo
        End Get
    End Property

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' A new size changes the frame, so the border is repainted, with wParam 1 instead of a
        ' region handle.
        NativeMethods.SendMessage(Me.Handle, &H85, New IntPtr(1), IntPtr.Zero)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The custom path needs Parent because GetHRegion maps the bounds through it; in every
        ' other case the message falls through to the base class.
        If m.Msg = &H85 Then
            If Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D AndAlso Me.Parent IsNot Nothing AndAlso _
            m_PaintBorder Then
                Me.NCPaint()

                ' Get the Hrgn for the  
                ' client area of the control. 
                m.WParam = Me.GetHRegion()

                ' Call the default window procedure to paint the non-client area 
                ' using the  clipping region supplied. 
                Me.DefWndProc(m)

                ' Clean up the Hrgn resources 
                NativeMethods.DeleteObject(m.WParam)

                ' Specify the message was processed 
                m.Result = New System.IntPtr(1)
                ' Returning here skips MyBase.WndProc, since DefWndProc has already handled the
                ' message.
                Return
            End If
        End If

        MyBase.WndProc(m)
    End Sub

    Private Sub NCPaint()
        If Me.Parent Is Nothing Then Return

        ' A zero width or height would make the Bitmap constructor throw, so nothing is drawn.
        If Me.Width <= 0 Then Return
        If Me.Height <= 0 Then Return

        ' Gets the Device Context handle for the specified Control object. 
        Dim hDC As IntPtr = NativeMethods.GetDCEx(Me.Handle, IntPtr.Zero, 1043)

        ' bail out if there was an error getting the DC 
        If hDC.Equals(IntPtr.Zero) Then Return

        'double buffer the painting 
        Dim bm As New Bitmap(Me.Width, Me.Height, PixelFormat.Format32bppPArgb)
        ' The frame is drawn into a bitmap the size of the whole control, then copied to the
        ' window DC in one BitBlt.
        Dim g As Graphics = Graphics.FromImage(bm)
        With g
            Dim rc As New Rectangle(0, 0, Me.Width, Me.Height)

            Dim p As New Pen(m_borderColor, 2)
            'inset the pen so the entire border is visible 
            p.Alignment = PenAlignment.Inset
            ' With a 2-pixel pen set to Inset, the stroke stays inside rc and covers the outer two
            ' pixels on every side.
            .DrawRectangle(p, rc)

            'exclude the content and just allow the border 
            Dim rgn As New Region(New Rectangle(0, 0, Me.Width, Me.Height))
            ' Leaves a ring two pixels wide; for a 100 by 20 control the excluded rectangle starts
            ' at (2,2) and measures 96 by 16.
            rgn.Exclude(New Rectangle(2, 2, Me.Width - 4, Me.Height - 4))
            'draw the border 
            Dim rgnHDC As IntPtr = rgn.GetHrgn(g)
            ' If the handle is zero, no clip is set and the copy below is not limited to the ring.
            If Not rgnHDC.Equals(IntPtr.Zero) Then
                NativeMethods.SelectClipRgn(hDC, rgnHDC)
            End If

            Dim hDCBitmap As IntPtr = .GetHdc
            Dim hBitmap As IntPtr = bm.GetHbitmap()
            Dim hPrevBitmap As IntPtr = NativeMethods.SelectObject(hDCBitmap, hBitmap)
            ' Copies the full bitmap to the DC's origin; the clip region limits the pixels that
            ' change to the ring.
            NativeMethods.BitBlt(hDC, _
               0, 0, _
               bm.Width, _
               bm.Height, _
               hDCBitmap, _
               0, 0, _
               &HCC0020)

            ' Clears the clip before the region handle is deleted and the DC released.
            NativeMethods.SelectClipRgn(hDC, IntPtr.Zero)

            ' GetHrgn hands out a native handle that the Region does not free, so it is deleted
            ' here.
            NativeMethods.DeleteObject(rgnHDC)

            .ReleaseHdc(hDCBitmap) ' avoids a GDI+ crash 

            'cleanupGDI objects 
            NativeMethods.SelectObject(hPrevBitmap, hBitmap)

            ' GetHbitmap creates a separate GDI bitmap on each call, so it is deleted along with
            ' the managed objects.
            NativeMethods.DeleteObject(hBitmap)
            p.Dispose()
            rgn.Dispose()
            g.Dispose()
            bm.Dispose()
        End With

        ' Releases the DC from GetDCEx only after all drawing on it is done.
        NativeMethods.ReleaseDC(Me.Handle, hDC)
    End Sub

    ''' <summary>
    ''' Builds the frame region in screen coordinates as the control's bounds, mapped through the
    ''' parent, minus its client rectangle. The caller owns the returned handle; WndProc deletes it
    ''' after DefWndProc.
    ''' </summary>
    Private Function GetHRegion() As IntPtr
        Dim rWindow As Rectangle
        Dim rWin As IntPtr
        Dim rClient As Rectangle
        Dim rgn As Region
        Dim windowGraphics As Graphics

        ' Get the screen coordinates of the Control window 
        rWindow = Me.Parent.RectangleToScreen(Me.Bounds)

        ' Get the screen coordinates of the Control client area 
        rClient = Me.RectangleToScreen(Me.ClientRectangle)

        ' Create a Region that incorporates both the window and 
        ' client rectangles 
        rgn = New Region(rWindow)
        rgn.Exclude(rClient)

        ' Get the Graphics object for the control so we can use the Graphics.GetHrgn 
        ' method. You could also use DC object obtained from calling 
        ' GetWindowDC found in User32.dll. 
        windowGraphics = Me.CreateGraphics()
        ' Only the native handle outlives this method; the Graphics and Region are disposed right
        ' after.
        rWin = rgn.GetHrgn(windowGraphics)
        windowGraphics.Dispose()
        rgn.Dispose()
        Return rWin
    End Function

    Public Sub Redo()
        ' Sent without checking CanRedo; callers query CanRedo themselves.
        NativeMethods.SendMessage(Me.Handle, EM_REDO, New IntPtr(0), New IntPtr(0))
    End Sub

    ''' <summary>
    ''' Maps each named action code to a display label; for example, UndoType 5 gives "Paste". Any
    ''' code outside the enum keeps the empty string set beforehand.
    ''' </summary>
    Public Function TranslateUndoType(ByVal eType As ERECUndoTypeConstants) As String
        Dim sType As String

        sType = ""
        Select Case eType
            Case ERECUndoTypeConstants.ercUID_UNKNOWN
                sType = "Last Action"
            Case ERECUndoTypeConstants.ercUID_TYPING
                sType = "Typing"
            Case ERECUndoTypeConstants.ercUID_PASTE
                sType = "Paste"
            Case ERECUndoTypeConstants.ercUID_DRAGDROP
                sType = "Drag Drop"
            Case ERECUndoTypeConstants.ercUID_DELETE
                sType = "Delete"
            Case ERECUndoTypeConstants.ercUID_CUT
                sType = "Cut"
        End Select

        Return sType
    End Function

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        ' Reading Handle creates the native window here so that the message has a target; the
        ' flags add to 41, asking for plain text, multilevel undo and multiple code pages.
        Dim nSettings As Long = TextMode.TM_PLAINTEXT + TextMode.TM_MULTILEVELUNDO + TextMode.TM_MULTICODEPAGE
        NativeMethods.SendMessage(Me.Handle, EM_SETTEXTMODE, New IntPtr(nSettings), New IntPtr(0))

    End Sub

#End Region

End Class
