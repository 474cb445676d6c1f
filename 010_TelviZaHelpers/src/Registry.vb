' Writes and reads single registry values under a caller-supplied parent key, opening the subkey
' for each call and closing it afterwards. Failures give no error: writing ends quietly and
' reading returns Nothing.
Imports Microsoft.Win32

Public Class Registry
    Public Shared Sub WriteToRegistry(ByVal ParentKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByVal Value As Object)
        Try

            Dim k As RegistryKey = Nothing
            Try
                ' Opens the subkey for writing; if it is absent, CreateSubKey makes it so the
                ' value can still be set.
                k = ParentKey.OpenSubKey(SubKey, True)
                If k Is Nothing Then k = ParentKey.CreateSubKey(SubKey)
                k.SetValue(ValueName, Value)
            Finally
                ' Closes the key even when SetValue throws; the outer Catch then discards the
                ' exception.
                If k IsNot Nothing Then k.Close()
            End Try
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the value and also stores it in ByRef Value; a missing subkey or an error returns
    ''' Nothing and leaves Value unchanged.
    ''' </summary>
    Public Shared Function ReadFromRegistry(ByVal ParentKey As Microsoft.Win32.RegistryKey, ByVal SubKey As String, ByVal ValueName As String, ByRef Value As Object) As Object
        Dim k As RegistryKey = Nothing
        Try
            k = ParentKey.OpenSubKey(SubKey, False)
            If k Is Nothing Then Return Nothing
            Value = k.GetValue(ValueName)
            Return Value
        Catch ex As Exception
            Return Nothing
        Finally
            If k IsNot Nothing Then k.Close()
        End Try
    End Function
End Class
