Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkApplication As System.Windows.Forms.CheckBox
    Friend WithEvents txtApplication As System.Windows.Forms.TextBox
    Friend WithEvents lblApplication As System.Windows.Forms.Label
    Friend WithEvents txtVersion As System.Windows.Forms.TextBox
    Friend WithEvents chkVersion As System.Windows.Forms.CheckBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents txtCopyright As System.Windows.Forms.TextBox
    Friend WithEvents chkCopyright As System.Windows.Forms.CheckBox
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents txtCustom As System.Windows.Forms.TextBox
    Friend WithEvents chkCustom As System.Windows.Forms.CheckBox
    Friend WithEvents lblCustom As System.Windows.Forms.Label
    Friend WithEvents chkCustomDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents txtAdditional As System.Windows.Forms.TextBox
    Friend WithEvents chkAdditionalDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents lblAdditional As System.Windows.Forms.Label
    Friend WithEvents chkAdditional As System.Windows.Forms.CheckBox
    Friend WithEvents chkSysInfo As System.Windows.Forms.CheckBox
    Friend WithEvents txtTitleBar As System.Windows.Forms.TextBox
    Friend WithEvents chkTitleBar As System.Windows.Forms.CheckBox
    Friend WithEvents lblTitleBar As System.Windows.Forms.Label

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.mnuFileExit = New System.Windows.Forms.MenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.lblAdditional = New System.Windows.Forms.Label()
        Me.chkVersion = New System.Windows.Forms.CheckBox()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.lblApplication = New System.Windows.Forms.Label()
        Me.chkApplication = New System.Windows.Forms.CheckBox()
        Me.chkTitleBar = New System.Windows.Forms.CheckBox()
        Me.lblTitleBar = New System.Windows.Forms.Label()
        Me.chkCustomDisplay = New System.Windows.Forms.CheckBox()
        Me.chkCopyright = New System.Windows.Forms.CheckBox()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.chkCustom = New System.Windows.Forms.CheckBox()
        Me.txtCopyright = New System.Windows.Forms.TextBox()
        Me.chkAdditional = New System.Windows.Forms.CheckBox()
        Me.txtCustom = New System.Windows.Forms.TextBox()
        Me.lblCustom = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.chkAdditionalDisplay = New System.Windows.Forms.CheckBox()
        Me.txtApplication = New System.Windows.Forms.TextBox()
        Me.txtTitleBar = New System.Windows.Forms.TextBox()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.txtAdditional = New System.Windows.Forms.TextBox()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.chkSysInfo = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 0
        Me.mnuFileExit.Text = "E&xit"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(296, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Click the Help -> About menu item to display an AboutBox for this application. T" & _
        "he setup code for the AboutBox is in the mnuHelpAbout_Click event routine within" & _
        " frmMain.vb."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(296, 32)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Use the fields below to override the AssemblyInfo in the AboutBox for this projec" & _
        "t."
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 0
        Me.mnuHelpAbout.Text = "&About"
        '
        'lblCopyright
        '
        Me.lblCopyright.Location = New System.Drawing.Point(48, 240)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(224, 16)
        Me.lblCopyright.TabIndex = 5
        Me.lblCopyright.Text = "Copyright Info"
        '
        'lblAdditional
        '
        Me.lblAdditional.Location = New System.Drawing.Point(48, 384)
        Me.lblAdditional.Name = "lblAdditional"
        Me.lblAdditional.Size = New System.Drawing.Size(224, 16)
        Me.lblAdditional.TabIndex = 4
        Me.lblAdditional.Text = "Additional Info"
        '
        'chkVersion
        '
        Me.chkVersion.Location = New System.Drawing.Point(24, 208)
        Me.chkVersion.Name = "chkVersion"
        Me.chkVersion.Size = New System.Drawing.Size(16, 24)
        Me.chkVersion.TabIndex = 4
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 1
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'lblApplication
        '
        Me.lblApplication.Location = New System.Drawing.Point(48, 144)
        Me.lblApplication.Name = "lblApplication"
        Me.lblApplication.Size = New System.Drawing.Size(224, 16)
        Me.lblApplication.TabIndex = 3
        Me.lblApplication.Text = "Application Info"
        '
        'chkApplication
        '
        Me.chkApplication.Location = New System.Drawing.Point(24, 160)
        Me.chkApplication.Name = "chkApplication"
        Me.chkApplication.Size = New System.Drawing.Size(16, 24)
        Me.chkApplication.TabIndex = 2
        '
        'chkTitleBar
        '
        Me.chkTitleBar.Location = New System.Drawing.Point(24, 112)
        Me.chkTitleBar.Name = "chkTitleBar"
        Me.chkTitleBar.Size = New System.Drawing.Size(16, 24)
        Me.chkTitleBar.TabIndex = 0
        '
        'lblTitleBar
        '
        Me.lblTitleBar.Location = New System.Drawing.Point(48, 96)
        Me.lblTitleBar.Name = "lblTitleBar"
        Me.lblTitleBar.Size = New System.Drawing.Size(224, 16)
        Me.lblTitleBar.TabIndex = 2
        Me.lblTitleBar.Text = "AboutBox Title Bar text"
        '
        'chkCustomDisplay
        '
        Me.chkCustomDisplay.Checked = True
        Me.chkCustomDisplay.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCustomDisplay.Location = New System.Drawing.Point(168, 288)
        Me.chkCustomDisplay.Name = "chkCustomDisplay"
        Me.chkCustomDisplay.Size = New System.Drawing.Size(152, 16)
        Me.chkCustomDisplay.TabIndex = 8
        Me.chkCustomDisplay.Text = "Display Custom Info Field"
        '
        'chkCopyright
        '
        Me.chkCopyright.Location = New System.Drawing.Point(24, 256)
        Me.chkCopyright.Name = "chkCopyright"
        Me.chkCopyright.Size = New System.Drawing.Size(16, 24)
        Me.chkCopyright.TabIndex = 6
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileExit})
        Me.mnuFile.Text = "&File"
        '
        'chkCustom
        '
        Me.chkCustom.Location = New System.Drawing.Point(24, 304)
        Me.chkCustom.Name = "chkCustom"
        Me.chkCustom.Size = New System.Drawing.Size(16, 24)
        Me.chkCustom.TabIndex = 9
        '
        'txtCopyright
        '
        Me.txtCopyright.Location = New System.Drawing.Point(48, 256)
        Me.txtCopyright.Name = "txtCopyright"
        Me.txtCopyright.Size = New System.Drawing.Size(272, 20)
        Me.txtCopyright.TabIndex = 7
        Me.txtCopyright.Text = "Copyright Info goes here..."
        '
        'chkAdditional
        '
        Me.chkAdditional.Location = New System.Drawing.Point(24, 400)
        Me.chkAdditional.Name = "chkAdditional"
        Me.chkAdditional.Size = New System.Drawing.Size(16, 24)
        Me.chkAdditional.TabIndex = 12
        '
        'txtCustom
        '
        Me.txtCustom.Location = New System.Drawing.Point(48, 304)
        Me.txtCustom.Multiline = True
        Me.txtCustom.Name = "txtCustom"
        Me.txtCustom.Size = New System.Drawing.Size(272, 72)
        Me.txtCustom.TabIndex = 10
        Me.txtCustom.Text = "Custom Info goes here..."
        '
        'lblCustom
        '
        Me.lblCustom.Location = New System.Drawing.Point(48, 288)
        Me.lblCustom.Name = "lblCustom"
        Me.lblCustom.Size = New System.Drawing.Size(224, 16)
        Me.lblCustom.TabIndex = 12
        Me.lblCustom.Text = "Custom Info"
        '
        'lblVersion
        '
        Me.lblVersion.Location = New System.Drawing.Point(48, 192)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(224, 16)
        Me.lblVersion.TabIndex = 4
        Me.lblVersion.Text = "Version Info"
        '
        'chkAdditionalDisplay
        '
        Me.chkAdditionalDisplay.Checked = True
        Me.chkAdditionalDisplay.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAdditionalDisplay.Location = New System.Drawing.Point(168, 384)
        Me.chkAdditionalDisplay.Name = "chkAdditionalDisplay"
        Me.chkAdditionalDisplay.Size = New System.Drawing.Size(168, 16)
        Me.chkAdditionalDisplay.TabIndex = 11
        Me.chkAdditionalDisplay.Text = "Display Additional Info Field"
        '
        'txtApplication
        '
        Me.txtApplication.Location = New System.Drawing.Point(48, 160)
        Me.txtApplication.Name = "txtApplication"
        Me.txtApplication.Size = New System.Drawing.Size(272, 20)
        Me.txtApplication.TabIndex = 3
        Me.txtApplication.Text = "Application Info goes here..."
        '
        'txtTitleBar
        '
        Me.txtTitleBar.Location = New System.Drawing.Point(48, 112)
        Me.txtTitleBar.Name = "txtTitleBar"
        Me.txtTitleBar.Size = New System.Drawing.Size(272, 20)
        Me.txtTitleBar.TabIndex = 1
        Me.txtTitleBar.Text = "Title Bar text goes here..."
        '
        'txtVersion
        '
        Me.txtVersion.Location = New System.Drawing.Point(48, 208)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(272, 20)
        Me.txtVersion.TabIndex = 5
        Me.txtVersion.Text = "Version Info goes here..."
        '
        'txtAdditional
        '
        Me.txtAdditional.Location = New System.Drawing.Point(48, 400)
        Me.txtAdditional.Multiline = True
        Me.txtAdditional.Name = "txtAdditional"
        Me.txtAdditional.Size = New System.Drawing.Size(272, 72)
        Me.txtAdditional.TabIndex = 13
        Me.txtAdditional.Text = "Additional Info goes here..."
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuHelp})
        '
        'chkSysInfo
        '
        Me.chkSysInfo.Checked = True
        Me.chkSysInfo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSysInfo.Location = New System.Drawing.Point(48, 480)
        Me.chkSysInfo.Name = "chkSysInfo"
        Me.chkSysInfo.Size = New System.Drawing.Size(200, 16)
        Me.chkSysInfo.TabIndex = 14
        Me.chkSysInfo.Text = "Show SysInfo Button"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(336, 505)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtTitleBar, Me.chkTitleBar, Me.lblTitleBar, Me.chkSysInfo, Me.txtAdditional, Me.chkAdditionalDisplay, Me.lblAdditional, Me.chkAdditional, Me.chkCustomDisplay, Me.txtCustom, Me.chkCustom, Me.lblCustom, Me.txtCopyright, Me.chkCopyright, Me.lblCopyright, Me.txtVersion, Me.chkVersion, Me.lblVersion, Me.lblApplication, Me.txtApplication, Me.chkApplication, Me.Label2, Me.Label1})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.Text = "AboutTest Sample"
        Me.ResumeLayout(False)

    End Sub

End Class
