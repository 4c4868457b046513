Imports BraleRia

''' <summary>
''' Tests that need a window handle and real painting add the control to a host Form and show it.
''' </summary>
Public Class ControlsTests

    ''' <summary>
    ''' Runs the steps on a shown form and gives back the exceptions its window procedures raised,
    ''' which Mono hands to Application.ThreadException instead of the caller.
    ''' </summary>
    Private Shared Function PaintFailures(ByVal steps As Action(Of Form)) As List(Of Exception)
        Dim failures As New List(Of Exception)
        ' The lambda closes over failures, so each exception raised on the UI thread while the
        ' handler is attached lands in the returned list.
        Dim record As New Threading.ThreadExceptionEventHandler(Sub(sender, e) failures.Add(e.Exception))
        ' Attached before the form exists, so failures during Show and the first paint are caught
        ' too.
        AddHandler Application.ThreadException, record
        Using host As New Form()
            steps(host)
            ' Refresh paints at once, and the loop then pumps messages ten times with 20 ms pauses
            ' so that queued paint and resize messages run while the handler is still attached.
            host.Refresh()
            For i As Integer = 1 To 10
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Next
        End Using
        ' ThreadException is shared, so the handler must come off after the form is disposed or it
        ' would keep collecting during later tests.
        RemoveHandler Application.ThreadException, record
        Return failures
    End Function

    <Fact>
    Public Sub TextBoxBorderAndUndoStateWorkOnAPaintedForm()
        Assert.Empty(PaintFailures(Sub(host As Form)
                                       Dim box As New BraleRia.TextBox()
                                       box.BorderStyle = BorderStyle.Fixed3D
                                       host.Controls.Add(box)
                                       host.Show()
                                       box.BorderColor = Color.Red
                                       box.PaintBorder = True
                                       box.Text = "typed"
                                       ' Text set from code leaves nothing to redo and no known
                                       ' undo or redo kind.
                                       Assert.False(box.CanRedo)
                                       Assert.Equal(BraleRia.TextBox.ERECUndoTypeConstants.ercUID_UNKNOWN, box.UndoType)
                                       Assert.Equal(BraleRia.TextBox.ERECUndoTypeConstants.ercUID_UNKNOWN, box.RedoType)
                                       ' Redo with nothing to redo, and the width change that
                                       ' makes the border repaint, must raise nothing.
                                       box.Redo()
                                       box.Width += 10
                                   End Sub))
    End Sub

    <Fact>
    Public Sub TextBoxNamesUndoTypesAndTheFormatsItCanPaste()
        Dim box As New BraleRia.TextBox()
        Assert.Equal("Typing", box.TranslateUndoType(BraleRia.TextBox.ERECUndoTypeConstants.ercUID_TYPING))
        Assert.Equal("Drag Drop", box.TranslateUndoType(BraleRia.TextBox.ERECUndoTypeConstants.ercUID_DRAGDROP))
        Assert.Equal("Last Action", box.TranslateUndoType(BraleRia.TextBox.ERECUndoTypeConstants.ercUID_UNKNOWN))
        ' A number outside the named constants translates to an empty string rather than an error.
        Assert.Equal("", box.TranslateUndoType(CType(9, BraleRia.TextBox.ERECUndoTypeConstants)))
        ' Text formats can be pasted, while Bitmap is refused.
        Assert.True(box.CanPaste(DataFormats.GetFormat(DataFormats.Rtf)))
        Assert.True(box.CanPaste(DataFormats.GetFormat(DataFormats.UnicodeText)))
        Assert.False(box.CanPaste(DataFormats.GetFormat(DataFormats.Bitmap)))
    End Sub

    <Fact>
    Public Sub ProgressBarClampsValuesAndKeepsMaxAboveThem()
        Dim bar As New BraleRia.ProgressBar()
        ' 150 is clamped to the current maximum of 100, and -5 below is raised to 0.
        bar.Bar1EndValue = 150
        Assert.Equal(100, bar.Bar1EndValue)
        bar.Bar2EndValue = -5
        Assert.Equal(0, bar.Bar2EndValue)
        bar.Bar2EndValue = 40
        ' MaxValue cannot drop below the larger end value: with Bar1 at 100 and Bar2 at 40, asking
        ' for 10 gives 100, and once Bar1 falls to 20 it gives 40.
        bar.MaxValue = 10
        Assert.Equal(100, bar.MaxValue)
        bar.Bar1EndValue = 20
        bar.MaxValue = 10
        Assert.Equal(40, bar.MaxValue)
        ' Raising the maximum leaves the end values unscaled.
        bar.MaxValue = 500
        Assert.Equal(20, bar.Bar1EndValue)

        ' Painted with MaxValue 100, each part lies where its values put it: Bar1 red, Bar2 green,
        ' the rest blue, on a vertical bar of 50 pixels and a horizontal one of 200.
        Dim painted As Func(Of ProgressBar.LayoutType, Size, Integer, Integer, Bitmap) =
            Function(layout, size, bar1, bar2)
                ' The two gradient colours and the border of each part are the same, so a pixel's
                ' colour tells which part covers it.
                Dim shown As New BraleRia.ProgressBar() With {.LayOut = layout, .Size = size, .MaxValue = 100, .Bar1EndValue = bar1, .Bar2EndValue = bar2,
                    .Bar1Color1 = Color.Red, .Bar1Color2 = Color.Red, .Bar1BorderColor = Color.Red, .Bar2Color1 = Color.Lime, .Bar2Color2 = Color.Lime,
                    .Bar2BorderColor = Color.Lime, .BackColor1 = Color.Blue, .BackColor2 = Color.Blue}
                Dim image As New Bitmap(size.Width, size.Height)
                shown.DrawToBitmap(image, New Rectangle(Point.Empty, size))
                Return image
            End Function
        ' With Bar1 at 50 of 100, y 12 is red and y 40 is background blue, and y 40 stays blue
        ' when Bar2 is 0.
        Dim vertical As Bitmap = painted(ProgressBar.LayoutType.Verticle, New Size(20, 51), 50, 20)
        Assert.Equal({Color.Red.ToArgb(), Color.Blue.ToArgb()}, {vertical.GetPixel(10, 12).ToArgb(), vertical.GetPixel(10, 40).ToArgb()})
        Assert.Equal(Color.Blue.ToArgb(), painted(ProgressBar.LayoutType.Verticle, New Size(20, 51), 50, 0).GetPixel(10, 40).ToArgb())
        ' At 50 of 100 across 201 pixels, both bars stop near x 100, so x 150 is background.
        Assert.Equal(Color.Blue.ToArgb(), painted(ProgressBar.LayoutType.Horizontal, New Size(201, 20), 50, 50).GetPixel(150, 10).ToArgb())
        ' Even a value of 1 on a 50 pixel bar paints the first column red.
        Assert.Equal(Color.Red.ToArgb(), painted(ProgressBar.LayoutType.Horizontal, New Size(50, 20), 1, 0).GetPixel(0, 10).ToArgb())
    End Sub

    <Fact>
    Public Sub OpacityMustLieBetweenZeroAndOne()
        Dim label As New OpacityLabel()
        ' Both ends of the range are accepted, while values past either end throw and leave the
        ' last accepted value, 0, in place.
        label.Opacity = 1
        label.Opacity = 0
        Assert.Throws(Of ArgumentException)(Sub() label.Opacity = 1.01)
        Assert.Throws(Of ArgumentException)(Sub() label.Opacity = -0.5)
        Assert.Equal(0.0, label.Opacity)
    End Sub

    <Fact>
    Public Sub CompletionComboSelectsByIdAndText()
        Using host As New Form()
            Dim combo As New CompletionCombo()
            ' Sorted reorders the list, so selection goes by the id given to Items.Add or by the
            ' text, not by position.
            combo.Sorted = True
            host.Controls.Add(combo)
            combo.Items.Add("Impersonation", 3)
            combo.Items.Add("Anonymous", 1)
            combo.Items.Add("Delegation", 4)
            combo.SelectedItemID = 3
            Assert.Equal("Impersonation", combo.Text)
            Assert.Equal(3, combo.SelectedItemID)
            combo.SelectedItemText = "Delegation"
            Assert.Equal(4, combo.SelectedItemID)
            ' An id that no item carries clears the selection, so SelectedItemID then reads
            ' Nothing.
            combo.SelectedItemID = 7
            Assert.Null(combo.SelectedItemID)
            combo.Items.Clear()
            Assert.Equal(0, combo.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RichTextBoxTakesAPictureIntoTheText()
        Using host As New Form()
            Dim box As New BraleRia.RichTextBox()
            host.Controls.Add(box)
            host.Show()
            box.Text = ""
            ' The picture enters as content, so TextLength grows from zero.
            box.InsertImage(New Bitmap(8, 6))
            Assert.True(box.TextLength > 0)
            ' This holds the RTF with the picture in it, which becomes shorter once clearing
            ' removes the picture data.
            Dim empty As String = box.Rtf
            box.Text = ""
            Assert.True(box.Rtf.Length < empty.Length)
        End Using
    End Sub

    <Fact>
    Public Sub ProgressStatusBarKeepsTextAndProgress()
        Assert.Empty(PaintFailures(Sub(host As Form)
                                       Dim bar As New ProgressStatusBar() With {.Text = "Loading page..."}
                                       host.Controls.Add(bar)
                                       host.Show()
                                       ' The bar's Text shows in the first panel.
                                       Assert.Equal("Loading page...", bar.Panels(0).Text)
                                       bar.ProgressBarMaxValue = 50
                                       ' 80 is clamped to the maximum of 50 set just before.
                                       bar.ProgressBarBar1EndValue = 80
                                       Assert.Equal(50, bar.ProgressBarBar1EndValue)
                                       bar.ProgressBarVisible = False
                                       Assert.False(bar.ProgressBarVisible)
                                   End Sub))

        ' A repaint of a slice paints that slice of the whole bar, with no border of its own inside it.
        Using bar As New ProgressStatusBar() With {.Size = New Size(300, 22), .BorderColor = Color.Red, .BackColor = Color.Blue, .BackColor2 = Color.Blue,
                                                   .ShowTextPanelBorder = False, .ShowProgressBarPanelBorder = False, .SizingGrip = False},
              image As New Bitmap(300, 22), g As Graphics = Graphics.FromImage(image)
            ' OnPaint is protected, so it is reached through reflection on Control; the call still
            ' dispatches to the status bar's override, with a clip covering only x 100 to 149.
            GetType(Control).GetMethod("OnPaint", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New PaintEventArgs(g, New Rectangle(100, 0, 50, 22))})
            ' The slice's left edge comes out blue rather than the red border colour, and it is
            ' painted rather than left transparent.
            Assert.Equal(Color.Blue.ToArgb(), image.GetPixel(100, 11).ToArgb())
        End Using
    End Sub

End Class
