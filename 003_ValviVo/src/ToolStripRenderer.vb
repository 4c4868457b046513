Imports System.Drawing.Drawing2D

''' <summary>
''' Draws a tool strip in the IconMenuMain colours that the menus share: a MenuColor background
''' with a MenuBottomColor line, buttons highlighted like menu items, and two-tone separators.
''' </summary>
Public Class ToolStripRenderer
    Inherits System.Windows.Forms.ToolStripRenderer

    ''' <summary>
    ''' Fills only e.AffectedBounds, the area being repainted, with the shared menu background
    ''' colour.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As ToolStripRenderEventArgs)
        Using back As New SolidBrush(IconMenuMain.MenuColor)
            e.Graphics.FillRectangle(back, e.AffectedBounds)
        End Using
    End Sub

    ''' <summary>
    ''' Replaces the usual border with one line along the bottom pixel row (Height - 1, since rows
    ''' run from 0 to Height - 1); no other edge is drawn.
    ''' </summary>
    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
        Using bottom As New Pen(IconMenuMain.MenuBottomColor)
            e.Graphics.DrawLine(bottom, 0, e.ToolStrip.Height - 1, e.ToolStrip.Width, e.ToolStrip.Height - 1)
        End Using
    End Sub

    Protected Overrides Sub OnRenderButtonBackground(ByVal e As ToolStripItemRenderEventArgs)
        ' Only a ToolStripButton can count as checked; for any other item type isChecked stays
        ' False.
        Dim button As ToolStripButton = TryCast(e.Item, ToolStripButton)
        Dim isChecked As Boolean = button IsNot Nothing AndAlso button.Checked
        ' Draws nothing unless the item is selected, pressed or checked. A disabled item is never
        ' highlighted, even when checked.
        If Not (e.Item.Selected OrElse e.Item.Pressed OrElse isChecked) OrElse Not e.Item.Enabled Then Return
        ' Width and height are one less than the item, so the outline drawn by DrawRectangle,
        ' which reaches one pixel right and below, stays inside the item.
        Dim bounds As New Rectangle(0, 0, e.Item.Width - 1, e.Item.Height - 1)
        Dim top As Color = IconMenuMain.HighlightLightColor
        Dim bottom As Color = IconMenuMain.HighlightDarkColor
        ' A pressed button shows the highlight upside down.
        If e.Item.Pressed Then
            top = IconMenuMain.HighlightDarkColor
            bottom = IconMenuMain.HighlightLightColor
        End If
        ' The same bounds feed the vertical gradient and the fill, so the light colour sits on the
        ' top row and the dark one on the bottom row (swapped when pressed).
        Using fill As New LinearGradientBrush(bounds, top, bottom, LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(fill, bounds)
        End Using
        Using border As New Pen(IconMenuMain.HighlightBorderColor)
            e.Graphics.DrawRectangle(border, bounds)
        End Using
    End Sub

    Protected Overrides Sub OnRenderSeparator(ByVal e As ToolStripSeparatorRenderEventArgs)
        Using left As New Pen(IconMenuMain.SepLeftColor), right As New Pen(IconMenuMain.SepRightColor)
            If e.Vertical Then
                ' Two one-pixel lines side by side, the left colour then the right, inset 3 pixels
                ' at the start and 4 at the end. For example, a vertical separator 6 wide and 25
                ' high gets lines at x 3 and 4, from y 3 to 21.
                Dim x As Integer = e.Item.Width \ 2
                e.Graphics.DrawLine(left, x, 3, x, e.Item.Height - 4)
                e.Graphics.DrawLine(right, x + 1, 3, x + 1, e.Item.Height - 4)
            Else
                Dim y As Integer = e.Item.Height \ 2
                e.Graphics.DrawLine(left, 3, y, e.Item.Width - 4, y)
                e.Graphics.DrawLine(right, 3, y + 1, e.Item.Width - 4, y + 1)
            End If
        End Using
    End Sub

    Protected Overrides Sub OnRenderItemText(ByVal e As ToolStripItemTextRenderEventArgs)
        ' The colour is set on the event args before the base class draws the text, so the base
        ' renderer uses it.
        e.TextColor = If(e.Item.Enabled, IconMenuMain.FontColor_Enabled, IconMenuMain.FontColor_Disabled)
        MyBase.OnRenderItemText(e)
    End Sub

End Class
