Imports Microsoft.Win32

Namespace Global.BramezoRegKey

    ''' <summary>
    ''' Reads and writes the program's settings as values under a key of a registry hive.
    ''' </summary>
    Public Module RegKey

        ''' <summary>
        ''' The value, as the type of sDefault, or sDefault when the key or the value does not exist
        ''' or cannot be read as that type. Values are stored as text, so "True" read with a Boolean
        ''' default comes back as True. With bCreate a missing key is created.
        ''' </summary>
        Public Function GetRegistry(ByVal hive As RegistryHive, ByVal sKey As String, ByVal sName As String, ByVal sDefault As Object, Optional ByVal bCreate As Boolean = False) As Object
            Using baseKey As RegistryKey = RegistryKey.OpenBaseKey(hive, RegistryView.Default)
                Using key As RegistryKey = If(bCreate, baseKey.CreateSubKey(sKey), baseKey.OpenSubKey(sKey))
                    If key Is Nothing Then Return sDefault
                    Dim value As Object = key.GetValue(sName, sDefault)
                    If sDefault Is Nothing Then Return value
                    Try
                        Return CTypeDynamic(value, sDefault.GetType())
                    Catch ex As InvalidCastException
                        Return sDefault
                    End Try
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
