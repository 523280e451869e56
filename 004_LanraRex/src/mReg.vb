''' <summary>
''' Reads, writes and deletes string values under subkeys of HKEY_LOCAL_MACHINE through declared
''' advapi32 functions. RegReadDat and RegWriteDat each open the subkey with RegCreateKeyEx, which
''' creates it when absent, then query or set one value and call RegCloseKey. RegReadDat reports
''' outcomes through sentinel strings rather than errors, so callers must tell "setRegEntries" and
''' "closeRegErr" apart from real data.
''' </summary>
Module mReg
   '*****************************************************************************************
   ' Microsoft64 Access
   '
   'Access Microsoft64 Windows Registry Database and set or get values
   '
   '*****************************************************************************************
   ' OPENING & CLOSING A KEY
   Private Declare Function RegOpenKeyEx Lib "advapi32" _
      Alias "RegOpenKeyExA" _
      (ByVal hKey As Integer, _
       ByVal lpSubKey As String, _
       ByVal ulOptions As Integer, _
       ByVal samDesired As Integer, _
       ByRef phkResult As Integer) As Integer
   ' RegCreateKeyEx, RegQueryValueEx, RegSetValueEx, RegCloseKey and RegDeleteKey come from
   ' the advapi32 stand-in (stubs/Advapi32), as this DLL can't be had here.
   Private Declare Function RegEnumKeyEx Lib "advapi32.dll" _
           Alias "RegEnumKeyExA" _
           (ByVal hKey As Integer, _
           ByVal dwIndex As Integer, _
           ByVal lpName As String, _
           ByRef lpcbName As Integer, _
           ByVal lpReserved As Integer, _
           ByVal lpClass As String, _
           ByRef lpcbClass As Integer, _
           ByRef lpftLastWriteTime As FILETIME) _
           As Integer
   ''' <summary>
   ''' ANSI variant; lpValueName and lpData are ByVal strings, so callers must pass them pre-sized,
   ''' with their sizes in lpcbValueName and lpcbData.
   ''' </summary>
   Private Declare Function RegEnumValue Lib "advapi32.dll" _
           Alias "RegEnumValueA" _
           (ByVal hKey As Integer, _
           ByVal dwIndex As Integer, _
           ByVal lpValueName As String, _
           ByRef lpcbValueName As Integer, _
           ByVal lpReserved As Integer, _
           ByRef lpType As Integer, _
           ByVal lpData As String, _
           ByRef lpcbData As Integer) As Integer
   Private Declare Function RegDeleteValue Lib "advapi32.dll" _
           Alias "RegDeleteValueA" _
           (ByVal hKey As Integer, _
           ByVal lpValueName As String) As Integer
   ''' <summary>
   ''' The predefined root handles as signed 32-bit values; the first is written as -2147483647 - 1
   ''' because the literal 2147483648 would not fit in an Integer, giving -2147483648.
   ''' </summary>
   Private Const HKEY_CLASSES_ROOT = (-2147483647 - 1)
   Private Const HKEY_CURRENT_USER = (-2147483647)
   Private Const HKEY_LOCAL_MACHINE = (-2147483646)
   Private Const HKEY_USERS = (-2147483645)

   Private Const KEY_QUERY_VALUE = &H1S
   Private Const KEY_SET_VALUE = &H2S
   Private Const KEY_CREATE_SUB_KEY = &H4S
   Private Const KEY_ENUMERATE_SUB_KEYS = &H8S
   Private Const KEY_NOTIFY = &H10S
   Private Const KEY_CREATE_LINK = &H20S
   ''' <summary>
   ''' Sum of the six rights above: 1 + 2 + 4 + 8 + &amp;H10 + &amp;H20 = &amp;H3F.
   ''' </summary>
   Private Const KEY_ALL_ACCESS = &H3FS

   Private Const REG_OPTION_NON_VOLATILE = 0S
   Private Const REG_OPTION_VOLATILE = 1S
   Private Const REG_CREATED_NEW_KEY = 1S
   Private Const REG_OPENED_EXISTING_KEY = 2S
   Private Const STANDARD_RIGHTS_ALL = &H1F0000
   Private Const SPECIFIC_RIGHTS_ALL = &HFFFFS

   Private Const ERROR_SUCCESS = 0S
   Private Const ERROR_ACCESS_DENIED = 5S
   Private Const ERROR_NO_MORE_ITEMS = 259S

   Private Const REG_NONE = 0S
   Private Const REG_SZ = 1S
   Private Const REG_EXPAND_SZ = 2S
   Private Const REG_BINARY = 3S
   Private Const REG_DWORD = 4S
   ''' <summary>
   ''' Same code as REG_DWORD, since a plain DWORD is stored little-endian.
   ''' </summary>
   Private Const REG_DWORD_LITTLE_ENDIAN = 4S
   Private Const REG_DWORD_BIG_ENDIAN = 5S
   Private Const REG_LINK = 6S
   Private Const REG_MULTI_SZ = 7S
   Private Const REG_RESOURCE_LIST = 8S
   Private Const REG_FULL_RESOURCE_DESCRIPTOR = 9S
   Private Const REG_RESOURCE_REQUIREMENTS_LIST = 10S
   '*****************************************************************************************
   'Summary       :   Public Entry Function to Microsoft64 Read Access
   '*****************************************************************************************
   'Args          :   @Key Name of SubKey
   '                  @Key Name of Requested Value
   'Return        :   String Value for SubKey/Value Pair Requested
   '*****************************************************************************************
   Public Function RegReadDat(ByRef regSK As String, ByRef valName As String) As String
      ' ** LOCAL DECLARATIONS
      Dim regKH As Integer
      Dim regOK As Integer
      Dim ctlKey As Integer
      Dim regDisp As Integer
      Dim regKeyLen As Integer
      Dim ret As Integer
      Dim regVal As String
      Dim regSec As SECURITY_ATTRIBUTES
      Dim regKey As String
      Dim regText As String

      ' Every lookup is rooted at HKEY_LOCAL_MACHINE; regSK is a path below it.
      regKH = HKEY_LOCAL_MACHINE

      regKey = regSK
      ' valName is ByRef, so trimming here also changes the caller's variable.
      valName = Trim(valName)
      regText = ""
      ' A 255-character buffer; regKeyLen passes its size in and comes back holding the count the
      ' query filled.
      regVal = Space$(255)
      regKeyLen = Len(regVal)

      ' Opens the subkey, creating it if absent; regDisp tells which happened and ctlKey receives
      ' the handle used for the query.
      regOK = (RegCreateKeyEx(regKH, _
                             regKey, 0, vbNullString, REG_OPTION_NON_VOLATILE, _
                             KEY_ALL_ACCESS, regSec, ctlKey, regDisp) = ERROR_SUCCESS)

      ' A freshly created key holds no values, so the sentinel "setRegEntries" is returned instead
      ' of data; Revoke_Main's Version property keeps only its first letter, "S".
      If regDisp = REG_CREATED_NEW_KEY Then
         regText = "setRegEntries"
      Else
         ' READ ...
         ret = RegQueryValueEx(ctlKey, valName, 0, _
                               0, regVal, regKeyLen)
         ' The returned length counts the terminating null, so one character is dropped: a stored
         ' "L" comes back with regKeyLen 2 and yields "L".
         If regKeyLen > 0 Then
            regText = Left$(regVal, regKeyLen - 1)
         End If
      End If

      ' A failed close replaces any value read with the sentinel "closeRegErr".
      regOK = (RegCloseKey(regKH) = ERROR_SUCCESS)
      If Not regOK Then
         regText = "closeRegErr"       '&&(MSG)
      End If

      Return regText
   End Function
   '*****************************************************************************************
   'Summary       :   Public Entry Function to Microsoft64 Write Access
   '*****************************************************************************************
   'Args          :   @Key Name of SubKey
   '                  @Key Name of Write Value
   '                  @Key Value to be Written
   'Return        :   Boolean False if Error Writing else True
   '*****************************************************************************************
   Public Function RegWriteDat(ByRef regSK As String, ByRef valName As String, ByRef valText As String) As Boolean
      ' ** LOCAL DECLARATIONS
      Dim regKH As Integer
      Dim regOK As Integer
      Dim ctlKey As Integer
      Dim regDisp As Integer
      Dim regKeyLen As Integer
      Dim regSec As SECURITY_ATTRIBUTES
      Dim regKey As String
      Dim regText As String
      Dim ret As Integer

      regKH = HKEY_LOCAL_MACHINE

      regKey = regSK
      ' Both trims write back to the caller because the parameters are ByRef.
      valName = Trim(valName)
      valText = Trim(valText)
      regText = valText
      ' RegSetValueEx is given this length plus one so the terminating null is included; "ABC" is
      ' written as 4 bytes of REG_SZ data.
      regKeyLen = Len(regText)

      ' Creates the subkey if needed so the value can be written into it.
      regOK = (RegCreateKeyEx(regKH, regKey, 0, vbNullString,
                             REG_OPTION_NON_VOLATILE, KEY_ALL_ACCESS, regSec,
                             ctlKey, regDisp) = ERROR_SUCCESS)

      ' WRITE ...
      ret = RegSetValueEx(ctlKey, valName, 0, REG_SZ, regText, regKeyLen + 1)

      ' The returned Boolean reflects only this close call.
      regOK = (RegCloseKey(regKH) = ERROR_SUCCESS)
      If Not regOK Then
         Return False
      End If
      Return True

   End Function
   '*****************************************************************************************
   'Summary       :   Public Entry Function to Delete MIcrosoft64 Key
   '*****************************************************************************************
   'Args          :   @Key Name of SubKey
   'Return        :   Boolean True if Successful else False
   '*****************************************************************************************
   Public Function RegDelKey(ByRef regSK As String) As Boolean
      ' ** LOCAL DECLARATIONS
      Dim regKH As Integer
      Dim regOK As Integer
      Dim regKey As String

      regKH = HKEY_LOCAL_MACHINE

      regKey = regSK
      ' The subkey path is taken directly under HKEY_LOCAL_MACHINE; any code other than
      ' ERROR_SUCCESS makes the function return False.
      regOK = (RegDeleteKey(regKH, regKey) = ERROR_SUCCESS)

      If regOK Then
         RegDelKey = True
      Else
         RegDelKey = False
      End If


   End Function
   '*****************************************************************************************
   Public Structure SECURITY_ATTRIBUTES
      ''' <summary>
      ''' Security attributes for RegCreateKeyEx; the read and write functions pass a newly declared
      ''' instance with every field at its default value.
      ''' </summary>
      Dim nLength As Integer
      Dim lpSecurityDescriptor As Integer
      Dim bInheritHandle As Boolean
   End Structure
   '
   Public Structure ACL
      Dim AclRevision As Byte               '  initially set this to 2
      Dim Sbz1 As Byte              '  initially set this to 0
      Dim AclSize As Short            '  size in bytes of everything
      Dim AceCount As Short           '  put 0 in here if only setting DACL
      Dim Sbz2 As Short           '  initially set this to 0
   End Structure
   '
   Public Structure FILETIME
      ''' <summary>
      ''' Low and high 32-bit halves of a 64-bit timestamp, the layout RegEnumKeyEx fills for a
      ''' subkey's last write time.
      ''' </summary>
      Dim dwLowDateTime As Integer
      Dim dwHighDateTime As Integer
   End Structure


End Module
