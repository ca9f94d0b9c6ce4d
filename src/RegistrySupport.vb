' Wraps registry calls so that every failure comes back as a return value instead of an exception.
' Open functions return Nothing, reads return Nothing or a default, and write or delete functions
' return False. Callers follow the open, operate and close order noted below, passing the key from
' an open function into the value helpers and finally into CloseRegKey. Because exceptions are
' swallowed, callers must check each result.
Imports Microsoft.Win32
Module RegistrySupport
    'Flow of operation
    'Open Key and get object
    'Operate on it (Add/Edit/Delete values)
    'Close Key
    Public Function OpenLocalMachineRegKey(ByVal RegPath As String, ByVal Writable As Boolean) As Microsoft.Win32.RegistryKey
        Try
            ' OpenSubKey also returns Nothing for a path that does not exist, so a missing key and
            ' a failed open look the same.
            OpenLocalMachineRegKey = Registry.LocalMachine.OpenSubKey(RegPath, Writable)
        Catch Ex As Exception
            OpenLocalMachineRegKey = Nothing
        End Try
    End Function

    Public Function OpenCurrentUserReg(ByVal RegPath As String, ByVal Writable As Boolean) As Microsoft.Win32.RegistryKey
        Try
            OpenCurrentUserReg = Registry.CurrentUser.OpenSubKey(RegPath, Writable)
        Catch Ex As Exception
            OpenCurrentUserReg = Nothing
        End Try
    End Function

    Public Function GetKeyValue(ByRef Reg As Microsoft.Win32.RegistryKey, ByVal KeyName As String) As String
        Try
            ' A missing value makes GetValue return Nothing, so ToString throws and the catch
            ' yields Nothing; a Nothing key ends the same way.
            GetKeyValue = Reg.GetValue(KeyName).ToString()
        Catch Ex As Exception
            GetKeyValue = Nothing
        End Try
    End Function

    Public Function GetIntKeyValue(ByRef Reg As Microsoft.Win32.RegistryKey, ByVal KeyName As String) As Integer
        Try
            GetIntKeyValue = CInt(Reg.GetValue(KeyName))
        Catch Ex As Exception
            ' A missing value reaches CInt as Nothing and becomes 0. The value 15 comes only from
            ' a Nothing key or from data CInt cannot convert, such as "abc".
            GetIntKeyValue = 15
        End Try
    End Function

    Public Function SetKeyValue(ByRef Reg As Microsoft.Win32.RegistryKey, ByVal ValueName As String, ByVal ValueValue As Object, ByVal ValueType As Microsoft.Win32.RegistryValueKind) As Boolean
        Try
            ' The key must have been opened writable; otherwise SetValue throws and this returns
            ' False.
            Reg.SetValue(ValueName, ValueValue, ValueType)
            SetKeyValue = True
        Catch Ex As Exception
            SetKeyValue = False
        End Try
    End Function

    Public Function DeleteKeyValue(ByRef Reg As Microsoft.Win32.RegistryKey, ByVal ValueName As String) As Boolean
        Try
            Reg.DeleteValue(ValueName)
            DeleteKeyValue = True
        Catch Ex As Exception
            DeleteKeyValue = False
        End Try
    End Function

    Public Function OpenSubKey(ByRef ParentReg As Microsoft.Win32.RegistryKey, ByVal ChildRegKeyName As String, Optional ByVal Writable As Boolean = False) As Microsoft.Win32.RegistryKey
        Try
            OpenSubKey = ParentReg.OpenSubKey(ChildRegKeyName, Writable)
        Catch Ex As Exception
            OpenSubKey = Nothing
        End Try
    End Function

    Public Function CreateSubKey(ByRef ParentReg As Microsoft.Win32.RegistryKey, ByVal ChildRegKeyName As String) As Microsoft.Win32.RegistryKey
        Try
            CreateSubKey = ParentReg.CreateSubKey(ChildRegKeyName)
        Catch Ex As Exception
            CreateSubKey = Nothing
        End Try
    End Function

    Public Function DeleteSubKeyTree(ByRef ParentReg As Microsoft.Win32.RegistryKey, ByVal SubKeyName As String) As Boolean
        Try
            If ParentReg Is Nothing Then Return False
            ParentReg.DeleteSubKeyTree(SubKeyName)
            Return True
        Catch Ex As Exception
            Return False
        End Try
    End Function

    Public Sub CloseRegKey(ByVal RegKey As Microsoft.Win32.RegistryKey)
        Try
            ' Skipping Nothing lets callers pass the result of a failed open straight here.
            If RegKey IsNot Nothing Then RegKey.Close()
        Catch Ex As Exception
            RegKey = Nothing
        End Try

    End Sub
End Module
