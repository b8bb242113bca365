Namespace Zenlerio.WMCommon

    Public Class General

        ' The value "name" under HKCU\<path>\<mainKey>; "" where the key or the value is absent
        Public Function getStrRegSubKey(ByVal mainKey As String, ByVal name As String, ByVal path As String) As String
            Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(path & "\" & mainKey)
            If regkey Is Nothing Then
                Return ""
            End If
            Dim value As Object = regkey.GetValue(name)
            regkey.Close()
            If value Is Nothing Then
                Return ""
            End If
            Return CStr(value)
        End Function

        Public Sub CreateRegKey(ByVal mainKey As String, ByVal name As String, ByVal value As String, ByVal path As String)
            Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(path & "\" & mainKey)
            regkey.SetValue(name, value)
            regkey.Close()
        End Sub

        ' The device that the copy runs on: here, this machine
        Public Function GetDeviceId() As String
            Return Environment.MachineName
        End Function

        ' The activation code of a device: positive, never 0
        Public Function CalculateRPNCodeHG(ByVal unitId As String, ByVal seed As Integer) As Integer
            Dim code As Long = seed
            For Each c As Char In unitId
                code = (code * 31 + AscW(c)) Mod 99999989
            Next
            Return CInt(code Mod 999999) + 1
        End Function

    End Class

End Namespace
