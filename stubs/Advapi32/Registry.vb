Imports Microsoft.Win32
''' <summary>
''' Stand-in for the registry functions of the Windows DLL advapi32 (ANSI entry points), which
''' can't be had here: the same calls, key handles as Integer, done through Microsoft.Win32.Registry
''' (Mono keeps it in files). Only the functions the revoke program (004 mReg) calls.
''' </summary>
Public Module Advapi32Registry
    Private Const ERROR_SUCCESS As Integer = 0
    Private Const ERROR_FILE_NOT_FOUND As Integer = 2
    Private Const REG_CREATED_NEW_KEY As Integer = 1
    Private Const REG_OPENED_EXISTING_KEY As Integer = 2
    Private ReadOnly Keys As New Dictionary(Of Integer, RegistryKey)
    Private NextHandle As Integer = 1

    ''' <summary>The predefined keys (HKEY_CLASSES_ROOT ... HKEY_USERS) or an opened handle.</summary>
    Private Function KeyOf(ByVal hKey As Integer) As RegistryKey
        Select Case hKey
            Case -2147483647 - 1
                Return Registry.ClassesRoot
            Case -2147483647
                Return Registry.CurrentUser
            Case -2147483646
                Return Registry.LocalMachine
            Case -2147483645
                Return Registry.Users
        End Select
        Dim K As RegistryKey = Nothing
        Keys.TryGetValue(hKey, K)
        Return K
    End Function

    ''' <summary>
    ''' Reserved, lpClass, dwOptions, samDesired and the security attributes are ignored here,
    ''' whereas advapi32 honours the requested access.
    ''' </summary>
    Public Function RegCreateKeyEx(ByVal hKey As Integer, ByVal lpSubKey As String, ByVal Reserved As Integer, ByVal lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByRef lpSecurityAttributes As Object, ByRef phkResult As Integer, ByRef lpdwDisposition As Integer) As Integer
        Dim Root As RegistryKey = KeyOf(hKey)
        If Root Is Nothing Then Return ERROR_FILE_NOT_FOUND
        Dim K As RegistryKey = Root.OpenSubKey(lpSubKey, True)
        lpdwDisposition = REG_OPENED_EXISTING_KEY
        If K Is Nothing Then
            K = Root.CreateSubKey(lpSubKey)
            lpdwDisposition = REG_CREATED_NEW_KEY
        End If
        phkResult = NextHandle
        Keys(NextHandle) = K
        NextHandle += 1
        Return ERROR_SUCCESS
    End Function

    ''' <summary>Fills szData with the value and its null; lpcbData gets the count (0 for none).</summary>
    Public Function RegQueryValueEx(ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef szData As String, ByRef lpcbData As Integer) As Integer
        ' lpType is always set to 1 (REG_SZ), and a value longer than szData lengthens it, whereas
        ' advapi32 reports the stored type and returns ERROR_MORE_DATA when the buffer is too
        ' small.
        Dim K As RegistryKey = KeyOf(hKey)
        Dim V As Object = If(K Is Nothing, Nothing, K.GetValue(lpValueName))
        If V Is Nothing Then
            lpcbData = 0
            Return ERROR_FILE_NOT_FOUND
        End If
        Dim S As String = CStr(V) & vbNullChar
        lpType = 1
        lpcbData = Len(S)
        szData = S & Mid(szData, Len(S) + 1)
        Return ERROR_SUCCESS
    End Function

    Public Function RegSetValueEx(ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal szData As String, ByVal cbData As Integer) As Integer
        Dim K As RegistryKey = KeyOf(hKey)
        If K Is Nothing Then Return ERROR_FILE_NOT_FOUND
        K.SetValue(lpValueName, Left(szData, Math.Max(cbData - 1, 0)))
        K.Flush()
        Return ERROR_SUCCESS
    End Function

    Public Function RegCloseKey(ByVal hKey As Integer) As Integer
        Dim K As RegistryKey = Nothing
        If Keys.TryGetValue(hKey, K) Then
            K.Close()
            Keys.Remove(hKey)
        End If
        Return ERROR_SUCCESS
    End Function

    Public Function RegDeleteKey(ByVal hKey As Integer, ByVal lpSubKey As String) As Integer
        Dim Root As RegistryKey = KeyOf(hKey)
        If Root Is Nothing OrElse Root.OpenSubKey(lpSubKey) Is Nothing Then Return ERROR_FILE_NOT_FOUND
        ' Deletes the subkeys too, whereas advapi32's RegDeleteKey fails on a key that has
        ' subkeys.
        Root.DeleteSubKeyTree(lpSubKey)
        Return ERROR_SUCCESS
    End Function
End Module
