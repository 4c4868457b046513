' Draws a custom WinForms control that shows two progress segments and an unfilled remainder on
' one scale from 0 to MaxValue. The segments are laid out left to right or top to bottom.
' Bar1EndValue and Bar2EndValue are positions on that scale, not lengths. Whichever end is smaller
' is drawn from the start as the inner segment, and the other covers the span between the two
' ends. Property setters clamp input, store it in the private fields, raise a matching change
' event and call Invalidate; the Paint handler then rebuilds every rectangle from those fields and
' fills each part with a two-color gradient and an outline.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class ProgressBar
    Inherits Control
#Region " CODE "
#Region " Draw Control "
    ''' <summary>
    ''' Each paint first builds three pixel rectangles (Bar1, Bar2, Remaining) from the stored
    ''' values. It then fills Remaining, then the outer bar, then the inner bar, and last the
    ''' optional frame outline. Nothing computed here is kept between paints.
    ''' </summary>
    Private Sub ProgressBar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Nothing is painted while the control is hidden, or while it is too small for the
        ' outline rectangle (Mono gives an unsized control 1 x 1 pixels and paints it).
        If Not Visible OrElse Width < 2 OrElse Height < 2 Then Exit Sub
        Dim Bar1, Bar2, Remaining As Rectangle
        ' A flag is cleared when its part spans nothing. The drawing code below still builds a
        ' brush for that part but skips its fill and outline.
        Dim DrawBar1 As Boolean = True
        Dim DrawBar2 As Boolean = True
        Dim DrawRemaining As Boolean = True
        ' Frame is one pixel smaller than the control in each direction because a 1-pixel
        ' DrawRectangle covers Width + 1 by Height + 1 pixels; this way the outline stays inside
        ' the client area.
        Dim Frame As Rectangle
        ' Any LayOut value other than Horizontal, including Verticle, takes the Else branch below.
        If m_LayOut = LayoutType.Horizontal Then

            Frame = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)

            Bar1.Y = Frame.Y
            Bar2.Y = Frame.Y
            Remaining.Y = Frame.Y

            Bar2.Height = Frame.Height
            Bar1.Height = Frame.Height
            Remaining.Height = Frame.Height


            ' Horizontal widths are computed directly in pixels by multiplying a value span by
            ' Frame.Width / MaxValue, and heights fill the frame. Example: Width 201 gives
            ' Frame.Width 200. With MaxValue 100, Bar1EndValue 70 and Bar2EndValue 30, Bar2 covers
            ' 0..60, Bar1 covers 60..140 and Remaining covers 140..200.
            If m_Bar1EndNum > m_Bar2EndNum Then

                Bar2.X = Frame.X
                If Not m_Bar2EndNum <= 0 Then
                    ' The Double quotient is rounded to the nearest integer (ties to even) when
                    ' stored in the Integer width. Example: a 150-pixel control gives
                    ' Frame.Width 149, and with MaxValue 100 and Bar2EndValue 30, 1.49 * 30 =
                    ' 44.7 becomes 45.
                    Bar2.Width = Math.Max(1, (Frame.Width / m_MaxNum) * m_Bar2EndNum)
                Else
                    Bar2.Width = 1
                    DrawBar2 = False
                End If
                ' A hidden Bar2 keeps a 1-pixel placeholder width, so Bar1 starts at 0 rather than
                ' after that placeholder.
                If DrawBar2 Then
                    Bar1.X = Bar2.Width
                Else
                    Bar1.X = 0
                End If

                ' The outer segment spans only the values between the two ends, not from zero.
                If Not m_Bar1EndNum - m_Bar2EndNum <= 0 Then
                    Bar1.Width = Math.Max(1, (Frame.Width / m_MaxNum) * (m_Bar1EndNum - m_Bar2EndNum))
                Else
                    Bar1.Width = 1
                    DrawBar1 = False
                End If
                If DrawBar1 Then
                    Remaining.X = Bar1.Width + Bar1.X
                Else
                    Remaining.X = 0
                End If
                ' Remaining takes whatever pixels are left after the outer bar, so it absorbs the
                ' rounding of both bar widths. When the bars reach or pass the frame end,
                ' Remaining becomes a hidden 1-pixel placeholder.
                If Frame.Width - (Bar1.Width + Bar1.X) > 0 Then
                    Remaining.Width = Frame.Width - (Bar1.Width + Bar1.X)
                Else
                    Remaining.Width = 1
                    DrawRemaining = False
                End If
            Else
                ' When Bar1EndValue is not greater than Bar2EndValue, Bar1 is the inner segment
                ' from 0 and Bar2 is the outer one. When the two ends are equal, Bar2 has no span
                ' and is hidden.
                Bar1.X = Frame.X
                If Not m_Bar1EndNum <= 0 Then
                    Bar1.Width = Math.Max(1, (Frame.Width / m_MaxNum) * m_Bar1EndNum)
                Else
                    Bar1.Width = 1
                    DrawBar1 = False
                End If
                If DrawBar1 Then
                    Bar2.X = Bar1.Width
                Else
                    Bar2.X = 0
                End If
                If Not m_Bar2EndNum - m_Bar1EndNum <= 0 Then
                    Bar2.Width = Math.Max(1, (Frame.Width / m_MaxNum) * (m_Bar2EndNum - m_Bar1EndNum))
                Else
                    Bar2.Width = 1
                    DrawBar2 = False
                End If
                If DrawBar2 Then
                    Remaining.X = Bar2.Width + Bar2.X
                Else
                    ' With Bar2 hidden, Remaining starts where Bar2 would have: right after Bar1,
                    ' or at 0 when Bar1 is hidden too.
                    Remaining.X = Bar2.X
                End If
                If Frame.Width - Remaining.X > 0 Then
                    Remaining.Width = Frame.Width - Remaining.X
                Else
                    Remaining.Width = 1
                    DrawRemaining = False
                End If
            End If


        Else

            ' The vertical path first places positions and heights in value units, running 0 to
            ' MaxValue downward from the top edge, so the three parts meet end to end. Only after
            ' that does it scale them to pixels, rounding each position and height separately.
            Frame = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)

            Bar1.X = Frame.X
            Bar2.X = Frame.X
            Remaining.X = Frame.X

            Bar2.Width = Frame.Width
            Bar1.Width = Frame.Width
            Remaining.Width = Frame.Width

            ' Example: Height 51 gives Frame.Height 50 and a scale of 0.5. With MaxValue 100,
            ' Bar1EndValue 70 and Bar2EndValue 30, the value-unit parts Bar2 0..30, Bar1 30..70
            ' and Remaining 70..100 become pixel rows 0..15, 15..35 and 35..50.
            If m_Bar1EndNum > m_Bar2EndNum Then
                Bar2.Y = Frame.Y
                If Not m_Bar2EndNum <= 0 Then
                    Bar2.Height = m_Bar2EndNum
                Else
                    Bar2.Height = 1
                    DrawBar2 = False
                End If
                ' If Bar2 is hidden, Bar1.Y keeps its default of 0, so Bar1 then starts at the top
                ' edge.
                If DrawBar2 Then
                    Bar1.Y = m_Bar2EndNum
                Else
                    Bar2.Y = 0
                End If

                If Not m_Bar1EndNum - m_Bar2EndNum <= 0 Then
                    Bar1.Height = m_Bar1EndNum - m_Bar2EndNum
                Else
                    Bar1.Height = 1
                    DrawBar1 = False
                End If
                If DrawBar1 Then
                    Remaining.Y = m_Bar1EndNum
                Else
                    Remaining.Y = 0
                End If
                ' Remaining runs from the outer end to MaxValue. It is hidden only when the outer
                ' end equals MaxValue.
                If m_MaxNum - m_Bar1EndNum > 0 Then
                    Remaining.Height = m_MaxNum - m_Bar1EndNum
                Else
                    Remaining.Height = 1
                    DrawRemaining = False
                End If
            Else
                Bar1.Y = Frame.Y
                If Not m_Bar1EndNum <= 0 Then
                    Bar1.Height = m_Bar1EndNum
                Else
                    Bar1.Height = 1
                    DrawBar1 = False
                End If
                If DrawBar1 Then
                    Bar2.Y = m_Bar1EndNum
                Else
                    Bar2.Y = 0
                End If
                If Not m_Bar2EndNum - m_Bar1EndNum <= 0 Then
                    Bar2.Height = m_Bar2EndNum - m_Bar1EndNum
                Else
                    Bar2.Height = 1
                    DrawBar2 = False
                End If
                If DrawBar2 Then
                    Remaining.Y = m_Bar2EndNum
                Else
                    Remaining.Y = Bar2.Y
                End If
                If m_MaxNum - Remaining.Y > 0 Then
                    Remaining.Height = m_MaxNum - Remaining.Y
                Else
                    Remaining.Height = 1
                    DrawRemaining = False
                End If
            End If


            ' Frame.Height is left as set above, so it remains the pixel extent that the scaling
            ' below divides by MaxValue.
            Frame.Width = Me.Bounds.Width - 1

            ' Positions are in value units too, so they are scaled alike.
            Bar1.Y = (Frame.Height / m_MaxNum) * Bar1.Y
            Bar2.Y = (Frame.Height / m_MaxNum) * Bar2.Y
            Remaining.Y = (Frame.Height / m_MaxNum) * Remaining.Y
            ' Only parts that will be drawn are scaled by Frame.Height / MaxValue. The 1-pixel
            ' placeholders for hidden parts keep their size so brush creation still gets a
            ' non-empty rectangle.
            If DrawBar1 Then
                Bar1.Height = Math.Max(1, (Frame.Height / m_MaxNum) * Bar1.Height)
            End If
            If DrawBar2 Then
                Bar2.Height = Math.Max(1, (Frame.Height / m_MaxNum) * Bar2.Height)
            End If
            If DrawRemaining Then
                Remaining.Height = Math.Max(1, (Frame.Height / m_MaxNum) * Remaining.Height)
            End If
        End If


        ' Two blend points with factors 0 and 1 give an even ramp from the first color at one edge
        ' to the second color at the opposite edge.
        Dim Blending As New Blend()
        Blending.Positions = New Single(1) {0.0F, 1.0F}
        ReDim Blending.Factors(1)
        Blending.Factors(0) = 0.0F
        Blending.Factors(1) = 1.0F
        Dim LinearBrush As LinearGradientBrush
        ' The gradient runs across the bar's thickness: top to bottom for the horizontal layout,
        ' left to right for the vertical one. The brush is built from Remaining even when that
        ' part is hidden.
        If m_LayOut = LayoutType.Horizontal Then
            LinearBrush = New LinearGradientBrush(Remaining, m_BackColor, m_BackColor2, LinearGradientMode.Vertical)
        Else
            LinearBrush = New LinearGradientBrush(Remaining, m_BackColor, m_BackColor2, LinearGradientMode.Horizontal)
        End If

        LinearBrush.Blend = Blending
        ' Every paint creates new GDI+ brushes and pens, so each one is disposed right after its
        ' single use.
        If DrawRemaining Then e.Graphics.FillRectangle(LinearBrush, Remaining)
        LinearBrush.Dispose()
        ' The outer segment (the one with the larger end value) is painted before the inner one.
        ' Where their outlines share an edge line, the inner bar's border is drawn last and its
        ' color shows. When the end values are equal, Bar2 is hidden and only Bar1 is painted.
        If m_Bar1EndNum > m_Bar2EndNum Then
            Dim BarPen As Pen
            If m_LayOut = LayoutType.Horizontal Then
                LinearBrush = New LinearGradientBrush(Bar1, m_Bar1Color, m_Bar1Color2, LinearGradientMode.Vertical)
            Else
                LinearBrush = New LinearGradientBrush(Bar1, m_Bar1Color, m_Bar1Color2, LinearGradientMode.Horizontal)
            End If

            LinearBrush.Blend = Blending
            If DrawBar1 Then e.Graphics.FillRectangle(LinearBrush, Bar1)
            LinearBrush.Dispose()
            BarPen = New Pen(m_Bar1BorderColor)
            If DrawBar1 Then e.Graphics.DrawRectangle(BarPen, Bar1)
            BarPen.Dispose()
            '=================================================
            If m_LayOut = LayoutType.Horizontal Then
                LinearBrush = New LinearGradientBrush(Bar2, m_Bar2Color, m_Bar2Color2, LinearGradientMode.Vertical)
            Else
                LinearBrush = New LinearGradientBrush(Bar2, m_Bar2Color, m_Bar2Color2, LinearGradientMode.Horizontal)
            End If

            LinearBrush.Blend = Blending
            If DrawBar2 Then e.Graphics.FillRectangle(LinearBrush, Bar2)
            LinearBrush.Dispose()
            BarPen = New Pen(m_Bar2BorderColor)
            If DrawBar2 Then e.Graphics.DrawRectangle(BarPen, Bar2)
            BarPen.Dispose()
        Else
            Dim BarPen As Pen
            If m_LayOut = LayoutType.Horizontal Then
                LinearBrush = New LinearGradientBrush(Bar2, m_Bar2Color, m_Bar2Color2, LinearGradientMode.Vertical)
            Else
                LinearBrush = New LinearGradientBrush(Bar2, m_Bar2Color, m_Bar2Color2, LinearGradientMode.Horizontal)
            End If

            LinearBrush.Blend = Blending
            If DrawBar2 Then e.Graphics.FillRectangle(LinearBrush, Bar2)
            LinearBrush.Dispose()
            BarPen = New Pen(m_Bar2BorderColor)
            If DrawBar2 Then e.Graphics.DrawRectangle(BarPen, Bar2)
            BarPen.Dispose()
            '=================================================
            If m_LayOut = LayoutType.Horizontal Then
                LinearBrush = New LinearGradientBrush(Bar1, m_Bar1Color, m_Bar1Color2, LinearGradientMode.Vertical)
            Else
                LinearBrush = New LinearGradientBrush(Bar1, m_Bar1Color, m_Bar1Color2, LinearGradientMode.Horizontal)
            End If

            LinearBrush.Blend = Blending
            If DrawBar1 Then e.Graphics.FillRectangle(LinearBrush, Bar1)
            LinearBrush.Dispose()
            BarPen = New Pen(m_Bar1BorderColor)
            If DrawBar1 Then e.Graphics.DrawRectangle(BarPen, Bar1)
            BarPen.Dispose()
        End If

        ' A frame outline is drawn only for FixedSingle. With the default Fixed3D or with None, no
        ' frame is drawn at all.
        If Me.BorderStyle = BorderStyle.FixedSingle Then
            Dim BarPen As Pen
            BarPen = New Pen(m_BorderColor)
            e.Graphics.DrawRectangle(BarPen, Frame)
            BarPen.Dispose()
        End If

    End Sub
#End Region
#Region "Control Properties"
    ''' <summary>
    ''' Each part has two gradient colors: the first is used at the top or left edge and the second
    ''' at the opposite edge.
    ''' </summary>
    Private m_BackColor As Color = Color.White
    Private m_BackColor2 As Color = Color.LightGray
    Private m_Bar1Color As Color = Color.Gray
    Private m_Bar1Color2 As Color = Color.DarkGray
    Private m_Bar2Color As Color = Color.Black
    Private m_Bar2Color2 As Color = Color.DarkGray
    Private m_BorderStyle As BorderStyle = BorderStyle.Fixed3D
    Private m_BorderColor As Color = Color.Black
    Private m_Bar1BorderColor As Color = Color.Black
    Private m_Bar2BorderColor As Color = Color.Black
    ''' <summary>
    ''' m_MaxNum is the top of the scale. The setters keep both end values within 0..m_MaxNum, and
    ''' Paint divides the frame's pixel extent by it.
    ''' </summary>
    Private m_MaxNum As Integer = 100
    Private m_Bar1EndNum As Integer = 0
    Private m_Bar2EndNum As Integer = 0
    Private m_LayOut As LayoutType = LayoutType.Horizontal
    ''' <summary>
    ''' These hold the last end values that caused a repaint. They let the end-value setters skip
    ''' Invalidate when the same value is set again.
    ''' </summary>
    Private LastBar1EndValue As Integer = 0
    Private LastBar2EndValue As Integer = 0

    ''' <summary>
    ''' Each change event is raised by its property setter after the new value is stored, even when
    ''' the value is unchanged. LayOut raises no event.
    ''' </summary>
    Public Event BorderColorChange(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BorderStyleChange(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BackColor1Change(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BackColor2Change(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Bar2EndValueChange(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Bar1EndValueChange(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event MaxValueChange(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Bar2Color1Change(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Bar1Color1Change(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Bar2Color2Change(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Bar1Color2Change(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Bar1BorderColorChange(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Bar2BorderColorChange(ByVal sender As Object, ByVal e As System.EventArgs)


    ''' <summary>
    ''' Paint checks only for Horizontal, so Verticle selects the top-to-bottom layout.
    ''' </summary>
    Public Enum LayoutType
        Verticle
        Horizontal
    End Enum
    Public Property BackColor1() As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal value As Color)
            m_BackColor = value
            RaiseEvent BackColor1Change(Me, New System.EventArgs())
            Me.Invalidate()
        End Set
    End Property
    Public Property BackColor2() As Color
        Get
            Return m_BackColor2
        End Get
        Set(ByVal value As Color)
            m_BackColor2 = value
            RaiseEvent BackColor2Change(Me, New System.EventArgs())
            Me.Invalidate()
        End Set
    End Property
    Public Property BorderColor() As Color
        Get
            Return m_BorderColor
        End Get
        Set(ByVal value As Color)
            m_BorderColor = value
            RaiseEvent BorderColorChange(Me, New System.EventArgs())
            Me.Invalidate()
        End Set
    End Property
    Public Property Bar1BorderColor() As Color
        Get
            Return m_Bar1BorderColor
        End Get
        Set(ByVal value As Color)
            m_Bar1BorderColor = value
            RaiseEvent Bar1BorderColorChange(Me, New System.EventArgs())
            Me.Invalidate()
        End Set
    End Property
    Public Property Bar2BorderColor() As Color
        Get
            Return m_Bar2BorderColor
        End Get
        Set(ByVal value As Color)
            m_Bar2BorderColor = value
            RaiseEvent Bar2BorderColorChange(Me, New System.EventArgs())
            Me.Invalidate()
        End Set
    End Property

    Public Property Bar1Color1() As Color
        Get
            Return m_Bar1Color
        End Get
        Set(ByVal value As Color)
            m_Bar1Color = value
            RaiseEvent Bar1Color1Change(Me, New System.EventArgs())

            Me.Invalidate()
        End Set
    End Property
    Public Property Bar1Color2() As Color
        Get
            Return m_Bar1Color2
        End Get
        Set(ByVal value As Color)
            m_Bar1Color2 = value
            RaiseEvent Bar1Color2Change(Me, New System.EventArgs())

            Me.Invalidate()
        End Set
    End Property
    Public Property Bar2Color1() As Color
        Get
            Return m_Bar2Color
        End Get
        Set(ByVal value As Color)
            m_Bar2Color = value
            RaiseEvent Bar2Color1Change(Me, New System.EventArgs())

            Me.Invalidate()
        End Set
    End Property
    Public Property Bar2Color2() As Color
        Get
            Return m_Bar2Color2
        End Get
        Set(ByVal value As Color)
            m_Bar2Color2 = value
            RaiseEvent Bar2Color2Change(Me, New System.EventArgs())

            Me.Invalidate()
        End Set
    End Property
    Public Property BorderStyle() As BorderStyle
        Get
            Return m_BorderStyle
        End Get
        Set(ByVal value As BorderStyle)
            m_BorderStyle = value
            RaiseEvent BorderStyleChange(Me, New System.EventArgs())
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other setters, this one only stores the value and repaints; no change event is
    ''' raised.
    ''' </summary>
    Public Property LayOut() As LayoutType
        Get
            Return m_LayOut
        End Get
        Set(ByVal value As LayoutType)
            m_LayOut = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Input is clamped to 0..MaxValue, so MaxValue must be raised first to set a larger end. For
    ''' example, with MaxValue 100, setting 150 stores 100.
    ''' </summary>
    Public Property Bar1EndValue() As Integer
        Get
            Return m_Bar1EndNum
        End Get
        Set(ByVal value As Integer)
            If value > m_MaxNum Then value = m_MaxNum
            If value < 0 Then value = 0
            m_Bar1EndNum = value
            RaiseEvent Bar1EndValueChange(Me, New System.EventArgs())

            ' The change event above fires on every set, but the control repaints only when the
            ' clamped value differs from the last value that repainted.
            If Not LastBar1EndValue = value Then
                Me.Invalidate()
                LastBar1EndValue = value
            End If

        End Set
    End Property
    ''' <summary>
    ''' MaxValue cannot drop below either end value or below 0. For example, with Bar1EndValue 80,
    ''' setting 50 stores 80, so end values must be lowered before the scale can shrink. Every set
    ''' invalidates, even an unchanged one.
    ''' </summary>
    Public Property MaxValue() As Integer
        Get
            Return m_MaxNum
        End Get
        Set(ByVal value As Integer)
            If value < m_Bar1EndNum Then value = m_Bar1EndNum
            If value < m_Bar2EndNum Then value = m_Bar2EndNum
            If value < 0 Then value = 0
            m_MaxNum = value
            RaiseEvent MaxValueChange(Me, New System.EventArgs())
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Follows the same clamping, event and repaint rule as Bar1EndValue, using its own last-value
    ''' field.
    ''' </summary>
    Public Property Bar2EndValue() As Integer
        Get
            Return m_Bar2EndNum
        End Get
        Set(ByVal value As Integer)
            If value > m_MaxNum Then value = m_MaxNum
            If value < 0 Then value = 0
            m_Bar2EndNum = value
            RaiseEvent Bar2EndValueChange(Me, New System.EventArgs())

            If Not LastBar2EndValue = value Then
                Me.Invalidate()
                LastBar2EndValue = value
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Assigns again the defaults given in the field initializers, except the two bar border
    ''' colors, which keep their initializer values. It then turns on user painting, all painting
    ''' inside WM_PAINT and double buffering, so the Paint handler draws into an off-screen buffer
    ''' and frequent Invalidate calls do not flicker.
    ''' </summary>
    Public Sub New()
        m_BackColor = Color.White
        m_BackColor2 = Color.LightGray
        m_Bar1Color = Color.Gray
        m_Bar1Color2 = Color.DarkGray
        m_Bar2Color = Color.Black
        m_Bar2Color2 = Color.DarkGray
        m_BorderStyle = BorderStyle.Fixed3D
        m_BorderColor = Color.Black
        m_MaxNum = 100
        m_Bar1EndNum = 0
        m_Bar2EndNum = 0
        m_LayOut = LayoutType.Horizontal
        Me.SetStyle( _
         ControlStyles.UserPaint Or _
         ControlStyles.AllPaintingInWmPaint Or _
         ControlStyles.DoubleBuffer, True)
    End Sub

#End Region
End Class
