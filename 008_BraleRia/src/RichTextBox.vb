Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' RichTextBox that can take a picture at the caret, with its text and highlight colours as
''' properties of their own.
''' </summary>
Public Class RichTextBox
    Inherits System.Windows.Forms.RichTextBox

    Private m_HighlightColor As Color = Color.White

    ''' <summary>
    ''' The colour of the text; the same as ForeColor.
    ''' </summary>
    Public Property TextColor() As Color
        Get
            Return Me.ForeColor
        End Get
        Set(ByVal Value As Color)
            Me.ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The back colour given to the selection, and so to text typed at the caret.
    ''' </summary>
    Public Property HiglightColor() As Color
        Get
            Return m_HighlightColor
        End Get
        Set(ByVal Value As Color)
            m_HighlightColor = Value
            Me.SelectionBackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the selection with the picture, as RTF \pict data holding it as PNG.
    ''' </summary>
    Public Sub InsertImage(ByVal _image As Image)
        Dim sHex As String
        Using ms As New MemoryStream()
            _image.Save(ms, ImageFormat.Png)
            sHex = BitConverter.ToString(ms.ToArray()).Replace("-", "")
        End Using
        ' picwgoal and pichgoal are in twips, 15 to a pixel at 96 dpi.
        Me.SelectedRtf = "{\rtf1{\pict\pngblip\picw" & _image.Width & "\pich" & _image.Height & _
            "\picwgoal" & _image.Width * 15 & "\pichgoal" & _image.Height * 15 & " " & sHex & "}}"
    End Sub

End Class
