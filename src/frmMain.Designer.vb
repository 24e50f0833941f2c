Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.

    Friend WithEvents MainMenu2 As MainMenu
    Friend WithEvents MainMenu1 As MainMenu
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddProfile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditProfile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteProfile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectDevice As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuAccept = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuAddProfile = New System.Windows.Forms.MenuItem
        Me.mnuEditProfile = New System.Windows.Forms.MenuItem
        Me.mnuDeleteProfile = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuSelectDevice = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.MainMenu2 = New System.Windows.Forms.MainMenu
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbProfiles = New System.Windows.Forms.ComboBox
        Me.lblCurrentConfig = New System.Windows.Forms.Label
        Me.lblProfileConfig = New System.Windows.Forms.Label
        Me.DisplayTimer = New System.Windows.Forms.Timer
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuAccept)
        Me.MainMenu1.MenuItems.Add(Me.mnuOptions)
        '
        'mnuAccept
        '
        Me.mnuAccept.Text = "Accept"
        '
        'mnuOptions
        '
        Me.mnuOptions.MenuItems.Add(Me.mnuAddProfile)
        Me.mnuOptions.MenuItems.Add(Me.mnuEditProfile)
        Me.mnuOptions.MenuItems.Add(Me.mnuDeleteProfile)
        Me.mnuOptions.MenuItems.Add(Me.MenuItem1)
        Me.mnuOptions.MenuItems.Add(Me.mnuSelectDevice)
        Me.mnuOptions.MenuItems.Add(Me.mnuAbout)
        Me.mnuOptions.MenuItems.Add(Me.MenuItem5)
        Me.mnuOptions.MenuItems.Add(Me.mnuCancel)
        Me.mnuOptions.Text = "Options"
        '
        'mnuAddProfile
        '
        Me.mnuAddProfile.Text = "Add profile"
        '
        'mnuEditProfile
        '
        Me.mnuEditProfile.Text = "Edit profile"
        '
        'mnuDeleteProfile
        '
        Me.mnuDeleteProfile.Text = "Delete profile"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "-"
        '
        'mnuSelectDevice
        '
        Me.mnuSelectDevice.Text = "Select device"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About"
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Exit"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Size = New System.Drawing.Size(234, 27)
        Me.Label1.Text = "Select profile:"
        '
        'cbProfiles
        '
        Me.cbProfiles.Location = New System.Drawing.Point(3, 30)
        Me.cbProfiles.Size = New System.Drawing.Size(234, 32)
        '
        'lblCurrentConfig
        '
        Me.lblCurrentConfig.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblCurrentConfig.Location = New System.Drawing.Point(3, 65)
        Me.lblCurrentConfig.Size = New System.Drawing.Size(234, 201)
        Me.lblCurrentConfig.Text = "lblCurrentConfig"
        '
        'lblProfileConfig
        '
        Me.lblProfileConfig.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblProfileConfig.Location = New System.Drawing.Point(3, 65)
        Me.lblProfileConfig.Size = New System.Drawing.Size(234, 201)
        Me.lblProfileConfig.Text = "lblProfileConfig"
        '
        'DisplayTimer
        '
        Me.DisplayTimer.Interval = 5000
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbProfiles)
        Me.Controls.Add(Me.lblCurrentConfig)
        Me.Controls.Add(Me.lblProfileConfig)
        Me.Menu = Me.MainMenu1
        Me.Text = "WLAN IP Manager"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccept As System.Windows.Forms.MenuItem
    Friend WithEvents DisplayTimer As System.Windows.Forms.Timer
    Friend WithEvents lblProfileConfig As System.Windows.Forms.Label
    Friend WithEvents lblCurrentConfig As System.Windows.Forms.Label
    Friend WithEvents cbProfiles As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
