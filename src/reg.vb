'
' Description	: the program's settings, kept under HKEY_CURRENT_USER\registryKeyValue\section
'
Module reg
    ''' <summary>
    ''' Set by frmMain.setRegistryAndPid from the executable's name; it ends with "\".
    ''' </summary>
    Public registryKeyValue As String = "Software\BrareVik\FC3\"

    Public Function registryRead(ByVal section As String, ByVal name As String, ByVal defaultValue As Object) As Object
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(registryKeyValue & section)
            If key Is Nothing Then
                Return defaultValue
            End If
            Return key.GetValue(name, defaultValue)
        End Using
    End Function

    Public Sub registryWrite(ByVal section As String, ByVal name As String, ByVal value As Object)
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(registryKeyValue & section)
            key.SetValue(name, value)
        End Using
    End Sub

    ''' <summary>
    ''' Deletes one value; a name of Nothing deletes the whole section, and Nothing, Nothing
    ''' everything under the key.
    ''' </summary>
    Public Sub registryDelete(ByVal section As String, ByVal name As String)
        If name Is Nothing Then
            Registry.CurrentUser.DeleteSubKeyTree((registryKeyValue & section).TrimEnd("\"c), False)
        Else
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(registryKeyValue & section, True)
                If key IsNot Nothing Then
                    key.DeleteValue(name, False)
                End If
            End Using
        End If
    End Sub
End Module
