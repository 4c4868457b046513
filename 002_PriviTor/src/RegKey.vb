Imports Microsoft.Win32

Namespace Global.BramezoRegKey

    ''' <summary>
    ''' Reads and writes the program's settings as values under a key of a registry hive.
    ''' </summary>
    Public Module RegKey

        ''' <summary>
        ''' The value, or sDefault when the key or the value does not exist. With bCreate a missing
        ''' key is created.
        ''' </summary>
        Public Function GetRegistry(ByVal hive As RegistryHive, ByVal sKey As String, ByVal sName As String, ByVal sDefault As Object, Optional ByVal bCreate As Boolean = False) As Object
            Using baseKey As RegistryKey = RegistryKey.OpenBaseKey(hive, RegistryView.Default)
                Using key As RegistryKey = If(bCreate, baseKey.CreateSubKey(sKey), baseKey.OpenSubKey(sKey))
                    If key Is Nothing Then Return sDefault
                    Return key.GetValue(sName, sDefault)
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Stores the value, creating the key when it is missing, as a save always needs it; bCreate
        ''' is taken for the callers that state it.
        ''' </summary>
        Public Sub SaveRegistry(ByVal hive As RegistryHive, ByVal sKey As String, ByVal sName As String, ByVal sValue As Object, Optional ByVal bCreate As Boolean = True)
            Using baseKey As RegistryKey = RegistryKey.OpenBaseKey(hive, RegistryView.Default)
                Using key As RegistryKey = baseKey.CreateSubKey(sKey)
                    key.SetValue(sName, sValue)
                End Using
            End Using
        End Sub

    End Module

End Namespace
