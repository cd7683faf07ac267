Imports Microsoft.Win32
Module mod_Autostart

    Friend Function IsInAutostart(ByVal name As String) As Boolean
        Dim regkey As RegistryKey
        ' Run entries under HKCU start only for this user, and no admin rights are needed. An
        ' empty value counts as absent.
        ' CreateSubKey opens the key that Windows always has, and makes it where it is missing.
        regkey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
        Try
            If regkey.GetValue(name) IsNot Nothing AndAlso regkey.GetValue(name).ToString <> "" Then
                Return True
            Else
                Return False
            End If
        Finally
            regkey.Close()
        End Try
    End Function

    Friend Sub AddCurrentKey(ByVal name As String, ByVal path As String)
        Dim regkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        ' Every start through this entry receives the -autostart argument.
        regkey.SetValue(name, path & " -autostart")
        regkey.Close()
    End Sub

    Friend Sub RemoveCurrentKey(ByVal name As String)
        Dim regkey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
        ' False makes removing a missing value a no-op instead of an error.
        regkey.DeleteValue(name, False)
        regkey.Close()
    End Sub
End Module
