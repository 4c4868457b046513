' Shows context-sensitive help, choosing a viewer from the help URL's file extension: WinHelp for
' .hlp, HTML Help for .chm, a RoboEngine server for .asp or .dll, and a browser for .htm.
' CRoboHelpAPI.RH_ShowHelp tries the given URL first and, if that fails, a backup URL registered
' earlier through RH_AssociateOfflineHelp. A trailing ">window" part of a help URL names the
' target window, and the helper functions split it off or carry it over. Server mode is turned off
' at construction when the machine is offline or on a modem. Hosts found online or offline are
' cached in shared lists for the life of the process.
Imports System.Runtime.InteropServices


Namespace RoboHelpAPI
	''' <summary>
	''' Holds one Internet Explorer automation instance in shared fields, so every help request that
	''' goes through ShowHelpURL reuses the same window.
	''' </summary>
	Public Class CWinBrowser
		Friend Shared m_cExplorer As SHDocVw.InternetExplorer
		Friend Shared m_cBrowser As SHDocVw.IWebBrowserApp

		Friend Function GetBrowser() As SHDocVw.IWebBrowserApp
			Dim nRetry As Integer
			Dim nHwnd As Integer


			' Makes at most two passes. A stale browser found in the first pass is cleared, and
			' the second pass creates a new instance.
			For nRetry = 0 To 1
				Try
					If IsNothing(m_cExplorer)
						m_cExplorer = New SHDocVw.InternetExplorerClass()
						' An automation browser starts hidden.
						m_cExplorer.Visible = True
					End If
					If IsNothing(m_cBrowser)
						m_cBrowser = m_cExplorer
					End If
				Catch
				End Try
				If Not (IsNothing(m_cBrowser))
					' A browser that the user has closed fails here; the next pass makes a new one.
					Try
						' The handle is read only as a liveness probe. Its value is not used.
						nHwnd = m_cBrowser.HWND()
						Exit For
					Catch
						m_cExplorer = Nothing
						m_cBrowser = Nothing
					End Try
				End If

			Next

			' Returns Nothing if both passes fail to get a responsive browser.
			Return m_cBrowser
		End Function
	End Class

	''' <summary>
	''' Filled in only for the HH_DISPLAY_SEARCH call in ShowHtmlHelp, which passes it by reference
	''' through the second HtmlHelp declaration.
	''' </summary>
	Public Structure HH_FTS_QUERY
		Public cbStruct As Integer			' IN:  size of this structure
		Public fUniCodeStrings As Boolean	' IN:  TRUE if all strings are unicode
		Public pszSearchQuery As String	' IN:  search query
		Public iProximity As Integer		' IN:  word proximity
		Public fStemmedSearch As Boolean	' IN:  TRUE for StemmedSearch only
		Public fTitleOnly As Boolean		' IN:  TRUE for Title search only
		Public fExecute As Boolean			' IN:  TRUE to initiate the search
		Public pszWindow As String			' IN:  window to display in
	End Structure

	
	Public Class CWin32API
	' WinHelp function
    Declare Function WinHelp Lib "user32.dll" Alias "WinHelp" ( _
            ByVal hWndMain As Integer, _
            ByVal lpszHelp As String, _
            ByVal uCommand As Integer, _
            ByVal dwData As Integer) As Integer

			' HtmlHelp function
    Public Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelp" ( _
            ByVal hWndMain As Integer, ByVal lpszHelp As String, _
            ByVal uCommand As Integer, ByVal dwData As Integer) As Integer

    ''' <summary>
    ''' An overload of the declaration above. VB picks it when the last argument is an HH_FTS_QUERY
    ''' rather than an Integer.
    ''' </summary>
    Declare Function HtmlHelp Lib _
    "hhctrl.ocx" Alias "HtmlHelp" (ByVal hWndMain As Integer, _
    ByVal lpszHelp As String, _
    ByVal uCommand As Integer, _
    ByRef dwData As HH_FTS_QUERY) As Integer

	''' <summary>
	''' Init reads the connection flags through this call and checks them against
	''' INTERNET_CONNECTION_MODEM.
	''' </summary>
	Declare Function InternetGetConnectedState Lib "wininet.dll" ( _
      ByRef nFlags As Integer, _
      ByVal nReserved As Integer) As Boolean

	Declare Function InternetOpen Lib "wininet.dll" ( _
   ByVal strAgent As String, _
   ByVal dwAccessType As Integer, _
   ByVal strProxyName As String, _
   ByVal strProxyBypass As String, _
   ByVal dwFlag As Integer _
   ) As Integer

   Declare Function InternetOpenUrl Lib "wininet.dll" ( _
   ByVal hInternet As Integer, _
  ByVal strURL As String, _
  ByVal strHeader As String, _
  ByVal dwHeaderLength As Integer, _
  ByVal dwFlags As Integer, _
  ByVal dwContext As Integer _
  ) As Integer

	Declare Function HttpQueryInfo Lib "wininet.dll" ( _
 ByVal hRequest As Integer, _
 ByVal dwInfoLevel As Integer, _
 ByRef lData As Integer, _
 ByRef lLength As Integer, _
 ByRef lIndex As Integer _
 ) As Boolean

	Declare Function InternetCloseHandle Lib "wininet.dll" ( _
    ByVal hHandle As Integer _
   ) As Boolean

	Public Const SW_SHOWNORMAL As Integer = 1
	Public Const INTERNET_CONNECTION_MODEM As Integer = 1
End Class
	Public Class CRoboHelpAPI
		' Commands to pass to RH_ShowHelp
		Public Const CSH_DISPLAY_CONTEXT As Integer = 1
		Public Const CSH_DISPLAY_TOC As Integer = 2
		Public Const CSH_DISPLAY_INDEX As Integer = 3
		Public Const CSH_DISPLAY_SEARCH As Integer = 4

		''' <summary>
		''' Page template written to disk for enterprise help. Each &lt;%name%&gt; tag is replaced
		''' by BindParam, and the script then opens strURL in a window named strWindowName. When a
		''' percent flag is 1, the size is a share of the available screen: nWidth=50 with
		''' bWidthPercent=1 on a 1280-pixel-wide screen gives width=640. Position and size are added
		''' to the features only when bUseProp is 1.
		''' </summary>
		Public Shared c_szHtmlEnterprise As String = "<html><head>" & _
			"<script>" & _
			"function fnGetHorzSize(nSize, nPercent)" & _
			"{" & _
			vbTab & "return parseInt((nPercent==1)?screen.availWidth*nSize/100:nSize);" & _
			vbTab & "};" & _
			"function fnGetVertSize(nSize, nPercent)" & _
			"{" & _
			vbTab & "return parseInt((nPercent==1)?screen.availHeight*nSize/100:nSize);" & _
			vbTab & "};" & _
			"{" & _
			"var nLeft=<%nLeft%>;" & _
			"var nTop=<%nTop%>;" & _
			"var nWidth=<%nWidth%>;" & _
			"var nHeight=<%nHeight%>;" & _
			"var bLeftPercent=<%bLeftPercent%>;" & _
			"var bTopPercent=<%bTopPercent%>;" & _
			"var bWidthPercent=<%bWidthPercent%>;" & _
			"var bHeightPercent=<%bHeightPercent%>;" & _
			"var bUseProp=<%bUseProp%>;" & _
			"var bToolbar=<%bToolbar%>;" & _
			"var bLocation=<%bLocation%>;" & _
			"var bDirectories=<%bDirectories%>;" & _
			"var bStatus=<%bStatus%>;" & _
			"var bScrollbars=<%bScrollbars%>;" & _
			"var bMenubar=<%bMenubar%>;" & _
			"var bResizable=<%bResizable%>;" & _
			"var strWindowName='<%strWindowName%>';" & _
			"var strURL='<%strURL%>';" & _
			"var strProps='';" & _
			"if(bUseProp==1){" & _
			"strProps+='left='+fnGetHorzSize(nLeft, bLeftPercent);" & _
			"strProps+=',top='+fnGetVertSize(nTop, bTopPercent);" & _
			"strProps+=',width='+fnGetHorzSize(nWidth, bWidthPercent);" & _
			"strProps+=',height='+fnGetVertSize(nHeight, bHeightPercent);}" & _
			"if(bToolbar==1)" & vbTab & _
			"strProps+=',toolbar=1';" & _
			"if(bLocation)" & _
			"strProps+=',location=1';" & _
			"if(bDirectories) strProps+=',directories=1'; " & _
			"if(bStatus)" & vbTab & vbTab & _
			"strProps+=',status=1';" & _
			"if(bMenubar)" & vbTab & vbTab & _
			"strProps+=',menubar=1';" & _
			"if(bScrollbars)" & vbTab & _
			"strProps+=',scrollbars=1';" & _
			"if(bResizable)" & vbTab & _
			"strProps+=',resizable=1';" & _
			"};" & _
			"window.open(strURL, strWindowName, strProps);" & _
			"</script></head><body></body></html>"

		''' <summary>
		''' Shared across all instances and never set back to True. Once any constructor finds an
		''' offline or modem connection, enterprise help stays off for the process.
		''' </summary>
		Public Shared m_bUseServer As Boolean = True
		Public Shared m_cBrowser As New CWinBrowser()
		''' <summary>
		''' Parallel lists: index i of m_cBackupURLs is the backup for index i of m_cPrimaryURLs.
		''' </summary>
		Private m_cPrimaryURLs As New ArrayList ' holds primary URLs if defined
		Private m_cBackupURLs As New ArrayList ' holds backup URLs if defined
		''' <summary>
		''' Host caches shared by all instances. Nothing in this class removes entries from
		''' m_cOfflines, so a host marked offline is not probed again.
		''' </summary>
		Private Shared m_cOnlines As New ArrayList ' holds servers that are online
		Private Shared m_cOfflines As New ArrayList  ' holds servers that are offline

		Sub New()
			Init()
		End Sub


		''' <summary>
		''' The backup is tried only when the primary display fails and a backup was registered.
		''' Otherwise the result is False.
		''' </summary>
		Public Function RH_ShowHelp(hParent As Integer, strHelpURL As String, nCommand As Integer, nData As Integer) As Boolean
			Dim bRetVal As Boolean = False

			Dim strBackupURL As String = ""

			If Not ShowHelp(hParent, strHelpURL, nCommand, nData) Then

				' try backup help file
				If GetBackupURL(strBackupURL,nCommand,nData, strHelpURL) Then

					bRetVal = ShowHelp(hParent, strBackupURL, nCommand, nData)

				End If

			Else
				bRetVal = True
			End If

			Return bRetVal

		End Function

		''' <summary>
		''' Entries are appended without a duplicate check. GetBackupURL uses the first match, so a
		''' later registration for the same primary is ignored. Always returns True.
		''' </summary>
		Public Function RH_AssociateOfflineHelp(strPrimaryURL As String, strBackupURL As String) As Boolean
			Dim bRetVal = True
			' add to local array
			m_cPrimaryURLs.Add(strPrimaryURL)
			m_cBackupURLs.Add(strBackupURL)

			Return bRetVal
		End Function

		Private Function Init() As Boolean

			Dim nFlags As Integer = 0

			' A False connected state converts to 0 in this comparison.
			If CWin32API.InternetGetConnectedState(nFlags, 0) = 0 Or ((nFlags And CWin32API.INTERNET_CONNECTION_MODEM) <> 0) Then
				m_bUseServer = False
			End If

			Return True

		End Function


		''' <summary>
		''' The four extensions are distinct, so at most one branch below matches a given URL. If
		''' that handler fails, the remaining checks do not match and the result is False.
		''' </summary>
		Private Function ShowHelp(hParent As Integer, strHelpURL As String, nCommand As Integer, nData As Integer) As Boolean

			If IsWinHelp(strHelpURL) Then

				If ShowWinHelp(hParent, strHelpURL, nCommand, nData) Then
					Return True
				End If
			End If

			' set up HTML help file call

			If IsHtmlHelp(strHelpURL) Then
				' ShowHtmlHelp declares an Integer result but returns a Boolean expression. VB
				' converts True to -1, so -1 here means HtmlHelp succeeded.
				If (ShowHtmlHelp(hParent, strHelpURL, nCommand, nData) = -1) Then
					Return True
				End If
			End If

			' URL is accessible from diff applications so check for it before WebHelp
			If IsEnterpriseHelp(strHelpURL) Then

				If ShowEnterpriseHelp(hParent, strHelpURL, nCommand, nData) Then
					Return True
				End If
			End If

			' set up web help file call
			If IsWebHelp(strHelpURL) Then

				If ShowWebHelp(hParent, strHelpURL, nCommand, nData) Then
					Return True
				End If
			End If


			Return False
		End Function


		' Returns the file name extention
		Private Function GetURLExt(strURL As String) As String

			Dim nPos As Integer
			Dim nEndPos As Integer
			Dim strRetVal As String = ""

			nEndPos = strURL.LastIndexOf("?")
			If nEndPos < 0 Then
				nEndPos = strURL.Length()
			End If

			' get position of file extension
			nPos = strURL.LastIndexOf(".", nEndPos)

			If nPos >= 0 Then

				' look for char that terminates file extension
				nEndPos = strURL.IndexOfAny("?>#".ToCharArray, nPos)
				If nEndPos < 0 Then
					nEndPos = strURL.Length()
				End If

				strRetVal = strURL.Substring(nPos, nEndPos - nPos)

			End If

			Return strRetVal
		End Function


		Private Function IsWinHelp(strHelpURL As String) As Boolean
			Dim strExt As String

			strExt = GetURLExt(strHelpURL)

			' The extension comparison ignores case, so ".HLP" matches as well.
			Return (String.Compare(strExt, ".hlp", True) = 0)
		End Function


		Private Function IsHtmlHelp(strHelpURL As String) As Boolean
			Dim strExt As String

			strExt = GetURLExt(strHelpURL)

			Return (String.Compare(strExt, ".chm", True) = 0)
		End Function

		Private Function IsEnterpriseHelp(strHelpURL As String) As Boolean
			Dim strExt As String

			strExt = GetURLExt(strHelpURL)

			Return ((String.Compare(strExt, ".asp", True) = 0) Or (String.Compare(strExt, ".dll", True) = 0))
			' 4 DLL and ASP pages
		End Function


		Private Function IsWebHelp(strHelpURL As String) As Boolean
			Dim strExt As String

			strExt = GetURLExt(strHelpURL)

			Return ((String.Compare(strExt, ".htm", True) = 0))
		End Function

		Private Function IsLocalHelp(strHelpURL As String) As Boolean

			Return ((String.Compare(strHelpURL, 0, "http://", 0, 7, True) <> 0) And (String.Compare(strHelpURL, 0, "https://", 0, 8, True) <> 0))

		End Function


		''' <summary>
		''' The window name is everything after the first "&gt;". For "help.chm&gt;main" it is
		''' "main", and it is "" when no "&gt;" is present.
		''' </summary>
		Private Function GetWindowFromHelpURL(strHelpURL As String) As String

			Dim nPos As Integer
			Dim strRetVal As String = ""

			nPos = strHelpURL.IndexOf(">")

			If nPos >= 0 Then
				strRetVal = strHelpURL.Substring(nPos + 1)
			End If

			Return strRetVal
		End Function


		''' <summary>
		''' Finds the tag without regard to case by searching a lowered copy, then cuts the value
		''' from the original URL so the value keeps its case. The value ends at "&amp;", "&gt;",
		''' "&lt;" or "?". For "robo.dll?project=Demo&amp;x=1" and tag "project" the result is
		''' "Demo"; a missing tag gives "".
		''' </summary>
		Private Function utURLGetTag(strURL As String, strTag As String) As String
			Dim strValue As String = ""
			Dim strSearch As String
			Dim nPos As Integer
			Dim nStartValue As Integer
			Dim nEndValue As Integer
			Dim i As Integer
			Dim chCurr As Char

			strSearch = strURL
			strTag += "="

			strTag = strTag.ToLower()
			strSearch = strSearch.ToLower()

			nPos = strSearch.IndexOf(strTag)
			If (nPos >= 0) Then
				nStartValue = nPos + strTag.Length()
				nEndValue = strURL.Length()

				For i = nStartValue To strURL.Length() - 1
					chCurr = strURL(i)
					If (chCurr = "&") Or (chCurr = ">") Or (chCurr = "<") Or (chCurr = "?") Then
						nEndValue = i
						Exit For
					End If
				Next i

				strValue = strURL.Substring(nStartValue, nEndValue - nStartValue)
			End If
			Return strValue
		End Function

		''' <summary>
		''' Appends a name=value pair, adding "?" or "&amp;" as needed. "page.asp" with defagt=toc
		''' becomes "page.asp?defagt=toc", and a later refer tag is added after "&amp;". The value
		''' is not URL-encoded.
		''' </summary>
		Private Function AddURLTag(strURL As String, strTag As String, strData As String) As String
			Dim strRetVal As String
			Dim nPos As Integer

			strRetVal = strURL

			' add ? if missing
			nPos = strRetVal.IndexOf("?")
			If (nPos < 0) Then
				strRetVal += "?"
			End If

			' add '&' if missing and not the last chars in URL
			If Not strRetVal.EndsWith("&") And Not strRetVal.EndsWith("?") Then
				strRetVal += "&"
			End If

			' add window parm to end of URL
			strRetVal += strTag + "=" + strData

			Return strRetVal
		End Function


		''' <summary>
		''' Returns the URL up to, but not including, the first "&gt;". The URL is returned
		''' unchanged if there is no "&gt;".
		''' </summary>
		Private Function RemoveWindowFromHelpURL(strHelpURL As String) As String

			Dim nPos As Integer

			Dim strRetVal As String = strHelpURL

			nPos = strRetVal.IndexOf(">")

			' Strip off window portion of the URL
			If nPos >= 0 Then
				strRetVal = strRetVal.Substring(0, nPos)
			End If

			Return strRetVal
		End Function

		Private Function GetURLServer(strURL As String) As String
			Dim nPos1 As Integer
			Dim nPos2 As Integer
			Dim strRetVal As String = ""

			nPos1 = strURL.IndexOf("//")
			nPos2 = strURL.IndexOf("/", nPos1 + 2)

			If (nPos1 >= 0) And (nPos2 >= nPos1) Then
				strRetVal = strURL.Substring(nPos1 + 2, nPos2 - nPos1 - 2)
			End If
			Return strRetVal
		End Function


		Private Function utFileExists(strFile As String) As Boolean
			Return System.IO.File.Exists(strFile)
		End Function

		''' <summary>
		''' Asks WinINet for the numeric HTTP status of the URL. Any status below 400, including
		''' redirects, counts as existing.
		''' </summary>
		Private Function utURLExists(strURL As String) As Boolean

			Dim bRetVal As Boolean = False

			Dim hInternet As Integer = 0
			Dim hUrl As Integer = 0

			Dim nStatus As Integer = 0
			Dim nStatusSize As Integer = 0
			Dim nStatusIndex As Integer = 0

			Try
				' Prepare to check the URL


				hInternet = CWin32API.InternetOpen("", 0, "", "", 0)
				hUrl = CWin32API.InternetOpenUrl(hInternet, strURL, "", 0, 0, 0)
				' The status buffer is one 4-byte Integer.
				nStatusSize = 4
				' &H20000013 = HTTP_QUERY_STATUS_CODE Or HTTP_QUERY_FLAG_NUMBER
				If hInternet <> 0 And hUrl <> 0 And CWin32API.HttpQueryInfo(hUrl, &H20000013, nStatus, nStatusSize, nStatusIndex) Then
					bRetVal = (nStatus < 400)
				End If
			Catch
				bRetVal = False
			End Try

			' Both handles are closed after the Try, whatever happened inside it. A handle that
			' was never opened is still 0 when passed here.
			CWin32API.InternetCloseHandle(hUrl)
			CWin32API.InternetCloseHandle(hInternet)

			Return bRetVal

		End Function

		' Returns false if no backup URL is associated with the help URL
		Private Function GetBackupURL(ByRef strBackupURL As String, ByRef nCommand As Integer, ByRef nData As Integer, strHelpURL As String) As Boolean
			' First looks for an exact, case-insensitive match on the whole URL including the
			' window. If none is found, it compares the URLs with their windows stripped and moves
			' the requested window onto the backup. For example, registering "help.chm>main" with
			' "bk.chm>x" and requesting "help.chm>side" gives "bk.chm>side". nCommand and nData
			' are passed ByRef but are not changed.
			Dim bRetVal As Boolean = False
			Dim i As Integer
			Dim strPrimaryNoWindow As String
			Dim strHelpNoWindow As String
			Dim strWindow As String

			strWindow = GetWindowFromHelpURL(strHelpURL)

			' search for urls with window
			For i = 0 To m_cPrimaryURLs.Count - 1
				If (String.Compare(m_cPrimaryURLs(i).ToString(), strHelpURL, True) = 0) Then
					strBackupURL = m_cBackupURLs(i).ToString()
					bRetVal = True
					Exit For
				End If
			Next i

			' if not found search for urls without window
			If Not bRetVal Then
				' first remove window reference frm HelpURL
				strHelpNoWindow = RemoveWindowFromHelpURL(strHelpURL)

				For i = 0 To m_cPrimaryURLs.Count - 1
					strPrimaryNoWindow = RemoveWindowFromHelpURL(m_cPrimaryURLs(i).ToString())
					If (String.Compare(strPrimaryNoWindow, strHelpNoWindow, True) = 0) Then
						strBackupURL = RemoveWindowFromHelpURL(m_cBackupURLs(i).ToString())
						' With no window requested, the backup is returned without one, even if it
						' was registered with a window.
						If (strWindow.Length > 0) Then
							strBackupURL = strBackupURL + ">" + strWindow
						End If
						bRetVal = True
						Exit For
					End If
				Next i

			End If

			Return bRetVal

		End Function


		''' <summary>
		''' Maps the CSH commands to WinHelp commands. For TOC, index and search, nData is cleared
		''' because those commands take no topic ID. Any other command is passed through unchanged.
		''' The result is True only when WinHelp returns 1.
		''' </summary>
		Private Function ShowWinHelp(hParent As Integer, strHelpURL As String, nCommand As Integer, nData As Integer) As Boolean

			If nCommand = CSH_DISPLAY_CONTEXT Then
				nCommand = 1 ' HELP_CONTEXT
			Else
				If nCommand = CSH_DISPLAY_TOC Then
					nCommand = 3 ' HELP_CONTENTS
					nData = 0
				Else
					If nCommand = CSH_DISPLAY_INDEX Then
						' Passes the same command value as the TOC case.
						nCommand = 3 ' HELP_INDEX
						nData = 0
					Else
						If nCommand = CSH_DISPLAY_SEARCH Then
							nCommand = 11 ' HELP_FINDER
							nData = 0
						End If
					End If
				End If
			End If

			Return (CWin32API.WinHelp(hParent, strHelpURL, nCommand, nData) = 1)

		End Function

		''' <summary>
		''' Maps the CSH commands to HtmlHelp commands. The search command uses the structure
		''' overload, and all other commands use the Integer overload. A positive HtmlHelp return
		''' becomes True, which the Integer result stores as -1.
		''' </summary>
		Private Function ShowHtmlHelp(hParent As Integer, strHelpURL As String, nCommand As Integer, nData As Integer) As Integer
			Dim qp As HH_FTS_QUERY = New HH_FTS_QUERY

			If nCommand = CSH_DISPLAY_CONTEXT Then
				nCommand = 15 ' HH_HELP_CONTEXT
			Else
				If nCommand = CSH_DISPLAY_TOC Then
					nCommand = 1 ' HH_DISPLAY_TOC
					nData = 0
				Else
					If nCommand = CSH_DISPLAY_INDEX Then
						nCommand = 2 ' HH_DISPLAY_INDEX
						nData = 0
					Else
						If nCommand = CSH_DISPLAY_SEARCH Then
							nCommand = 3 ' HH_DISPLAY_SEARCH
							' don't query Nothing
							nData = 0
						End If
					End If
				End If
			End If

			' With the current way HtmlHelp is called with the 3rd
			' param passed by ref the dimming is need it to stop HtmlHelp from returning the system error
			' dialog if a context-sensitive help ID is not found.

			If nCommand = 3 Then ' HH_DISPLAY_SEARCH
				' Note: the .cbStruct field is set to the size of the HH_FTS_QUERY structure.
				qp.cbStruct = 32
				Return (CWin32API.HtmlHelp(hParent, strHelpURL, nCommand, qp) > 0)
			Else
				Return (CWin32API.HtmlHelp(hParent, strHelpURL, nCommand, nData) > 0)
			End If
		End Function


		''' <summary>
		''' Requires the page, without its window part, to exist as a local file or as a reachable
		''' URL. It then appends a command fragment and the window. For "help/index.htm&gt;main"
		''' with context 42 the result is "help/index.htm#&lt;id=42&gt;&gt;wnd=main".
		''' </summary>
		Private Function ShowWebHelp(hParent As Integer, strHelpURL As String, nCommand As Integer, nData As Integer) As Boolean

			Dim strWindow As String


			strWindow = GetWindowFromHelpURL(strHelpURL)

			strHelpURL = RemoveWindowFromHelpURL(strHelpURL)

			' The existence check runs before the command fragment is appended, so it tests the
			' bare page path.
			If Not utFileExists(strHelpURL) Then
				If Not utURLExists(strHelpURL) Then
					Return False
				End If
			End If

			Select Case nCommand

				Case CSH_DISPLAY_CONTEXT
					strHelpURL += "#<id=" + CStr(nData)

				Case CSH_DISPLAY_INDEX
					strHelpURL += "#<cmd=idx"

				Case CSH_DISPLAY_SEARCH
					strHelpURL += "#<cmd=fts"

				Case CSH_DISPLAY_TOC
					strHelpURL += "#<cmd=toc"

				' Any other command value fails without opening a browser.
				Case Else
					Return False

			End Select

			If strWindow.Length > 0 Then
				strHelpURL += ">>wnd=" & strWindow
			End If

			Return ShowHelpURL(strHelpURL)

		End Function


		''' <summary>
		''' Navigates the shared browser from CWinBrowser. The result is True whenever a browser was
		''' obtained, whether or not the page actually loads.
		''' </summary>
		Private Function ShowHelpURL(strURL As String) As Boolean

			Dim objLink As Object = Nothing
			Dim cBrowser As SHDocVw.IWebBrowserApp
			cBrowser = m_cBrowser.GetBrowser()

			' check that a browser is available
			If Not IsNothing(cBrowser) Then
				cBrowser.Navigate(strURL, objLink, objLink, objLink, objLink)
			End If

			Return Not IsNothing(cBrowser)

		End Function

		''' <summary>
		''' Replaces every &lt;%tag%&gt; in the page with the value and continues after the inserted
		''' text, so a value that contains the tag is not scanned again. The search starts at index
		''' 1; the template begins with "&lt;html&gt;", so no tag sits at index 0.
		''' </summary>
		Private Function BindParam(ByRef strPage As String, strTag As String, strValue As String) As Boolean
			Dim nIndex As Integer = 0 ' Point to the next tag
			Dim nStart As Integer = 1 ' Start at the begin

			strTag = "<%" & strTag & "%>"
			Dim n1 As Integer = strTag.Length()
			Dim n2 As Integer = strValue.Length()

			Do
				nIndex = strPage.IndexOf(strTag, nStart)
				If (nIndex <= 0) Then
					Exit Do
				End If


				strPage = strPage.Remove(nIndex, n1)
				strPage = strPage.Insert(nIndex, strValue)
				nStart = nIndex + n2
			Loop
			Return True
		End Function

		''' <summary>
		''' Writes booleans as "1" or "0" so the template's checks such as bUseProp==1 work.
		''' </summary>
		Private Function BindParam(ByRef strPage As String, strTag As String, bValue As Boolean) As Boolean
			Dim strValue As String

			If bValue Then
				strValue = "1"
			Else
				strValue = "0"
			End If
			Return (BindParam(strPage, strTag, strValue))
		End Function


		' Escapes text for use inside a quoted JavaScript string literal
		Private Function EncodeJsString(strValue As String) As String
			Dim sb As New System.Text.StringBuilder()
			Dim ch As Char

			For Each ch In strValue
				If AscW(ch) < 32 OrElse "\'""<>&".IndexOf(ch) >= 0 OrElse ch = ChrW(&H2028) OrElse ch = ChrW(&H2029) Then
					sb.Append("\u" & AscW(ch).ToString("X4"))
				Else
					sb.Append(ch)
				End If
			Next

			Return sb.ToString()
		End Function

		''' <summary>
		''' Fills the template from the server's window settings and writes it to a fixed file under
		''' the common application data folder. Each call overwrites the previous page. The file
		''' path is returned for navigation.
		''' </summary>
		Private Function CreateEnterpriseHelpPage(strServer As String, cWindow As RoboHelp.RoboEngine.CRoboEngineWindow, strHelpURL As String) As String
			Dim strHtml As String
			Dim strAppPath As String
			Dim sw As System.IO.StreamWriter

			strHtml = c_szHtmlEnterprise
			BindParam(strHtml, "nLeft", cWindow.m_nLeft.ToString())
			BindParam(strHtml, "nTop", cWindow.m_nTop.ToString())
			BindParam(strHtml, "nWidth", cWindow.m_nWidth.ToString())
			BindParam(strHtml, "nHeight", cWindow.m_nHeight.ToString())
			BindParam(strHtml, "bLeftPercent", cWindow.m_bLeftPercent)
			BindParam(strHtml, "bTopPercent", cWindow.m_bTopPercent)
			BindParam(strHtml, "bWidthPercent", cWindow.m_bWidthPercent)
			BindParam(strHtml, "bHeightPercent", cWindow.m_bHeightPercent)
			BindParam(strHtml, "bUseProp", cWindow.m_bUseProp)
			BindParam(strHtml, "bToolbar", cWindow.m_bToolbar)
			BindParam(strHtml, "bLocation", cWindow.m_bLocation)
			BindParam(strHtml, "bDirectories", cWindow.m_bDirectories)
			BindParam(strHtml, "bStatus", cWindow.m_bStatus)
			BindParam(strHtml, "bMenubar", cWindow.m_bMenubar)
			BindParam(strHtml, "bScrollbars", cWindow.m_bScrollbars)
			BindParam(strHtml, "bResizable", cWindow.m_bResizable)
			BindParam(strHtml, "strWindowName", EncodeJsString(cWindow.m_strWindowName))
			BindParam(strHtml, "strURL", EncodeJsString(strHelpURL))

			strAppPath = System.Windows.Forms.Application.CommonAppDataPath
			strAppPath += "\showhelp.htm"

			sw = New System.IO.StreamWriter(strAppPath)
			sw.Write(strHtml)
			sw.Close()

			Return strAppPath

		End Function

		''' <summary>
		''' Returns the text after the first "?", or "" if there is none.
		''' </summary>
		Private Function GetURLParams(strURL As String) As String

			Dim nPos As Integer
			Dim strRetVal As String = ""

			nPos = strURL.IndexOf("?")

			If nPos >= 0 Then
				strRetVal = strURL.Substring(nPos + 1, strURL.Length() - nPos - 1)
			End If

			Return strRetVal
		End Function


		''' <summary>
		''' Rebuilds the URL from the server-supplied help URL plus the caller's original query,
		''' then adds a defagt tag for the command and a refer tag. CSH_DISPLAY_TOC falls to Case
		''' Else: it returns False after the base URL has been replaced, without the two tags.
		''' ShowEnterpriseHelp does not check the result.
		''' </summary>
		Private Function ResetEnterpriseHelpURL(ByRef strHelpURL As String, nCommand As Integer, nData As Integer, cWindow As RoboHelp.RoboEngine.CRoboEngineWindow) As Boolean

			Dim strParams As String
			strParams = GetURLParams(strHelpURL)

			strHelpURL = cWindow.m_strHelpURL + "&" + strParams

			Select Case nCommand
				Case CSH_DISPLAY_CONTEXT
					strHelpURL = AddURLTag(strHelpURL, "defagt", "toc")
				Case CSH_DISPLAY_INDEX
					strHelpURL = AddURLTag(strHelpURL, "defagt", "ndx")
				Case CSH_DISPLAY_SEARCH
					strHelpURL = AddURLTag(strHelpURL, "defagt", "nls")
				Case Else
					Return False
			End Select
			strHelpURL = AddURLTag(strHelpURL, "refer", "VB Web Service")
			Return True
		End Function


		''' <summary>
		''' Packs the project tag and window name as "project|window" for the RoboWindow request.
		''' For "robo.dll?project=Demo&gt;main" this gives "Demo|main".
		''' </summary>
		Private Function GetHelpURLProjectAndWindow(strHelpURL As String) As String

			Dim strWin As String
			Dim strProject As String

			strWin = GetWindowFromHelpURL(strHelpURL)
			strProject = utURLGetTag(strHelpURL, "project")

			Return strProject + "|" + strWin

		End Function


		''' <summary>
		''' Returns False when server mode is off, when the host is cached as offline, or when it
		''' fails its first probe.
		''' </summary>
		Private Function ShowEnterpriseHelp(hParent As Integer, strHelpURL As String, nCommand As Integer, nData As Integer) As Boolean

			If Not m_bUseServer Then Return False

			Dim bRetVal As Boolean = False
			Dim strServer As String = GetURLServer(strHelpURL)
			Dim cROBO As New RoboHelp.RoboEngine.CRoboEngine()
			Dim objLink As Object = Nothing
			Dim cWindow As RoboHelp.RoboEngine.CRoboEngineWindow
			Dim strProjWindow As String
			Dim strHtmlPage As String

			If m_cOfflines.IndexOf(strServer) >= 0 Then
				Return False
			End If

			' Each host is probed only once. Later calls decide from the cached lists.
			If m_cOnlines.IndexOf(strServer) < 0 Then
				If cROBO.IsServerOnline(strServer) Then
					m_cOnlines.Add(strServer)
				Else
					m_cOfflines.Add(strServer)
				End If
			End If
			If m_cOnlines.IndexOf(strServer) >= 0 Then

				' Only context requests send a topic ID. Other commands send 0.
				If nCommand <> CSH_DISPLAY_CONTEXT Then nData = 0

				strProjWindow = GetHelpURLProjectAndWindow(strHelpURL)
				' "context" is always sent as the type, whatever the command.
				cWindow = cROBO.RoboWindow(strServer, "context", nData.ToString(), strProjWindow)

				If Not (IsNothing(cWindow)) Then
					ResetEnterpriseHelpURL(strHelpURL, nCommand, nData, cWindow)
					strHtmlPage = CreateEnterpriseHelpPage(strServer, cWindow, strHelpURL)

					Dim cBrowser As SHDocVw.IWebBrowserApp
					' A new Internet Explorer instance opens the generated local page, whose
					' script then opens the help window. The shared CWinBrowser instance is not
					' used here.
					Dim cExplorer As SHDocVw.InternetExplorer = New SHDocVw.InternetExplorerClass()
					cBrowser = cExplorer

					cBrowser.Navigate(strHtmlPage, objLink, objLink, objLink, objLink)
					bRetVal = True
				Else
					' A failed window request moves the host to the offline list, so later
					' enterprise requests for it fail at once.
					m_cOnlines.Remove(strServer)
					m_cOfflines.Add(strServer)
				End If

			End If

			Return bRetVal

		End Function



	End Class


End Namespace
