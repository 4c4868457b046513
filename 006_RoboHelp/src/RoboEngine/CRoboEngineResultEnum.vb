' Parses search-result XML into seven parallel lists, one per field, then walks them as a forward
' cursor. SetData must run first and also clears earlier data. NextItem copies the current entry
' into one shared result object and returns that same object every time, so each call overwrites
' the fields a caller got before. Reset rewinds the cursor without touching the lists.
Option Strict On

Imports System.Collections
Imports System.Xml

Namespace RoboEngine

Public Class CRoboEngineResultEnum
    ''' <summary>
    ''' Reused for every item, so a caller that keeps a hit past the next NextItem call must copy
    ''' it.
    ''' </summary>
    Private m_cResult As CRoboEngineResult = New CRoboEngineResult
    ''' <summary>
    ''' -1 means before the first item, so the first NextItem lands on index 0.
    ''' </summary>
    Private m_nIndex As Integer
    Private m_cRanks As ArrayList = New ArrayList
    Private m_cTitles As ArrayList = New ArrayList
    Private m_cURLs As ArrayList = New ArrayList
    Private m_cSummaries As ArrayList = New ArrayList
    Private m_cTypes As ArrayList = New ArrayList
    Private m_cImages As ArrayList = New ArrayList
    Private m_cFrames As ArrayList = New ArrayList

    Public Sub New()
        m_nIndex = -1
    End Sub

    Public Function Reset() As Boolean
        m_nIndex = -1
        Return True
    End Function

    Public Function NextItem() As CRoboEngineResult
        Dim result As CRoboEngineResult = Nothing

        m_nIndex += 1

        ' The rank list bounds all seven, since SetData adds one entry to each list per result
        ' node.
        If (m_nIndex < m_cRanks.Count) Then
            m_cResult.m_nRank = CInt(m_cRanks.Item(m_nIndex).ToString())
            m_cResult.m_strTitle = m_cTitles.Item(m_nIndex).ToString()
            m_cResult.m_strURL = m_cURLs.Item(m_nIndex).ToString()
            m_cResult.m_strSummary = m_cSummaries.Item(m_nIndex).ToString()
            m_cResult.m_strType = m_cTypes.Item(m_nIndex).ToString()
            m_cResult.m_strImage = m_cImages.Item(m_nIndex).ToString()
            m_cResult.m_strFrame = m_cFrames.Item(m_nIndex).ToString()

            result = m_cResult
        Else
            ' Undoes the increment so the cursor stays on the last item. Later calls keep
            ' returning Nothing until Reset.
            m_nIndex -= 1
        End If

        Return result
    End Function

    Public Function SetData(ByVal strXML As String) As Boolean
        m_cRanks.Clear()
        m_cTitles.Clear()
        m_cURLs.Clear()
        m_cSummaries.Clear()
        m_cTypes.Clear()
        m_cImages.Clear()
        m_cFrames.Clear()

        Dim doc As Xml.XmlDocument = New Xml.XmlDocument
        ' Wrapping lets a fragment with several top-level elements load as one document.
        doc.LoadXml("<Data>" & strXML & "</Data>")

        ' Matches SearchResults elements that are grandchildren of the fragment's top-level
        ' elements, e.g. <A><B><SearchResults>.
        Dim results As XmlNodeList = doc.SelectNodes("/*/*/*/SearchResults")
        Dim i As Integer
        Dim result As XmlNode

        For i = 0 To (results.Count - 1)
            result = results.Item(i)
            ' Each SearchResults node needs all seven children, and Rank must hold an integer, or
            ' an exception is thrown mid-loop.
            m_cRanks.Add(CInt(result.SelectSingleNode("Rank").InnerText))
            m_cImages.Add(result.SelectSingleNode("Image").InnerText)
            m_cTypes.Add(result.SelectSingleNode("Type").InnerText)
            m_cFrames.Add(result.SelectSingleNode("Frame").InnerText)
            m_cURLs.Add(result.SelectSingleNode("URL").InnerText)
            m_cSummaries.Add(result.SelectSingleNode("Summary").InnerText)
            m_cTitles.Add(result.SelectSingleNode("Title").InnerText)
        Next

        ' Always True; bad XML surfaces as an exception instead.
        Return True
    End Function
End Class

End Namespace
