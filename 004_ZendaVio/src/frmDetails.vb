' Builds a text report of a stored exception plus process, machine and thread facts, and shows it
' above a close button. The caller sets exError and then shows the form. Load copies colors from
' frmError's default instance, lays out the controls and calls LoadData. Resize keeps the text box
' filling the form with the button pinned bottom-right. DefInstance returns one shared form,
' rebuilt after disposal, while Main runs a separate new instance.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports System.ComponentModel

Friend Class frmDetails
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The exception to report. Only LoadData reads it, so setting it after load changes nothing
    ''' until LoadData runs again.
    ''' </summary>
    Friend exError As Exception

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
	    'This call is required by the Windows Form Designer.
	    InitializeComponent()
	End Sub

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmDetails
	Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Entry point on a single-threaded apartment thread, as Windows Forms requires. The form it
    ''' runs is not the DefInstance one, and its exError stays Nothing, so LoadData writes nothing.
    ''' </summary>
    <System.STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.Run(New frmDetails)
    End Sub

	Public Shared Property DefInstance() As frmDetails
		Get
			' Recreates the form when none exists or the last one was disposed, so the getter
			' never returns a disposed form.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmDetails()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmDetails)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

    Private Sub frmDetails_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Load Form
        Icon = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("ZendaVio.Log.ico"))

        ' Reading frmError.DefInstance creates that form if it does not exist yet.
        BackColor = frmError.DefInstance.BackColor

        txtDetails.BackColor = frmError.DefInstance.txtErrorLog.BackColor
        txtDetails.ForeColor = frmError.DefInstance.txtErrorLog.ForeColor

        cmdClose.BackColor = frmError.DefInstance.cmdSubmit.BackColor
        cmdClose.ForeColor = frmError.DefInstance.cmdSubmit.ForeColor

        ' Runs the resize layout once by hand, so the controls fit the starting size even before
        ' any Resize event.
        txtDetails.SetBounds(0, 0, Me.ClientSize.Width, txtDetails.Height)
        Me.frmDetails_Resize(eventSender, eventArgs)

        Call LoadData()

    End Sub

    Private Sub frmDetails_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' A minimized form has an empty client area, and layout would give the text box a negative
        ' height.
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then Exit Sub
        txtDetails.Width = ClientSize.Width
        ' Leaves a 4-pixel gap above the button. For example, a 400x300 client area with a 75x23
        ' button gives a 400x273 text box and puts the button at left 325, top 277.
        txtDetails.Height = ClientSize.Height - (cmdClose.Height + 4)

        cmdClose.Left = ClientSize.Width - cmdClose.Width
        cmdClose.Top = ClientSize.Height - cmdClose.Height

    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' Close Button
        Me.Close()
    End Sub

    ''' <summary>
    ''' Called from Load, so exError must already be set when the form is shown.
    ''' </summary>
    Friend Sub LoadData()

        ' A line that throws is skipped and the next one runs. A thrown-less exception with no
        ' TargetSite, or an unnamed thread, still yields every line that succeeded.
        On Error Resume Next

        ' Load With Exception Details
        If Not exError Is Nothing Then

            ' Plain assignment restarts the text, so a repeat call replaces the report. Each later
            ' line appends a label, a value and a blank line.
            txtDetails.Text = "Message: " + exError.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "StackTrace: " + exError.StackTrace.ToString() + vbNewLine + vbNewLine
            ' Every entry through TargetSite.Attributes depends on TargetSite, and each is dropped
            ' on its own when it is Nothing.
            txtDetails.Text = txtDetails.Text + "TargetSite.DeclaringType.Assembly.ImageRuntimeVersion: " + exError.TargetSite.DeclaringType.Assembly.ImageRuntimeVersion.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "TargetSite.DeclaringType.Assembly.FullName: " + exError.TargetSite.DeclaringType.Assembly.FullName.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "TargetSite.DeclaringType.Module.FullyQualifiedName: " + exError.TargetSite.DeclaringType.Module.FullyQualifiedName.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "TargetSite.IsFinal: " + exError.TargetSite.IsFinal.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "TargetSite.MemberType: " + exError.TargetSite.MemberType.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "TargetSite.ReflectedType: " + exError.TargetSite.ReflectedType.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "TargetSite.Attributes: " + exError.TargetSite.Attributes.ToString() + vbNewLine + vbNewLine
            ' From here on the values come from the live process, machine and current thread at
            ' the moment LoadData runs.
            txtDetails.Text = txtDetails.Text + "System.Environment.CommandLine: " + System.Environment.CommandLine.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Environment.CurrentDirectory: " + System.Environment.CurrentDirectory.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Environment.HasShutdownStarted: " + System.Environment.HasShutdownStarted.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Environment.MachineName: " + System.Environment.MachineName.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Environment.OSVersion: " + System.Environment.OSVersion.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Environment.StackTrace: " + System.Environment.StackTrace.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Environment.SystemDirectory: " + System.Environment.SystemDirectory.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Environment.TickCount: " + System.Environment.TickCount.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Environment.UserInteractive: " + System.Environment.UserInteractive.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Environment.Version: " + System.Environment.Version.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Environment.WorkingSet: " + System.Environment.WorkingSet.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.GC.MaxGeneration: " + System.GC.MaxGeneration.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Threading.Thread.CurrentContext: " + System.Threading.Thread.CurrentContext.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Threading.Thread.CurrentPrincipal.Identity.Name: " + System.Threading.Thread.CurrentPrincipal.Identity.Name.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Threading.Thread.CurrentPrincipal.Identity.AuthenticationType: " + System.Threading.Thread.CurrentPrincipal.Identity.AuthenticationType.ToString() + vbNewLine + vbNewLine
            txtDetails.Text = txtDetails.Text + "System.Threading.Thread.CurrentThread.CurrentUICulture.Name: " + System.Threading.Thread.CurrentThread.CurrentUICulture.Name.ToString() + vbNewLine + vbNewLine
            ' Name is Nothing for an unnamed thread, so this line is then skipped.
            txtDetails.Text = txtDetails.Text + "System.Threading.Thread.CurrentThread.Name: " + System.Threading.Thread.CurrentThread.Name.ToString() + vbNewLine + vbNewLine

        End If

    End Sub

End Class
