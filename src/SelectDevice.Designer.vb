Partial Class SelectDevice

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbDevices As System.Windows.Forms.ComboBox
    Friend WithEvents mnuAccept As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDecline As System.Windows.Forms.MenuItem

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuAccept = New System.Windows.Forms.MenuItem
        Me.mnuDecline = New System.Windows.Forms.MenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbDevices = New System.Windows.Forms.ComboBox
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
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Size = New System.Drawing.Size(234, 30)
        Me.Label1.Text = "Select your device:"
        '
        'cbDevices
        '
        Me.cbDevices.Location = New System.Drawing.Point(3, 33)
        Me.cbDevices.Size = New System.Drawing.Size(234, 32)
        '
        'SelectDevice
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbDevices)
        Me.Menu = Me.MainMenu1
        Me.Text = "SelectDevice"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

End Class
