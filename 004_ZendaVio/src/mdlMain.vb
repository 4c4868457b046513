Option Strict Off
Option Explicit On

Public Module mdlMain


#Region "Public constants"

    Public AppVersion As String
    Public AppPath As String

#End Region

    Friend Sub RunTest()

        ' Application.ThreadException covers only exceptions raised on Windows Forms UI threads.
        ' Each call adds one more handler, so calling this twice shows the notice twice for one
        ' error.
        AddHandler Application.ThreadException, _
           New Threading.ThreadExceptionEventHandler(AddressOf UnhandledExceptionHandler)

    End Sub

    ''' <summary>
    ''' Builds the report text from the user's choices, the exception chain and the environment.
    ''' Either argument may be Nothing, and that section is then left out. Each entry ends with a
    ''' blank line.
    ''' </summary>
    Friend Function GetSystemData(ByVal exError As Exception, ByVal fForm As Object) As String

        ' Any statement that fails, such as a property chain that reaches Nothing, is skipped, so
        ' the report keeps every line that could be built instead of stopping at the first
        ' failure.
        On Error Resume Next

        Dim objCurrentException As Exception
        ' Nothing for an Integer is 0, so inner exceptions are numbered from 1.
        Dim i As Integer = Nothing

        GetSystemData = ""

        If Not (fForm Is Nothing) Then
            ' fForm is late bound and must expose DefInstance.optError with at least three items,
            ' and DefInstance.txtErrorLog.
            ' The result looks like "UserCritical: False,True,False".
            GetSystemData = "UserCritical: " & fForm.DefInstance.optError(0).Checked & "," & _
                            fForm.DefInstance.optError(1).Checked & "," & _
                            fForm.DefInstance.optError(2).Checked & vbCrLf & vbCrLf
            ' What the user typed about what they were doing.
            GetSystemData = GetSystemData & "UserDescription: " & fForm.DefInstance.txtErrorLog.Text & vbCrLf & vbCrLf
        End If

        If Not (exError Is Nothing) Then

            GetSystemData = GetSystemData & "Message: " & exError.ToString & vbCrLf & vbCrLf
            GetSystemData = GetSystemData & "StackTrace: " & exError.StackTrace.ToString & vbCrLf & vbCrLf
            GetSystemData = GetSystemData & "TargetSite.DeclaringType.Assembly.ImageRuntimeVersion: " & exError.TargetSite.DeclaringType.Assembly.ImageRuntimeVersion.ToString & vbCrLf & vbCrLf
            GetSystemData = GetSystemData & "TargetSite.DeclaringType.Assembly.FullName: " & exError.TargetSite.DeclaringType.Assembly.FullName.ToString & vbCrLf & vbCrLf
            GetSystemData = GetSystemData & "TargetSite.DeclaringType.Module.FullyQualifiedName: " & exError.TargetSite.DeclaringType.Module.FullyQualifiedName.ToString & vbCrLf & vbCrLf
            GetSystemData = GetSystemData & "TargetSite.IsFinal: " & exError.TargetSite.IsFinal.ToString & vbCrLf & vbCrLf
            GetSystemData = GetSystemData & "TargetSite.MemberType: " & exError.TargetSite.MemberType.ToString & vbCrLf & vbCrLf
            GetSystemData = GetSystemData & "TargetSite.ReflectedType: " & exError.TargetSite.ReflectedType.ToString & vbCrLf & vbCrLf
            GetSystemData = GetSystemData & "TargetSite.Attributes: " & exError.TargetSite.Attributes.ToString & vbCrLf & vbCrLf

            objCurrentException = exError.InnerException

            ' Walks the whole InnerException chain, outermost first, so a report for A wrapping B
            ' wrapping C has blocks (1) for B and (2) for C.
            Do Until objCurrentException Is Nothing

                i = i + 1

                GetSystemData = GetSystemData & "---------- (" & i & ")" & vbCrLf & vbCrLf
                GetSystemData = GetSystemData & "InnerException: " & objCurrentException.ToString & vbCrLf & vbCrLf
                GetSystemData = GetSystemData & "InnerException.StackTrace: " & objCurrentException.StackTrace.ToString & vbCrLf & vbCrLf
                GetSystemData = GetSystemData & "InnerException.TargetSite.DeclaringType.Assembly.ImageRuntimeVersion: " & objCurrentException.TargetSite.DeclaringType.Assembly.ImageRuntimeVersion.ToString & vbCrLf & vbCrLf
                GetSystemData = GetSystemData & "InnerException.TargetSite.DeclaringType.Assembly.FullName: " & objCurrentException.TargetSite.DeclaringType.Assembly.FullName.ToString & vbCrLf & vbCrLf
                GetSystemData = GetSystemData & "InnerException.TargetSite.DeclaringType.Module.FullyQualifiedName: " & objCurrentException.TargetSite.DeclaringType.Module.FullyQualifiedName.ToString & vbCrLf & vbCrLf
                GetSystemData = GetSystemData & "InnerException.TargetSite.IsFinal: " & objCurrentException.TargetSite.IsFinal.ToString & vbCrLf & vbCrLf
                GetSystemData = GetSystemData & "InnerException.TargetSite.MemberType: " & objCurrentException.TargetSite.MemberType.ToString & vbCrLf & vbCrLf
                GetSystemData = GetSystemData & "InnerException.TargetSite.ReflectedType: " & objCurrentException.TargetSite.ReflectedType.ToString & vbCrLf & vbCrLf
                GetSystemData = GetSystemData & "InnerException.TargetSite.Attributes: " & objCurrentException.TargetSite.Attributes.ToString & vbCrLf & vbCrLf

                objCurrentException = objCurrentException.InnerException

            Loop

            ' The end marker is written only when an exception was given.
            GetSystemData = GetSystemData & "---------- (end)" & vbCrLf & vbCrLf

        End If

        If AppPath = "" Then
            SetAppPath(Environment.CommandLine.ToString & "")
        End If

        ' This section is always appended, even when both arguments are Nothing. It includes the
        ' machine name and the current principal's name.
        GetSystemData = GetSystemData & "System.Environment.CommandLine: " & Environment.CommandLine.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Environment.CurrentDirectory: " & Environment.CurrentDirectory.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Environment.HasShutdownStarted: " & Environment.HasShutdownStarted.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Environment.MachineName: " & Environment.MachineName.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Environment.OSVersion: " & Environment.OSVersion.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Environment.StackTrace: " & Environment.StackTrace.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Environment.SystemDirectory: " & Environment.SystemDirectory.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Environment.TickCount: " & Environment.TickCount.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Environment.UserInteractive: " & Environment.UserInteractive.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Environment.Version: " & Environment.Version.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Environment.WorkingSet: " & Environment.WorkingSet.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.GC.MaxGeneration: " & GC.MaxGeneration.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Threading.Thread.CurrentContext: " & Threading.Thread.CurrentContext.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Threading.Thread.CurrentPrincipal.Identity.Name: " & Threading.Thread.CurrentPrincipal.Identity.Name.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Threading.Thread.CurrentPrincipal.Identity.AuthenticationType: " & Threading.Thread.CurrentPrincipal.Identity.AuthenticationType.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Threading.Thread.CurrentThread.CurrentUICulture.Name: " & Threading.Thread.CurrentThread.CurrentUICulture.Name.ToString & vbCrLf & vbCrLf
        GetSystemData = GetSystemData & "System.Threading.Thread.CurrentThread.Name: " & Threading.Thread.CurrentThread.Name.ToString & vbCrLf & vbCrLf

    End Function

    ''' <summary>
    ''' An Exception takes priority over an ErrObject. The details button is enabled only when there
    ''' is an exception to show, and the form is shown without blocking the caller.
    ''' </summary>
    Public Sub NotifyErrorMessage(Optional ByVal ex As System.Exception = Nothing, Optional ByVal er As ErrObject = Nothing)

        'Show the form used to notify the user that an error occurred in the application

        frmError.DefInstance.cmdDetails.Enabled = False 'Disable the advanced options capability

        If Not (ex Is Nothing) Then 'Show the exception details in the error form
            frmError.DefInstance.exError = ex
            frmError.DefInstance.Text = ex.Source & " error!"
            frmError.DefInstance.lblErrorMessage.Text = ex.Message & ""
            frmError.DefInstance.cmdDetails.Enabled = True
            frmError.DefInstance.Show()
        Else
            If Not (er Is Nothing) Then 'Show the error details in the error form

                ' The ErrObject is turned into an Exception so that both paths fill the form the
                ' same way.
                ex = er.GetException()
                frmError.DefInstance.exError = ex
                frmError.DefInstance.Text = ex.Source & " error!"
                frmError.DefInstance.lblErrorMessage.Text = ex.Message & ""
                frmError.DefInstance.cmdDetails.Enabled = True
                frmError.DefInstance.Show()
            Else 'No message found
                ' The form instance is shared, so clearing exError stops an exception from an
                ' earlier call from staying attached.
                frmError.DefInstance.exError = Nothing
                frmError.DefInstance.Text = "Bramezo Systems Error Handler"
                frmError.DefInstance.lblErrorMessage.Text = "No error found!"
                frmError.DefInstance.Show()
            End If
        End If


    End Sub

    ''' <summary>
    ''' These colour properties read and write the same shared form instance that NotifyErrorMessage
    ''' shows. Values set before an error are therefore used when the notice appears.
    ''' </summary>
    Public Property BackColor() As System.Drawing.Color
        Get
            'Return the backcolor of the error reporting form that will be displayed
            BackColor = frmError.DefInstance.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            'Specify the backcolor of the error reporting form that will be displayed
            frmError.DefInstance.BackColor = Value
        End Set
    End Property

    Public Property ForeColor() As System.Drawing.Color
        Get
            'Return the forecolor of the error reporting form that will be displayed
            ForeColor = frmError.DefInstance.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            'Specify the forecolor of the error reporting form that will be displayed
            frmError.DefInstance.ForeColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads only cmdSubmit, while the setter writes both buttons so that they stay the
    ''' same.
    ''' </summary>
    Public Property ButtonBackColor() As System.Drawing.Color
        Get
            'Return the buttons backcolor of the error reporting form that will be displayed
            ButtonBackColor = frmError.DefInstance.cmdSubmit.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            'Specify the buttons backcolor of the error reporting form that will be displayed
            frmError.DefInstance.cmdCancel.BackColor = Value
            frmError.DefInstance.cmdSubmit.BackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads only cmdSubmit, while the setter writes both buttons so that they stay the
    ''' same.
    ''' </summary>
    Public Property ButtonForeColor() As System.Drawing.Color
        Get
            'Return the buttons forecolor of the error reporting form that will be displayed
            ButtonForeColor = frmError.DefInstance.cmdSubmit.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            'Specify the buttons forecolor of the error reporting form that will be displayed
            frmError.DefInstance.cmdCancel.ForeColor = Value
            frmError.DefInstance.cmdSubmit.ForeColor = Value
        End Set
    End Property

    Public Property TextBoxBackColor() As System.Drawing.Color
        Get
            'Return the textbox backcolor of the error reporting form that will be displayed
            TextBoxBackColor = frmError.DefInstance.txtErrorLog.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            'Specify the textbox backcolor of the error reporting form that will be displayed
            frmError.DefInstance.txtErrorLog.BackColor = Value
        End Set
    End Property

    Public Property TextBoxForeColor() As System.Drawing.Color
        Get
            'Return the textbox forecolor of the error reporting form that will be displayed
            TextBoxForeColor = frmError.DefInstance.txtErrorLog.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            'Specify the textbox forecolor of the error reporting form that will be displayed
            frmError.DefInstance.txtErrorLog.ForeColor = Value
        End Set
    End Property

    Public Sub UnhandledExceptionHandler(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)

        'Assign and notify the user that an error occurred in the application
        frmError.DefInstance.exError = e.Exception
        NotifyErrorMessage(e.Exception)

    End Sub

    ''' <summary>
    ''' Cuts the command line after the first "." and after the first space that follows it. For
    ''' example, "C:\App\prog.exe /x" has its dot at 12, which leaves "exe /x" with its space at 4,
    ''' so the result is "C:\App\prog.exe " with the trailing space.
    ''' </summary>
    Private Function SetAppPath(ByVal sPath As String) As String

        Dim xExtPos As Integer
        Dim xAppPathExt As String
        Dim xSpacePos As Integer
        Dim xStorePath As String

        xExtPos = InStr(sPath, ".")
        xAppPathExt = Right(sPath, sPath.Length - xExtPos)
        ' When no space follows the dot, InStr returns 0, Left gives "", and the result ends at
        ' the dot, for example "C:\App\prog.".
        xSpacePos = InStr(xAppPathExt, " ")
        xAppPathExt = Left(xAppPathExt, xSpacePos)

        xStorePath = Left(sPath, xExtPos) & xAppPathExt

        'Return the application's path
        SetAppPath = xStorePath

    End Function

End Module
