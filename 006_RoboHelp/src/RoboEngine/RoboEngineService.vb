' Calls a RoboEngine SOAP service on a named host and turns each reply string into a
' window-settings object or a search-result set. For each call, CRoboEngine creates a new
' RoboEngineService proxy, points its Url at the host, calls the remote method and passes the
' returned string to the result's SetData. Each wrapper swallows exceptions, so a down host or a
' bad reply shows up as Nothing or False. IsServerOnline sends a plain HTTP probe to a different
' path on the same host.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RoboEngine
	Public Class CRoboEngine
        ''' <summary>
        ''' Returns Nothing if creating the proxy, the SOAP call or SetData throws.
        ''' ShowEnterpriseHelp treats that result as the server being unusable.
        ''' </summary>
        Public Function RoboWindow(strServer As String, strType As String, strData As String, strData2 As String) As CRoboEngineWindow
            Dim wsService As RoboEngineService
            Dim wnWindow As CRoboEngineWindow
            Dim pRet As CRoboEngineWindow = Nothing

            Try

                wnWindow = New CRoboEngineWindow()
                wsService = New RoboEngineService()
                ' The proxy constructor sets a localhost address, so the host-specific Url must be
                ' assigned before the remote call.
                wsService.Url = String.Format("http://{0}/RoboEngine/RoboEngine.dll?Handler=Default", strServer)

                'Robo Window
                wnWindow.SetData(wsService.RoboWindow(strType, strData, strData2))

                wnWindow.m_strHelpURL = String.Format("http://{0}/Robo/Bin/{1}", strServer, wnWindow.m_strHelpURL)

                pRet = wnWindow
            Catch
            End Try

            Return pRet
        End Function

		''' <summary>
		''' Follows the same pattern as RoboWindow: any failure yields Nothing instead of a result
		''' set.
		''' </summary>
		Public Function Search(strServer As String, strProject As String, strSentence As String) As CRoboEngineResultEnum
			Dim wsService As RoboEngineService
			Dim peResults As CRoboEngineResultEnum
			Dim pRet As CRoboEngineResultEnum = Nothing

			Try

				peResults = New CRoboEngineResultEnum()
				wsService = New RoboEngineService()
				wsService.Url = String.Format("http://{0}/RoboEngine/RoboEngine.dll?Handler=Default", strServer)

				' search
				peResults.SetData(wsService.Search(strProject, strSentence))
				pRet = peResults
			Catch
			End Try

			Return pRet
		End Function

		''' <summary>
		''' Only a 200 response counts as online. Any exception, including a timeout or an error
		''' status that makes GetResponse throw, leaves the result False.
		''' </summary>
		Public Function IsServerOnline(strServer As String) As Boolean
		    Dim bRetVal As Boolean = False
		    Dim strTestURL As String
		    Dim httpReq As System.Net.HttpWebRequest
		
		    Dim httpRes As System.Net.HttpWebResponse

			strTestURL = String.Format("http://{0}/robo/bin/robo.dll?mgr=sys&cmd=ver", strServer)

		
		    Try
		      httpReq = System.Net.WebRequest.Create(strTestURL)
		      ' The timeout is in milliseconds, so an unreachable host costs about two seconds at
		      ' most.
		      httpReq.Timeout = 2000
		      httpRes = httpReq.GetResponse()
		
		      If (Not IsNothing(httpRes)) And (httpRes.StatusCode = System.Net.HttpStatusCode.OK) Then
		        bRetVal = True
		      End If
		      httpRes.Close()
		    Catch
		      bRetVal = False

		    End Try

		    Return bRetVal

		End Function

	End Class

	''' <summary>
	''' SOAP RPC client proxy. Each method packs its arguments into an object array in declared
	''' order, and element 0 of the returned array is the string result.
	''' </summary>
	<System.Web.Services.WebServiceBinding(Name:="RoboEngineServiceSoap", [Namespace]:="urn:RoboEngineService"), System.Diagnostics.DebuggerStepThrough(), System.ComponentModel.DesignerCategory("code")> _
	Public Class RoboEngineService
		Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

		Public Sub New()
			MyBase.New()
			' Default endpoint. CRoboEngine replaces it with the real host before every call.
			Me.Url = "http://localhost/RoboEngine/RoboEngine.dll?Handler=Default"
		End Sub

		<System.Web.Services.Protocols.SoapRpcMethod("#Search", RequestNamespace:="urn:RoboEngineService", ResponseNamespace:="urn:RoboEngineService")> _
		Public Function Search(bsProject As String, bsSentence As String) As <System.Xml.Serialization.SoapElement("return")> String
			Dim results() As Object = Me.Invoke("Search", New Object() {bsProject, bsSentence})
			Return CType(results(0), String)
		End Function

		''' <summary>
		''' Asynchronous form of Search. The IAsyncResult must be passed to EndSearch to get the
		''' string.
		''' </summary>
		Public Function BeginSearch(bsProject As String, bsSentence As String, callback As System.AsyncCallback, asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("Search", New Object() {bsProject, bsSentence}, callback, asyncState)
		End Function

		Public Function EndSearch(asyncResult As System.IAsyncResult) As String
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0), String)
		End Function

		<System.Web.Services.Protocols.SoapRpcMethod("#RoboWindow", RequestNamespace:="urn:RoboEngineService", ResponseNamespace:="urn:RoboEngineService")> _
		Public Function RoboWindow(bsType As String, bsData As String, bsData2 As String) As <System.Xml.Serialization.SoapElement("return")> String
			Dim results() As Object = Me.Invoke("RoboWindow", New Object() {bsType, bsData, bsData2})
			Return CType(results(0), String)
		End Function

		Public Function BeginRoboWindow(bsType As String, bsData As String, bsData2 As String, callback As System.AsyncCallback, asyncState As Object) As System.IAsyncResult
			Return Me.BeginInvoke("RoboWindow", New Object() {bsType, bsData, bsData2}, callback, asyncState)
		End Function

		Public Function EndRoboWindow(asyncResult As System.IAsyncResult) As String
			Dim results() As Object = Me.EndInvoke(asyncResult)
			Return CType(results(0), String)
		End Function
	End Class
End Namespace
