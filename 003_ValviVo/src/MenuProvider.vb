Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Draws a form's menus itself: each item gets an icon column shaded with the IconColor values,
''' its image from ImageList, a highlight gradient with a border, and separators, all in the
''' colours of IconMenuMain, which the properties here set.
''' </summary>
Public Class MenuProvider
    Inherits Component

    ''' <summary>
    ''' Image index for each item. An item missing here is treated as -1 by DrawItem and draws no
    ''' image.
    ''' </summary>
    Private ReadOnly m_ImageIndex As New Dictionary(Of MenuItem, Integer)
    ''' <summary>
    ''' Every item this provider made owner-drawn. HookItems uses it to skip repeats, and Unhook
    ''' uses it to undo them all.
    ''' </summary>
    Private ReadOnly m_Hooked As New List(Of MenuItem)
    Private m_ImageList As ImageList

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Joining the container ties this component's disposal to that container, as for
    ''' designer-added components.
    ''' </summary>
    Public Sub New(ByVal container As IContainer)
        MyBase.New()
        container.Add(Me)
    End Sub

#Region " Colours and font "

    ''' <summary>
    ''' None of these properties hold state of their own. They read and write IconMenuMain, which
    ''' MeasureItem and DrawItem consult on every measure and paint.
    ''' </summary>
    Public Property FontColor_Disabled() As Color
        Get
            Return IconMenuMain.FontColor_Disabled
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.FontColor_Disabled = Value
        End Set
    End Property

    Public Property FontColor_Enabled() As Color
        Get
            Return IconMenuMain.FontColor_Enabled
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.FontColor_Enabled = Value
        End Set
    End Property

    Public Property FontColor_Highlight() As Color
        Get
            Return IconMenuMain.HighlightFontColor
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.HighlightFontColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The four IconColor values are Blend factors at positions 0, 0.33, 0.66 and 1 across the icon
    ''' column. A factor of 0 gives MenuColor and 1 gives MenuIconColor.
    ''' </summary>
    Public Property IconColorStart() As Single
        Get
            Return IconMenuMain.IconColorStart
        End Get
        Set(ByVal Value As Single)
            IconMenuMain.IconColorStart = Value
        End Set
    End Property

    Public Property IconColorPoint1() As Single
        Get
            Return IconMenuMain.IconColorPoint1
        End Get
        Set(ByVal Value As Single)
            IconMenuMain.IconColorPoint1 = Value
        End Set
    End Property

    Public Property IconColorPoint2() As Single
        Get
            Return IconMenuMain.IconColorPoint2
        End Get
        Set(ByVal Value As Single)
            IconMenuMain.IconColorPoint2 = Value
        End Set
    End Property

    Public Property IconColorEnd() As Single
        Get
            Return IconMenuMain.IconColorEnd
        End Get
        Set(ByVal Value As Single)
            IconMenuMain.IconColorEnd = Value
        End Set
    End Property

    Public Property MenuBorderColor() As Color
        Get
            Return IconMenuMain.MenuBorderColor
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.MenuBorderColor = Value
        End Set
    End Property

    Public Property MenuBottomColor() As Color
        Get
            Return IconMenuMain.MenuBottomColor
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.MenuBottomColor = Value
        End Set
    End Property

    Public Property MenuColor() As Color
        Get
            Return IconMenuMain.MenuColor
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.MenuColor = Value
        End Set
    End Property

    Public Property MenuFont() As Font
        Get
            Return IconMenuMain.Font
        End Get
        Set(ByVal Value As Font)
            IconMenuMain.Font = Value
        End Set
    End Property

    Public Property MenuHighlightBorderColor() As Color
        Get
            Return IconMenuMain.HighlightBorderColor
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.HighlightBorderColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps to HighlightDarkColor, the lower end of the vertical gradient of a selected item.
    ''' </summary>
    Public Property MenuHighlightBottumColor() As Color
        Get
            Return IconMenuMain.HighlightDarkColor
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.HighlightDarkColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps to HighlightLightColor, the top end of that same gradient.
    ''' </summary>
    Public Property MenuHighlightTopColor() As Color
        Get
            Return IconMenuMain.HighlightLightColor
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.HighlightLightColor = Value
        End Set
    End Property

    Public Property MenuIconColor() As Color
        Get
            Return IconMenuMain.MenuIconColor
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.MenuIconColor = Value
        End Set
    End Property

    Public Property SepLeftColor() As Color
        Get
            Return IconMenuMain.SepLeftColor
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.SepLeftColor = Value
        End Set
    End Property

    Public Property SepRightColor() As Color
        Get
            Return IconMenuMain.SepRightColor
        End Get
        Set(ByVal Value As Color)
            IconMenuMain.SepRightColor = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Besides supplying images, the list sets the icon column width, which is the image width plus
    ''' 6, or 22 with no list.
    ''' </summary>
    Public Property ImageList() As ImageList
        Get
            Return m_ImageList
        End Get
        Set(ByVal Value As ImageList)
            m_ImageList = Value
        End Set
    End Property

    ''' <summary>
    ''' The ImageList image drawn in the item's icon column; -1 draws none.
    ''' </summary>
    Public Sub SetImageIndex(ByVal item As MenuItem, ByVal index As Integer)
        ' A later call for the same item replaces its index. An index outside the list's range
        ' draws no image.
        m_ImageIndex(item) = index
    End Sub

    ''' <summary>
    ''' Makes every item of the form's main menu and of its and its controls' context menus
    ''' owner-drawn by this provider.
    ''' </summary>
    Public Sub Hook(ByVal form As Form)
        ' Only items present at this call are hooked. Items added later need another Hook, which
        ' skips those already hooked.
        If form.Menu IsNot Nothing Then HookItems(form.Menu.MenuItems)
        HookContextMenus(form)
    End Sub

    ''' <summary>
    ''' Gives every hooked item back to the system's drawing.
    ''' </summary>
    Public Sub Unhook()
        ' Removes both handlers and turns owner drawing off. Clearing the list then lets a later
        ' Hook start over.
        For Each item As MenuItem In m_Hooked
            RemoveHandler item.MeasureItem, AddressOf MeasureItem
            RemoveHandler item.DrawItem, AddressOf DrawItem
            item.OwnerDraw = False
        Next
        m_Hooked.Clear()
    End Sub

    ''' <summary>
    ''' Walks the whole control tree, so context menus of nested controls are hooked too.
    ''' </summary>
    Private Sub HookContextMenus(ByVal control As Control)
        If control.ContextMenu IsNot Nothing Then HookItems(control.ContextMenu.MenuItems)
        For Each child As Control In control.Controls
            HookContextMenus(child)
        Next
    End Sub

    Private Sub HookItems(ByVal items As Menu.MenuItemCollection)
        For Each item As MenuItem In items
            ' The check keeps a second Hook from attaching the handlers twice. The recursion below
            ' still runs for items already hooked, so new submenu items get picked up.
            If Not m_Hooked.Contains(item) Then
                item.OwnerDraw = True
                AddHandler item.MeasureItem, AddressOf MeasureItem
                AddHandler item.DrawItem, AddressOf DrawItem
                m_Hooked.Add(item)
            End If
            HookItems(item.MenuItems)
        Next
    End Sub

    Private Shared Function IsTopLevel(ByVal item As MenuItem) As Boolean
        ' Only items directly on the MainMenu bar count as top level. They get plain text with no
        ' icon column.
        Return TypeOf item.Parent Is MainMenu
    End Function

    Private Shared Function ShortcutText(ByVal item As MenuItem) As String
        If item.Shortcut = Shortcut.None OrElse Not item.ShowShortcut Then Return ""
        ' The Keys converter turns a Shortcut such as CtrlS into text such as "Ctrl+S". Hidden or
        ' absent shortcuts give an empty string.
        Return TypeDescriptor.GetConverter(GetType(Keys)).ConvertToString(CType(item.Shortcut, Keys))
    End Function

    Private Sub MeasureItem(ByVal sender As Object, ByVal e As MeasureItemEventArgs)
        Dim item As MenuItem = CType(sender, MenuItem)
        ' The & is dropped because the mnemonic prefix is drawn as an underline, not as a
        ' character.
        Dim textSize As SizeF = e.Graphics.MeasureString(item.Text.Replace("&", ""), IconMenuMain.Font)
        If IsTopLevel(item) Then
            ' A top-level text measuring 40 by 15 gives an item 48 wide and 19 high.
            e.ItemWidth = CInt(textSize.Width) + 8
            e.ItemHeight = CInt(textSize.Height) + 4
        ElseIf item.Text = "-" Then
            e.ItemWidth = 20
            e.ItemHeight = 6
        Else
            Dim iconWidth As Integer = IconColumnWidth()
            e.ItemHeight = Math.Max(CInt(textSize.Height) + 6, iconWidth)
            ' With 16-pixel images the column is 22. A text 60 by 15 with a 40-wide shortcut gives
            ' height Max(21, 22) = 22 and width 22 + 8 + 100 + 24 = 154.
            e.ItemWidth = iconWidth + 8 + CInt(textSize.Width + e.Graphics.MeasureString(ShortcutText(item), IconMenuMain.Font).Width) + 24
        End If
    End Sub

    Private Function IconColumnWidth() As Integer
        ' 22 matches the column that 16-pixel images would give.
        If m_ImageList Is Nothing Then Return 22
        Return m_ImageList.ImageSize.Width + 6
    End Function

    Private Sub DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
        Dim item As MenuItem = CType(sender, MenuItem)
        Dim g As Graphics = e.Graphics
        Dim bounds As Rectangle = e.Bounds
        ' Selection counts only for enabled items, so disabled items never get the highlight.
        Dim selected As Boolean = (e.State And (DrawItemState.Selected Or DrawItemState.HotLight)) <> 0 AndAlso item.Enabled

        ' The background is filled first, and everything else is painted over it.
        Using back As New SolidBrush(IconMenuMain.MenuColor)
            g.FillRectangle(back, bounds)
        End Using

        Dim textLeft As Integer = bounds.Left + 4
        If Not IsTopLevel(item) Then
            ' The icon column fades from MenuIconColor into MenuColor by the IconColor stops.
            Dim column As New Rectangle(bounds.Left, bounds.Top, IconColumnWidth(), bounds.Height)
            Using shade As New LinearGradientBrush(column, IconMenuMain.MenuColor, IconMenuMain.MenuIconColor, LinearGradientMode.Horizontal)
                Dim blend As New Blend(4)
                blend.Positions = New Single() {0.0F, 0.33F, 0.66F, 1.0F}
                blend.Factors = New Single() {IconMenuMain.IconColorStart, IconMenuMain.IconColorPoint1, IconMenuMain.IconColorPoint2, IconMenuMain.IconColorEnd}
                shade.Blend = blend
                g.FillRectangle(shade, column)
            End Using
            ' Text starts 6 pixels past the icon column. Top-level items keep the 4-pixel start
            ' set above.
            textLeft = column.Right + 6

            If item.Text = "-" Then
                ' In a 6-high separator the two 1-pixel lines fall at Top + 3 and Top + 4.
                Dim y As Integer = bounds.Top + bounds.Height \ 2
                Using left As New Pen(IconMenuMain.SepLeftColor), right As New Pen(IconMenuMain.SepRightColor)
                    g.DrawLine(left, textLeft, y, bounds.Right - 2, y)
                    g.DrawLine(right, textLeft, y + 1, bounds.Right - 2, y + 1)
                End Using
                ' Returning here means separators are never highlighted and draw no text.
                Return
            End If
        End If

        If selected Then
            ' The rectangle is inset by 1 and shrunk by 3 because DrawRectangle paints one pixel
            ' beyond its width and height. That keeps the border inside the bounds.
            Dim highlight As New Rectangle(bounds.Left + 1, bounds.Top + 1, bounds.Width - 3, bounds.Height - 3)
            Using fill As New LinearGradientBrush(highlight, IconMenuMain.HighlightLightColor, IconMenuMain.HighlightDarkColor, LinearGradientMode.Vertical)
                g.FillRectangle(fill, highlight)
            End Using
            Using border As New Pen(IconMenuMain.HighlightBorderColor)
                g.DrawRectangle(border, highlight)
            End Using
        End If

        If Not IsTopLevel(item) Then
            Dim index As Integer
            ' An item given no image draws none, and a checked one its check mark.
            If Not m_ImageIndex.TryGetValue(item, index) Then index = -1
            Dim column As Integer = IconColumnWidth()
            ' The range check lets an index past the list's end fall through to the check-mark
            ' branch, like a missing one.
            If m_ImageList IsNot Nothing AndAlso index >= 0 AndAlso index < m_ImageList.Images.Count Then
                Dim image As Image = m_ImageList.Images(index)
                ' The image is centred in the column. A 16-pixel image in a 22-pixel column starts
                ' 3 pixels in.
                Dim x As Integer = bounds.Left + (column - image.Width) \ 2
                Dim y As Integer = bounds.Top + (bounds.Height - image.Height) \ 2
                If item.Enabled Then
                    g.DrawImage(image, x, y, image.Width, image.Height)
                Else
                    ' A disabled item's image is drawn greyed against the menu background.
                    ControlPaint.DrawImageDisabled(g, image, x, y, IconMenuMain.MenuColor)
                End If
            ElseIf item.Checked Then
                ' A checked item with a valid image shows only the image. Otherwise a 16 by 16
                ' glyph is centred in the column, a bullet for RadioCheck and a check mark for all
                ' other checked items.
                ControlPaint.DrawMenuGlyph(g, New Rectangle(bounds.Left + (column - 16) \ 2, bounds.Top + (bounds.Height - 16) \ 2, 16, 16), If(item.RadioCheck, MenuGlyph.Bullet, MenuGlyph.Checkmark))
            End If
        End If

        Dim color As Color = IconMenuMain.FontColor_Enabled
        ' Disabled wins over selected, although selected already excludes disabled items.
        If Not item.Enabled Then
            color = IconMenuMain.FontColor_Disabled
        ElseIf selected Then
            color = IconMenuMain.HighlightFontColor
        End If
        Using format As New StringFormat()
            format.LineAlignment = StringAlignment.Center
            ' Show draws the & of the mnemonic as an underline under the next character.
            format.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
            Using brush As New SolidBrush(color)
                Dim textBounds As New RectangleF(textLeft, bounds.Top, bounds.Right - textLeft, bounds.Height)
                g.DrawString(item.Text, IconMenuMain.Font, brush, textBounds, format)
                ' The same format, now right-aligned and 8 pixels in from the right edge, draws
                ' the shortcut. An empty shortcut draws nothing.
                format.Alignment = StringAlignment.Far
                textBounds.Width -= 8
                g.DrawString(ShortcutText(item), IconMenuMain.Font, brush, textBounds, format)
            End Using
        End Using
    End Sub

End Class
