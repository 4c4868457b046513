Imports System.ComponentModel
Imports System.Threading

''' <summary>
''' Each test drives a real frmUpdate window on the test thread. It finds the window through
''' Application.OpenForms and its controls by name, and pumps the message loop so timers and posted
''' calls can run.
''' </summary>
Public Class WebStatusTests

    ''' <summary>
    ''' Runs the message loop every 10 ms until done holds or ms pass, then returns one more call to
    ''' done, so the result is False only when the condition does not hold at the end.
    ''' </summary>
    Private Shared Function Pump(ByVal done As Func(Of Boolean), Optional ByVal ms As Integer = 3000) As Boolean
        Dim until As Date = Now.AddMilliseconds(ms)
        Do Until done() OrElse Now > until
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        Return done()
    End Function

    ''' <summary>
    ''' Returns Nothing once the window has closed, which the tests take as proof that it is gone.
    ''' </summary>
    Private Shared Function StatusForm() As Form
        For Each f As Form In Application.OpenForms
            If f.Name = "frmUpdate" Then Return f
        Next
        Return Nothing
    End Function

    Private Shared Function Label(ByVal name As String) As Label
        Return CType(StatusForm().Controls(name), Label)
    End Function

    <Fact>
    Public Sub HeaderAndMessageReachTheLabelsAlsoFromAnotherThread()
        Dim status As New WebStatus()
        ' With no window yet the header is only stored, so the window shown next must draw it from
        ' the owner.
        status.UpdateHeader("Checking for updates...")
        status.Show()
        status.UpdateMessage("Locating server...")
        Assert.True(Pump(Function() Label("lblHeader").Text = "Checking for updates..." AndAlso Label("lblMessage").Text = "Locating server..."))

        ' From this thread the updates go through BeginInvoke, so they only reach the labels while
        ' Pump runs the loop.
        Dim worker As New Thread(Sub()
                                     status.UpdateHeader("Processing Error")
                                     status.UpdateMessage("Sending error information...")
                                 End Sub)
        worker.Start()
        Assert.True(Pump(Function() Label("lblMessage").Text = "Sending error information..." AndAlso Label("lblHeader").Text = "Processing Error"))

        ' Cancel closes the window only at its next timer tick, so the test pumps until the window
        ' leaves OpenForms.
        status.Cancel()
        Assert.True(Pump(Function() StatusForm() Is Nothing))
    End Sub

    <Fact>
    Public Sub CancelFromAWorkerThreadClosesTheWindow()
        Dim status As New WebStatus(New Container())
        status.Show()
        Assert.True(Pump(Function() StatusForm() IsNot Nothing AndAlso StatusForm().Visible))
        Dim worker As New Thread(AddressOf status.Cancel)
        worker.Start()
        Assert.True(Pump(Function() StatusForm() Is Nothing))
    End Sub

    <Fact>
    Public Sub CancelButtonAsksTheOwner()
        Dim status As New WebStatus()
        status.AllowCancel = True
        Dim answer As Boolean = False
        Dim asked As Integer = 0
        AddHandler status.CancelClicked, Sub(sender As Object, e As CancelEventArgs)
                                             asked += 1
                                             ' e.Cancel stays set while answer is False, so the
                                             ' first click must leave the window open.
                                             e.Cancel = Not answer
                                         End Sub
        status.Show()
        Assert.True(Pump(Function() StatusForm() IsNot Nothing))
        Dim button As Button = CType(StatusForm().Controls("cmdCancel"), Button)
        Assert.True(Pump(Function() button.Visible))

        button.PerformClick()
        ' Pumps the full 400 ms so that a close, had one been allowed, would have finished before
        ' the window is checked.
        Pump(Function() False, 400)
        Assert.Equal(1, asked)
        Assert.NotNull(StatusForm())

        answer = True
        button.PerformClick()
        Assert.True(Pump(Function() StatusForm() Is Nothing))
        Assert.Equal(2, asked)
    End Sub

End Class
