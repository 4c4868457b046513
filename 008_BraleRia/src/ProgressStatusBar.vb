''' <summary>
''' Draws a status bar with a stretching text panel on the left and a fixed-width panel on the right
''' that hosts a child ProgressBar control. OnPaint draws everything itself: it fills a vertical
''' gradient and border, then calls Reposition once per panel with bounds it computes. For the text
''' panel, Reposition draws the text vertically centred; for the bar panel, it moves and resizes the
''' child bar. Every appearance setter stores its value and calls Invalidate, so changes show at the
''' next paint. The ProgressBar* properties forward to the child control; the two end-value setters
''' repaint only when the value changes.
''' </summary>
Public Class ProgressStatusBar : Inherits StatusBar

	''' <summary>
	''' The child bar's location and size are not fixed here; Reposition sets them again from the
	''' bar panel's bounds on every paint.
	''' </summary>
	Dim ProgressBar As New ProgressBar
	Dim _PanelText As StatusBarPanel
	Dim _PanelBar As StatusBarPanel

	''' <summary>
	''' When False, Reposition returns before positioning and showing the bar, so a hidden bar stays
	''' hidden through later repaints.
	''' </summary>
	Dim m_ProgressVisible As Boolean = True
	''' <summary>
	''' These hold the last end values given to the setters, so repeated identical progress updates
	''' cause no repaint. Because they start at 0, setting 0 first does not invalidate.
	''' </summary>
	Dim LastBar2Value As Integer = 0
	Dim LastBar1Value As Integer = 0

	''' <summary>
	''' OnPaint uses m_BackColor1 as the top colour of the gradient and as the size grip colour, and
	''' m_BackColor2 as the bottom colour.
	''' </summary>
	Dim m_BackColor1 As Color = Color.FromKnownColor(KnownColor.Control)
	Dim m_BackColor2 As Color = Color.FromKnownColor(KnownColor.ControlDark)
	Dim m_ForeColor As Color = Color.FromKnownColor(KnownColor.ControlText)
	Dim m_BorderColor As Color = Color.FromKnownColor(KnownColor.ControlDark)
	Dim m_PanelBorderColor As Color = Color.FromKnownColor(KnownColor.ControlDark)
	Dim m_ShowTextPanelBorder As Boolean = False
	Dim m_ShowBarPanelBorder As Boolean = False

	Public Sub New()
		Me.ProgressBar.LayOut = ProgressBar.LayoutType.Horizontal

		_PanelText = New StatusBarPanel
		_PanelText.Alignment = HorizontalAlignment.Left
		' Spring gives the text panel whatever width the bar panel, sized to contents with a
		' 100-pixel minimum, leaves over.
		_PanelText.AutoSize = StatusBarPanelAutoSize.Spring
		_PanelText.BorderStyle = StatusBarPanelBorderStyle.None
		_PanelText.Name = "pnlText"
		_PanelText.Style = StatusBarPanelStyle.OwnerDraw

		_PanelBar = New StatusBarPanel
		_PanelBar.Alignment = HorizontalAlignment.Center
		_PanelBar.AutoSize = StatusBarPanelAutoSize.Contents
		_PanelBar.BorderStyle = StatusBarPanelBorderStyle.None
		_PanelBar.MinWidth = 100
		_PanelBar.Name = "pnlPrgressBar"
		_PanelBar.Style = StatusBarPanelStyle.OwnerDraw
		_PanelBar.Width = 100

		MyBase.Panels.AddRange( _
		New StatusBarPanel() {_PanelText, _PanelBar})

		' The bar is a real child control, so it paints itself over the status bar rather than
		' being drawn by OnPaint.
		Me.Controls.Add(Me.ProgressBar)

		' UserPaint with AllPaintingInWmPaint sends all drawing, background included, through
		' OnPaint, and DoubleBuffer keeps the full repaint from flickering.
		Me.SetStyle(ControlStyles.UserPaint Or _
					ControlStyles.AllPaintingInWmPaint Or _
					ControlStyles.DoubleBuffer, True)
	End Sub

#Region " Properties "
	<System.ComponentModel.Browsable(True)> _
	Overrides Property BackColor() As Color
		Get
			' The value lives only in m_BackColor1; the setter does not pass it to the base
			' property.
			Return m_BackColor1
		End Get
		Set(ByVal Value As Color)
			m_BackColor1 = Value
			Me.Invalidate()
		End Set
	End Property

	Property PanelBorderColor() As Color
		Get
			Return m_PanelBorderColor
		End Get
		Set(ByVal Value As Color)
			m_PanelBorderColor = Value
			Me.Invalidate()
		End Set
	End Property

	Property ShowTextPanelBorder() As Boolean
		Get
			Return m_ShowTextPanelBorder
		End Get
		Set(ByVal Value As Boolean)
			m_ShowTextPanelBorder = Value
			Me.Invalidate()
		End Set
	End Property

	Property ShowProgressBarPanelBorder() As Boolean
		Get
			Return m_ShowBarPanelBorder
		End Get
		Set(ByVal Value As Boolean)
			m_ShowBarPanelBorder = Value
			Me.Invalidate()
		End Set
	End Property

	Property BackColor2() As Color
		Get
			Return m_BackColor2
		End Get
		Set(ByVal Value As Color)
			m_BackColor2 = Value
			Me.Invalidate()
		End Set
	End Property

	Property BorderColor() As Color
		Get
			Return m_BorderColor
		End Get
		Set(ByVal Value As Color)
			m_BorderColor = Value
			Me.Invalidate()
		End Set
	End Property


	<System.ComponentModel.Browsable(True)> _
	Overrides Property ForeColor() As Color
		Get
			Return m_ForeColor
		End Get
		Set(ByVal Value As Color)
			m_ForeColor = Value
			Me.Invalidate()
		End Set
	End Property

#End Region

	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

		' The rectangle below is shrunk by one pixel. A 1-pixel bar would leave zero width or
		' height, and LinearGradientBrush throws on an empty rectangle.
		If (Me.ClientRectangle.Width <= 1) Then Return
		If (Me.ClientRectangle.Height <= 1) Then Return

		' The whole bar is drawn, whatever part of it is invalid, so a partial repaint gives the same
		' gradient and border. DrawRectangle covers width + 1 pixels. A 200x22 bar becomes 199x21,
		' so the border stays on pixels 0 to 199.
		Dim rect As New Rectangle(Me.ClientRectangle.Left, Me.ClientRectangle.Top, _
		Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)


		'Background
		'We create a blend object that moves the back color from 
		'first color to the second one
		Dim blend As New Drawing2D.Blend()
		' With factor 0 at the top and 1 at the bottom, the colour changes linearly from
		' m_BackColor1 to m_BackColor2.
		blend.Positions = New Single() {0.0F, 1.0F}
		'This array determines what percent away from the first position is the second color at.
		blend.Factors = New Single() {0.0F, 1.0F}

		Dim ltb As New Drawing2D.LinearGradientBrush(rect, m_BackColor1, m_BackColor2, Drawing2D.LinearGradientMode.Vertical)

		ltb.Blend = blend

		e.Graphics.FillRectangle(ltb, rect)

		ltb.Dispose()

		Dim pn As New Pen(m_BorderColor)

		e.Graphics.DrawRectangle(pn, rect)

		pn.Dispose()

		'paint the controls labels
		Reposition(Me, New StatusBarDrawItemEventArgs(e.Graphics, Me.Font, New Rectangle(0, 0, _PanelText.Width - 1, Me.Height - 1), 1, DrawItemState.Default, _PanelText))
		' The bar panel's bounds start where the text panel ends. For example, a text panel 300
		' wide and a bar panel 100 wide give x 300 and width 99. Reposition tells the two calls
		' apart only by the Panel reference passed in.
		Reposition(Me, New StatusBarDrawItemEventArgs(e.Graphics, Me.Font, New Rectangle(_PanelText.Width, 0, _PanelBar.Width - 1, Me.Height - 1), 1, DrawItemState.Default, _PanelBar))

		' The grip is drawn last so the gradient does not cover it.
		If Me.SizingGrip Then _
		ControlPaint.DrawSizeGrip(e.Graphics, m_BackColor1, rect)
	End Sub


	''' <summary>
	''' OnPaint draws the panels itself. Mono's StatusBar also raises DrawItem from its own painting,
	''' with other panel bounds, and moving the bar between the two repaints it without end, so
	''' that event is not raised.
	''' </summary>
	Protected Overrides Sub OnDrawItem(ByVal sbdevent As StatusBarDrawItemEventArgs)
	End Sub

	''' <summary>
	''' Draws the text panel's text and border, or places the child bar inside the bar panel, using
	''' the bounds carried in sbdevent rather than the panel's own layout.
	''' </summary>
	Private Sub Reposition(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles Me.DrawItem
		'Get and paint the text panel
		If sbdevent.Panel Is _PanelBar Then
			If m_ShowBarPanelBorder Then
				Dim pn As New Pen(m_PanelBorderColor)

				sbdevent.Graphics.DrawRectangle(pn, sbdevent.Bounds)

				pn.Dispose()
			End If

			' The panel border is drawn even when the bar is hidden; only the positioning is
			' skipped.
			If Not m_ProgressVisible Then Exit Sub

			' The bar is inset 2 pixels, and its size is reduced by 3 so it clears the panel
			' border on each side. For example, bounds (300, 0, 99, 21) give location (302, 2) and
			' size 96x18.
			Me.ProgressBar.Location = New Point(sbdevent.Bounds.X + 2, sbdevent.Bounds.Y + 2)
			Me.ProgressBar.Size = New Size(sbdevent.Bounds.Width - 3, sbdevent.Bounds.Height - 3)
			Me.ProgressBar.Show()
		Else
			' The sample string has capitals and descenders, so the measured height covers a full
			' line of text. For example, bounds 21 high and text 13 high give YT = (21 - 13) / 2 =
			' 4.
			Dim YT As Integer = CInt(CInt(sbdevent.Bounds.Height _
			- sbdevent.Graphics.MeasureString("AWXZqypjg", sbdevent.Font).Height) / 2)

			' An empty panel text skips DrawString; the border below is still drawn if enabled.
			If sbdevent.Panel.Text <> "" Then
				Using br As New SolidBrush(m_ForeColor)
					sbdevent.Graphics.DrawString(sbdevent.Panel.Text, sbdevent.Font, br, sbdevent.Bounds.X, YT)
				End Using
			End If

			If m_ShowTextPanelBorder Then
				Dim pn As New Pen(m_PanelBorderColor)

				sbdevent.Graphics.DrawRectangle(pn, sbdevent.Bounds)

				pn.Dispose()
			End If
		End If
	End Sub

#Region " Progress Bar Interface "
	Property ProgressBarVisible() As Boolean
		Get
			Return m_ProgressVisible
		End Get
		Set(ByVal Value As Boolean)
			' Show and Hide act at once; the stored flag stops Reposition from showing the bar
			' again on the next paint.
			m_ProgressVisible = Value
			If Value Then
				ProgressBar.Show()
			Else
				ProgressBar.Hide()
			End If
			Me.Invalidate()
		End Set
	End Property

	''' <summary>
	''' Text reads and writes the text panel's text, which Reposition draws, instead of the base
	''' control's text.
	''' </summary>
	Overrides Property [Text]() As String
		Get
			Return _PanelText.Text
		End Get
		Set(ByVal Value As String)
			_PanelText.Text = Value
			Me.Invalidate()
		End Set
	End Property

	Property ProgressBarBackColor1() As Color
		Get
			Return ProgressBar.BackColor1
		End Get
		Set(ByVal Value As Color)
			ProgressBar.BackColor1 = Value
			Me.Invalidate()
		End Set
	End Property

	Property ProgressBarBackColor2() As Color
		Get
			Return ProgressBar.BackColor2
		End Get
		Set(ByVal Value As Color)
			ProgressBar.BackColor2 = Value
			Me.Invalidate()
		End Set
	End Property

	Property ProgressBarBar1Color1() As Color
		Get
			Return ProgressBar.Bar1Color1
		End Get
		Set(ByVal Value As Color)
			ProgressBar.Bar1Color1 = Value
			Me.Invalidate()
		End Set
	End Property

	Property ProgressBarBar1Color2() As Color
		Get
			Return ProgressBar.Bar1Color2
		End Get
		Set(ByVal Value As Color)
			ProgressBar.Bar1Color2 = Value
			Me.Invalidate()
		End Set
	End Property

	Property ProgressBarBar1EndValue() As Integer
		Get
			Return ProgressBar.Bar1EndValue
		End Get
		Set(ByVal Value As Integer)
			ProgressBar.Bar1EndValue = Value
			' The new value reaches the child bar in every case, but the status bar repaints only
			' when the value differs from the last one seen.
			If LastBar1Value <> Value Then
				LastBar1Value = Value
				Me.Invalidate()
			End If
		End Set
	End Property

	Property ProgressBarBar2Color1() As Color
		Get
			Return ProgressBar.Bar2Color1
		End Get
		Set(ByVal Value As Color)
			ProgressBar.Bar2Color1 = Value
			Me.Invalidate()
		End Set
	End Property

	Property ProgressBarBar2Color2() As Color
		Get
			Return ProgressBar.Bar2Color2
		End Get
		Set(ByVal Value As Color)
			ProgressBar.Bar2Color2 = Value
			Me.Invalidate()
		End Set
	End Property

	Property ProgressBarBorderColor() As Color
		Get
			Return ProgressBar.BorderColor
		End Get
		Set(ByVal Value As Color)
			ProgressBar.BorderColor = Value
			Me.Invalidate()
		End Set
	End Property

	Property ProgressBarBar1BorderColor() As Color
		Get
			Return ProgressBar.Bar1BorderColor
		End Get
		Set(ByVal Value As Color)
			ProgressBar.Bar1BorderColor = Value
			Me.Invalidate()
		End Set
	End Property

	Property ProgressBarBar2BorderColor() As Color
		Get
			Return ProgressBar.Bar2BorderColor
		End Get
		Set(ByVal Value As Color)
			ProgressBar.Bar2BorderColor = Value
			Me.Invalidate()
		End Set
	End Property

	Property ProgressBarBorderStyle() As System.Windows.Forms.BorderStyle
		Get
			Return ProgressBar.BorderStyle
		End Get
		Set(ByVal Value As System.Windows.Forms.BorderStyle)
			ProgressBar.BorderStyle = Value
			Me.Invalidate()
		End Set
	End Property

	Property ProgressBarBar2EndValue() As Integer
		Get
			Return ProgressBar.Bar2EndValue
		End Get
		Set(ByVal Value As Integer)
			' Same rule as ProgressBarBar1EndValue: the status bar repaints only when the value
			' differs from LastBar2Value.
			ProgressBar.Bar2EndValue = Value
			If LastBar2Value <> Value Then
				Me.Invalidate()
				LastBar2Value = Value
			End If
		End Set
	End Property

	Property ProgressBarMaxValue() As Integer
		Get
			Return ProgressBar.MaxValue
		End Get
		Set(ByVal Value As Integer)
			' Unlike the end values, a new maximum always triggers a repaint, even if it is
			' unchanged.
			ProgressBar.MaxValue = Value
			Me.Invalidate()
		End Set
	End Property
#End Region

End Class
