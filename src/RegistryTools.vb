' Wraps the ANSI Win32 registry API with constants, Declare signatures and helper routines that
' open or create keys, write DWORD and string values, read values back as text or integers,
' enumerate values and subkeys by index, and delete keys. Handles are plain Integers, and the open
' functions return ERROR_FAIL (-1) when the API call fails. The readers test for that value before
' calling the API, so a failed open yields an empty result rather than a call on a bad handle. A
' handle obtained from OpenRegKey or OpenCreateRegKey must later be passed to CloseRegKey, while
' the Set functions open and close their own handle. Enumeration is driven by the caller, who
' raises index from 0 until the function returns False.
Imports System.Runtime.InteropServices

Friend Module RegistryTools

    Public Const READ_CONTROL As Integer = &H20000
    Public Const KEY_QUERY_VALUE As Integer = &H1
    Public Const KEY_SET_VALUE As Integer = &H2
    Public Const KEY_CREATE_SUB_KEY As Integer = &H4
    Public Const KEY_ENUMERATE_SUB_KEYS As Integer = &H8
    Public Const KEY_NOTIFY As Integer = &H10
    Public Const KEY_CREATE_LINK As Integer = &H20
    ''' <summary>
    ''' The bits do not overlap, so the sum equals their OR: 1+2+4+8+16+32+&amp;H20000 =
    ''' &amp;H2003F.
    ''' </summary>
    Public Const KEY_ALL_ACCESS As Integer = KEY_QUERY_VALUE + KEY_SET_VALUE + KEY_CREATE_SUB_KEY + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + KEY_CREATE_LINK + READ_CONTROL

    Private Const REG_OPTION_NON_VOLATILE As Short = 0
    Public Const KEY_READ As Integer = &H20009

    ''' <summary>
    ''' These are predefined root handles, passed as hKey in place of an opened handle; each hex
    ''' literal fits in 32 bits, so VB reads it as a negative Integer with the same bit pattern.
    ''' </summary>
    Public Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
    Public Const HKEY_CURRENT_CONFIG As Integer = &H80000005
    Public Const HKEY_CURRENT_USER As Integer = &H80000001
    Public Const HKEY_DYN_DATA As Integer = &H80000006
    Public Const HKEY_PERFORMANCE_DATA As Integer = &H80000004
    Public Const HKEY_USERS As Integer = &H80000003

    ''' <summary>
    ''' Only two roots are offered here, so callers needing another root pass one of the Integer
    ''' constants directly.
    ''' </summary>
    Public Enum eRegKeyroot
        HKCU = HKEY_CURRENT_USER
        HKLM = HKEY_LOCAL_MACHINE
    End Enum

    Public Enum eOpenKeySecurity
        KEY_ALL_ACCESS = RegistryTools.KEY_ALL_ACCESS
        KEY_READ = RegistryTools.KEY_READ
    End Enum

    Public Const ERROR_SUCCESS As Short = 0
    ''' <summary>
    ''' -1 is also the sentinel that the open functions return and the readers check for an invalid
    ''' handle.
    ''' </summary>
    Public Const ERROR_FAIL As Short = -1

    Public Const REG_SZ As Short = 1
    Public Const REG_DWORD As Short = 4


    ''' <summary>
    ''' VBByRefStr hands the VB string to the API as a writable ANSI buffer and copies the result
    ''' back, so every output string must be preallocated to at least the length passed alongside
    ''' it.
    ''' </summary>
    Public Declare Function RegOpenKeyEx Lib "advapi32" Alias "RegOpenKeyExA" (ByVal hKey As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer

    Public Declare Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpData As String, ByRef lpcbData As Integer) As Integer

    ''' <summary>
    ''' This is a second alias of the same entry point whose data parameter is an Integer, letting a
    ''' DWORD be read straight into a variable instead of a string buffer.
    ''' </summary>
    Public Declare Function RegQueryValueExLong Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As Integer, ByRef lpcbData As Integer) As Integer

    Public Declare Function RegEnumValue Lib "advapi32" Alias "RegEnumValueA" (ByVal hKey As Integer, ByVal dwIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpValueName As String, ByRef lpcbValue As Integer, ByVal lpReserved As Integer, ByRef lpType As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpData As String, ByRef lpcbData As Integer) As Integer

    Public Declare Function RegEnumKeyEx Lib "advapi32" Alias "RegEnumKeyExA" (ByVal hKey As Integer, ByVal dwIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpSubKeyName As String, ByRef lpcbName As Integer, ByVal lpReserved As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpClass As String, ByRef lpcbClass As Integer, ByRef lpTime As Long) As Integer

    Public Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer

    Public Declare Function RegCreateKeyEx Lib "advapi32.dll" Alias "RegCreateKeyExA" (ByVal hKey As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpSubKey As String, ByVal Reserved As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByVal lpSecurityAttributes As Integer, ByRef phkResult As Integer, ByRef lpdwDisposition As Integer) As Integer

    Public Declare Function RegSetValueEx Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpValue As Integer, ByVal cbData As Integer) As Integer

    Public Declare Function RegSetValueExString Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpValue As String, ByVal cbData As Integer) As Integer

    Public Declare Function RegDeleteKey Lib "advapi32.dll" Alias "RegDeleteKeyA" (ByVal hKey As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpSubKey As String) As Integer

    Public Declare Function GetEnvironmentVariable Lib "kernel32" Alias "GetEnvironmentVariableA" (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpBuffer As String, ByVal nSize As Integer) As Integer


    ''' <summary>
    ''' The API result is discarded, so a bad or already closed handle goes unreported.
    ''' </summary>
    Public Sub CloseRegKey(ByVal hKey As Integer)
        RegCloseKey(hKey)
    End Sub

    ''' <summary>
    ''' The call creates the key if it is missing or opens it if it exists, always with full access.
    ''' It returns the handle, or ERROR_FAIL when the call fails, and the creation disposition is
    ''' not passed back.
    ''' </summary>
    Public Function OpenCreateRegKey(ByVal KeyRoot As Integer, ByVal KeyName As String) As Integer

        Dim lRetVal As Integer
        Dim hKey As Integer
        Dim lpdwDisposition As Integer

        OpenCreateRegKey = ERROR_FAIL

        lRetVal = RegCreateKeyEx(KeyRoot, KeyName, 0&, "", REG_OPTION_NON_VOLATILE, KEY_ALL_ACCESS, 0&, hKey, lpdwDisposition)

        If lRetVal = ERROR_SUCCESS Then
            OpenCreateRegKey = hKey
        End If

    End Function

    ''' <summary>
    ''' The key is created or opened, and the named value is probed before anything is written. A
    ''' DWORD is written when the value already exists or is missing (code 2), while any other probe
    ''' result shows a message box and skips the write. The function returns the code of the write,
    ''' or of the probe when it failed.
    ''' </summary>
    Public Function SetRegKeyValue(ByVal KeyRoot As Integer, ByVal KeyName As String, ByVal lpValueName As String, ByVal lpValue As Integer) As Integer

        Const KEY_DWORD_SIZE As Integer = 4
        Dim lRetVal As Integer
        Dim hKey As Integer
        Dim lpcbData As Integer
        Dim lpdwDisposition As Integer

        Dim Ans As String

        SetRegKeyValue = ERROR_FAIL

        lRetVal = RegCreateKeyEx(KeyRoot, KeyName, 0&, "", REG_OPTION_NON_VOLATILE, KEY_ALL_ACCESS, 0&, hKey, lpdwDisposition)

        ' The four-byte probe fits an existing DWORD. An existing value larger than four bytes
        ' makes the query return 234, which falls to Case Else, so that value is left unchanged.
        lpcbData = KEY_DWORD_SIZE
        Ans = New String(ChrW(0), lpcbData)
        lRetVal = RegQueryValueEx(hKey, lpValueName, 0&, REG_DWORD, Ans, lpcbData)

        Select Case lRetVal
            Case ERROR_SUCCESS
                lRetVal = RegSetValueEx(hKey, lpValueName, 0, REG_DWORD, lpValue, KEY_DWORD_SIZE)
            Case 2 ' ERROR_FILE_NOT_FOUND
                lRetVal = RegSetValueEx(hKey, lpValueName, 0, REG_DWORD, lpValue, KEY_DWORD_SIZE)
                If (lRetVal <> ERROR_SUCCESS) Then MsgBox("Could not set registry entry. Error:" & Str(lRetVal))
            Case Else
                MsgBox("Unexpected Registry Return Value:" & Str(lRetVal))
        End Select


        SetRegKeyValue = lRetVal

        ' The key is closed on every path, and the result of closing does not affect the return
        ' value.
        lRetVal = RegCloseKey(hKey)

    End Function

    ''' <summary>
    ''' This works like SetRegKeyValue but writes REG_SZ. Code 234 is accepted as well, because the
    ''' four-byte probe buffer reports any existing string longer than three characters that way.
    ''' </summary>
    Public Function SetRegKeyValueString(ByVal KeyRoot As Integer, ByVal KeyName As String, ByVal lpValueName As String, ByVal lpValue As String) As Integer

        Dim lRetVal As Integer
        Dim hKey As Integer
        Dim lpcbData As Integer = 4
        Dim lpData As String = New String(ChrW(0), 4)

        SetRegKeyValueString = ERROR_FAIL

        lRetVal = RegCreateKeyEx(KeyRoot, KeyName, 0&, "", REG_OPTION_NON_VOLATILE, KEY_ALL_ACCESS, 0&, hKey, 0&)

        lRetVal = RegQueryValueEx(hKey, lpValueName, 0&, REG_SZ, lpData, lpcbData)
        Select Case lRetVal
            Case ERROR_SUCCESS
                ' The byte count includes the terminating null: "abc" writes 4 bytes.
                lRetVal = RegSetValueExString(hKey, lpValueName, 0, REG_SZ, lpValue, Len(lpValue) + 1)
            Case 234 ' ERROR_MORE_DATA.  Data was truncated
                lRetVal = RegSetValueExString(hKey, lpValueName, 0, REG_SZ, lpValue, Len(lpValue) + 1)
            Case 2 ' ERROR_FILE_NOT_FOUND
                lRetVal = RegSetValueExString(hKey, lpValueName, 0, REG_SZ, lpValue, Len(lpValue) + 1)
                If (lRetVal <> ERROR_SUCCESS) Then MsgBox("Could not set registry entry. Error:" & Str(lRetVal))
            Case Else
                MsgBox("Unexpected Registry Return Value:" & Str(lRetVal))
        End Select

        SetRegKeyValueString = lRetVal

        lRetVal = RegCloseKey(hKey)

    End Function

    ''' <summary>
    ''' Unlike OpenCreateRegKey, this only opens an existing key. Pass KEY_READ as SecurityFlags
    ''' when full access is not needed. It returns the handle, or ERROR_FAIL when the call fails.
    ''' </summary>
    Public Function OpenRegKey(ByVal KeyRoot As Integer, ByVal KeyName As String, Optional ByVal Options As Integer = REG_OPTION_NON_VOLATILE, Optional ByVal SecurityFlags As Integer = KEY_ALL_ACCESS) As Integer
        Dim lRetVal As Integer
        Dim hKey As Integer
        OpenRegKey = ERROR_FAIL

        lRetVal = RegOpenKeyEx(KeyRoot, KeyName, Options, SecurityFlags, hKey)

        If lRetVal = ERROR_SUCCESS Then
            OpenRegKey = hKey

        End If

    End Function


    ''' <summary>
    ''' The value is read into a 1024-character buffer. On success a REG_SZ comes back as text and a
    ''' REG_DWORD as an "&amp;h" hex string, both returning True. Other value types return False and
    ''' leave KeyVal unchanged, and a failed query or an invalid handle sets KeyVal to "".
    ''' </summary>
    Public Function GetRegKeyValue(ByRef hKey As Integer, ByRef SubKeyRef As String, ByRef KeyVal As String) As Boolean

        Dim i As Integer
        Dim lRetVal As Integer
        Dim Length As Integer
        Dim Ans As String
        Dim dwType As Integer

        GetRegKeyValue = False

        If hKey <> ERROR_FAIL Then
            Length = 1024
            Ans = New String(ChrW(0), Length)
            lRetVal = RegQueryValueEx(hKey, SubKeyRef, 0, dwType, Ans, Length)
            If lRetVal = ERROR_SUCCESS Then

                ' Length includes the terminating null for text, so the final counted character is
                ' dropped when it is that null; text stored without one, and a DWORD's high byte
                ' other than zero, are kept whole.
                If vbNullChar = Right(Left(Ans, Length), 1) Then
                    Ans = Left(Ans, Length - 1)
                Else
                    Ans = Left(Ans, Length)
                End If

                Select Case dwType

                    Case REG_SZ

                        KeyVal = Ans
                        GetRegKeyValue = True
                        Exit Function

                    Case REG_DWORD

                        ' The bytes are read from last to first, so the most significant byte of
                        ' the little-endian DWORD comes first, two hex digits each.
                        KeyVal = ""
                        ' Worked example: 0x12345678 is stored as bytes 78 56 34 12, so Length is
                        ' 4 and nothing is trimmed, and the loop yields "&h12345678". For 5 the
                        ' stored bytes are 05 00 00 00, so the trailing null is dropped and the
                        ' result is "&h000005". Right("0" & Hex, 2) pads single digits, so byte 5
                        ' becomes "05".
                        For i = Len(Ans) To 1 Step -1
                            KeyVal = KeyVal & Right("0" & Hex(Asc(Mid(Ans, i, 1))), 2)
                        Next i

                        KeyVal = "&h" & KeyVal
                        GetRegKeyValue = True
                        Exit Function
                End Select
            Else
                KeyVal = ""
            End If
        Else
            KeyVal = ""
        End If

    End Function

    ''' <summary>
    ''' Length is 4, the size of the Integer the API writes into. The API writes into KeyVal
    ''' directly, so KeyVal may already hold written bytes when the result is False because the type
    ''' was not REG_DWORD.
    ''' </summary>
    Public Function GetRegKeyValueLong(ByRef hKey As Integer, ByRef SubKeyRef As String, ByRef KeyVal As Integer) As Boolean

        Dim lRetVal As Integer
        Dim Length As Integer
        Dim dwType As Integer

        GetRegKeyValueLong = False

        ' The size of the Integer that the API writes into
        Length = 4
        If hKey <> ERROR_FAIL Then
            lRetVal = RegQueryValueExLong(hKey, SubKeyRef, 0, dwType, KeyVal, Length)
            If lRetVal = ERROR_SUCCESS Then
                If dwType = REG_DWORD Then
                    GetRegKeyValueLong = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' This fetches the value at position index, giving its name and data. Callers loop from 0 and
    ''' stop when the result is False, which also happens when the index is past the last value.
    ''' Success returns True for any value type, but KeyVal is set only for REG_SZ and REG_DWORD and
    ''' otherwise keeps its previous content.
    ''' </summary>
    Public Function GetNextRegKeyValue(ByRef hKey As Integer, ByVal index As Integer, ByRef SubKeyRef As String, ByRef KeyVal As String) As Boolean

        Dim i As Integer
        Dim lRetVal As Integer
        Dim Length As Integer
        Dim ValueLength As Integer
        Dim Ans As String
        Dim RefStr As String
        Dim dwType As Integer

        GetNextRegKeyValue = False

        If hKey <> ERROR_FAIL Then

            Length = 1024
            Ans = New String(ChrW(0), Length)
            ValueLength = 1024
            ' RefStr is sized before the call, which overwrites Length with the data byte count.
            RefStr = New String(ChrW(0), Length)
            lRetVal = RegEnumValue(hKey, index, RefStr, ValueLength, 0, dwType, Ans, Length)

            If lRetVal = ERROR_SUCCESS Then
                If vbNullChar = Right(Left(Ans, Length), 1) Then
                    Ans = Left(Ans, Length - 1)
                Else
                    Ans = Left(Ans, Length)
                End If

                ' On return, ValueLength holds the name length without its null, so Left trims the
                ' buffer to the exact name.
                RefStr = Left(RefStr, ValueLength)

                SubKeyRef = RefStr

                Select Case dwType

                    Case REG_SZ

                        KeyVal = Ans

                    Case REG_DWORD

                        KeyVal = ""
                        For i = Len(Ans) To 1 Step -1
                            KeyVal = KeyVal & Right("0" & Hex(Asc(Mid(Ans, i, 1))), 2)
                        Next i

                        KeyVal = "&h" & KeyVal

                End Select

                GetNextRegKeyValue = True
            Else
                KeyVal = ""
                SubKeyRef = ""
            End If
        Else
            KeyVal = ""
            SubKeyRef = ""
        End If

    End Function


    ''' <summary>
    ''' This returns the name of the subkey at position index, with the same caller loop as
    ''' GetNextRegKeyValue. On success Length holds the name's character count without the null,
    ''' which is used to trim the 1024-character buffer.
    ''' </summary>
    Public Function GetNextRegKey(ByRef hKey As Integer, ByVal index As Integer, ByRef SubKey As String) As Boolean

        Dim lRetVal As Integer
        Dim Length As Integer
        Dim RefStr As String

        GetNextRegKey = False

        If hKey <> ERROR_FAIL Then

            Length = 1024
            RefStr = New String(ChrW(0), Length)

            ' The class buffer, its length and the timestamp are all passed as 0, so none of them
            ' is read back.
            lRetVal = RegEnumKeyEx(hKey, index, RefStr, Length, 0, 0, 0, 0)

            If lRetVal = ERROR_SUCCESS Then
                RefStr = Left(RefStr, Length)
                SubKey = RefStr
                GetNextRegKey = True
            Else
                SubKey = ""
            End If
        Else
            SubKey = ""
        End If

    End Function

    ''' <summary>
    ''' The API code is returned unchanged, with 0 meaning success. RegDeleteKey will not remove a
    ''' key that still has subkeys, so callers must delete the children first.
    ''' </summary>
    Function DeleteRegKey(ByVal KeyRoot As Integer, ByVal KeyName As String) As Integer

        DeleteRegKey = RegDeleteKey(KeyRoot, KeyName)

    End Function

End Module
