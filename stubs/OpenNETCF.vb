' Stand-in for the OpenNETCF library of the device (registry access and ShellExecute of
' Windows CE): the members the program calls, on Mono's own Microsoft.Win32.Registry and
' the system's way of opening a file.
Imports Microsoft.Win32

Namespace Global.OpenNETCF.WinAPI

    Public Class Core
        Public Enum KeyDisposition
            Created = 1
        End Enum

        'Hands the file (and its args) to the desktop's opener, xdg-open, which opens it with the
        'default program; with no opener the caller gets the error
        Public Shared Sub ShellExecute(ByVal fileName As String, ByVal args As String)
            Process.Start(New ProcessStartInfo("xdg-open", ("""" & fileName & """ " & args).Trim) With {.UseShellExecute = False})
        End Sub
    End Class

End Namespace

Namespace Global.OpenNETCF.WinAPI.Registry

    Public Class RegKey
        Public Shared ReadOnly _HKEY_LOCAL_MACHINE As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Public Shared ReadOnly _HKEY_CURRENT_USER As RegistryKey = Microsoft.Win32.Registry.CurrentUser

        Private Raiz As RegistryKey
        Private Caminho As String

        'Returns 0 when the key exists (Win32 error code otherwise)
        Public Function Open(ByVal hKey As RegistryKey, ByVal subKey As String) As Integer
            Raiz = hKey
            Caminho = subKey
            Dim k As RegistryKey = Raiz.OpenSubKey(Caminho)
            If k Is Nothing Then Return 2
            k.Close()
            Return 0
        End Function

        Public Function Create(ByVal parent As RegKey, ByVal subKey As String, ByVal className As String, ByVal disposition As Core.KeyDisposition) As Integer
            parent.Raiz.CreateSubKey(parent.Caminho & "\" & subKey).Close()
            Return 0
        End Function

        'Numbers and booleans are stored as DWORD, the rest as text
        Public Function SetKeyValue(ByVal subKey As String, ByVal value As Object, ByVal valueName As String) As Integer
            Dim k As RegistryKey = Raiz.CreateSubKey(Caminho & "\" & subKey)
            If TypeOf value Is Boolean Then value = Math.Abs(CInt(value))
            If TypeOf value Is Integer Then k.SetValue(valueName, value, RegistryValueKind.DWord) Else k.SetValue(valueName, CStr(value))
            k.Close()
            Return 0
        End Function

        'A missing value throws; string data ends in its terminating Chr(0), a DWORD reads as its digits
        Private Function Ler(ByVal valueName As String) As Object
            Dim k As RegistryKey = Raiz.OpenSubKey(Caminho)
            Dim v As Object = k.GetValue(valueName)
            k.Close()
            If v Is Nothing Then Throw New ArgumentException("Value not found: " & valueName)
            If TypeOf v Is String Then Return CStr(v) & Chr(0)
            Return v
        End Function

        Public Function QueryValue(ByRef value As String, ByVal valueName As String, ByVal maxLen As Integer) As Integer
            value = CStr(Ler(valueName))
            Return 0
        End Function

        Public Function QueryValue(ByRef value As Boolean, ByVal valueName As String, ByVal maxLen As Integer) As Integer
            value = CBool(CStr(Ler(valueName)).TrimEnd(Chr(0)))
            Return 0
        End Function

        Public Function QueryValue(ByRef value As Byte(), ByVal valueName As String, ByVal maxLen As Integer) As Integer
            value = CType(Ler(valueName), Byte())
            Return 0
        End Function
    End Class

End Namespace
