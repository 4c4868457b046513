' Holds settings for a help browser window: its name and URL, seven style toggles, and left, top,
' width and height, each with a flag for percent or not. SetData fills every field from an XML
' fragment, so the initial values matter only before it is called.
Option Strict On 

Imports System.Xml

Namespace RoboEngine

Public Class CRoboEngineWindow
    Public m_strWindowName As String = "_blank"
    Public m_strHelpURL As String = "about:blank"
    Public m_bUseProp As Boolean = False

    Public m_bToolbar As Boolean = m_bLocation = m_bDirectories = m_bStatus = m_bScrollbars = m_bMenubar = m_bResizable
    Public m_bLocation As Boolean
    Public m_bDirectories As Boolean
    Public m_bStatus As Boolean
    Public m_bScrollbars As Boolean
    Public m_bMenubar As Boolean
    Public m_bResizable As Boolean

    Public m_nLeft As Integer = CInt(m_nTop = 5)
    Public m_nTop As Integer
    Public m_nWidth As Integer = CInt(m_nHeight = 90)
    Public m_nHeight As Integer

    Public m_bLeftPercent As Boolean = m_bTopPercent = m_bWidthPercent = m_bHeightPercent
    Public m_bTopPercent As Boolean
    Public m_bWidthPercent As Boolean
    Public m_bHeightPercent As Boolean

    Public Function SetData(ByVal strXML As String) As Boolean
        Dim doc As Xml.XmlDocument = New Xml.XmlDocument
        doc.LoadXml("<Data>" & strXML & "</Data>")

        ' Takes the first Window element at the top level of the fragment. It and its Style and
        ' Location children must exist, or later lines throw.
        Dim root As Xml.XmlNode = doc.SelectSingleNode("/*/Window")

        Dim style As Xml.XmlNode = root.SelectSingleNode("Style")
        Dim location As Xml.XmlNode = root.SelectSingleNode("Location")

        ' Every attribute read here must be present, since a missing one gives Nothing and its
        ' InnerText throws.
        m_strWindowName = root.Attributes("Name").InnerText
        ' Only "0" means False; any other text, even empty, counts as True.
        m_bUseProp = (root.Attributes("UseProp").InnerText <> "0")
        m_strHelpURL = root.Attributes("URL").InnerText

        m_bToolbar = (style.Attributes("Toolbar").InnerText <> "0")
        m_bLocation = (style.Attributes("Location").InnerText <> "0")
        m_bDirectories = (style.Attributes("Directories").InnerText <> "0")
        m_bStatus = (style.Attributes("Status").InnerText <> "0")
        m_bScrollbars = (style.Attributes("Scrollbars").InnerText <> "0")
        m_bMenubar = (style.Attributes("Menubar").InnerText <> "0")
        m_bResizable = (style.Attributes("Resizable").InnerText <> "0")

        ' CInt throws on non-numeric text and rounds decimals, e.g. "12.6" becomes 13.
        m_nLeft = CInt(location.Attributes("Left").InnerText)
        m_nTop = CInt(location.Attributes("Top").InnerText)
        m_nWidth = CInt(location.Attributes("Width").InnerText)
        m_nHeight = CInt(location.Attributes("Height").InnerText)

        ' Only "1" clears a percent flag; any other value such as "0" or "2" sets it.
        m_bLeftPercent = (location.Attributes("LeftType").InnerText <> "1")
        m_bTopPercent = (location.Attributes("TopType").InnerText <> "1")
        m_bWidthPercent = (location.Attributes("WidthType").InnerText <> "1")
        m_bHeightPercent = (location.Attributes("HeightType").InnerText <> "1")

        ' Always True; malformed input throws rather than returning False.
        Return True
    End Function

End Class

End Namespace
