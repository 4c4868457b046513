' Shows a status window with a header and a message whose text, fonts, colours and alignment come
' from WebStatus, above a laptop picture, a row of five animated dots and a server picture. Load
' sets whether the cancel button shows and starts Timer1. Each tick advances _CurrentImageNum and
' invalidates the form. Paint then copies any changed WebStatus values onto the labels, lays the
' pictures out again when a font object changed, and picks the dot images for the current frame.
' Cancel only raises a flag, which the next tick turns into Close, so cancelling takes effect on
' the timer rather than at once.
Partial Friend Class frmUpdate

    Public Delegate Sub SetHeaderCallback(ByVal newText As String)
    Public Delegate Sub SetMessageCallback(ByVal newText As String)

    ''' <summary>
    ''' Set only by Cancel and read only by Timer1_Tick; nothing resets it, so once true every later
    ''' tick tries to close the form.
    ''' </summary>
    Private _Cancel As Boolean = False
    ''' <summary>
    ''' Must be assigned before the form loads, because Load and every Paint read its members
    ''' without a null check.
    ''' </summary>
    Public WebStatus As WebStatus

    Public Sub New()

        InitializeComponent()
        ' Load and Tick are wired here rather than with Handles; the timer is only enabled in
        ' Load.
        AddHandler Me.Load, AddressOf frmUpdate_Load
        AddHandler Me.Timer1.Tick, AddressOf Timer1_Tick

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' A click cancels only when WebStatus.RaiseCancelClicked is true; otherwise the button
        ' does nothing in this form.
        If Me.WebStatus.RaiseCancelClicked = True Then
            Cancel()
        End If

    End Sub

    Public Sub Cancel()

        ' Only records the request; the window closes on the next Timer1 tick, not during this
        ' call.
        Me._Cancel = True

    End Sub

    ''' <summary>
    ''' Animation frame read by Paint, which uses 0 to 16 directly and treats anything else as frame
    ''' 17.
    ''' </summary>
    Private _CurrentImageNum As Integer = 0

    Private Sub frmUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        cmdCancel.Visible = Me.WebStatus.AllowCancel
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Steps the dots one frame and repaints; once Cancel has been called the window closes. Close
    ''' does nothing while another modal box is open, so each tick tries again until the window is
    ''' gone and its timer with it.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me._Cancel Then
            Me.Close()
            Exit Sub
        End If
        ' Advances the frame only; the dot images change in Paint, which Invalidate schedules.
        _CurrentImageNum += 1
        Me.Invalidate()

    End Sub

    Private Sub frmUpdate_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' Set when either label's Font object changes, which is the only case in which the
        ' pictures move and the form is resized.
        Dim LayoutChanged As Boolean = False

        ' Font and location.
        ' Assign the new font if needed
        If Me.lblHeader.Font IsNot Me.WebStatus.HeaderFont Then
            lblHeader.Font = Me.WebStatus.HeaderFont
            ' IsNot compares references, so an equal but separate Font object still counts as a
            ' change. The sample string mixes tall capitals with descenders so the height covers a
            ' full line.
            lblHeader.Height = e.Graphics.MeasureString("WXqypjg", Me.WebStatus.HeaderFont).Height
            ' Keeps a 4 pixel gap under the header, so the message label moves whenever the header
            ' font changes.
            lblMessage.Top = lblHeader.Top + lblHeader.Height + 4
            LayoutChanged = True
        End If
        ' Each property is assigned only when it differs, so a repaint with unchanged WebStatus
        ' values leaves the labels alone; changes made to WebStatus show on the next timer-driven
        ' repaint.
        If Me.lblHeader.TextAlign <> Me.WebStatus.HeaderPosition Then
            lblHeader.TextAlign = Me.WebStatus.HeaderPosition
        End If
        If Not Me.lblHeader.ForeColor = Me.WebStatus.HeaderTextColor Then
            lblHeader.ForeColor = Me.WebStatus.HeaderTextColor
        End If
        If Not lblHeader.Text = Me.WebStatus.Header Then
            lblHeader.Text = Me.WebStatus.Header
        End If


        If Me.lblMessage.Font IsNot Me.WebStatus.MessageFont Then
            lblMessage.Font = Me.WebStatus.MessageFont
            lblMessage.Height = e.Graphics.MeasureString("WXqypjg", Me.WebStatus.MessageFont).Height
            LayoutChanged = True
        End If
        If Me.lblMessage.TextAlign <> Me.WebStatus.MessagePosition Then
            lblMessage.TextAlign = Me.WebStatus.MessagePosition
        End If
        If Not Me.lblMessage.ForeColor = Me.WebStatus.MessageTextColor Then
            lblMessage.ForeColor = Me.WebStatus.MessageTextColor
        End If
        If Not Me.lblMessage.Text = Me.WebStatus.Message Then
            lblMessage.Text = Me.WebStatus.Message
        End If

        ' Images, static
        If LayoutChanged Then
            ' The laptop sits 4 pixels below the message, left-aligned with the header, at its
            ' image's own size.
            pctLapTop.SetBounds(Me.lblHeader.Left, Me.lblMessage.Top + Me.lblMessage.Height + 4, Me.pctLapTop.Image.Width, Me.pctLapTop.Image.Height)
            ' Centres a 16 pixel dot on the laptop: with Top 50 and Height 64, (64 + 100) / 2 - 8
            ' = 74, so the dot spans 74 to 90 around the laptop's middle at 82.
            Dim DotTop As Integer = (pctLapTop.Height + pctLapTop.Top * 2) / 2 - 8
            ' Dots start 80 pixels right of the laptop's left edge and each following one steps 24
            ' pixels (16 wide plus an 8 gap).
            pctDot1.SetBounds(Me.pctLapTop.Left + 80, DotTop, 16, 16)
            pctDot2.SetBounds(Me.pctDot1.Left + Me.pctDot1.Width + 8, DotTop, 16, 16)
            pctDot3.SetBounds(Me.pctDot2.Left + Me.pctDot2.Width + 8, DotTop, 16, 16)
            pctDot4.SetBounds(Me.pctDot3.Left + Me.pctDot3.Width + 8, DotTop, 16, 16)
            pctDot5.SetBounds(Me.pctDot4.Left + Me.pctDot4.Width + 8, DotTop, 16, 16)
            ' The server follows the fifth dot with the same 8 pixel gap and is top-aligned with
            ' the laptop.
            pctServer.SetBounds(Me.pctDot5.Left + Me.pctDot5.Width + 8, pctLapTop.Top, pctServer.Image.Width, pctServer.Image.Height)

            ' Negative, the height taken by the border and title bar. With Height 200 and
            ' ClientSize.Height 170 it is -30, so a laptop at Top 50, Height 64 gives Height 50 +
            ' 64 + 8 + 30 = 152 and a client area ending 8 pixels below the laptop.
            Dim ClientSpacing As Integer = Me.ClientSize.Height - Me.Height
            Me.Height = Me.pctLapTop.Top + Me.pctLapTop.Height + 8 - ClientSpacing
            ' Must run after the height change, since it reads the new ClientSize. The button is
            ' centred on half the server's right edge and sits 8 pixels above the client bottom.
            cmdCancel.SetBounds((pctServer.Left + pctServer.Width) / 2 - cmdCancel.Width / 2, Me.ClientSize.Height - (cmdCancel.Height + 8), cmdCancel.Width, cmdCancel.Height)
        End If

        ' Image index 0 is the head of a pulse, 1 to 3 trail it, and 4 fills the other dots.
        ' Frames 0 to 4 let the leftward pulse fade out, frames 5 to 9 run it rightward, frames 10
        ' to 13 fade it out on the right, and frames 14 to 17 run it leftward again, leading into
        ' frame 0.
        If _CurrentImageNum = 0 Then
            pctDot1.Image = iglAnimate.Images(0)
            pctDot2.Image = iglAnimate.Images(1)
            pctDot3.Image = iglAnimate.Images(2)
            pctDot4.Image = iglAnimate.Images(3)
            pctDot5.Image = iglAnimate.Images(4)
        ElseIf _CurrentImageNum = 1 Then
            pctDot1.Image = iglAnimate.Images(1)
            pctDot2.Image = iglAnimate.Images(2)
            pctDot3.Image = iglAnimate.Images(3)
            pctDot4.Image = iglAnimate.Images(4)
            pctDot5.Image = iglAnimate.Images(4)
        ElseIf _CurrentImageNum = 2 Then
            pctDot1.Image = iglAnimate.Images(2)
            pctDot2.Image = iglAnimate.Images(3)
            pctDot3.Image = iglAnimate.Images(4)
            pctDot4.Image = iglAnimate.Images(4)
            pctDot5.Image = iglAnimate.Images(4)
        ElseIf _CurrentImageNum = 3 Then
            pctDot1.Image = iglAnimate.Images(3)
            pctDot2.Image = iglAnimate.Images(4)
            pctDot3.Image = iglAnimate.Images(4)
            pctDot4.Image = iglAnimate.Images(4)
            pctDot5.Image = iglAnimate.Images(4)
        ElseIf _CurrentImageNum = 4 Then
            pctDot1.Image = iglAnimate.Images(4)
            pctDot2.Image = iglAnimate.Images(4)
            pctDot3.Image = iglAnimate.Images(4)
            pctDot4.Image = iglAnimate.Images(4)
            pctDot5.Image = iglAnimate.Images(4)
        ElseIf _CurrentImageNum = 5 Then
            pctDot1.Image = iglAnimate.Images(0)
            pctDot2.Image = iglAnimate.Images(4)
            pctDot3.Image = iglAnimate.Images(4)
            pctDot4.Image = iglAnimate.Images(4)
            pctDot5.Image = iglAnimate.Images(4)
        ElseIf _CurrentImageNum = 6 Then
            pctDot1.Image = iglAnimate.Images(1)
            pctDot2.Image = iglAnimate.Images(0)
            pctDot3.Image = iglAnimate.Images(4)
            pctDot4.Image = iglAnimate.Images(4)
            pctDot5.Image = iglAnimate.Images(4)
        ElseIf _CurrentImageNum = 7 Then
            pctDot1.Image = iglAnimate.Images(2)
            pctDot2.Image = iglAnimate.Images(1)
            pctDot3.Image = iglAnimate.Images(0)
            pctDot4.Image = iglAnimate.Images(4)
            pctDot5.Image = iglAnimate.Images(4)
        ElseIf _CurrentImageNum = 8 Then
            pctDot1.Image = iglAnimate.Images(3)
            pctDot2.Image = iglAnimate.Images(2)
            pctDot3.Image = iglAnimate.Images(1)
            pctDot4.Image = iglAnimate.Images(0)
            pctDot5.Image = iglAnimate.Images(4)
        ElseIf _CurrentImageNum = 9 Then
            pctDot1.Image = iglAnimate.Images(4)
            pctDot2.Image = iglAnimate.Images(3)
            pctDot3.Image = iglAnimate.Images(2)
            pctDot4.Image = iglAnimate.Images(1)
            pctDot5.Image = iglAnimate.Images(0)
        ElseIf _CurrentImageNum = 10 Then
            pctDot1.Image = iglAnimate.Images(4)
            pctDot2.Image = iglAnimate.Images(4)
            pctDot3.Image = iglAnimate.Images(3)
            pctDot4.Image = iglAnimate.Images(2)
            pctDot5.Image = iglAnimate.Images(1)
        ElseIf _CurrentImageNum = 11 Then
            pctDot1.Image = iglAnimate.Images(4)
            pctDot2.Image = iglAnimate.Images(4)
            pctDot3.Image = iglAnimate.Images(4)
            pctDot4.Image = iglAnimate.Images(3)
            pctDot5.Image = iglAnimate.Images(2)
        ElseIf _CurrentImageNum = 12 Then
            pctDot1.Image = iglAnimate.Images(4)
            pctDot2.Image = iglAnimate.Images(4)
            pctDot3.Image = iglAnimate.Images(4)
            pctDot4.Image = iglAnimate.Images(4)
            pctDot5.Image = iglAnimate.Images(3)
        ElseIf _CurrentImageNum = 13 Then
            pctDot1.Image = iglAnimate.Images(4)
            pctDot2.Image = iglAnimate.Images(4)
            pctDot3.Image = iglAnimate.Images(4)
            pctDot4.Image = iglAnimate.Images(4)
            pctDot5.Image = iglAnimate.Images(4)
        ElseIf _CurrentImageNum = 14 Then
            pctDot1.Image = iglAnimate.Images(4)
            pctDot2.Image = iglAnimate.Images(4)
            pctDot3.Image = iglAnimate.Images(4)
            pctDot4.Image = iglAnimate.Images(4)
            pctDot5.Image = iglAnimate.Images(0)
        ElseIf _CurrentImageNum = 15 Then
            pctDot1.Image = iglAnimate.Images(4)
            pctDot2.Image = iglAnimate.Images(4)
            pctDot3.Image = iglAnimate.Images(4)
            pctDot4.Image = iglAnimate.Images(0)
            pctDot5.Image = iglAnimate.Images(1)
        ElseIf _CurrentImageNum = 16 Then
            pctDot1.Image = iglAnimate.Images(4)
            pctDot2.Image = iglAnimate.Images(4)
            pctDot3.Image = iglAnimate.Images(0)
            pctDot4.Image = iglAnimate.Images(1)
            pctDot5.Image = iglAnimate.Images(2)
        Else
            pctDot1.Image = iglAnimate.Images(4)
            pctDot2.Image = iglAnimate.Images(0)
            pctDot3.Image = iglAnimate.Images(1)
            pctDot4.Image = iglAnimate.Images(2)
            pctDot5.Image = iglAnimate.Images(3)
            ' The tick's increment turns -1 into 0, so the cycle is 18 frames long. A repaint
            ' before that tick lands here again and shows the same images.
            _CurrentImageNum = -1
        End If

    End Sub


End Class
