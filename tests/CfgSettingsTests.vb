Imports System.Drawing
Imports System.Windows.Forms
Imports FentaDor
Imports FentaDor.RegistryTools

''' <summary>
''' Each test writes its registry through RegistryTools into a stand-in root of its own, then
''' shows the real form, so that Load runs, and works its controls as a user would.
''' </summary>
Public Class CfgSettingsTests
    ''' <summary>
    ''' Every value the tests seed and check lives under DbKey, the Databases subkey of this version
    ''' key, in HKLM or HKCU.
    ''' </summary>
    Private Const VersionKey As String = "Software\BelneLia\Aspen Utilities\37.0"
    Private Const DbKey As String = VersionKey & "\Databases"
    Private Const Ace As String = "Microsoft.ACE.OLEDB.12.0;"
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own root from UseNewRoot.
    ''' The files made by NewFile and the registry values of one test never meet another's.
    ''' </summary>
    Private ReadOnly root As String = UseNewRoot()
    ''' <summary>
    ''' The UID and APID values are stored as Encrypt output, and the form shows them decrypted in
    ''' txtCurrUserID and txtCurrPassword.
    ''' </summary>
    Private ReadOnly crypt As New ATPConnEncrypt

    ''' <summary>An existing file in this test's root.</summary>
    Private Function NewFile(ByVal name As String) As String
        ' The file is written empty only so that the path exists on disk. InvalidPaths marks a
        ' missing file red, so every seeded path must be real.
        NewFile = IO.Path.Combine(root, name)
        IO.File.WriteAllText(NewFile, "")
    End Function

    ''' <summary>
    ''' nameValues must hold name, value pairs, so its count must be even, because each step reads i
    ''' and i + 1. Each write goes under DbKey in the given hive and must return ERROR_SUCCESS.
    ''' </summary>
    Private Shared Sub Seed(ByVal hive As Integer, ByVal ParamArray nameValues() As String)
        For i As Integer = 0 To nameValues.Length - 1 Step 2
            Assert.Equal(ERROR_SUCCESS, SetRegKeyValueString(hive, DbKey, nameValues(i), nameValues(i + 1)))
        Next
    End Sub

    ''' <summary>The installer's values in HKLM, a demand database with them or not, and the
    ''' user's version key, which OK writes under.</summary>
    Private Sub SeedInstall(ByVal withDemand As Boolean, ByVal uid As String, ByVal apid As String)
        ' HKLM gets every value the form reads at Load. NewFile creates each path, so none of them
        ' starts out invalid.
        Seed(HKEY_LOCAL_MACHINE, "Interface", NewFile("Interface.mdb"), "ProfileData", NewFile("ProfileData.mdb"),
             "TariffData", NewFile("TariffData.mdb"), "ProfilesProvider", Ace, "TariffProvider", Ace,
             "InterfaceProvider", Ace, "UID", uid, "APID", apid)
        ' Without DemandData the form shows "Not present" and disables the demand controls, as the
        ' first test checks.
        If withDemand Then Seed(HKEY_LOCAL_MACHINE, "DemandData", NewFile("DemandData.mdb"), "DemandProvider", Ace)
        ' This creates the user's version key but no Databases subkey, so HKCU starts with no
        ' values and the form falls back to HKLM. The Cancel test relies on that subkey still
        ' being absent.
        CloseRegKey(OpenCreateRegKey(HKEY_CURRENT_USER, VersionKey))
    End Sub

    ''' <summary>A value under the Databases key, "" when it is missing.</summary>
    Private Shared Function Stored(ByVal hive As Integer, ByVal name As String) As String
        Dim hKey As Integer = OpenRegKey(hive, DbKey, 0, KEY_READ)
        ' A missing key or a missing value both leave "" here, which the DemandData check in the
        ' all-users test relies on.
        Stored = ""
        GetRegKeyValue(hKey, name, Stored)
        CloseRegKey(hKey)
    End Function

    ''' <summary>
    ''' Show returns at once with Load already run, so a test can read and set controls. The caller
    ''' disposes the form, unless OK or Cancel closes it.
    ''' </summary>
    Private Shared Function ShowForm() As CfgSettings
        ShowForm = New CfgSettings
        ShowForm.Show()
    End Function

    <Fact>
    Public Sub LoadFillsTheFieldsFromHKCUOverHKLM()
        ' HKLM holds the encrypted credentials. The HKCU seed then overrides only ProfileData and
        ' ProfilesProvider, so every other field comes from HKLM.
        SeedInstall(False, crypt.Encrypt("scott;"), crypt.Encrypt("tiger;"))
        Seed(HKEY_CURRENT_USER, "ProfileData", "user's profile", "ProfilesProvider", "OraOLEDB.Oracle;")
        Using form As CfgSettings = ShowForm()
            Assert.Equal("user's profile", form.ProfileDB.Text)
            Assert.Equal("OraOLEDB.Oracle;", form.cboProProvider.Text)
            Assert.Equal(IO.Path.Combine(root, "TariffData.mdb"), form.txtTarDBLocation.Text)
            Assert.Equal(IO.Path.Combine(root, "Interface.mdb"), form.InterfaceDB.Text)
            Assert.Equal(Ace, form.cboTarProvider.Text)
            Assert.Equal("scott;", form.txtCurrUserID.Text)
            Assert.Equal("tiger;", form.txtCurrPassword.Text)
            ' At Load the stored credentials set the check box: encrypted values in force leave it
            ' checked and enabled.
            Assert.Equal(CheckState.Checked, form.chkAuthentication.CheckState)
            Assert.True(form.chkAuthentication.Enabled)
            Assert.Equal("Not present", form.txtDemDBLocation.Text)
            Assert.False(form.txtDemDBLocation.Enabled)
            Assert.False(form.cboDemProvider.Enabled)
            Assert.False(form.cmdDemandBrowse.Enabled)
        End Using

        ' HKCU wins over HKLM, so "null" here replaces the encrypted credentials in HKLM. The form
        ' then loads with authentication unchecked and disabled, although the user's profile
        ' provider is unchanged.
        Seed(HKEY_CURRENT_USER, "UID", "null", "APID", "null")
        Using form As CfgSettings = ShowForm()
            Assert.Equal(CheckState.Unchecked, form.chkAuthentication.CheckState)
            Assert.False(form.chkAuthentication.Enabled)
            Assert.False(form.txtCurrUserID.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheProviderChoiceTurnsAuthenticationOnAndOff()
        SeedInstall(True, "null", "null")
        Using form As CfgSettings = ShowForm()
            ' Setting SelectedIndex raises the list's change event. Index 1 in the tariff list
            ' turns authentication on and enables the credential boxes, even with "null"
            ' credentials.
            form.cboTarProvider.SelectedIndex = 1
            Assert.Equal(CheckState.Checked, form.chkAuthentication.CheckState)
            Assert.True(form.chkAuthentication.Enabled)
            Assert.True(form.txtCurrPassword.Enabled)

            ' All three lists go back to index 0 before the checks, so the test covers only the
            ' case where every list is at index 0.
            form.cboProProvider.SelectedIndex = 0
            form.cboTarProvider.SelectedIndex = 0
            form.cboDemProvider.SelectedIndex = 0
            Assert.Equal(CheckState.Unchecked, form.chkAuthentication.CheckState)
            Assert.False(form.chkAuthentication.Enabled)
            Assert.False(form.txtCurrUserID.Enabled)
            Assert.Equal(SystemColors.GrayText, form.txtCurrPassword.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub OKWritesEveryValueForTheUserAndTellsWhatChanged()
        ' The HKLM TariffProvider lacks the trailing ";" here. OK stores it with one, as the
        ' TariffProvider check below shows.
        SeedInstall(True, crypt.Encrypt("scott;"), crypt.Encrypt("tiger;"))
        Seed(HKEY_LOCAL_MACHINE, "TariffProvider", "OraOLEDB.Oracle")
        Dim newProfile As String = NewFile("NewProfile.mdb")
        ' This form is not in a Using block because OK closes and disposes it. Its flags are read
        ' after that.
        Dim form As CfgSettings = ShowForm()
        form.ProfileDB.Text = newProfile
        form.cboDemProvider.SelectedIndex = 1
        form.txtCurrUserID.Text = "admin"
        ' The OK handler writes every value under HKCU, whether edited or not, then closes the
        ' form.
        form.OKButton.PerformClick()

        Assert.True(form.IsDisposed)
        Assert.True(form.OKButtonPressed)
        ' Profile counts as changed by its new path. Demand counts as changed by its provider
        ' choice alone, since its path is unchanged. Tariff does not count, although its provider
        ' only gained a ";".
        Assert.True(form.HasProfilePathBeenChanged)
        Assert.False(form.HasTariffPathBeenChanged)
        Assert.True(form.HasDemandPathBeenChanged)
        Assert.Equal(IO.Path.Combine(root, "Interface.mdb"), Stored(HKEY_CURRENT_USER, "Interface"))
        Assert.Equal(newProfile, Stored(HKEY_CURRENT_USER, "ProfileData"))
        Assert.Equal(IO.Path.Combine(root, "TariffData.mdb"), Stored(HKEY_CURRENT_USER, "TariffData"))
        Assert.Equal(IO.Path.Combine(root, "DemandData.mdb"), Stored(HKEY_CURRENT_USER, "DemandData"))
        Assert.Equal(Ace, Stored(HKEY_CURRENT_USER, "ProfilesProvider"))
        Assert.Equal("OraOLEDB.Oracle;", Stored(HKEY_CURRENT_USER, "TariffProvider"))
        Assert.Equal("OraOLEDB.Oracle;", Stored(HKEY_CURRENT_USER, "DemandProvider"))
        Assert.Equal(Ace, Stored(HKEY_CURRENT_USER, "InterfaceProvider"))
        ' Only the user ID was edited, and OK stores it encrypted with ";" appended: "admin"
        ' becomes Encrypt("admin;"). The password is kept as loaded.
        Assert.Equal(crypt.Encrypt("admin;"), Stored(HKEY_CURRENT_USER, "UID"))
        Assert.Equal(crypt.Encrypt("tiger;"), Stored(HKEY_CURRENT_USER, "APID"))
        ' With the all-users box clear, HKLM keeps the original profile path.
        Assert.Equal(IO.Path.Combine(root, "ProfileData.mdb"), Stored(HKEY_LOCAL_MACHINE, "ProfileData"))
    End Sub

    <Fact>
    Public Sub OKForAllUsersWritesHKLMTooAndNullWithoutAuthentication()
        ' With "null" credentials authentication stays off, so OK writes "null" for both UID and
        ' APID.
        SeedInstall(False, "null", "null")
        Dim newTariff As String = NewFile("NewTariff.mdb")
        Dim form As CfgSettings = ShowForm()
        form.txtTarDBLocation.Text = newTariff
        ' With the all-users box checked, OK writes the same values to HKLM as well as HKCU.
        form.chkAllUsers.Checked = True
        form.OKButton.PerformClick()

        Assert.False(form.HasProfilePathBeenChanged)
        Assert.True(form.HasTariffPathBeenChanged)
        For Each hive As Integer In {HKEY_CURRENT_USER, HKEY_LOCAL_MACHINE}
            Assert.Equal(newTariff, Stored(hive, "TariffData"))
            Assert.Equal("null", Stored(hive, "UID"))
            Assert.Equal("null", Stored(hive, "APID"))
            ' DemandData reads "" in both hives, so the "Not present" text is not stored as a
            ' path.
            Assert.Equal("", Stored(hive, "DemandData"))
        Next
        ' The profile path was not edited, yet it is still written for the user, with the value
        ' Load showed.
        Assert.Equal(IO.Path.Combine(root, "ProfileData.mdb"), Stored(HKEY_CURRENT_USER, "ProfileData"))
    End Sub

    <Fact>
    Public Sub InvalidPathsMarksEveryPathThatIsEmptyOrMissing()
        SeedInstall(True, "null", "null")
        Using form As CfgSettings = ShowForm()
            form.txtDemDBLocation.Text = ""
            form.txtTarDBLocation.Text = IO.Path.Combine(root, "Missing.mdb")
            ' InvalidPaths colours each path box red when it is empty or names no existing file,
            ' and black otherwise. It returns True here because two boxes are red.
            Assert.True(form.InvalidPaths)
            Assert.Equal(Color.Red, form.txtDemDBLocation.ForeColor)
            Assert.Equal(Color.Red, form.txtTarDBLocation.ForeColor)
            Assert.Equal(Color.Black, form.ProfileDB.ForeColor)
            Assert.Equal(Color.Black, form.InterfaceDB.ForeColor)

            ' "Not present" counts as a valid demand path, so once the tariff file is restored
            ' nothing is invalid and the red turns back to black.
            form.txtDemDBLocation.Text = "Not present"
            form.txtTarDBLocation.Text = IO.Path.Combine(root, "TariffData.mdb")
            Assert.False(form.InvalidPaths)
            Assert.Equal(Color.Black, form.txtTarDBLocation.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub CancelClosesAndWritesNothing()
        SeedInstall(False, "null", "null")
        Dim form As CfgSettings = ShowForm()
        form.ProfileDB.Text = NewFile("NewProfile.mdb")
        form.CancelButton_Renamed.PerformClick()

        Assert.True(form.IsDisposed)
        Assert.True(form.CancelButtonPressed)
        Assert.False(form.OKButtonPressed)
        ' Cancel discards the edited path. The HKCU Databases key was never created, so opening it
        ' still fails.
        Assert.Equal(ERROR_FAIL, OpenRegKey(HKEY_CURRENT_USER, DbKey))
    End Sub
End Class
