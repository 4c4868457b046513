Imports System.ComponentModel

''' <summary>
''' The owner's side of the frmUpdate progress window: it holds the texts, fonts and colours that
''' frmUpdate reads on every paint, shows the window, and passes its Cancel button on to the owner.
''' </summary>
Public Class WebStatus
    Inherits Component

    ''' <summary>
    ''' Raised by the window's Cancel button. A handler that sets e.Cancel keeps the window open.
    ''' </summary>
    Public Event CancelClicked(ByVal sender As Object, ByVal e As CancelEventArgs)

    Private _Form As frmUpdate

    Public Property AllowCancel As Boolean = False
    Public Property Header As String = "Web Status"
    Public Property HeaderFont As Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Bold)
    Public Property HeaderPosition As ContentAlignment = ContentAlignment.TopCenter
    Public Property HeaderTextColor As Color = Color.Black
    Public Property Message As String = "Connecting..."
    Public Property MessageFont As Font = New Font("Microsoft Sans Serif", 8.25!)
    Public Property MessagePosition As ContentAlignment = ContentAlignment.TopCenter
    Public Property MessageTextColor As Color = Color.Black

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New()
        container.Add(Me)
    End Sub

    ''' <summary>
    ''' Shows the window without blocking; a window closed by Cancel is replaced by a new one.
    ''' </summary>
    Public Sub Show()
        If _Form Is Nothing OrElse _Form.IsDisposed Then
            _Form = New frmUpdate()
            _Form.WebStatus = Me
        End If
        _Form.Show()
    End Sub

    ''' <summary>
    ''' Closes the window at its next timer tick, without asking the owner. Any thread may call it.
    ''' </summary>
    Public Sub Cancel()
        If _Form IsNot Nothing Then _Form.Cancel()
    End Sub

    Public Sub UpdateHeader(ByVal newText As String)
        If _Form IsNot Nothing AndAlso _Form.InvokeRequired Then
            _Form.BeginInvoke(New frmUpdate.SetHeaderCallback(AddressOf UpdateHeader), newText)
            Return
        End If
        Me.Header = newText
        If _Form IsNot Nothing Then _Form.Invalidate()
    End Sub

    Public Sub UpdateMessage(ByVal newText As String)
        If _Form IsNot Nothing AndAlso _Form.InvokeRequired Then
            _Form.BeginInvoke(New frmUpdate.SetMessageCallback(AddressOf UpdateMessage), newText)
            Return
        End If
        Me.Message = newText
        If _Form IsNot Nothing Then _Form.Invalidate()
    End Sub

    ''' <summary>
    ''' Asks the owner through CancelClicked; True when the window may cancel.
    ''' </summary>
    Public Function RaiseCancelClicked() As Boolean
        Dim e As New CancelEventArgs()
        RaiseEvent CancelClicked(Me, e)
        Return Not e.Cancel
    End Function

End Class
