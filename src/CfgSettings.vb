''' <summary>
''' Shows, edits and saves the database locations, provider strings and stored credentials kept in
''' the registry, for a demand, profile, tariff and interface database. Load reads each value from
''' HKEY_CURRENT_USER first and then HKEY_LOCAL_MACHINE under the version's Databases key, and fills
''' the boxes. It also keeps a snapshot of the profile, tariff and demand settings in the temp
''' fields. OK checks that every path exists, then UpdateRegistry writes all values back through
''' UpdateKeys, to the current user and, if chosen, to the local machine. It then sets the refresh
''' flags by comparing the boxes with the snapshot. The caller reads the button and refresh
''' properties after the form closes.
''' </summary>
Friend Class CfgSettings
    Inherits System.Windows.Forms.Form
    '--------------------------------------------------------------------------
    ' Positions of the providers in the provider boxes
    Private Const OracleProviderIndex As Short = 1
    ''' <summary>
    ''' Provider lists are filled in Load with the same two strings in a fixed order, so these
    ''' indexes match those entries.
    ''' </summary>
    Private Const AccessProviderIndex As Short = 0

    ''' <summary>
    ''' Literal text written in place of the user ID and the value named by AUDC_APID when
    ''' authentication is off; Load compares against it to decide whether to decrypt.
    ''' </summary>
    Private Const NullString As String = "null"
    Private Const OraDelimiter As String = ";"
    ''' <summary>
    ''' Length of OraDelimiter, used by Check4Semicolon to read the last character of a string.
    ''' </summary>
    Private Const DelimLength As Short = 1

    ''' <summary>
    ''' The full read path is AU_REG_KEY_PATH &amp; version &amp; DB_KEY. With version "37.0" that
    ''' is "Software\BelneLia\Aspen Utilities\37.0\Databases".
    ''' </summary>
    Private Const AU_REG_KEY_PATH As String = "Software\BelneLia\Aspen Utilities\"
    Private Const DB_KEY As String = "\Databases"
    ''' <summary>
    ''' Bracketed because Interface is a Visual Basic keyword; its value is also the registry value
    ''' name for the interface path.
    ''' </summary>
    Private Const [INTERFACE] As String = "Interface"
    Private Const DEMAND As String = "Demand"
    Private Const Profile As String = "Profile"
    Private Const TARIFF As String = "Tariff"
    Private Const AUDC_PROVIDER As String = "Provider"
    Private Const AUDC_DATA As String = "Data"
    Private Const AUDC_APID As String = "APID"
    Private Const AUDC_UID As String = "UID"

    '--------------------------------------------------------------------------

    Private Enum eDBBits
        ''' <summary>
        ''' Values are 1, 2, 4 and 8, but the shown code passes only one member at a time into
        ''' KeyString, which maps each to its category word.
        ''' </summary>
        eBInterface = 2 ^ 0
        eBDemand = 2 ^ 1
        eBProfile = 2 ^ 2
        eBTariff = 2 ^ 3
    End Enum

    ''' <summary>
    ''' Chooses which registry value name KeyString builds for a database category.
    ''' </summary>
    Private Enum eAUKeyType
        eAUKeyProvider
        eAUKeyData
        eAUKeyUID
        eAUKeyAPID
    End Enum

    ''' <summary>
    ''' Set by the OK and Cancel handlers and read by the caller through OKButtonPressed and
    ''' CancelButtonPressed after the form closes.
    ''' </summary>
    Private m_OKButtonState As Boolean
    Private m_CancelButtonState As Boolean

    ''' <summary>
    ''' Inserted into the default example-database folders offered by the browse dialogs when a path
    ''' box is empty.
    ''' </summary>
    Private ExternalVersion As String = "V12.0"
    ''' <summary>
    ''' Snapshots taken in Load; UpdateRegistry compares the boxes against them to decide which
    ''' refresh flags to set.
    ''' </summary>
    Private tempPathToProfileData As String
    Private tempPathToTariffData As String
    Private tempPathToDemandData As String
    Private tempProfileProvider As String
    Private tempTariffProvider As String
    Private tempDemandProvider As String
    ''' <summary>
    ''' Set only by UpdateRegistry and exposed through the HasXPathBeenChanged properties.
    ''' </summary>
    Private m_RefreshProfileEditor As Boolean
    Private m_RefreshTariffEditor As Boolean
    Private m_RefreshDemandEditor As Boolean
    ''' <summary>
    ''' Version folder inserted into every registry path; Load sets it to "37.0" before reading.
    ''' </summary>
    Private m_sProductVersion As String

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        m_OKButtonState = False
        m_CancelButtonState = True
        Me.Close()

    End Sub

    Private Sub cboDemProvider_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDemProvider.SelectedIndexChanged
        CheckProvider()
    End Sub

    Private Sub cboProProvider_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboProProvider.SelectedIndexChanged
        CheckProvider()
    End Sub

    Private Sub cboTarProvider_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTarProvider.SelectedIndexChanged
        CheckProvider()
    End Sub

    ''' <summary>
    ''' Any of the three provider boxes at OracleProviderIndex turns authentication on. Setting the
    ''' check state raises CheckStateChanged, which in turn enables or greys the user ID and
    ''' password boxes.
    ''' </summary>
    Private Sub CheckProvider()
        If (cboProProvider.SelectedIndex = OracleProviderIndex) Or (cboTarProvider.SelectedIndex = OracleProviderIndex) Or (cboDemProvider.SelectedIndex = OracleProviderIndex) Then
            chkAuthentication.Enabled = True
            chkAuthentication.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkAuthentication.Enabled = False
            chkAuthentication.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables the credential labels and boxes together, and greys their background
    ''' when off so the disabled state is visible.
    ''' </summary>
    Private Sub ChangeAuthBoxes(ByRef switchOn As Boolean)

        lblUserID.Enabled = switchOn
        lblPassword.Enabled = switchOn
        txtCurrUserID.Enabled = switchOn
        txtCurrPassword.Enabled = switchOn

        If Not switchOn Then
            txtCurrPassword.BackColor = SystemColors.GrayText
            txtCurrUserID.BackColor = SystemColors.GrayText
        Else
            txtCurrPassword.BackColor = System.Drawing.Color.White
            txtCurrUserID.BackColor = System.Drawing.Color.White
        End If

    End Sub

    Private Sub chkAuthentication_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAuthentication.CheckStateChanged
        If chkAuthentication.CheckState = System.Windows.Forms.CheckState.Checked Then
            ChangeAuthBoxes(True)
        Else
            ChangeAuthBoxes(False)
        End If
    End Sub

    Private Sub cmdDemandBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemandBrowse.Click
        Try
            ' Starts in the folder of the current path if one is typed, otherwise in the default
            ' example folder for this version, with the demand file preselected.
            With New System.Windows.Forms.OpenFileDialog
                If txtDemDBLocation.Text <> "" Then
                    .InitialDirectory = txtDemDBLocation.Text
                    .FileName = txtDemDBLocation.Text
                Else
                    .InitialDirectory = "C:\Documents and Settings\All Users\Application Data\BelneLia\Aspen Utilities Planner " & ExternalVersion & "\Example Databases\"
                    .FileName = "C:\Documents and Settings\All Users\Application Data\BelneLia\Aspen Utilities Planner " & ExternalVersion & "\Example Databases\DemandData.mdb"

                End If

                .Title = "Select Demand Database"
                .Filter = "Access Databases (*.mdb)|*.mdb| All Files (*.*)|*.*"
                ' The dialog result is not checked, so whatever FileName holds when it closes is
                ' copied back; if it is cancelled, that is the preset value.
                .ShowDialog()
                .RestoreDirectory = True
                txtDemDBLocation.Text = .FileName
            End With
        Catch excep As System.Exception
            ' Inside a Catch block the Err object carries the caught exception's number and
            ' description, so the message reports that failure.
            MsgBox("Error " & Err.Number & " (" & Err.Description & ")" & " in procedure " & "cmdDemandBrowse_Click of Form CfgSettings")
        End Try

    End Sub

    Private Sub cmdInterfaceBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInterfaceBrowse.Click
        Try
            ' Same flow as the demand browse button, with Interface.mdb as the preselected default
            ' file.
            With New System.Windows.Forms.OpenFileDialog
                If InterfaceDB.Text <> "" Then
                    .InitialDirectory = InterfaceDB.Text
                    .FileName = InterfaceDB.Text
                Else
                    .InitialDirectory = "C:\Documents and Settings\All Users\Application Data\BelneLia\Aspen Utilities Planner " & ExternalVersion & "\Example Databases\"
                    .FileName = "C:\Documents and Settings\All Users\Application Data\BelneLia\Aspen Utilities Planner " & ExternalVersion & "\Example Databases\Interface.mdb"

                End If

                .Title = "Select Interface Database"
                .Filter = "Access Databases (*.mdb)|*.mdb| All Files (*.*)|*.*"
                .ShowDialog()
                .RestoreDirectory = True
                InterfaceDB.Text = .FileName
            End With
        Catch excep As System.Exception
            MsgBox("Error " & Err.Number & " (" & Err.Description & ")" & " in procedure " & "cmdInterfaceBrowse_Click of Form CfgSettings")
        End Try

    End Sub

    Private Sub cmdModFileBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdModFileBrowse.Click
        Try

            ' Picks a folder rather than a file; an empty box starts at the version's application
            ' data folder.
            With New System.Windows.Forms.FolderBrowserDialog
                .Description = "Select location of MOD file"
                .ShowNewFolderButton = False
                If ModFile.Text <> "" Then
                    .SelectedPath = ModFile.Text
                Else
                    .SelectedPath = "C:\Documents and Settings\All Users\Application Data\BelneLia\Aspen Utilities Planner " & ExternalVersion & "\"
                End If
                .ShowDialog()
                ModFile.Text = .SelectedPath
            End With
        Catch excep As System.Exception
            MsgBox("Error " & Err.Number & " (" & Err.Description & ")" & " in procedure " & "cmdModFileBrowse_Click of Form CfgSettings")
        End Try

    End Sub

    Private Sub cmdProfileBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdProfileBrowse.Click
        Try
            ' Same flow as the demand browse button, with ProfileData.mdb as the preselected
            ' default file.
            With New System.Windows.Forms.OpenFileDialog
                If ProfileDB.Text <> "" Then
                    .InitialDirectory = ProfileDB.Text
                    .FileName = ProfileDB.Text
                Else
                    .InitialDirectory = "C:\Documents and Settings\All Users\Application Data\BelneLia\Aspen Utilities Planner " & ExternalVersion & "\Example Databases\"
                    .FileName = "C:\Documents and Settings\All Users\Application Data\BelneLia\Aspen Utilities Planner " & ExternalVersion & "\Example Databases\ProfileData.mdb"
                End If

                .Title = "Select Profile Database"
                .Filter = "Access Databases (*.mdb)|*.mdb| All Files (*.*)|*.*"
                .ShowDialog()
                .RestoreDirectory = True
                ProfileDB.Text = .FileName
            End With
        Catch excep As System.Exception
            MsgBox("Error " & Err.Number & " (" & Err.Description & ")" & " in procedure " & "cmdProfileBrowse_Click of Form CfgSettings")
        End Try

    End Sub

    Private Sub cmdTariffBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTariffBrowse.Click
        Try
            ' Same flow as the demand browse button, with TariffData.mdb as the preselected
            ' default file.
            With New System.Windows.Forms.OpenFileDialog
                If txtTarDBLocation.Text <> "" Then
                    .InitialDirectory = txtTarDBLocation.Text
                    .FileName = txtTarDBLocation.Text
                Else
                    .InitialDirectory = "C:\Documents and Settings\All Users\Application Data\BelneLia\Aspen Utilities Planner " & ExternalVersion & "\Example Databases\"
                    .FileName = "C:\Documents and Settings\All Users\Application Data\BelneLia\Aspen Utilities Planner " & ExternalVersion & "\Example Databases\TariffData.mdb"

                End If

                .Title = "Select Tariff Database"
                .Filter = "Access Databases (*.mdb)|*.mdb| All Files (*.*)|*.*"
                .ShowDialog()
                .RestoreDirectory = True
                txtTarDBLocation.Text = .FileName
            End With
        Catch excep As System.Exception
            MsgBox("Error " & Err.Number & " (" & Err.Description & ")" & " in procedure " & "cmdTariffBrowse_Click of Form CfgSettings")
        End Try

    End Sub

    Private Sub CfgSettings_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim strValue As String
        Dim strDemPath As String
        Dim iOpenMSAUKeyHKLM As Integer
        Dim iOpenMSAUKeyHKCU As Integer
        Dim strTarPath As String
        Dim strProfilePath As String
        Dim strICPath As String
        Dim strICProvider As String
        Dim strDemProvider As String
        Dim strProProvider As String
        Dim strTarProvider As String
        Dim strUID As String
        Dim strAPID As String

        ' Decrypts the stored user ID and the value named by AUDC_APID before they are shown.
        Dim EncryptDecrypt As New ATPConnEncrypt

        ' Initialize
        m_sProductVersion = "37.0"

        ' Check for Local Machine Aspen Utilities Keys
        iOpenMSAUKeyHKCU = RegistryTools.OpenRegKey(RegistryTools.eRegKeyroot.HKCU, AU_REG_KEY_PATH & m_sProductVersion & DB_KEY, 0, RegistryTools.eOpenKeySecurity.KEY_ALL_ACCESS)
        ' Both handles are used below to look up the demand values directly, and are closed only
        ' when at least one hive opened.
        iOpenMSAUKeyHKLM = RegistryTools.OpenRegKey(RegistryTools.eRegKeyroot.HKLM, AU_REG_KEY_PATH & m_sProductVersion & DB_KEY, 0, RegistryTools.eOpenKeySecurity.KEY_READ)


        ' Each GetRegValue call opens and closes its own keys, trying the current user first and
        ' then the local machine. For example, KeyString(eBDemand, eAUKeyData) gives the value
        ' name "DemandData".
        strDemPath = GetRegValue(KeyString(eDBBits.eBDemand, eAUKeyType.eAUKeyData))
        strDemProvider = GetRegValue(KeyString(eDBBits.eBDemand, eAUKeyType.eAUKeyProvider))

        strProfilePath = GetRegValue(KeyString(eDBBits.eBProfile, eAUKeyType.eAUKeyData))
        strProProvider = GetRegValue(KeyString(eDBBits.eBProfile, eAUKeyType.eAUKeyProvider))

        strTarPath = GetRegValue(KeyString(eDBBits.eBTariff, eAUKeyType.eAUKeyData))
        strTarProvider = GetRegValue(KeyString(eDBBits.eBTariff, eAUKeyType.eAUKeyProvider))

        strICPath = GetRegValue(KeyString(eDBBits.eBInterface, eAUKeyType.eAUKeyData))
        strICProvider = GetRegValue(KeyString(eDBBits.eBInterface, eAUKeyType.eAUKeyProvider))

        strUID = GetRegValue(AUDC_UID)
        strAPID = GetRegValue(AUDC_APID)

        ' Continues if either hive opened; ERROR_FAIL marks a failed open. If both fail, no field
        ' is filled and the provider lists stay empty.
        If Not (iOpenMSAUKeyHKCU = RegistryTools.ERROR_FAIL) Or Not (iOpenMSAUKeyHKLM = RegistryTools.ERROR_FAIL) Then
            InterfaceDB.Text = strICPath
            ProfileDB.Text = strProfilePath
            txtTarDBLocation.Text = strTarPath
            tempPathToProfileData = strProfilePath
            tempPathToTariffData = strTarPath

            'get path from demand key
            With txtDemDBLocation
                ' The demand path is looked up in the current user hive first and then the local
                ' machine. If neither has it, the box shows "Not present" and is disabled, and the
                ' snapshot stores that same text so an untouched box counts as unchanged.
                If RegistryTools.GetRegKeyValue(iOpenMSAUKeyHKCU, "DemandData", strValue) Then
                    .Text = strValue
                    .BackColor = System.Drawing.Color.White
                    .Enabled = True
                    tempPathToDemandData = strValue
                ElseIf RegistryTools.GetRegKeyValue(iOpenMSAUKeyHKLM, "DemandData", strValue) Then
                    .Text = strValue
                    .BackColor = System.Drawing.Color.White
                    .Enabled = True
                    tempPathToDemandData = strValue
                Else
                    .Text = "Not present"
                    .BackColor = SystemColors.GrayText
                    .Enabled = False
                    tempPathToDemandData = .Text
                End If
            End With

            ' Items are added in the same order as the provider index constants. Setting Text
            ' afterwards shows the stored provider string even if it matches neither item.
            With cboProProvider
                .Items.Add("Microsoft.ACE.OLEDB.12.0;")
                .Items.Add("OraOLEDB.Oracle;")
                .Text = strProProvider
            End With

            With cboTarProvider
                .Items.Add("Microsoft.ACE.OLEDB.12.0;")
                .Items.Add("OraOLEDB.Oracle;")
                .Text = strTarProvider
            End With

            tempProfileProvider = strProProvider
            tempTariffProvider = strTarProvider


            'get provider from demand provider key
            With cboDemProvider
                ' The two provider items are added only when a stored demand provider exists; with
                ' none, the list stays empty and the box is disabled.
                If RegistryTools.GetRegKeyValue(iOpenMSAUKeyHKCU, "DemandProvider", strValue) Then
                    .Text = strValue
                    .BackColor = System.Drawing.Color.White
                    .Enabled = True
                    .Items.Add("Microsoft.ACE.OLEDB.12.0;")
                    .Items.Add("OraOLEDB.Oracle;")
                    tempDemandProvider = strValue
                ElseIf RegistryTools.GetRegKeyValue(iOpenMSAUKeyHKLM, "DemandProvider", strValue) Then
                    .Text = strValue
                    .BackColor = System.Drawing.Color.White
                    .Enabled = True
                    .Items.Add("Microsoft.ACE.OLEDB.12.0;")
                    .Items.Add("OraOLEDB.Oracle;")
                    tempDemandProvider = strValue
                Else
                    .Text = "Not present"
                    .BackColor = SystemColors.GrayText
                    .Enabled = False
                    tempDemandProvider = .Text
                End If
            End With
            ' The demand browse button follows the same rule as the demand provider box, so it is
            ' usable only when a demand provider value exists in either hive.
            With cmdDemandBrowse
                If RegistryTools.GetRegKeyValue(iOpenMSAUKeyHKCU, "DemandProvider", strValue) Then
                    .Enabled = True
                ElseIf RegistryTools.GetRegKeyValue(iOpenMSAUKeyHKLM, "DemandProvider", strValue) Then
                    .Enabled = True
                Else
                    .Enabled = False
                End If
            End With

            ' A stored "null" is shown as is; any other value, including a missing one, is passed
            ' to Decrypt.
            If strUID = NullString Then
                txtCurrUserID.Text = strUID
            Else
                txtCurrUserID.Text = EncryptDecrypt.Decrypt(strUID)
            End If

            If strAPID = NullString Then
                txtCurrPassword.Text = strAPID
            Else
                txtCurrPassword.Text = EncryptDecrypt.Decrypt(strAPID)
            End If

            ' This runs after the provider boxes are filled, so its check state is the one left on
            ' the checkbox at the end of Load. Authentication stays off only when both boxes hold
            ' the "null" marker.
            If (txtCurrUserID.Text = NullString) And (txtCurrPassword.Text = NullString) Then
                chkAuthentication.CheckState = System.Windows.Forms.CheckState.Unchecked
                chkAuthentication.Enabled = False
                ChangeAuthBoxes(False)
            Else
                chkAuthentication.CheckState = System.Windows.Forms.CheckState.Checked
                chkAuthentication.Enabled = True
                ChangeAuthBoxes(True)
            End If

            'close reg key
            RegistryTools.CloseRegKey(iOpenMSAUKeyHKCU)
            RegistryTools.CloseRegKey(iOpenMSAUKeyHKLM)
            'done with registry key
        Else
            ' Neither hive opened, so every field and provider list is left empty.
            MsgBox("Error opening registry key")
        End If


    End Sub

    ''' <summary>
    ''' The OK state is recorded before validation, so OKButtonPressed is already True while the
    ''' form stays open after an invalid path.
    ''' </summary>
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        m_OKButtonState = True
        m_CancelButtonState = False
        ' InvalidPaths also colours each failing box red, so the user can see which entries to
        ' correct.
        If InvalidPaths = True Then
            MsgBox("At least one path entered was invalid, please try again.")
        Else
            UpdateRegistry()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes every setting to the given version-level key, naming "Databases" with each value, the
    ''' same key name that DB_KEY adds on the read path. Any error jumps to Failure and returns
    ''' False; values written before the error stay written.
    ''' </summary>
    Private Function UpdateKeys(ByVal hKey As Integer) As Boolean

        Dim EncryptDecrypt As New ATPConnEncrypt

        On Error GoTo Failure
        RegistryTools.SetRegKeyValueString(hKey, "Databases", [INTERFACE], InterfaceDB.Text)
        RegistryTools.SetRegKeyValueString(hKey, "Databases", "ProfileData", ProfileDB.Text)
        RegistryTools.SetRegKeyValueString(hKey, "Databases", "TariffData", txtTarDBLocation.Text)
        ' Provider strings are stored with a trailing semicolon, so "OraOLEDB.Oracle" typed
        ' without one is saved as "OraOLEDB.Oracle;".
        RegistryTools.SetRegKeyValueString(hKey, "Databases", "ProfilesProvider", Check4Semicolon(cboProProvider.Text))
        RegistryTools.SetRegKeyValueString(hKey, "Databases", "TariffProvider", Check4Semicolon(cboTarProvider.Text))
        ' The interface provider is not editable on this form; the first provider string is always
        ' written for it.
        RegistryTools.SetRegKeyValueString(hKey, "Databases", "InterfaceProvider", "Microsoft.ACE.OLEDB.12.0;")
        ' When the demand box shows "Not present", the demand path and provider are not written,
        ' so no demand values are created.
        If txtDemDBLocation.Text <> "Not present" Then
            RegistryTools.SetRegKeyValueString(hKey, "Databases", "DemandData", txtDemDBLocation.Text)
            RegistryTools.SetRegKeyValueString(hKey, "Databases", "DemandProvider", Check4Semicolon(cboDemProvider.Text))
        End If

        If chkAuthentication.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' Check4Semicolon runs before encryption, so a user ID "abc" is stored as the encryption
            ' of "abc;". Load shows it back with the ";" attached, and saving again leaves it
            ' unchanged.
            RegistryTools.SetRegKeyValueString(hKey, "Databases", AUDC_UID, EncryptDecrypt.Encrypt(Check4Semicolon(txtCurrUserID.Text)))
            RegistryTools.SetRegKeyValueString(hKey, "Databases", AUDC_APID, EncryptDecrypt.Encrypt(Check4Semicolon(txtCurrPassword.Text)))
        Else
            ' With authentication off, the plain "null" marker is stored unencrypted, which Load
            ' recognises and shows without decrypting.
            RegistryTools.SetRegKeyValueString(hKey, "Databases", AUDC_UID, NullString)
            RegistryTools.SetRegKeyValueString(hKey, "Databases", AUDC_APID, NullString)
        End If

        Return True
Failure:
        Return False
    End Function

    Private Function Check4Semicolon(ByVal mString As String) As String

        ' Appends one semicolon only if the last character is not already one. "abc" becomes
        ' "abc;", "abc;" is unchanged, and an empty string becomes ";".
        If Strings.Right(mString, DelimLength) <> OraDelimiter Then
            Check4Semicolon = mString + OraDelimiter
        Else
            Check4Semicolon = mString
        End If

    End Function

    ''' <summary>
    ''' Builds the registry value name for a category and key type. For example, (eBProfile,
    ''' eAUKeyProvider) gives "Profile" &amp; "sProvider" = "ProfilesProvider", and (eBTariff,
    ''' eAUKeyData) gives "TariffData". These match the names UpdateKeys writes.
    ''' </summary>
    Private Function KeyString(ByVal eDB As eDBBits, ByVal key As eAUKeyType) As String
        On Error GoTo Failure
        Dim strCategory As String
        Select Case eDB
            Case eDBBits.eBDemand
                strCategory = DEMAND
            Case eDBBits.eBInterface
                strCategory = [INTERFACE]
            Case eDBBits.eBProfile
                strCategory = Profile
            Case eDBBits.eBTariff
                strCategory = TARIFF
        End Select
        ' APID and UID names ignore the category, so the same value name comes back for any eDB.
        Select Case key
            Case eAUKeyType.eAUKeyAPID
                Return AUDC_APID
            Case eAUKeyType.eAUKeyData
                ' The interface path is stored under the bare category name "Interface", with no
                ' "Data" suffix.
                If eDB = eDBBits.eBInterface Then
                    Return strCategory
                Else
                    Return strCategory & AUDC_DATA
                End If
            Case eAUKeyType.eAUKeyProvider
                If eDB = eDBBits.eBProfile Then
                    Return strCategory & "sProvider"
                Else
                    Return strCategory & AUDC_PROVIDER
                End If
            Case eAUKeyType.eAUKeyUID
                Return AUDC_UID
        End Select
        ' Reached only if key matches no case; the function then returns Nothing.
        Exit Function
Failure:
        ' Raises the error again with this procedure named as its source, so the caller sees where
        ' the lookup failed.
        Err.Raise(Err.Number, "ATUEditorHost:CfgSettings.KeyString", Err.Description)
    End Function

    ''' <summary>
    ''' Reads one value from the version's Databases key, trying HKEY_CURRENT_USER first and then
    ''' HKEY_LOCAL_MACHINE. It returns Nothing when neither has it.
    ''' </summary>
    Private Function GetRegValue(ByVal key As String) As String

        On Error GoTo Failure
        Dim ikey As Integer = RegistryTools.OpenRegKey(RegistryTools.eRegKeyroot.HKCU, AU_REG_KEY_PATH & m_sProductVersion & DB_KEY, 0, RegistryTools.eOpenKeySecurity.KEY_READ)
        ' The function's own return variable is passed to receive the value, so a successful read
        ' leaves it as the result.
        If RegistryTools.GetRegKeyValue(ikey, key, GetRegValue) Then
            RegistryTools.CloseRegKey(ikey)
            Exit Function
        Else
            RegistryTools.CloseRegKey(ikey)
            ' The current user handle is closed before the same variable is reused for the local
            ' machine key.
            ikey = RegistryTools.OpenRegKey(RegistryTools.eRegKeyroot.HKLM, AU_REG_KEY_PATH & m_sProductVersion & DB_KEY, 0, RegistryTools.eOpenKeySecurity.KEY_READ)
            If RegistryTools.GetRegKeyValue(ikey, key, GetRegValue) Then
                RegistryTools.CloseRegKey(ikey)
                Exit Function
            End If
        End If
        ' Reached when both lookups fail; closes the local machine handle, which is the one still
        ' held.
        RegistryTools.CloseRegKey(ikey)
        Exit Function
Failure:
        Err.Raise(Err.Number, "ATUEditorHost:CfgSettings.GetRegValue", Err.Description)
    End Function

    Public Property OKButtonPressed() As Boolean
        Get
            OKButtonPressed = m_OKButtonState
        End Get
        Set(ByVal value As Boolean)
            m_OKButtonState = value
        End Set
    End Property

    Public Property CancelButtonPressed() As Boolean
        Get
            CancelButtonPressed = m_CancelButtonState
        End Get
        Set(ByVal value As Boolean)
            m_CancelButtonState = value
        End Set
    End Property

    Public ReadOnly Property HasProfilePathBeenChanged() As Boolean
        Get
            HasProfilePathBeenChanged = m_RefreshProfileEditor
        End Get
    End Property

    Public ReadOnly Property HasTariffPathBeenChanged() As Boolean
        Get
            HasTariffPathBeenChanged = m_RefreshTariffEditor
        End Get
    End Property

    Public ReadOnly Property HasDemandPathBeenChanged() As Boolean
        Get
            HasDemandPathBeenChanged = m_RefreshDemandEditor
        End Get
    End Property

    Public WriteOnly Property ProductVersion_Renamed() As String
        Set(ByVal Value As String)
            m_sProductVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Checks all four paths without stopping at the first failure, so every bad box turns red and
    ''' every good one turns black. An empty path, or one for which Dir finds no match, counts as
    ''' invalid.
    ''' </summary>
    Public ReadOnly Property InvalidPaths() As Boolean
        Get
            Dim path As String
            Dim temp As String
            Dim bReturnValue As Boolean

            path = txtDemDBLocation.Text
            ' Demand is exempt when it shows "Not present", the text Load sets when no demand path
            ' is stored; that case neither fails nor changes colour.
            If path = "" Then
                txtDemDBLocation.ForeColor = System.Drawing.Color.Red
                bReturnValue = True
            ElseIf path <> "Not present" Then
                temp = Dir(path)
                If temp = "" Then
                    bReturnValue = True
                    txtDemDBLocation.ForeColor = System.Drawing.Color.Red
                Else
                    txtDemDBLocation.ForeColor = System.Drawing.Color.Black
                End If
            End If
            'end demand

            path = txtTarDBLocation.Text
            If path = "" Then
                txtTarDBLocation.ForeColor = System.Drawing.Color.Red
                bReturnValue = True
            Else
                temp = Dir(path)
                If temp = "" Then
                    bReturnValue = True
                    txtTarDBLocation.ForeColor = System.Drawing.Color.Red
                Else
                    txtTarDBLocation.ForeColor = System.Drawing.Color.Black
                End If
            End If
            'end tariff

            path = InterfaceDB.Text
            If path = "" Then
                InterfaceDB.ForeColor = System.Drawing.Color.Red
                bReturnValue = True
            Else
                temp = Dir(path)
                If temp = "" Then
                    bReturnValue = True
                    InterfaceDB.ForeColor = System.Drawing.Color.Red
                Else
                    InterfaceDB.ForeColor = System.Drawing.Color.Black
                End If
            End If
            'end Interface

            path = ProfileDB.Text
            If path = "" Then
                ProfileDB.ForeColor = System.Drawing.Color.Red
                bReturnValue = True
            Else
                temp = Dir(path)
                If temp = "" Then
                    bReturnValue = True
                    ProfileDB.ForeColor = System.Drawing.Color.Red
                Else
                    ProfileDB.ForeColor = System.Drawing.Color.Black
                End If
            End If
            'end Profile
            Return bReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Opens the version key rather than its Databases key, because UpdateKeys adds "Databases"
    ''' itself.
    ''' </summary>
    Public Function UpdateRegistry()
        Dim iOpenVersionKey As Integer

        iOpenVersionKey = RegistryTools.OpenRegKey(RegistryTools.eRegKeyroot.HKCU, AU_REG_KEY_PATH & m_sProductVersion, 0, RegistryTools.eOpenKeySecurity.KEY_ALL_ACCESS)
        ' If the current user key cannot be opened, nothing is written there and the refresh flags
        ' keep their previous values. The local machine write below is still attempted.
        If iOpenVersionKey = RegistryTools.ERROR_FAIL Then
            MsgBox("Could not set keys in HKEY_CURRENT_USER, error code was : " & iOpenVersionKey, MsgBoxStyle.OkOnly, "Error setting locations")
        Else
            UpdateKeys(iOpenVersionKey)
            RegistryTools.CloseRegKey(iOpenVersionKey)

            'Check if any changed were made to profile,tariff,demand
            If ((ProfileDB.Text = tempPathToProfileData) And (cboProProvider.Text = tempProfileProvider)) Then
                m_RefreshProfileEditor = False
            Else
                m_RefreshProfileEditor = True
            End If

            If ((txtTarDBLocation.Text = tempPathToTariffData) And (cboTarProvider.Text = tempTariffProvider)) Then
                m_RefreshTariffEditor = False
            Else
                m_RefreshTariffEditor = True
            End If

            If ((txtDemDBLocation.Text = tempPathToDemandData) And (cboDemProvider.Text = tempDemandProvider)) Then
                m_RefreshDemandEditor = False
            Else
                m_RefreshDemandEditor = True
            End If

        End If

        ' CheckState is used as a Boolean: Unchecked (0) is False, while Checked (1) and
        ' Indeterminate (2) are True.
        If chkAllUsers.CheckState Then
            iOpenVersionKey = RegistryTools.OpenRegKey(RegistryTools.eRegKeyroot.HKLM, AU_REG_KEY_PATH & m_sProductVersion, 0, RegistryTools.eOpenKeySecurity.KEY_ALL_ACCESS)
            ' Opening the local machine key with full access may fail without administrative
            ' rights; the user is told, and the current user values already written stay in place.
            If iOpenVersionKey = RegistryTools.ERROR_FAIL Then
                MsgBox("Could not set keys in HKEY_LOCAL_MACHINE: Please ensure you have administrative priveleges", MsgBoxStyle.OkOnly, "Error setting locations")
                Exit Function
            Else
                UpdateKeys(iOpenVersionKey)
                RegistryTools.CloseRegKey(iOpenVersionKey)
            End If
        End If

    End Function

End Class
