Imports FentaDor.RegistryTools

Public Class RegistryToolsTests
    Private Const KeyPath As String = "Software\FentaDor Tests\Key"

    Public Sub New()
        UseNewRoot()
    End Sub

    <Fact>
    Public Sub AStringIsWrittenAndReadBackWhole()
        Dim value As String = Nothing
        ' The second write replaces a stored value, whose probe answers ERROR_MORE_DATA.
        For Each text As String In {"C:\Data\ProfileData.mdb", "Çà et là: ñ€"}
            Assert.Equal(ERROR_SUCCESS, SetRegKeyValueString(HKEY_CURRENT_USER, KeyPath, "Text", text))
            Dim hKey As Integer = OpenRegKey(HKEY_CURRENT_USER, KeyPath, 0, KEY_READ)
            Assert.True(GetRegKeyValue(hKey, "Text", value))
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
            Dim hKey As Integer = OpenRegKey(HKEY_CURRENT_USER, KeyPath)
            Assert.True(GetRegKeyValueLong(hKey, "Count", value))
            CloseRegKey(hKey)
            Assert.Equal(number, value)
        Next
    End Sub

    <Fact>
    Public Sub ValuesAndSubkeysAreListedUntilFalse()
        SetRegKeyValueString(HKEY_CURRENT_USER, KeyPath, "Second", "two")
        SetRegKeyValueString(HKEY_CURRENT_USER, KeyPath, "First", "one")
        OpenCreateRegKey(HKEY_CURRENT_USER, KeyPath & "\Child1")
        OpenCreateRegKey(HKEY_CURRENT_USER, KeyPath & "\Child2")
        Dim hKey As Integer = OpenRegKey(HKEY_CURRENT_USER, KeyPath)
        Dim name As String = Nothing, value As String = Nothing
        Dim listed As New List(Of String)
        Do While GetNextRegKeyValue(hKey, listed.Count, name, value)
            listed.Add(name & "=" & value)
        Loop
        Assert.Equal({"First=one", "Second=two"}, listed)
        listed.Clear()
        Do While GetNextRegKey(hKey, listed.Count, name)
            listed.Add(name)
        Loop
        Assert.Equal({"Child1", "Child2"}, listed)
        Assert.Equal("", name)
    End Sub

    <Fact>
    Public Sub DeleteRegKeyRemovesTheKeyAndItsValues()
        SetRegKeyValueString(HKEY_CURRENT_USER, KeyPath, "Text", "gone")
        Assert.Equal(ERROR_SUCCESS, DeleteRegKey(HKEY_CURRENT_USER, KeyPath))
        Assert.Equal(ERROR_FAIL, OpenRegKey(HKEY_CURRENT_USER, KeyPath))
    End Sub

    <Fact>
    Public Sub AMissingKeyOpensAsFailAndReadsNothing()
        Dim hKey As Integer = OpenRegKey(HKEY_CURRENT_USER, KeyPath)
        Dim value As String = "old", name As String = "old"
        Assert.Equal(ERROR_FAIL, hKey)
        Assert.False(GetRegKeyValue(hKey, "Text", value))
        Assert.Equal("", value)
        Assert.False(GetNextRegKeyValue(hKey, 0, name, value))
        Assert.False(GetNextRegKey(hKey, 0, name))
        Assert.Equal("", name)
    End Sub
End Class
