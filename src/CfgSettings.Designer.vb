<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CfgSettings
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents chkAllUsers As System.Windows.Forms.CheckBox
	Public WithEvents cmdDemandBrowse As System.Windows.Forms.Button
	Public WithEvents cmdTariffBrowse As System.Windows.Forms.Button
	Public WithEvents cmdProfileBrowse As System.Windows.Forms.Button
	Public WithEvents cmdInterfaceBrowse As System.Windows.Forms.Button
	Public WithEvents cmdModFileBrowse As System.Windows.Forms.Button
	Public WithEvents cboDemProvider As System.Windows.Forms.ComboBox
	Public WithEvents cboTarProvider As System.Windows.Forms.ComboBox
	Public WithEvents txtDemDBLocation As System.Windows.Forms.TextBox
	Public WithEvents ProfileDB As System.Windows.Forms.TextBox
	Public WithEvents InterfaceDB As System.Windows.Forms.TextBox
	Public WithEvents txtTarDBLocation As System.Windows.Forms.TextBox
	Public WithEvents txtCurrUserID As System.Windows.Forms.TextBox
	Public WithEvents txtCurrPassword As System.Windows.Forms.TextBox
	Public WithEvents chkAuthentication As System.Windows.Forms.CheckBox
	Public WithEvents cboProProvider As System.Windows.Forms.ComboBox
	Public WithEvents ModFile As System.Windows.Forms.TextBox
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents lblDemProvider As System.Windows.Forms.Label
	Public WithEvents lblTarProvider As System.Windows.Forms.Label
	Public WithEvents lblDemandDBLocation As System.Windows.Forms.Label
	Public WithEvents lblTarDBLocation As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents lblUserID As System.Windows.Forms.Label
	Public WithEvents lblPassword As System.Windows.Forms.Label
	Public WithEvents lblProProvider As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Line1 As LineShapeArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CfgSettings))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.chkAllUsers = New System.Windows.Forms.CheckBox
		Me.cmdDemandBrowse = New System.Windows.Forms.Button
		Me.cmdTariffBrowse = New System.Windows.Forms.Button
		Me.cmdProfileBrowse = New System.Windows.Forms.Button
		Me.cmdInterfaceBrowse = New System.Windows.Forms.Button
		Me.cmdModFileBrowse = New System.Windows.Forms.Button
		Me.cboDemProvider = New System.Windows.Forms.ComboBox
		Me.cboTarProvider = New System.Windows.Forms.ComboBox
		Me.txtDemDBLocation = New System.Windows.Forms.TextBox
		Me.ProfileDB = New System.Windows.Forms.TextBox
		Me.InterfaceDB = New System.Windows.Forms.TextBox
		Me.txtTarDBLocation = New System.Windows.Forms.TextBox
		Me.txtCurrUserID = New System.Windows.Forms.TextBox
		Me.txtCurrPassword = New System.Windows.Forms.TextBox
		Me.chkAuthentication = New System.Windows.Forms.CheckBox
		Me.cboProProvider = New System.Windows.Forms.ComboBox
		Me.ModFile = New System.Windows.Forms.TextBox
		Me.CancelButton_Renamed = New System.Windows.Forms.Button
		Me.OKButton = New System.Windows.Forms.Button
		Me.lblDemProvider = New System.Windows.Forms.Label
		Me.lblTarProvider = New System.Windows.Forms.Label
		Me.lblDemandDBLocation = New System.Windows.Forms.Label
		Me.lblTarDBLocation = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.lblUserID = New System.Windows.Forms.Label
		Me.lblPassword = New System.Windows.Forms.Label
		Me.lblProProvider = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Line1 = New LineShapeArray(components)
		CType(Me.Line1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.chkAllUsers.BackColor = System.Drawing.SystemColors.Control
		Me.chkAllUsers.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAllUsers.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAllUsers.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAllUsers.Location = New System.Drawing.Point(16, 80)
		Me.chkAllUsers.Name = "chkAllUsers"
		Me.chkAllUsers.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAllUsers.Size = New System.Drawing.Size(297, 25)
		Me.chkAllUsers.TabIndex = 28
		Me.chkAllUsers.Text = "Set for all users (requires administrative account)"
		Me.chkAllUsers.UseVisualStyleBackColor = False
		Me.cmdDemandBrowse.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDemandBrowse.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDemandBrowse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDemandBrowse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDemandBrowse.Location = New System.Drawing.Point(496, 192)
		Me.cmdDemandBrowse.Name = "cmdDemandBrowse"
		Me.cmdDemandBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDemandBrowse.Size = New System.Drawing.Size(81, 25)
		Me.cmdDemandBrowse.TabIndex = 27
		Me.cmdDemandBrowse.Text = "Browse"
		Me.cmdDemandBrowse.UseVisualStyleBackColor = False
		Me.cmdTariffBrowse.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTariffBrowse.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTariffBrowse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTariffBrowse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTariffBrowse.Location = New System.Drawing.Point(496, 152)
		Me.cmdTariffBrowse.Name = "cmdTariffBrowse"
		Me.cmdTariffBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTariffBrowse.Size = New System.Drawing.Size(81, 25)
		Me.cmdTariffBrowse.TabIndex = 26
		Me.cmdTariffBrowse.Text = "Browse"
		Me.cmdTariffBrowse.UseVisualStyleBackColor = False
		Me.cmdProfileBrowse.BackColor = System.Drawing.SystemColors.Control
		Me.cmdProfileBrowse.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdProfileBrowse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdProfileBrowse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdProfileBrowse.Location = New System.Drawing.Point(496, 112)
		Me.cmdProfileBrowse.Name = "cmdProfileBrowse"
		Me.cmdProfileBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdProfileBrowse.Size = New System.Drawing.Size(81, 25)
		Me.cmdProfileBrowse.TabIndex = 25
		Me.cmdProfileBrowse.Text = "Browse"
		Me.cmdProfileBrowse.UseVisualStyleBackColor = False
		Me.cmdInterfaceBrowse.BackColor = System.Drawing.SystemColors.Control
		Me.cmdInterfaceBrowse.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdInterfaceBrowse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdInterfaceBrowse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdInterfaceBrowse.Location = New System.Drawing.Point(496, 16)
		Me.cmdInterfaceBrowse.Name = "cmdInterfaceBrowse"
		Me.cmdInterfaceBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdInterfaceBrowse.Size = New System.Drawing.Size(81, 25)
		Me.cmdInterfaceBrowse.TabIndex = 24
		Me.cmdInterfaceBrowse.Text = "Browse"
		Me.cmdInterfaceBrowse.UseVisualStyleBackColor = False
		Me.cmdModFileBrowse.BackColor = System.Drawing.SystemColors.Control
		Me.cmdModFileBrowse.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdModFileBrowse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdModFileBrowse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdModFileBrowse.Location = New System.Drawing.Point(496, 24)
		Me.cmdModFileBrowse.Name = "cmdModFileBrowse"
		Me.cmdModFileBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdModFileBrowse.Size = New System.Drawing.Size(81, 25)
		Me.cmdModFileBrowse.TabIndex = 23
		Me.cmdModFileBrowse.Text = "Browse"
		Me.cmdModFileBrowse.UseVisualStyleBackColor = False
		Me.cmdModFileBrowse.Visible = False
		Me.cboDemProvider.BackColor = System.Drawing.SystemColors.Window
		Me.cboDemProvider.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboDemProvider.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboDemProvider.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboDemProvider.Location = New System.Drawing.Point(176, 320)
		Me.cboDemProvider.Name = "cboDemProvider"
		Me.cboDemProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboDemProvider.Size = New System.Drawing.Size(229, 22)
		Me.cboDemProvider.TabIndex = 21
		Me.cboTarProvider.BackColor = System.Drawing.SystemColors.Window
		Me.cboTarProvider.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboTarProvider.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTarProvider.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboTarProvider.Location = New System.Drawing.Point(176, 284)
		Me.cboTarProvider.Name = "cboTarProvider"
		Me.cboTarProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboTarProvider.Size = New System.Drawing.Size(229, 22)
		Me.cboTarProvider.TabIndex = 19
		Me.txtDemDBLocation.AcceptsReturn = True
		Me.txtDemDBLocation.BackColor = System.Drawing.SystemColors.Window
		Me.txtDemDBLocation.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDemDBLocation.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDemDBLocation.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDemDBLocation.Location = New System.Drawing.Point(176, 188)
		Me.txtDemDBLocation.MaxLength = 0
		Me.txtDemDBLocation.Name = "txtDemDBLocation"
		Me.txtDemDBLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDemDBLocation.Size = New System.Drawing.Size(305, 20)
		Me.txtDemDBLocation.TabIndex = 5
		Me.txtDemDBLocation.Text = "Not present"
		Me.ProfileDB.AcceptsReturn = True
		Me.ProfileDB.BackColor = System.Drawing.SystemColors.Window
		Me.ProfileDB.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.ProfileDB.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ProfileDB.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ProfileDB.Location = New System.Drawing.Point(176, 114)
		Me.ProfileDB.MaxLength = 0
		Me.ProfileDB.Name = "ProfileDB"
		Me.ProfileDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ProfileDB.Size = New System.Drawing.Size(305, 20)
		Me.ProfileDB.TabIndex = 3
		Me.ProfileDB.Text = "Text1"
		Me.InterfaceDB.AcceptsReturn = True
		Me.InterfaceDB.BackColor = System.Drawing.SystemColors.Window
		Me.InterfaceDB.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.InterfaceDB.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.InterfaceDB.ForeColor = System.Drawing.SystemColors.WindowText
		Me.InterfaceDB.Location = New System.Drawing.Point(176, 20)
		Me.InterfaceDB.MaxLength = 0
		Me.InterfaceDB.Name = "InterfaceDB"
		Me.InterfaceDB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.InterfaceDB.Size = New System.Drawing.Size(305, 20)
		Me.InterfaceDB.TabIndex = 2
		Me.InterfaceDB.Text = "Text1"
		Me.txtTarDBLocation.AcceptsReturn = True
		Me.txtTarDBLocation.BackColor = System.Drawing.SystemColors.Window
		Me.txtTarDBLocation.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTarDBLocation.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTarDBLocation.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTarDBLocation.Location = New System.Drawing.Point(176, 152)
		Me.txtTarDBLocation.MaxLength = 0
		Me.txtTarDBLocation.Name = "txtTarDBLocation"
		Me.txtTarDBLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTarDBLocation.Size = New System.Drawing.Size(305, 20)
		Me.txtTarDBLocation.TabIndex = 4
		Me.txtTarDBLocation.Text = "Text1"
		Me.txtCurrUserID.AcceptsReturn = True
		Me.txtCurrUserID.BackColor = System.Drawing.SystemColors.Window
		Me.txtCurrUserID.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCurrUserID.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCurrUserID.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCurrUserID.Location = New System.Drawing.Point(176, 376)
		Me.txtCurrUserID.MaxLength = 0
		Me.txtCurrUserID.Name = "txtCurrUserID"
		Me.txtCurrUserID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCurrUserID.Size = New System.Drawing.Size(169, 20)
		Me.txtCurrUserID.TabIndex = 8
		Me.txtCurrPassword.AcceptsReturn = True
		Me.txtCurrPassword.BackColor = System.Drawing.SystemColors.Window
		Me.txtCurrPassword.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCurrPassword.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCurrPassword.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCurrPassword.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtCurrPassword.Location = New System.Drawing.Point(360, 376)
		Me.txtCurrPassword.MaxLength = 0
		Me.txtCurrPassword.Name = "txtCurrPassword"
		Me.txtCurrPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtCurrPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCurrPassword.Size = New System.Drawing.Size(169, 20)
		Me.txtCurrPassword.TabIndex = 9
		Me.chkAuthentication.BackColor = System.Drawing.SystemColors.Control
		Me.chkAuthentication.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAuthentication.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAuthentication.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAuthentication.Location = New System.Drawing.Point(24, 372)
		Me.chkAuthentication.Name = "chkAuthentication"
		Me.chkAuthentication.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAuthentication.Size = New System.Drawing.Size(137, 29)
		Me.chkAuthentication.TabIndex = 7
		Me.chkAuthentication.Text = "Authentication needed"
		Me.chkAuthentication.UseVisualStyleBackColor = False
		Me.cboProProvider.BackColor = System.Drawing.SystemColors.Window
		Me.cboProProvider.Cursor = System.Windows.Forms.Cursors.Default
		Me.cboProProvider.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboProProvider.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cboProProvider.Location = New System.Drawing.Point(176, 248)
		Me.cboProProvider.Name = "cboProProvider"
		Me.cboProProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cboProProvider.Size = New System.Drawing.Size(229, 22)
		Me.cboProProvider.TabIndex = 6
		Me.ModFile.AcceptsReturn = True
		Me.ModFile.BackColor = System.Drawing.SystemColors.Window
		Me.ModFile.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.ModFile.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ModFile.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ModFile.Location = New System.Drawing.Point(176, 24)
		Me.ModFile.MaxLength = 0
		Me.ModFile.Name = "ModFile"
		Me.ModFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ModFile.Size = New System.Drawing.Size(305, 20)
		Me.ModFile.TabIndex = 1
		Me.ModFile.Text = "Text1"
		Me.ModFile.Visible = False
		Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelButton_Renamed.Location = New System.Drawing.Point(496, 416)
		Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
		Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelButton_Renamed.Size = New System.Drawing.Size(81, 25)
		Me.CancelButton_Renamed.TabIndex = 10
		Me.CancelButton_Renamed.Text = "Cancel"
		Me.CancelButton_Renamed.UseVisualStyleBackColor = False
		Me.OKButton.BackColor = System.Drawing.SystemColors.Control
		Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OKButton.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OKButton.Location = New System.Drawing.Point(400, 416)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKButton.Size = New System.Drawing.Size(81, 25)
		Me.OKButton.TabIndex = 0
		Me.OKButton.Text = "OK"
		Me.OKButton.UseVisualStyleBackColor = False
		Me.lblDemProvider.BackColor = System.Drawing.SystemColors.Control
		Me.lblDemProvider.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDemProvider.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDemProvider.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDemProvider.Location = New System.Drawing.Point(8, 324)
		Me.lblDemProvider.Name = "lblDemProvider"
		Me.lblDemProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDemProvider.Size = New System.Drawing.Size(165, 17)
		Me.lblDemProvider.TabIndex = 22
		Me.lblDemProvider.Text = "Demand Database Provider"
		Me.lblTarProvider.BackColor = System.Drawing.SystemColors.Control
		Me.lblTarProvider.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTarProvider.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTarProvider.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTarProvider.Location = New System.Drawing.Point(8, 288)
		Me.lblTarProvider.Name = "lblTarProvider"
		Me.lblTarProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTarProvider.Size = New System.Drawing.Size(165, 17)
		Me.lblTarProvider.TabIndex = 20
		Me.lblTarProvider.Text = "Tariff Database Provider"
		Me.lblDemandDBLocation.BackColor = System.Drawing.SystemColors.Control
		Me.lblDemandDBLocation.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDemandDBLocation.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDemandDBLocation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDemandDBLocation.Location = New System.Drawing.Point(8, 184)
		Me.lblDemandDBLocation.Name = "lblDemandDBLocation"
		Me.lblDemandDBLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDemandDBLocation.Size = New System.Drawing.Size(133, 29)
		Me.lblDemandDBLocation.TabIndex = 18
		Me.lblDemandDBLocation.Text = "Demand database location or Data Source"
		Me.lblTarDBLocation.BackColor = System.Drawing.SystemColors.Control
		Me.lblTarDBLocation.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTarDBLocation.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTarDBLocation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTarDBLocation.Location = New System.Drawing.Point(8, 148)
		Me.lblTarDBLocation.Name = "lblTarDBLocation"
		Me.lblTarDBLocation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTarDBLocation.Size = New System.Drawing.Size(133, 29)
		Me.lblTarDBLocation.TabIndex = 17
		Me.lblTarDBLocation.Text = "Tariff database location or Data Source"
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 20)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(142, 29)
		Me.Label2.TabIndex = 16
		Me.Label2.Text = "Interface database location"
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(8, 112)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(133, 29)
		Me.Label3.TabIndex = 15
		Me.Label3.Text = "Profiles database location or Data Source"
		Me.lblUserID.BackColor = System.Drawing.SystemColors.Control
		Me.lblUserID.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUserID.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUserID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUserID.Location = New System.Drawing.Point(176, 360)
		Me.lblUserID.Name = "lblUserID"
		Me.lblUserID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUserID.Size = New System.Drawing.Size(121, 17)
		Me.lblUserID.TabIndex = 14
		Me.lblUserID.Text = "User ID"
		Me.lblPassword.BackColor = System.Drawing.SystemColors.Control
		Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPassword.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPassword.Location = New System.Drawing.Point(360, 360)
		Me.lblPassword.Name = "lblPassword"
		Me.lblPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPassword.Size = New System.Drawing.Size(117, 17)
		Me.lblPassword.TabIndex = 13
		Me.lblPassword.Text = "Password"
		Me.lblProProvider.BackColor = System.Drawing.SystemColors.Control
		Me.lblProProvider.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblProProvider.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProProvider.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProProvider.Location = New System.Drawing.Point(8, 252)
		Me.lblProProvider.Name = "lblProProvider"
		Me.lblProProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblProProvider.Size = New System.Drawing.Size(165, 17)
		Me.lblProProvider.TabIndex = 12
		Me.lblProProvider.Text = "Profile Database Provider"
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(8, 24)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(161, 25)
		Me.Label1.TabIndex = 11
		Me.Label1.Text = "Optimisation model file location"
		Me.Label1.Visible = False
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(593, 450)
		Me.Controls.Add(Me.chkAllUsers)
		Me.Controls.Add(Me.cmdDemandBrowse)
		Me.Controls.Add(Me.cmdTariffBrowse)
		Me.Controls.Add(Me.cmdProfileBrowse)
		Me.Controls.Add(Me.cmdInterfaceBrowse)
		Me.Controls.Add(Me.cmdModFileBrowse)
		Me.Controls.Add(Me.cboDemProvider)
		Me.Controls.Add(Me.cboTarProvider)
		Me.Controls.Add(Me.txtDemDBLocation)
		Me.Controls.Add(Me.ProfileDB)
		Me.Controls.Add(Me.InterfaceDB)
		Me.Controls.Add(Me.txtTarDBLocation)
		Me.Controls.Add(Me.txtCurrUserID)
		Me.Controls.Add(Me.txtCurrPassword)
		Me.Controls.Add(Me.chkAuthentication)
		Me.Controls.Add(Me.cboProProvider)
		Me.Controls.Add(Me.ModFile)
		Me.Controls.Add(Me.CancelButton_Renamed)
		Me.Controls.Add(Me.OKButton)
		Me.Controls.Add(Me.lblDemProvider)
		Me.Controls.Add(Me.lblTarProvider)
		Me.Controls.Add(Me.lblDemandDBLocation)
		Me.Controls.Add(Me.lblTarDBLocation)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.lblUserID)
		Me.Controls.Add(Me.lblPassword)
		Me.Controls.Add(Me.lblProProvider)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(184, 250)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "CfgSettings"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Aspen Energy Cost Manager Database Configuration"
		CType(Me.Line1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
