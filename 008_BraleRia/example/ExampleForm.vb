''' <summary>
''' A short example of the BraleRia controls on one form.
''' </summary>
Public Class ExampleForm
    Inherits Form

    Public Sub New()
        Me.Text = "BraleRia controls"
        Me.ClientSize = New Size(420, 330)
        ' A steel-blue-to-white gradient is drawn into a bitmap used as the banner's background,
        ' so the half-opaque label shows the image through it.
        Dim back As New Bitmap(420, 60)
        Using g As Graphics = Graphics.FromImage(back)
            g.FillRectangle(New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, 420, 60), Color.SteelBlue, Color.White, 0.0F), 0, 0, 420, 60)
        End Using
        Dim banner As New Panel With {.BackgroundImage = back, .Bounds = New Rectangle(0, 0, 420, 60)}
        banner.Controls.Add(New BraleRia.OpacityLabel With {.Text = "OpacityLabel over an image", .Opacity = 0.5, .Bounds = New Rectangle(10, 15, 250, 30)})

        Dim bar As New BraleRia.ProgressBar With {.Bounds = New Rectangle(10, 70, 400, 20)}
        ' The progress bar gets two end values, 70 for the first bar and 35 for the second.
        bar.Bar1EndValue = 70
        bar.Bar2EndValue = 35

        Dim box As New BraleRia.TextBox With {.Text = "TextBox with a painted border", .BorderStyle = BorderStyle.Fixed3D, .Bounds = New Rectangle(10, 100, 400, 20)}
        Dim label As New BraleRia.RichLabel With {.Text = "RichLabel", .Bounds = New Rectangle(10, 130, 400, 20)}

        Dim rich As New BraleRia.RichTextBox With {.Bounds = New Rectangle(10, 155, 400, 60)}
        Dim picture As New Bitmap(24, 24)
        Using g As Graphics = Graphics.FromImage(picture)
            g.Clear(Color.OrangeRed)
        End Using
        rich.InsertImage(picture)

        ' With ForceMatch on, text that matches none of the items is reverted when focus leaves
        ' the combo.
        Dim combo As New BraleRia.CompletionCombo With {.Bounds = New Rectangle(10, 225, 200, 21), .ForceMatch = True}
        combo.Items.Add("Anonymous", 1)
        combo.Items.Add("Identification", 2)
        combo.Items.Add("Impersonation", 3)
        ' Setting id 2 selects "Identification", the item added with that id.
        combo.SelectedItemID = 2

        Dim status As New BraleRia.ProgressStatusBar With {.Text = "ProgressStatusBar text"}
        ' The status bar's built-in progress bar is filled to 60.
        status.ProgressBarBar1EndValue = 60

        Me.Controls.AddRange(New Control() {banner, bar, box, label, rich, combo, status})
        ' The red border colour and PaintBorder are set after the controls are added to the form.
        box.BorderColor = Color.Red
        box.PaintBorder = True
    End Sub

End Class
