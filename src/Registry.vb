Imports System.Runtime.InteropServices

''' <summary>
''' Read-only registry access through native calls; the private constructor leaves only the shared
''' members usable.
''' </summary>
Public Class Registry
   Private Sub New()
   End Sub
   ''' <summary>
   ''' These values are the predefined Win32 root key handles, passed straight to RegOpenKeyEx as
   ''' the parent key.
   ''' </summary>
   Public Enum RootKey As Integer
      ClassesRoot = &H80000000
      CurrentUser = &H80000001
      LocalMachine = &H80000002
      Users = &H80000003
   End Enum

   ''' <summary>
   ''' Registry strings come back as UTF-16 with a terminating null, so the last two bytes are
   ''' dropped; a missing value or any error returns an empty string.
   ''' </summary>
   Public Shared Function GetString(ByVal rootKey As RootKey, ByVal keyName As String, ByVal valueName As String) As String
      Dim value As String = ""
      Try
         Dim bytes As Byte() = GetValue(rootKey, keyName, valueName)
         If Not bytes Is Nothing Then
            value = System.Text.Encoding.Unicode.GetString(bytes, 0, bytes.Length - 2)
         End If
      Catch
      End Try

      Return value
   End Function

   ''' <summary>
   ''' Reads the first four bytes of the value as an Int32; a missing value or any error gives 0.
   ''' </summary>
   Public Shared Function GetInt(ByVal rootKey As RootKey, ByVal keyName As String, ByVal valueName As String) As Integer
      Dim value As Integer = 0
      Try
         Dim bytes As Byte() = GetValue(rootKey, keyName, valueName)
         If Not bytes Is Nothing Then
            value = BitConverter.ToInt32(bytes, 0)
         End If
      Catch
      End Try

      Return value
   End Function

   ''' <summary>
   ''' Queries twice: first with no buffer so the API reports the size, then into a buffer of
   ''' exactly that size. Returns Nothing when the key cannot be opened or the value is empty or
   ''' absent. The Finally block closes any opened key even if a call throws.
   ''' </summary>
   Private Shared Function GetValue(ByVal rootKey As RootKey, ByVal keyName As String, ByVal valueName As String) As Byte()
      Dim outData As Byte() = Nothing
      Dim hKey As Integer = 0

      Try
         Dim hResult As Integer = WinApi.RegOpenKeyEx(rootKey, keyName, 0, 0, hKey)
         If hResult = 0 Then
            Dim dataSize As Integer = 0
            Dim dataType As Integer
            WinApi.RegQueryValueEx(hKey, valueName, 0, dataType, Nothing, dataSize)

            If dataSize <> 0 Then
               outData = New Byte((dataSize - 1)) {}
               WinApi.RegQueryValueEx(hKey, valueName, 0, dataType, outData, dataSize)
            End If
         End If
      Finally
         If hKey <> 0 Then
            WinApi.RegCloseKey(hKey)
         End If
      End Try

      Return outData
   End Function

   ''' <summary>
   ''' Platform invoke declarations into coredll.dll, the Windows CE system library, with key
   ''' handles passed as Integer.
   ''' </summary>
   Public Class WinApi
      <DllImport("coredll.dll")> _
      Public Shared Function RegCloseKey(ByVal hKey As Integer) As Integer
      End Function

      <DllImport("coredll.dll")> _
      Public Shared Function RegOpenKeyEx(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
      End Function

      <DllImport("coredll.dll")> _
      Public Shared Function RegQueryValueEx(ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As Byte(), ByRef lpcbData As Integer) As Integer
      End Function
   End Class
End Class
