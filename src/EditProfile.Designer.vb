Partial Class EditProfile
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSubnet As System.Windows.Forms.TextBox
    Friend WithEvents txtGateway As System.Windows.Forms.TextBox
    Friend WithEvents txtDNS1 As System.Windows.Forms.TextBox
    Friend WithEvents txtDNS2 As System.Windows.Forms.TextBox
    Friend WithEvents lblProfile As System.Windows.Forms.Label
    Friend WithEvents txtProfile As System.Windows.Forms.TextBox
    Friend WithEvents mnuDecline As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAccept As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuAccept = New System.Windows.Forms.MenuItem
        Me.mnuDecline = New System.Windows.Forms.MenuItem
        Me.txtProfile = New System.Windows.Forms.TextBox
        Me.lblProfile = New System.Windows.Forms.Label
        Me.txtDNS2 = New System.Windows.Forms.TextBox
        Me.txtDNS1 = New System.Windows.Forms.TextBox
        Me.txtGateway = New System.Windows.Forms.TextBox
        Me.txtSubnet = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtIP = New System.Windows.Forms.TextBox
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuAccept)
        Me.MainMenu1.MenuItems.Add(Me.mnuDecline)
        '
        'mnuAccept
        '
        Me.mnuAccept.Text = "Accept"
        '
        'mnuDecline
        '
        Me.mnuDecline.Text = "Decline"
        '
        'txtProfile
        '
        Me.txtProfile.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtProfile.Location = New System.Drawing.Point(82, 3)
        Me.txtProfile.Size = New System.Drawing.Size(155, 25)
        Me.txtProfile.Text = "Profile"
        '
        'lblProfile
        '
        Me.lblProfile.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lblProfile.Location = New System.Drawing.Point(6, 10)
        Me.lblProfile.Size = New System.Drawing.Size(70, 18)
        Me.lblProfile.Text = "Profile:"
        Me.lblProfile.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDNS2
        '
        Me.txtDNS2.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDNS2.Location = New System.Drawing.Point(82, 158)
        Me.txtDNS2.Size = New System.Drawing.Size(155, 25)
        '
        'txtDNS1
        '
        Me.txtDNS1.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtDNS1.Location = New System.Drawing.Point(82, 127)
        Me.txtDNS1.Size = New System.Drawing.Size(155, 25)
        Me.txtDNS1.Text = "192.168.1.1"
        '
        'txtGateway
        '
        Me.txtGateway.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtGateway.Location = New System.Drawing.Point(82, 96)
        Me.txtGateway.Size = New System.Drawing.Size(155, 25)
        Me.txtGateway.Text = "192.168.1.1"
        '
        'txtSubnet
        '
        Me.txtSubnet.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtSubnet.Location = New System.Drawing.Point(82, 65)
        Me.txtSubnet.Size = New System.Drawing.Size(155, 25)
        Me.txtSubnet.Text = "255.255.255.0"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(0, 161)
        Me.Label5.Size = New System.Drawing.Size(76, 22)
        Me.Label5.Text = "DNS2:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(0, 130)
        Me.Label4.Size = New System.Drawing.Size(76, 22)
        Me.Label4.Text = "DNS1:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(0, 99)
        Me.Label3.Size = New System.Drawing.Size(76, 22)
        Me.Label3.Text = "Gateway:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(0, 68)
        Me.Label2.Size = New System.Drawing.Size(76, 22)
        Me.Label2.Text = "Subnet:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(0, 37)
        Me.Label1.Size = New System.Drawing.Size(76, 22)
        Me.Label1.Text = "IP Address:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtIP
        '
        Me.txtIP.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtIP.Location = New System.Drawing.Point(82, 34)
        Me.txtIP.Size = New System.Drawing.Size(155, 25)
        Me.txtIP.Text = "192.168.1.100"
        '
        'EditProfile
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.txtIP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtSubnet)
        Me.Controls.Add(Me.txtGateway)
        Me.Controls.Add(Me.txtDNS1)
        Me.Controls.Add(Me.txtDNS2)
        Me.Controls.Add(Me.lblProfile)
        Me.Controls.Add(Me.txtProfile)
        Me.Menu = Me.MainMenu1
        Me.Text = "Edit profile"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

End Class
