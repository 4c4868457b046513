' Draws a label whose background colour and text are blended over whatever lies behind it, at a
' strength set by Opacity. OnPaint works in up to three layers: first the backdrop (its own
' background image, or the parent's image or colour), then a BackColor fill, then the text, with
' each of the last two drawn through an alpha-scaling colour matrix. Setting Opacity and moving
' the control both call Invalidate, so the layers are redrawn with the new value or position.
#Region " Imports "

Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

#End Region

Public Class OpacityLabel : Inherits Label

    ''' <summary>
    ''' UserPaint makes OnPaint responsible for all drawing, and double buffering with
    ''' AllPaintingInWmPaint composes the layers off-screen before they are shown.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Set Double Buffering
        '--------------------------------
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

    End Sub


    ''' <summary>
    ''' Starts at 0.1, matching the DefaultValue attribute so the designer treats 0.1 as unchanged.
    ''' </summary>
    Private _opacity As Double = 0.1

    <Category("Appearance"), _
    DefaultValue(GetType(Double), "0.1"), _
    Description("Gets or Sets the opacity level of the label.")> _
    Public Property Opacity() As Double
        Get
            Return _opacity
        End Get
        Set(ByVal value As Double)
            ' The range is inclusive; an out-of-range value throws before assignment, so the
            ' previous opacity stays in effect.
            If ((value < 0) OrElse (value > 1)) Then _
            Throw New ArgumentException("Value must be between 0.00 and 1.00")
            _opacity = value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim rect As New Rectangle(0, 0, Width, Height)

        If (BackgroundImage Is Nothing) Then
            ' Copies the part of the parent's background image that lies under this label, taking
            ' the source rectangle at Left/Top, so the label appears see-through.
            If (Not Parent.BackgroundImage Is Nothing) Then
                e.Graphics.DrawImage(Parent.BackgroundImage, New _
                Rectangle(0, 0, Width, Height), Left, Top, Width, Height, GraphicsUnit.Pixel)
            Else
                Using b As New SolidBrush(Parent.BackColor)
                    e.Graphics.FillRectangle(b, New Rectangle(0, 0, Width, Height))
                End Using
            End If
        Else
            MyBase.OnPaint(e)
        End If

        ' A Transparent BackColor skips the tint layer entirely.
        If (Not BackColor.Equals(Color.Transparent)) Then
            Dim imageAttributes As New ImageAttributes()

            ' This is the identity matrix except that alpha is multiplied by opacity, so each
            ' pixel of the opaque 24bpp bitmap is drawn at that alpha; with 0.1 the BackColor
            ' covers the backdrop at 10%.
            Dim colorMatrix As ColorMatrix = New ColorMatrix(New Single()() _
            {New Single() {1, 0, 0, 0, 0}, New Single() {0, 1, 0, 0, 0}, _
             New Single() {0, 0, 1, 0, 0}, New Single() {0, 0, 0, CSng(_opacity), 0}, _
              New Single() {0, 0, 0, 0, 1}})

            imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)

            Dim bmpOrg As New Bitmap(Width, Height, _
            System.Drawing.Imaging.PixelFormat.Format24bppRgb)

            Dim g As Graphics = Graphics.FromImage(bmpOrg)
            Dim b As Brush = New SolidBrush(BackColor)

            g.FillRectangle(b, New RectangleF(0, 0, Width, Height))

            b.Dispose()

            e.Graphics.DrawImage(bmpOrg, New Rectangle(0, 0, Width, Height), _
            0, 0, Width, Height, GraphicsUnit.Pixel, imageAttributes)
            g.Dispose()
            bmpOrg.Dispose()
            imageAttributes.Dispose()
        End If

        ' Nothing is drawn when there is no text or when opacity is zero.
        If ((Text.Length > 0) AndAlso (_opacity > 0)) Then
            Dim tempColor As Color

            ' This key colour fills the text bitmap behind the glyphs and is then remapped to
            ' fully transparent, so only the ForeColor text remains visible.
            If (BackColor.Equals(Color.Cyan)) Then
                tempColor = Color.Blue
            Else : tempColor = Color.Cyan
            End If

            Dim TextSize As SizeF = e.Graphics.MeasureString(Text, Font)
            Dim TextPosY As Integer
            Dim TextPosX As Integer

            ' For example, with Height 30 and a text height of 14, MiddleLeft gives (30 - 14) \ 2
            ' = 8; the Bottom alignments fall to Case Else and give 16.
            Select Case (TextAlign)
                Case ContentAlignment.TopLeft, _
                 ContentAlignment.TopCenter, _
                  ContentAlignment.TopRight
                    TextPosY = 0
                Case ContentAlignment.MiddleLeft, _
                 ContentAlignment.MiddleCenter, _
                  ContentAlignment.MiddleRight
                    TextPosY = CInt(Height - TextSize.Height) \ 2
                Case Else
                    TextPosY = CInt(Height - TextSize.Height)
            End Select

            Select Case (TextAlign)
                Case ContentAlignment.TopLeft, _
                 ContentAlignment.MiddleLeft, _
                  ContentAlignment.BottomLeft
                    TextPosX = 0
                Case ContentAlignment.TopCenter, _
                 ContentAlignment.MiddleCenter, _
                  ContentAlignment.BottomCenter
                    TextPosX = CInt(Width - TextSize.Width) \ 2
                Case Else
                    TextPosX = CInt(Width - TextSize.Width)
            End Select

            Dim imageAttributes2 As New ImageAttributes()

            ' The remap turns every key-colour pixel into ARGB(0,0,0,0), which leaves holes around
            ' the glyphs.
            Dim cm As New ColorMap()
            cm.OldColor = tempColor
            cm.NewColor = Color.FromArgb(0, 0, 0, 0)

            Dim remapTable() As ColorMap = New ColorMap() {cm}
            imageAttributes2.SetRemapTable(remapTable, ColorAdjustType.Bitmap)

            Dim colorMatrix As ColorMatrix = New ColorMatrix(New Single()() _
            {New Single() {1, 0, 0, 0, 0}, New Single() {0, 1, 0, 0, 0}, _
             New Single() {0, 0, 1, 0, 0}, New Single() {0, 0, 0, CSng(_opacity), 0}, _
              New Single() {0, 0, 0, 0, 1}})

            imageAttributes2.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)

            Dim bmpOrg As New Bitmap(Width, Height, _
            System.Drawing.Imaging.PixelFormat.Format24bppRgb)

            Dim g As Graphics = Graphics.FromImage(bmpOrg)
            Dim b As Brush = New SolidBrush(tempColor)

            g.FillRectangle(b, rect)

            b.Dispose()
            b = New SolidBrush(ForeColor)

            g.DrawString(Text, Font, b, TextPosX, TextPosY)

            b.Dispose()
            g.Dispose()

            ' The remap and the alpha scaling are applied together as the bitmap is drawn over the
            ' layers painted earlier.
            e.Graphics.DrawImage(bmpOrg, rect, 0, 0, Width, Height, GraphicsUnit.Pixel, imageAttributes2)

            bmpOrg.Dispose()
            imageAttributes2.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The backdrop slice depends on Left and Top, so a move has to trigger a repaint.
    ''' </summary>
    Protected Overrides Sub OnMove(ByVal e As System.EventArgs)
        MyBase.OnMove(e)
        Invalidate()
    End Sub

End Class
