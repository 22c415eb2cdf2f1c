Imports FentaDor.RegistryTools

Public Class RegistryToolsTests
    Private Const KeyPath As String = "Software\FentaDor Tests\Key"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts on an empty root and no keys
    ''' are shared.
    ''' </summary>
    Public Sub New()
        UseNewRoot()
    End Sub

    <Fact>
    Public Sub AStringIsWrittenAndReadBackWhole()
        Dim value As String = Nothing
        ' The second write replaces a stored value, whose probe answers ERROR_MORE_DATA.
        For Each text As String In {"C:\Data\ProfileData.mdb", "Çà et là: ñ€"}
            ' The first write succeeds on an empty root, so KeyPath is created as needed.
            Assert.Equal(ERROR_SUCCESS, SetRegKeyValueString(HKEY_CURRENT_USER, KeyPath, "Text", text))
            Dim hKey As Integer = OpenRegKey(HKEY_CURRENT_USER, KeyPath, 0, KEY_READ)
            Assert.True(GetRegKeyValue(hKey, "Text", value))
            ' The stored size counts the terminating null, as REG_SZ asks.
            Dim size As Integer = 0
            ' A probe with an empty buffer and a size of 0 only asks for the stored size.
            RegQueryValueEx(hKey, "Text", 0, 0, "", size)
            ' The size is counted per character, accented text included: "C:\Data\ProfileData.mdb"
            ' has 23 characters, so the size is 24.
            Assert.Equal(Len(text) + 1, size)
            CloseRegKey(hKey)
            Assert.Equal(text, value)
        Next
    End Sub

    <Fact>
    Public Sub ADwordIsWrittenAndReadAsLong()
        Dim value As Integer
        ' The second write replaces a stored value.
        For Each number As Integer In {37, -2}
            Assert.Equal(ERROR_SUCCESS, SetRegKeyValue(HKEY_CURRENT_USER, KeyPath, "Count", number))
            ' The two-argument OpenRegKey opens the key well enough for reading.
            Dim hKey As Integer = OpenRegKey(HKEY_CURRENT_USER, KeyPath)
            Assert.True(GetRegKeyValueLong(hKey, "Count", value))
            CloseRegKey(hKey)
            ' -2 comes back as -2, so the DWORD is read back as a signed Integer.
            Assert.Equal(number, value)
        Next
        ' The string reader gives a DWORD as hex, two digits a byte, whatever the variable held.
        Dim text As String = "old"
        SetRegKeyValue(HKEY_CURRENT_USER, KeyPath, "Flags", &H1020304)
        Dim hCount As Integer = OpenRegKey(HKEY_CURRENT_USER, KeyPath)
        Assert.True(GetRegKeyValue(hCount, "Flags", text))
        ' &H1020304 has the bytes 01 02 03 04, high byte first. Each byte becomes two digits after
        ' "&h", so the leading zero is kept.
        Assert.Equal("&h01020304", text)
        ' A string is no DWORD, and is not written past the Integer that is read into.
        Dim beside(1) As Integer
        SetRegKeyValueString(HKEY_CURRENT_USER, KeyPath, "Text", "C:\Data\ProfileData.mdb")
        ' The read fails on a string value, and beside(1), the Integer next to the target, must
        ' still be 0 afterwards.
        Assert.False(GetRegKeyValueLong(hCount, "Text", beside(0)))
        Assert.Equal(0, beside(1))
        CloseRegKey(hCount)
    End Sub

    <Fact>
    Public Sub ValuesAndSubkeysAreListedUntilFalse()
        SetRegKeyValueString(HKEY_CURRENT_USER, KeyPath, "Second", "two")
        SetRegKeyValueString(HKEY_CURRENT_USER, KeyPath, "First", "one")
        SetRegKeyValue(HKEY_CURRENT_USER, KeyPath, "Third", &H1020304)
        OpenCreateRegKey(HKEY_CURRENT_USER, KeyPath & "\Child1")
        OpenCreateRegKey(HKEY_CURRENT_USER, KeyPath & "\Child2")
        Dim hKey As Integer = OpenRegKey(HKEY_CURRENT_USER, KeyPath)
        Dim name As String = Nothing, value As String = Nothing
        Dim listed As New List(Of String)
        ' Passing listed.Count as the index asks for the next entry on each call, and the loop
        ' stops at the first False.
        Do While GetNextRegKeyValue(hKey, listed.Count, name, value)
            listed.Add(name & "=" & value)
        Loop
        ' The names come back in name order here, not in write order, and the DWORD Third reads as
        ' hex.
        Assert.Equal({"First=one", "Second=two", "Third=&h01020304"}, listed)
        listed.Clear()
        Do While GetNextRegKey(hKey, listed.Count, name)
            listed.Add(name)
        Loop
        Assert.Equal({"Child1", "Child2"}, listed)
        ' The final False call leaves name as "".
        Assert.Equal("", name)
    End Sub

    <Fact>
    Public Sub DeleteRegKeyRemovesTheKeyAndItsValues()
        SetRegKeyValueString(HKEY_CURRENT_USER, KeyPath, "Text", "gone")
        Assert.Equal(ERROR_SUCCESS, DeleteRegKey(HKEY_CURRENT_USER, KeyPath))
        ' Once deleted, the key opens as ERROR_FAIL, just like a key that never existed.
        Assert.Equal(ERROR_FAIL, OpenRegKey(HKEY_CURRENT_USER, KeyPath))
    End Sub

    <Fact>
    Public Sub AMissingKeyOpensAsFailAndReadsNothing()
        Dim hKey As Integer = OpenRegKey(HKEY_CURRENT_USER, KeyPath)
        Dim value As String = "old", name As String = "old"
        ' A failed open returns ERROR_FAIL as the handle. Passed on, that handle makes every
        ' reader return False and clear its output to "" instead of leaving "old".
        Assert.Equal(ERROR_FAIL, hKey)
        Assert.False(GetRegKeyValue(hKey, "Text", value))
        Assert.Equal("", value)
        Assert.False(GetNextRegKeyValue(hKey, 0, name, value))
        Assert.False(GetNextRegKey(hKey, 0, name))
        Assert.Equal("", name)
    End Sub
End Class
