''' <summary>
''' Holds shared startup logic and global definitions: it parses the command line into StartFile,
''' runs a startup routine that installs an exception handler, checks for updates and counts
''' launches in the registry, and refreshes file types by downloading an XML list and merging new
''' extensions into the local copy. CheckForUpdates calls CheckForUpdatesFileTypes only when the
''' application update check does not end the process. Registry key paths, the link pattern list,
''' the help, protocol and proxy enums and the URLItem request structure are public module members.
''' Two helpers add or strip a trailing backslash on folder paths.
''' </summary>
Public Module mdlMain

    ''' <summary>
    ''' Filled by CheckStartCommand with the command-line text after any two-character switch, with
    ''' leading spaces removed; it stays empty when there are no arguments.
    ''' </summary>
    Public StartFile As String = ""

    ''' <summary>
    ''' ANSI kernel32 entry points that IsDebuggerPresent below uses to find and read the machine
    ''' code of the system function of the same name.
    ''' </summary>
    Friend Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As IntPtr
    Friend Declare Function FreeLibrary Lib "kernel32" (ByVal hLibModule As IntPtr) As Int32
    Friend Declare Function GetProcAddress Lib "kernel32" (ByVal hModule As IntPtr, ByVal lpProcName As String) As IntPtr

    ''' <summary>
    ''' Registry key paths; the code in this module reads and writes them under the CurrentUser
    ''' hive.
    ''' </summary>
    Public Const AppSettings As String = "SOFTWARE\CydeRex\PriviTor\Settings"
    Public Const AppDataKey As String = "SOFTWARE\CydeRex\PriviTor\Data"
    Public Const AppOptions As String = "SOFTWARE\CydeRex\PriviTor\Options"
    'Global Program Const
    Public Const sPriviTorExt As String = ".xcl"

    Public CurrentHelp As HelpEnum = HelpEnum.Default

    Public LicForm As Boolean = False
    Public frmMainLoaded As Boolean = False
    Public Const WebHelp As String = "http://www.CydeRex.example/Redirect.asp?app=PriviTor&site=Help&id=1"

    ''' <summary>
    ''' Each entry spells an href, src or url marker with different spacing, some ending in a
    ''' backslash; each longer form is listed before the shorter form it contains.
    ''' </summary>
    Public LinkList() As String = New String() {"href = \", "href =\", "href= \", "href=\", "href =", "href=", "src = \", "src =\", "src= \", "src=\", "src =", "src=", "url (", "url("}

    ''' <summary>
    ''' The values are numbered explicitly, so each one keeps its integer value if members are
    ''' reordered.
    ''' </summary>
    Public Enum HelpEnum
        [Default] = 0
        SettingsForm = 1
        OptionsForm = 2
        CredForm = 3
        FindForm = 4
        MainForm = 5
        DataBox = 6
        ProxyForm = 7
        URLForm = 8
        ProjectTree = 9
    End Enum
    ''' <summary>
    ''' Bundles what a single web request needs: target, payload bytes, proxy choice and object,
    ''' optional credentials, security levels, protocol, browser identifier and content type.
    ''' </summary>
    Public Structure URLItem
        Public URL As String
        Public Data() As Byte
        Public ProxyType As ProxyType
        Public Proxy As System.Net.WebProxy
        Public UseCredentials As Boolean
        Public NetworkCredential As System.Net.NetworkCredential
        Public AuthenticationLevel As Net.Security.AuthenticationLevel
        Public ImpersonationLevel As Security.Principal.TokenImpersonationLevel
        Public ProtocolType As ProtocolType
        Public BrowserID As String
        Public ContentType As String
    End Structure
    Public Enum ProtocolType
        File
        FTP
        Gopher
        HTTP
        HTTPS
        LDAP
        Mailto
        Pipe
        TCP
        News
        NNTP
        Telnet
        UUID
    End Enum

    ''' <summary>
    ''' None is 0 even though it is listed last, so a new AuthLevel variable starts as None.
    ''' </summary>
    Public Enum AuthLevel
        Requested = 1
        Required = 2
        None = 0
    End Enum

    Public Enum ProxyType
        NoProxy
        Inherit
        [New]
    End Enum
    ''' <summary>
    ''' Returns the upper-cased first two characters when the arguments start with "-", otherwise an
    ''' empty string. For example, "-o file.xcl" returns "-O" and sets StartFile to "file.xcl",
    ''' while "file.xcl" returns "" and sets StartFile to "file.xcl".
    ''' </summary>
    Public Function CheckStartCommand() As String
        Dim mResult As String = ""
        Dim sCommand As String = Microsoft.VisualBasic.Command
        Dim sCS As String = UCase(Left(sCommand, 2))

        If sCommand.Length >= sCS.Length Then
            If Left(sCS, 1) = "-" Then
                ' Drops the two switch characters; the trim below removes the space that normally
                ' separates the switch from the path.
                StartFile = Microsoft.VisualBasic.Right(sCommand, sCommand.Length - 2)
                StartFile = StartFile.TrimStart(New Char() {" "c})
                Return sCS
            Else
                StartFile = sCommand
                StartFile = StartFile.TrimStart(New Char() {" "c})
                Return ""
            End If
        Else
            Return mResult
        End If
    End Function
    ''' <summary>
    ''' Copies the first 14 bytes of the kernel32 IsDebuggerPresent routine and scans them for the
    ''' byte &amp;HCC. It never returns True: a match throws, so a caller only sees False or the
    ''' exception.
    ''' </summary>
    Public Function IsDebuggerPresent() As Boolean
        Dim hMod As IntPtr = LoadLibrary("kernel32")
        Dim lProcAddress As IntPtr = GetProcAddress(hMod, "IsDebuggerPresent")
        Dim tmpbyte(13) As Byte

        Runtime.InteropServices.Marshal.Copy(CType(lProcAddress, IntPtr), tmpbyte, 0, tmpbyte.Length)
        IsDebuggerPresent = False
        For lCounter = 0 To tmpbyte.Length - 1
            If tmpbyte(lCounter) = &HCC Then
                IsDebuggerPresent = True
                Exit For
            End If
        Next lCounter
        ' Balances the LoadLibrary call above so the module's reference count is not left raised.
        FreeLibrary(hMod)

        If IsDebuggerPresent = True Then
            Throw New Exception("Err100: Error running program! Debugger present.")
        End If

    End Function

    Public Sub MainStartUp()
        Dim lcount As Integer
        ' Routes unhandled Windows Forms thread exceptions to a shared handler before any other
        ' startup work can fail.
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ZendaVio.mdlMain.UnhandledExceptionHandler
        CheckForUpdates(True)

        ' Launch counter: a missing value reads as 0, so the first run stores "1".
        lcount = CInt(BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, AppDataKey, "OpenCntr", 0))
        lcount += 1
        BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, AppDataKey, "OpenCntr", CStr(lcount))
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' With bAuto False the check always runs. With bAuto True it runs only if AutoUpdate is on
    ''' (default True) and the last check is older than AutoUpdateDays + 1 days (default 30, so 31
    ''' days).
    ''' </summary>
    Public Sub CheckForUpdates(ByVal bAuto As Boolean)
        Dim bAutoUpdate As Boolean
        Dim iUpdateDays As Integer
        Dim bDoICheck As Boolean = False
        Dim dLastCheck As Date
        If bAuto = True Then
            'if auto update, check if time to check for updates.
            bAutoUpdate = CBool(BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, AppSettings, "AutoUpdate",
                                                                            True))
            If bAutoUpdate = True Then
                iUpdateDays = CInt(BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, AppSettings, "AutoUpdateDays",
                                                                30))
                ' A missing AutoUpdateLast value defaults to the same cutoff that the next line
                ' compares against.
                dLastCheck = CDate(BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, AppSettings, "AutoUpdateLast",
                                                                DateAdd(DateInterval.Day, -1 * (iUpdateDays + 1), Now())))
                If dLastCheck < DateAdd(DateInterval.Day, -1 * (iUpdateDays + 1), Now()) Then
                    bDoICheck = True
                End If
            End If
        Else
            bDoICheck = True
        End If
        If bDoICheck = True Then

            Dim up As New ZalnoFen.Manager

            GetAssemblyInfo.GetData()
            up.appName = GetAssemblyInfo.AppData.productAttr.Product.ToString
            up.appMajor = GetAssemblyInfo.AppData.Version.Major
            up.appMinor = GetAssemblyInfo.AppData.Version.Minor
            up.appRevision = GetAssemblyInfo.AppData.Version.Build
            ' When CheckUpdate reports True, the check time is saved first because End stops the
            ' process at once and nothing after it runs.
            If up.CheckUpdate(False) = True Then
                System.Windows.Forms.Application.DoEvents()
                BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, AppSettings, "AutoUpdateLast", CStr(Now()))
                End
            End If
            ' Records the check time even when no application update was found, so the next
            ' automatic check waits the full interval again.
            BramezoRegKey.RegKey.SaveRegistry(Microsoft.Win32.RegistryHive.CurrentUser, AppSettings, "AutoUpdateLast", CStr(Now()))
            CheckForUpdatesFileTypes()
        End If
    End Sub
    ''' <summary>
    ''' Compares the FileVersion of the local types file with a downloaded copy and, only when the
    ''' download is newer, appends each Ext element that the local file lacks. For example, local 3
    ''' against downloaded 5 merges the new entries, while 5 against 5 changes nothing. A progress
    ''' window stays open throughout and is closed at Task on every path.
    ''' </summary>
    Public Sub CheckForUpdatesFileTypes()
        Dim iVersion As Integer = 0
        Dim iClientVer As Integer = 0
        Dim ws As New SelneTix.WebStatus

        ws.UpdateHeader("Updating file types...")
        ws.UpdateMessage("Getting version information...")
        ws.Show()
        System.Windows.Forms.Application.DoEvents()

        Dim sTypes As String
        Dim fClient As System.IO.FileInfo

        Dim sXML As String
        Dim xSettings As New System.Xml.XmlReaderSettings

        ' Comment and whitespace nodes are skipped because the loops below cast every child of the
        ' root to XmlElement.
        xSettings.IgnoreComments = True
        xSettings.IgnoreWhitespace = True

        sTypes = System.IO.Path.Combine(Application.StartupPath, "FileTypes.xml")
        ' The registry value FileTypes can point to another file; the startup-folder path is used
        ' only when that value is missing.
        sTypes = BramezoRegKey.RegKey.GetRegistry(Microsoft.Win32.RegistryHive.CurrentUser, AppDataKey, "FileTypes",
                                                    sTypes)
        Try

            If System.IO.File.Exists(sTypes) = True Then
                Dim xT As New System.Xml.XmlDocument
                Using xR As System.Xml.XmlReader = System.Xml.XmlReader.Create(sTypes, xSettings)
                    xT.Load(xR)
                End Using
                For Each xE As System.Xml.XmlElement In xT.DocumentElement.ChildNodes
                    If xE.Name = "FileVersion" Then
                        iVersion = CInt(xE.InnerText)
                        Exit For
                    End If
                Next
            Else
                iVersion = 0
            End If
        Catch
            ' An unreadable local file is deleted and treated as version 0, so any download with a
            ' positive version rebuilds it from scratch.
            MsgBox("The file, '" & sTypes & ",' has been corrupted. We will attempt to download the latest file types and repair it.", MsgBoxStyle.Critical, "Error!")
            System.IO.File.Delete(sTypes)
            iVersion = 0
        End Try

        ws.UpdateMessage("Downloading latest types...")
        System.Windows.Forms.Application.DoEvents()

        sXML = "http://www.CydeRex.example/PriviTor/Updates/DWNLD/FileTypes.xml"
        fClient = New System.IO.FileInfo(System.IO.Path.Combine(System.IO.Path.GetTempPath, "Temp.xml"))

        Try
            If fClient.Exists = True Then fClient.Delete()
            System.Windows.Forms.Application.DoEvents()

            Dim fs As System.IO.FileStream = fClient.Create
            Dim req As Net.HttpWebRequest = CType(Net.WebRequest.Create(sXML), Net.HttpWebRequest)
            Dim resp As Net.HttpWebResponse = CType(req.GetResponse(), Net.HttpWebResponse)
            Dim stream As System.IO.Stream = resp.GetResponseStream
            Dim buffer(999) As Byte
            Dim read As Integer

            Do
                ' Reads in 1000-byte chunks until the stream reports 0 bytes; the final
                ' zero-length write has no effect.
                read = stream.Read(buffer, 0, 1000)
                fs.Write(buffer, 0, read)
            Loop Until read = 0

            fs.Close()
            stream.Close()
            resp.Close()
        Catch ex As Exception
            MsgBox("Cannot reach the internet! Please check your internet connection and/or firewall settings.", MsgBoxStyle.Critical, "Error!")
            ' A failed download skips the comparison and goes straight to closing the progress
            ' window.
            GoTo Task
        End Try


        ws.UpdateMessage("Checking versions...")
        System.Windows.Forms.Application.DoEvents()
        ' Exists was read before the download created the file, so it is read again.
        fClient.Refresh()
        If fClient.Exists = True Then
            Dim xT As New System.Xml.XmlDocument
            xT.XmlResolver = Nothing
            Using xR As System.Xml.XmlReader = System.Xml.XmlReader.Create(fClient.FullName, xSettings)
                xT.Load(xR)
            End Using
            For Each xE As System.Xml.XmlElement In xT.DocumentElement.ChildNodes
                If xE.Name = "FileVersion" Then
                    iClientVer = CInt(xE.InnerText)
                    Exit For
                End If
            Next
        Else
            MsgBox("Cannot locate downloaded file types!", MsgBoxStyle.Critical, "Error!")
            GoTo Task
        End If
        System.Windows.Forms.Application.DoEvents()


        ' A downloaded version that is equal or lower leaves the local file untouched.
        If iClientVer > iVersion Then
            Dim fRepair As New System.IO.FileInfo(sTypes)

            ' This is reached after the corrupt-file delete above or on a first run; the skeleton
            ' gives the merge a root element and a FileVersion element to update.
            If Not fRepair.Exists Then
                ws.UpdateMessage("Creating file...")
                System.Windows.Forms.Application.DoEvents()

                Using fstr As System.IO.StreamWriter = fRepair.CreateText()
                    fstr.WriteLine("<?xml version=""1.0"" encoding=""utf-8"" ?>")
                    fstr.WriteLine("<FileTypes>")
                    fstr.WriteLine("  <FileVersion>" & CStr(iClientVer) & "</FileVersion>")
                    fstr.WriteLine("</FileTypes>")
                    fstr.Close()
                End Using
                System.Windows.Forms.Application.DoEvents()
            End If

            ws.UpdateMessage("Adding new types...")
            System.Windows.Forms.Application.DoEvents()

            Dim xDL As New System.Xml.XmlDocument
            Dim xDR As New System.Xml.XmlDocument

            xDL.XmlResolver = Nothing
            Using xR As System.Xml.XmlReader = System.Xml.XmlReader.Create(fClient.FullName, xSettings)
                xDL.Load(xR)
            End Using
            Using xR As System.Xml.XmlReader = System.Xml.XmlReader.Create(sTypes, xSettings)
                xDR.Load(xR)
            End Using
            For Each xel As System.Xml.XmlElement In xDL.DocumentElement.ChildNodes
                If xel.Name = "Ext" Then
                    ' bFound is True when the extension is not yet present; a case-insensitive
                    ' match clears it, so ".TXT" and ".txt" count as one entry.
                    Dim bFound As Boolean = True
                    For Each xer As System.Xml.XmlElement In xDR.DocumentElement.ChildNodes
                        If xer.Name = "Ext" Then
                            If LCase(xel.InnerText) = LCase(xer.InnerText) Then
                                bFound = False
                                Exit For
                            End If
                        End If
                    Next

                    If bFound = True Then
                        Dim xNewE As System.Xml.XmlElement

                        ' The node and its attributes are rebuilt with xDR, because a node created
                        ' by the downloaded document cannot be appended to another document.
                        xNewE = xDR.CreateElement(xel.Name)
                        xNewE.InnerText = xel.InnerText
                        Dim xNewA As System.Xml.XmlAttribute
                        For Each xOA As System.Xml.XmlAttribute In xel.Attributes
                            xNewA = xDR.CreateAttribute(xOA.Name)
                            xNewA.InnerText = xOA.InnerText
                            xNewE.Attributes.Append(xNewA)

                        Next
                        xDR.DocumentElement.AppendChild(xNewE)
                    End If
                End If
            Next

            For Each xer As System.Xml.XmlElement In xDR.DocumentElement.ChildNodes
                If xer.Name = "FileVersion" Then
                    ' The version is raised only after the merge, so a later run compares against
                    ' the newest merged list.
                    xer.InnerText = CStr(iClientVer)
                    Exit For
                End If
            Next

            xDR.Save(sTypes)
        End If
' Shared exit for success and both failure paths, so the progress window is always closed.
Task:
        ws.Cancel()
        System.Windows.Forms.Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Trims the text and removes one trailing backslash only: "C:\Data\ " becomes "C:\Data", while
    ''' "C:\Data\\" keeps one backslash.
    ''' </summary>
    Public Function UnQualifyPath(ByVal sFolder As String) As String
        sFolder = Trim(sFolder)
        If Microsoft.VisualBasic.Right(sFolder, 1) = "\" Then
            UnQualifyPath = Microsoft.VisualBasic.Left(sFolder, Len(sFolder) - 1)
        Else
            UnQualifyPath = sFolder
        End If
    End Function
    ''' <summary>
    ''' Appends a backslash when the path lacks one and leaves sPath itself unchanged; an empty
    ''' string returns "\".
    ''' </summary>
    Public Function QualifyPath(ByRef sPath As String) As String
        If Microsoft.VisualBasic.Right(sPath, 1) <> "\" Then
            QualifyPath = sPath & "\"
        Else
            QualifyPath = sPath
        End If
    End Function


End Module
