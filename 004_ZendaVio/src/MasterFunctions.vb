' Declares a shared enum numbering three cursor kinds 0, 1 and 2.
Option Explicit On 


Module MasterFunctions


    Public Enum CursorTypes
        POINTER = 0
        WAIT = 1
        TEXTCURSOR = 2
    End Enum

End Module
