' Shows a caught exception to the user, who can post it to an error server, open its details or
' dismiss the form. Load measures one text line's height and places every control, and Resize then
' stacks them top to bottom, growing the form if it is too small. Submit hides the form and runs
' SendErrorInfo on a worker thread while the UI thread pumps messages until that thread stops. The
' worker reports back through bSuccess, mEx and CloseMe. Both Details and Submit read exError, and
' closing the form deletes the file named by AppPath.
Option Strict Off
Option Explicit On

Friend Class frmError
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set True when SendErrorInfo starts and cleared by any failure there; cmdSubmit_Click reads
    ''' it after the worker stops to choose between the thank-you message and rethrowing mEx.
    ''' </summary>
    Dim bSuccess As Boolean = False
    ''' <summary>
    ''' Holds the exception from the last failed send: either a network error or one built from a
    ''' reply other than "Good".
    ''' </summary>
    Dim mEx As Exception
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        ' Adopts this instance as the shared default only when none exists. That happens when the
        ' DefInstance getter is constructing it, or when this form's class declares the entry
        ' point.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' EntryPoint is Nothing when the assembly has no entry point, so reading
                ' DeclaringType would throw; the empty Catch leaves the default unset in that
                ' case.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    '
    ' The property accessors Get and Set
    ' are used to ensure that only one instance
    ' of a form is available within an application.
    ' The m_InitializingDefInstance flag is used to prvent
    ' recursive references in the property accessors
    ' when the form is instantiated *within* Sub Main.
    '
    Private Shared m_vb6FormDefInstance As frmError
    Private Shared m_InitializingDefInstance As Boolean
    Public Overloads Shared Property DefInstance() As frmError
        Get
            ' A disposed default, such as one that was closed, is replaced by a new form. The flag
            ' makes the constructor adopt that new form as the default without recursing into this
            ' getter.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmError()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmError)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region
	''' <summary>
	''' Set by SendErrorInfo only when the server replies "Good"; cmdSubmit_Click closes the form
	''' when it is True.
	''' </summary>
	Private CloseMe As Boolean
	''' <summary>
	''' Pixel height of one text line in the form's font, measured once in Load and used as the unit
	''' for every label height and row.
	''' </summary>
	Private fHeight As Integer
	''' <summary>
	''' The exception being reported; it is passed to the details form and serialised by
	''' SendErrorInfo, so it must be assigned before either runs.
	''' </summary>
	Friend exError As System.Exception
    ''' <summary>
    ''' Worker thread running SendErrorInfo; cmdSubmit_Click polls its ThreadState until it is
    ''' Stopped or Aborted.
    ''' </summary>
    Friend thrCheck As System.Threading.Thread
    ''' <summary>
    ''' Start-up entry point. Because the form is created here with New, the constructor's
    ''' entry-point check makes this instance the default.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.DoEvents()

        System.Windows.Forms.Application.Run(New frmError())
    End Sub
	Private Sub frmError_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		' A throwaway PictureBox supplies a Graphics object for MeasureString, since text must be
		' measured before the layout can be set.
		Dim Dummy As New System.Windows.Forms.PictureBox
        Dim gr As Drawing.Graphics = Dummy.CreateGraphics
        Me.Icon = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("ZendaVio.MISC02.ICO"))

        fHeight = gr.MeasureString("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789!@#$%^&*()", Me.Font).Height
        ' < Error Message Title >
        lblErrorTitle.SetBounds(0, 0, ClientSize.Width, fHeight)
        ' < Error Message Type >
        lblErrorMessage.SetBounds(0, lblErrorTitle.Height, lblErrorTitle.Width, lblErrorTitle.Height)
        ' < We're Sorry >
        lblErrorSorry.SetBounds(0, lblErrorMessage.Top + lblErrorMessage.Height, lblErrorTitle.Width, lblErrorTitle.Height)
        ' < Submit Error >
        cmdSubmit.SetBounds(0, lblErrorSorry.Top + lblErrorSorry.Height, cmdSubmit.Width, cmdSubmit.Height)
        cmdDetails.SetBounds(cmdSubmit.Width + 4, cmdSubmit.Top, cmdSubmit.Width, cmdSubmit.Height)
        cmdCancel.SetBounds(cmdDetails.Left + cmdDetails.Width + 4, cmdSubmit.Top, cmdSubmit.Width, cmdSubmit.Height)
        ' < Directions / Explain activity >
        lblErrorDirections.SetBounds(0, cmdSubmit.Top + cmdSubmit.Height, lblErrorTitle.Width, lblErrorTitle.Height)
        ' < Text Editor > 
        txtErrorLog.SetBounds(0, lblErrorDirections.Top + lblErrorDirections.Height, lblErrorTitle.Width, cmdSubmit.Height)
        ' < Criticality >
        lblErrorCritical.SetBounds(0, txtErrorLog.Top + txtErrorLog.Height, gr.MeasureString(lblErrorCritical.Text, lblErrorCritical.Font).Width + 8, lblErrorTitle.Height)
        ' Each option button is as wide as its text plus padding (32 for the first, 24 for the
        ' others), and each starts where the previous one ends.
        optError.Item(0).SetBounds(lblErrorCritical.Left + lblErrorCritical.Width + 4, lblErrorCritical.Top, gr.MeasureString(optError.Item(0).Text, optError.Item(0).Font).Width + 32, fHeight)
        optError.Item(1).SetBounds(optError.Item(0).Left + optError.Item(0).Width, lblErrorCritical.Top, gr.MeasureString(optError.Item(1).Text, optError.Item(1).Font).Width + 24, fHeight)
        optError.Item(2).SetBounds(optError.Item(1).Left + optError.Item(1).Width, lblErrorCritical.Top, gr.MeasureString(optError.Item(2).Text, optError.Item(2).Font).Width + 24, fHeight)
        ' Resize then sets the final vertical stacking and heights from these starting bounds.
        frmError_Resize(sender, e)

    End Sub
    Private Sub frmError_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Dim Dummy As New System.Windows.Forms.PictureBox
        Dim gr As Drawing.Graphics = Dummy.CreateGraphics
        Dim i As Short
        Dim DiffW, DiffH As Integer
        ' While minimised the client area is empty, so no layout or size clamping is done.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
        ' Ensure Width and Height
        DiffW = ClientSize.Width - Width
        If ClientSize.Width < ((cmdSubmit.Width * 3) + 8) Then
            Width = ((cmdSubmit.Width * 3) + 8) - DiffW
        End If
        ' < Error Message Title >
        lblErrorTitle.Width = ClientSize.Width
        ' Approximates the height of wrapped text. The text's single-line width divided by the
        ' label width gives roughly its line count, and one extra fHeight is added. Example: 600
        ' px of text in a 300 px label with fHeight 13 gives 13*2+13 = 39.
        lblErrorTitle.Height = (fHeight * (gr.MeasureString(lblErrorTitle.Text, lblErrorTitle.Font).Width / lblErrorTitle.Width)) + fHeight
        ' < Error Message Type >
        lblErrorMessage.Top = lblErrorTitle.Top + lblErrorTitle.Height + 4
        lblErrorMessage.Width = lblErrorTitle.Width
        lblErrorMessage.Height = (fHeight * (gr.MeasureString(lblErrorMessage.Text, lblErrorMessage.Font).Width / lblErrorMessage.Width)) + fHeight
        ' < We're Sorry >
        lblErrorSorry.Top = lblErrorMessage.Top + lblErrorMessage.Height + 4
        lblErrorSorry.Width = lblErrorTitle.Width
        lblErrorSorry.Height = (fHeight * (gr.MeasureString(lblErrorSorry.Text, lblErrorSorry.Font).Width / lblErrorSorry.Width)) + fHeight
        ' < Submit Error >
        cmdSubmit.Top = lblErrorSorry.Top + lblErrorSorry.Height + 4
        ' Centres the three buttons as a row with 8-pixel gaps, with Details at the centre and
        ' Submit and Cancel on either side. Example: a client width of 400 and 80-wide buttons put
        ' Submit at 72, Details at 160 and Cancel at 248.
        cmdSubmit.Left = (ClientSize.Width / 2) - (cmdSubmit.Width + cmdDetails.Width / 2 + 8)
        cmdDetails.Top = cmdSubmit.Top
        cmdDetails.Left = (ClientSize.Width / 2) - (cmdSubmit.Width / 2)
        cmdCancel.Top = cmdSubmit.Top
        cmdCancel.Left = cmdDetails.Left + cmdDetails.Width + 8
        ' < Directions / Explain activity >
        lblErrorDirections.Top = cmdSubmit.Top + cmdSubmit.Height + 4
        lblErrorDirections.Width = lblErrorTitle.Width
        lblErrorDirections.Height = (fHeight * (gr.MeasureString(lblErrorDirections.Text, lblErrorDirections.Font).Width / lblErrorDirections.Width)) + fHeight
        ' Ensure Width and Height
        DiffH = ClientSize.Height - Height
        ' Minimum client height is everything down to the directions label, plus the criticality
        ' row, a 4-pixel gap and one button height kept for the log box. DiffH converts this to an
        ' outer Height the same way DiffW does.
        If ClientSize.Height < ((lblErrorDirections.Top + lblErrorDirections.Height) + lblErrorCritical.Height + 4 + cmdSubmit.Height) Then
            Height = ((lblErrorDirections.Top + lblErrorDirections.Height) + lblErrorCritical.Height + 4 + cmdSubmit.Height) - DiffH
        End If
        ' < Criticality >
        lblErrorCritical.Top = ClientSize.Height - fHeight
        For i = 0 To 2
            optError.Item(i).Top = lblErrorTitle.Top
        Next i
        ' < Text Editor >
        txtErrorLog.Top = lblErrorDirections.Top + lblErrorDirections.Height
        txtErrorLog.Width = lblErrorTitle.Width
        ' The log box fills the space between the directions label and a 4-pixel gap above the
        ' criticality row, which is pinned to the bottom edge.
        txtErrorLog.Height = lblErrorCritical.Top - 4 - txtErrorLog.Top
        ' < Radio Options >
        For i = 0 To 2
            optError.Item(i).Top = lblErrorCritical.Top
        Next i
        ' The measuring Graphics and its PictureBox are released each time, because this handler
        ' runs on every resize.
        gr.Dispose()
        Dummy.Dispose()
    End Sub
	Private Sub cmdSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click
        ' The progress form is shown and this form hidden before the worker starts, so status
        ' messages stay visible during the send.
        frmUpdate.Show()
        frmUpdate.UpdateHeader("Processing Error")
        frmUpdate.UpdateMessage("Gathering error information...")
        frmError.DefInstance.Visible = False
        ' Reset so that a previous result cannot close the form; only a "Good" reply sets it
        ' again.
        CloseMe = False
        System.Windows.Forms.Application.DoEvents()
        Try
            thrCheck = New System.Threading.Thread(AddressOf Me.SendErrorInfo)
            With thrCheck
                .Name = "Send Error"
                .Priority = Threading.ThreadPriority.Normal
                .Start()
            End With
            ' The click handler does not return until the worker ends, but this loop keeps pumping
            ' messages. The Invoke calls in SendErrorInfo run during these DoEvents, and without
            ' them the worker would block.
            While thrCheck.ThreadState <> System.Threading.ThreadState.Aborted And thrCheck.ThreadState <> System.Threading.ThreadState.Stopped
                System.Windows.Forms.Application.DoEvents()
            End While
            frmUpdate.Cancel()
            System.Windows.Forms.Application.DoEvents()
            ' A failed send rethrows its exception into the Catch below, so network errors and
            ' server refusals take the same recovery path.
            If bSuccess = False Then
                If Not mEx Is Nothing Then Throw mEx
            Else
                MsgBox("The error transaction has completed successfully!", MsgBoxStyle.Information, "Thank you!")
            End If
            If CloseMe Then Me.Close()
        Catch ex As Exception
            frmUpdate.Cancel()
            frmError.DefInstance.Visible = True
            cmdCancel.Enabled = True
            cmdDetails.Enabled = True
            cmdSubmit.Enabled = True
            For intLoop As Integer = 0 To 2
                optError.Item(intLoop).Enabled = True
            Next
            txtErrorLog.Enabled = True
            System.Windows.Forms.Application.DoEvents()
            MsgBox("Could not locate error server!" & vbNewLine & vbNewLine & ex.Message & vbNewLine & vbNewLine & _
            "Please make certain you are connected to the internet and your firewall is not prohibiting access.", MsgBoxStyle.Information, _
            "Cannot locate error manager")
        End Try
    End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
	End Sub

	Private Sub cmdDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetails.Click
        ' The buttons stay disabled while the details dialog is open modally, and the same
        ' exception is handed over before it is shown.
        cmdSubmit.Enabled = False
        cmdDetails.Enabled = False
        cmdCancel.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        frmDetails.DefInstance.exError = exError
        System.Windows.Forms.Application.DoEvents()
        frmDetails.DefInstance.ShowDialog()
        System.Windows.Forms.Application.DoEvents()
        cmdCancel.Enabled = True
        cmdDetails.Enabled = True
        cmdSubmit.Enabled = True
        System.Windows.Forms.Application.DoEvents()
	End Sub

    ''' <summary>
    ''' Runs on thrCheck, with every control change marshalled to the UI thread through Invoke. The
    ''' outcome is left in bSuccess, mEx and CloseMe for cmdSubmit_Click to read once the thread
    ''' stops.
    ''' </summary>
    Private Sub SendErrorInfo()
        bSuccess = True
        Dim strError As String

        ' This runs on its own thread, so the form's controls are changed, and messages pumped, on
        ' the UI thread.
        Me.Invoke(New MethodInvoker(Sub()
                                        cmdCancel.Enabled = False
                                        cmdDetails.Enabled = False
                                        cmdSubmit.Enabled = False
                                        For intLoop As Integer = 0 To 2
                                            optError.Item(intLoop).Enabled = False
                                        Next
                                        txtErrorLog.Enabled = False
                                        System.Windows.Forms.Application.DoEvents()
                                    End Sub))

        frmUpdate.UpdateMessage("Locating server...")
        ' Each status update is followed by a DoEvents run on the UI thread, so the new text can
        ' paint while this thread keeps working.
        Me.Invoke(New MethodInvoker(AddressOf System.Windows.Forms.Application.DoEvents))

        Dim strURL As String = "http://errors.example/ErrorSubmit.aspx"

        ' CREATE NEW WEBREQUEST BY CREATING AN INSTANCE OF THE HTTPWEBREQUEST OBJECT
        Dim objRequest As Net.HttpWebRequest = Net.WebRequest.Create(strURL)

        Dim strAssembly As String
        Dim strFunc As String
        ' The assembly comes from the exception's own TargetSite when present, else from the inner
        ' exception's TargetSite, else from Source. Function stays "Uknown" whenever the outer
        ' TargetSite is missing.
        If exError.TargetSite Is Nothing Then
            strFunc = "Uknown"
            If exError.InnerException Is Nothing OrElse exError.InnerException.TargetSite Is Nothing Then
                If exError.Source Is Nothing Then
                    strAssembly = "Uknown"
                Else
                    strAssembly = exError.Source.ToString
                End If
            Else
                strAssembly = exError.InnerException.TargetSite.DeclaringType.Assembly.FullName.ToString
            End If
        Else
            strAssembly = exError.TargetSite.DeclaringType.Assembly.FullName.ToString
            ' Function is filled with the name of the reflected type, not the method.
            strFunc = exError.TargetSite.ReflectedType.ToString
        End If

        ' Builds a form-urlencoded body of four fields. Each value is URL-encoded so that &, = or
        ' spaces in a message cannot break the field boundaries.
        strError = "Name=" & System.Web.HttpUtility.UrlEncode(strAssembly)

        strError &= "&Message=" & System.Web.HttpUtility.UrlEncode(exError.Message.ToString)
        strError &= "&Function=" & System.Web.HttpUtility.UrlEncode(strFunc)
        strError &= "&Data=" & System.Web.HttpUtility.UrlEncode(GetSystemData(exError, Me))

        Try
            frmUpdate.UpdateMessage("Sending error information...")
            Me.Invoke(New MethodInvoker(AddressOf System.Windows.Forms.Application.DoEvents))

            objRequest.Method = "POST"
            ' NEXT CREATE A CONTENTTYPE HEADER FOR THE REQUEST
            objRequest.ContentType = "application/x-www-form-urlencoded"

            ' CREATE A CONTENTLENGTH HEADER FOR THE REQUEST
            objRequest.ContentLength = strError.Length

            ' CREATE A STREAMWRITER TO SEND DATA TO THE WEBPAGE
            Dim sw As New System.IO.StreamWriter(objRequest.GetRequestStream)

            sw.Write(strError)
            ' Closing the writer flushes the body and closes the request stream before the
            ' response is requested.
            sw.Close()

            frmUpdate.UpdateMessage("Receiving response...")
            Me.Invoke(New MethodInvoker(AddressOf System.Windows.Forms.Application.DoEvents))

            Dim Response As System.Net.HttpWebResponse = objRequest.GetResponse

            ' The reply body is decoded with code page 1252 before it is compared.
            Dim Enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
            Dim Loader As New System.IO.StreamReader(Response.GetResponseStream, Enc)
            ' NOW READ RESPONSE FROM SERVER
            Dim theString As String = Loader.ReadToEnd

            ' CLOSE CONNECTION TO SERVER AND BE DONE WITH IT.
            Response.Close()

            Loader.Close()

            ' Only the exact reply "Good" counts as success. Any other body becomes the message of
            ' mEx, so the server's own text is what the user sees.
            If theString = "Good" Then
                CloseMe = True
            Else
                bSuccess = False
                mEx = New Exception(theString)
                Throw mEx
            End If
        Catch e As Exception
            ' Every failure ends the thread here with the controls still disabled; cmdSubmit_Click
            ' re-enables them in its Catch.
            bSuccess = False
            mEx = e
            Exit Sub
        End Try
        frmUpdate.UpdateMessage("Closing process...")
        Me.Invoke(New MethodInvoker(AddressOf System.Windows.Forms.Application.DoEvents))

        ' On success the controls are re-enabled on the UI thread before the worker ends.
        Me.Invoke(New MethodInvoker(Sub()
                                        cmdCancel.Enabled = True
                                        cmdDetails.Enabled = True
                                        cmdSubmit.Enabled = True
                                        For intLoop As Integer = 0 To 2
                                            optError.Item(intLoop).Enabled = True
                                        Next
                                        txtErrorLog.Enabled = True
                                        System.Windows.Forms.Application.DoEvents()
                                    End Sub))
    End Sub

    Private Sub frmError_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Errors from Kill are ignored so the form still closes; the file is deleted only when
        ' AppPath is non-empty.
        On Error Resume Next
        If AppPath.Length > 0 Then Kill(AppPath)
    End Sub
End Class
