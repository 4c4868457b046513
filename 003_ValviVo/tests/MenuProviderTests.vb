Imports System.Reflection
Imports ValviVo

Public Class MenuProviderTests

    ''' <summary>
    ''' Fills a 16 by 16 image with one colour, so a single pixel sampled from a drawn menu shows
    ''' which image was painted.
    ''' </summary>
    Private Shared Function Swatch(ByVal color As Color) As Bitmap
        Dim image As New Bitmap(16, 16)
        Using g As Graphics = Graphics.FromImage(image)
            g.Clear(color)
        End Using
        Return image
    End Function

    ''' <summary>
    ''' OnDrawItem is not public, so it is invoked through reflection. This makes the item paint
    ''' itself onto the given Graphics without a menu being shown, in state None, so it is not
    ''' highlighted.
    ''' </summary>
    Private Shared Sub Draw(ByVal item As MenuItem, ByVal g As Graphics, ByVal bounds As Rectangle)
        Dim onDrawItem As MethodInfo = GetType(MenuItem).GetMethod("OnDrawItem", BindingFlags.NonPublic Or BindingFlags.Instance)
        onDrawItem.Invoke(item, New Object() {New DrawItemEventArgs(g, SystemFonts.MenuFont, bounds, item.Index, DrawItemState.None)})
    End Sub

    <Fact>
    Public Sub HookMakesMenusOwnerDrawnAndUnhookUndoesIt()
        Using host As New Form()
            Dim fileMenu As New MenuItem("&File", {New MenuItem("&Open"), New MenuItem("-")})
            host.Menu = New MainMenu({fileMenu})
            Dim box As New TextBox With {.ContextMenu = New ContextMenu({New MenuItem("Copy")})}
            Dim panel As New Panel()
            panel.Controls.Add(box)
            host.Controls.Add(panel)
            ' Covers a top-level item, a child item, a "-" separator, and the context menu item of
            ' a text box nested inside a panel. Hook must therefore reach the form's menu and the
            ' context menus of nested controls.
            Dim all As MenuItem() = {fileMenu, fileMenu.MenuItems(0), fileMenu.MenuItems(1), box.ContextMenu.MenuItems(0)}

            Dim provider As New MenuProvider()
            provider.Hook(host)
            Assert.All(all, Sub(item) Assert.True(item.OwnerDraw))
            provider.Unhook()
            Assert.All(all, Sub(item) Assert.False(item.OwnerDraw))
        End Using
    End Sub

    <Fact>
    Public Sub TheImageSetBySetImageIndexIsDrawnInTheIconColumn()
        Using host As New Form(), images As New ImageList()
            images.Images.Add(Swatch(Color.Red))
            images.Images.Add(Swatch(Color.Blue))
            Dim open As New MenuItem("&Open")
            Dim save As New MenuItem("&Save")
            Dim wrap As New MenuItem("&Wrap") With {.Checked = True}
            host.Menu = New MainMenu({New MenuItem("&File", {open, save, wrap})})
            ' MenuColor and MenuIconColor are both white, so any pixel in the icon column that is
            ' neither image nor glyph reads as white.
            Dim provider As New MenuProvider() With {.ImageList = images, .MenuColor = Color.White, .MenuIconColor = Color.White}
            provider.SetImageIndex(open, 1)
            ' An index of -1 gives the item no image.
            provider.SetImageIndex(save, -1)
            provider.Hook(host)

            Using canvas As New Bitmap(120, 22), g As Graphics = Graphics.FromImage(canvas)
                Draw(open, g, New Rectangle(0, 0, 120, 22))
                ' Pixel (11, 11) lies inside the icon column; blue means image 1 was drawn, not
                ' image 0.
                Assert.Equal(Color.Blue.ToArgb(), canvas.GetPixel(11, 11).ToArgb())
                Draw(save, g, New Rectangle(0, 0, 120, 22))
                ' White here means nothing was drawn for the item given -1.
                Assert.Equal(Color.White.ToArgb(), canvas.GetPixel(11, 11).ToArgb())
                ' An item given no image draws no image 0, but its check mark.
                Draw(wrap, g, New Rectangle(0, 0, 120, 22))
                ' Samples the 16 by 16 block from (3, 3) to (18, 18). No red pixel means image 0
                ' was not drawn, and a pixel darker than brightness 0.5 shows the check mark.
                Dim glyph As Color() = (From x In Enumerable.Range(3, 16) From y In Enumerable.Range(3, 16) Select canvas.GetPixel(x, y)).ToArray()
                Assert.DoesNotContain(Color.Red.ToArgb(), glyph.Select(Function(c) c.ToArgb()))
                Assert.Contains(glyph, Function(c) c.GetBrightness() < 0.5F)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ColourPropertiesReachIconMenuMain()
        Dim font As New Font("Tahoma", 8.25!)
        ' Each provider property writes a value that IconMenuMain holds and reads through its
        ' type, so the asserts read the shared values directly.
        Dim provider As New MenuProvider(New System.ComponentModel.Container()) With {
            .FontColor_Disabled = Color.Gray, .FontColor_Enabled = Color.Black, .FontColor_Highlight = Color.White,
            .IconColorStart = 1.0F, .IconColorPoint1 = 0.7F, .IconColorPoint2 = 0.6F, .IconColorEnd = 0.0F,
            .MenuBorderColor = Color.Silver, .MenuBottomColor = Color.DarkGray, .MenuColor = Color.WhiteSmoke, .MenuFont = font,
            .MenuHighlightBorderColor = Color.Black, .MenuHighlightBottumColor = Color.NavajoWhite, .MenuHighlightTopColor = Color.Orange,
            .MenuIconColor = Color.Gainsboro, .SepLeftColor = Color.Gainsboro, .SepRightColor = Color.Snow}
        Assert.Equal(Color.Gray, IconMenuMain.FontColor_Disabled)
        ' Some names differ between the two sides: FontColor_Highlight becomes HighlightFontColor,
        ' MenuHighlightBottumColor becomes HighlightDarkColor, MenuHighlightTopColor becomes
        ' HighlightLightColor, and MenuFont becomes Font.
        Assert.Equal(Color.White, IconMenuMain.HighlightFontColor)
        Assert.Equal(0.7F, IconMenuMain.IconColorPoint1)
        Assert.Equal(0.6F, IconMenuMain.IconColorPoint2)
        Assert.Equal(Color.DarkGray, IconMenuMain.MenuBottomColor)
        ' Assert.Same checks that the font object itself is kept, not an equal copy.
        Assert.Same(font, IconMenuMain.Font)
        Assert.Equal(Color.NavajoWhite, IconMenuMain.HighlightDarkColor)
        Assert.Equal(Color.Orange, IconMenuMain.HighlightLightColor)
        Assert.Equal(Color.Black, IconMenuMain.HighlightBorderColor)
        Assert.Equal(Color.Snow, IconMenuMain.SepRightColor)
    End Sub

End Class
