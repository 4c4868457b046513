' Holds one search hit's rank, title, URL, summary, type, image and frame, defaulting to zero or
' empty strings.
Option Strict On 

Namespace RoboEngine

Public Class CRoboEngineResult
    Public m_nRank As Integer = 0
    Public m_strTitle As String = ""
    Public m_strURL As String = ""
    Public m_strSummary As String = ""
    Public m_strType As String = ""
    Public m_strImage As String = ""
    Public m_strFrame As String = ""
End Class

End Namespace
