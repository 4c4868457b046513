''' <summary>
''' Label subclass whose constructor adds no behaviour of its own.
''' </summary>
Public Class RichLabel : Inherits System.Windows.Forms.Label

	Public Sub New()
	End Sub

End Class
