Imports System.IO
Imports ZendaVio

Public Class ErrorFormTests
    Implements IDisposable

    ''' <summary>
    ''' Throws and catches the exception so it carries a stack trace, a Source and a TargetSite,
    ''' which a merely constructed exception lacks; the test that submits an exception never thrown
    ''' relies on that difference.
    ''' </summary>
    Private Shared Function Thrown(ByVal message As String, Optional ByVal inner As Exception = Nothing) As Exception
        Try
            Throw New InvalidOperationException(message, inner)
        Catch ex As Exception
            Return ex
        End Try
    End Function

    ''' <summary>
    ''' xUnit disposes the test class after each test, so the shared default form is closed between
    ''' tests; DoEvents lets the close be processed before the next test starts.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        frmError.DefInstance.Close()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub SystemDataHoldsTheChoiceTheExceptionAndItsNumberedInnerExceptions()
        ' Checking the third option shows up in the report as "UserCritical: False,False,True".
        frmError.DefInstance.optError(2).Checked = True
        frmError.DefInstance.txtErrorLog.Text = "Saving"
        Dim ex As Exception = Thrown("outer", Thrown("middle", Thrown("inner")))
        ' The report starts with the user's choice and description, then the outer message. Each
        ' inner exception follows under a numbered divider in order, "(1)" for the middle one and
        ' "(2)" for the innermost, and an "(end)" divider comes after the last.
        Dim data As String = GetSystemData(ex, frmError.DefInstance)

        Assert.StartsWith("UserCritical: False,False,True" & vbCrLf & vbCrLf & "UserDescription: Saving" & vbCrLf & vbCrLf &
                          "Message: System.InvalidOperationException: outer", data)
        Assert.Contains("TargetSite.MemberType: Method", data)
        Dim first As Integer = data.IndexOf("---------- (1)")
        Dim second As Integer = data.IndexOf("---------- (2)")
        Assert.True(first > 0 AndAlso second > first)
        Assert.Contains("InnerException: System.InvalidOperationException: middle", data.Substring(first, second - first))
        Assert.Contains("InnerException: System.InvalidOperationException: inner", data.Substring(second))
        Assert.True(data.IndexOf("---------- (end)") > second)
        Assert.Contains("System.Environment.MachineName: " & Environment.MachineName, data)

        ' With neither an exception nor a form, the report starts directly with the environment
        ' lines and has no user lines and no end divider.
        Dim bare As String = GetSystemData(Nothing, Nothing)
        Assert.StartsWith("System.Environment.CommandLine: ", bare)
        Assert.DoesNotContain("---------- (end)", bare)
        Assert.DoesNotContain("UserCritical", bare)
    End Sub

    <Fact>
    Public Sub NotifyErrorMessageFillsTheFormForAnExceptionAnErrObjectOrNeither()
        Dim ex As Exception = Thrown("Widget failed")
        NotifyErrorMessage(ex)
        ' The title is the thrown exception's Source followed by " error!".
        Assert.Equal(ex.Source & " error!", frmError.DefInstance.Text)
        Assert.Equal("Widget failed", frmError.DefInstance.lblErrorMessage.Text)
        Assert.True(frmError.DefInstance.cmdDetails.Enabled)
        Assert.True(frmError.DefInstance.Visible)

        Try
            ' The VB Err object is raised inside Try, so in the Catch it still holds number,
            ' source and description; passing it gives the form the "Calculator" source and the
            ' "Bad argument" message.
            Err.Raise(5, "Calculator", "Bad argument")
        Catch
            NotifyErrorMessage(Nothing, Err)
        End Try
        Assert.Equal("Calculator error!", frmError.DefInstance.Text)
        Assert.Equal("Bad argument", frmError.DefInstance.lblErrorMessage.Text)
        Assert.True(frmError.DefInstance.cmdDetails.Enabled)

        ' Called with no arguments, the form shows a default title and message, disables Details
        ' and clears the stored exception.
        NotifyErrorMessage()
        Assert.Equal("Bramezo Systems Error Handler", frmError.DefInstance.Text)
        Assert.Equal("No error found!", frmError.DefInstance.lblErrorMessage.Text)
        Assert.False(frmError.DefInstance.cmdDetails.Enabled)
        Assert.Null(frmError.DefInstance.exError)
    End Sub

    <Fact>
    Public Sub ColoursReachTheFormAndDetailsShowsTheExceptionInThem()
        ' Colours set on mdlMain reach the form's controls; cmdCancel picks up the button back
        ' colour.
        mdlMain.BackColor = Color.Navy
        mdlMain.ButtonBackColor = Color.Silver
        mdlMain.ButtonForeColor = Color.Maroon
        mdlMain.TextBoxBackColor = Color.Black
        mdlMain.TextBoxForeColor = Color.Lime
        Assert.Equal(Color.Silver, frmError.DefInstance.cmdCancel.BackColor)
        Assert.Equal(Color.Maroon, mdlMain.ButtonForeColor)

        NotifyErrorMessage(Thrown("Shown in details"))
        Dim details As String = Nothing
        Dim back As Color
        ' The inspect action runs on the dialog's thread before AutoAnswer closes it with OK. It
        ' reads the details box text and colour, and Seen records the dialog by its form name
        ' because it is not a message box.
        Using answer As New AutoAnswer(DialogResult.OK, Sub(f As Form)
                                                             Dim box As Control = f.Controls("txtDetails")
                                                             details = box.Text
                                                             back = box.BackColor
                                                         End Sub)
            frmError.DefInstance.cmdDetails.PerformClick()
            Assert.Equal({"frmDetails"}, answer.Seen)
        End Using
        Assert.Contains("Shown in details", details)
        Assert.Equal(Color.Black, back)
        ' Submit is enabled once the details have been viewed.
        Assert.True(frmError.DefInstance.cmdSubmit.Enabled)
    End Sub

    <Fact>
    Public Sub SubmitSendsTheReportAndClosesOnGood()
        NotifyErrorMessage(Thrown("Submitted error"))
        frmError.DefInstance.txtErrorLog.Text = "I was opening a project"
        Using answer As New AutoAnswer(DialogResult.OK)
            ' The success message box is answered with OK. Pump then waits up to five seconds for
            ' frmError to leave Application.OpenForms.
            frmError.DefInstance.cmdSubmit.PerformClick()
            Assert.Equal({"The error transaction has completed successfully!"}, answer.Seen)
        End Using
        Assert.True(AutoAnswer.Pump(Function() Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = "frmError")))
        Dim log As String = File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("STUB_LOGS"), "errors.log"))
        Assert.Contains("Message: Submitted error" & vbLf, log)
        Assert.Contains("UserCritical: False,True,False", log)
        Assert.Contains("UserDescription: I was opening a project", log)

        ' Neither an exception that was never thrown nor its inner one has a target site; it is sent all the same.
        NotifyErrorMessage(New InvalidOperationException("Never thrown", New Exception("inner")))
        Using answer As New AutoAnswer(DialogResult.OK)
            frmError.DefInstance.cmdSubmit.PerformClick()
            Assert.Equal({"The error transaction has completed successfully!"}, answer.Seen)
        End Using
        Assert.Contains("Message: Never thrown" & vbLf, File.ReadAllText(Path.Combine(Environment.GetEnvironmentVariable("STUB_LOGS"), "errors.log")))
    End Sub

    <Fact>
    Public Sub SubmitRefusedByTheServerGivesTheFormBack()
        ' An empty message makes the server refuse the report. A single message box starting
        ' "Could not locate error server!" carries the server's reason.
        NotifyErrorMessage(Thrown(""))
        Using answer As New AutoAnswer(DialogResult.OK)
            frmError.DefInstance.cmdSubmit.PerformClick()
            Assert.Single(answer.Seen)
            Assert.StartsWith("Could not locate error server!" & vbCrLf & vbCrLf & "Error: the report has no Message.", answer.Seen(0))
        End Using
        ' After a refusal the form stays open, with Submit and the text box enabled again, so the
        ' user can send once more.
        Assert.True(frmError.DefInstance.Visible)
        Assert.True(frmError.DefInstance.cmdSubmit.Enabled)
        Assert.True(frmError.DefInstance.txtErrorLog.Enabled)
    End Sub

    <Fact>
    Public Sub RunTestOpensTheFormForAnExceptionInAUiHandler()
        ' After RunTest, an exception thrown from a form's Load handler opens the error form; Pump
        ' waits up to five seconds for it to become visible.
        RunTest()
        Dim host As New Form()
        AddHandler host.Load, Sub() Throw New ApplicationException("Handler failed")
        host.Show()
        Assert.True(AutoAnswer.Pump(Function() frmError.DefInstance.Visible))
        Assert.Equal("Handler failed", frmError.DefInstance.lblErrorMessage.Text)
        host.Close()
    End Sub

End Class
