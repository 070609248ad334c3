' Declares the ANSI Win32 registry functions as Friend so code in this assembly can open a key,
' read or write a value, and close the handle; StringBuilder serves as the read buffer.
Imports System.Text

Public Class RegistryClass

    'Windows API functions

    Friend Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As StringBuilder, ByRef lpcbData As Integer) As Integer

    Friend Declare Function RegSetValueEx Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As IntPtr, ByVal lpValueName As String, ByVal lpReserved As Integer, ByVal lpType As Integer, ByVal lpData As String, ByVal lpcbData As Integer) As Integer

    ''' <summary>
    ''' The opened handle arrives in phkResult and must later be passed to RegCloseKey.
    ''' </summary>
    Friend Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As IntPtr, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As IntPtr) As Integer
    ''' <summary>
    ''' Releases a handle obtained from RegOpenKeyEx.
    ''' </summary>
    Friend Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As IntPtr) As Integer

End Class
