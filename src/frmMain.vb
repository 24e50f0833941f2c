''' <summary>
''' Lets the user choose a stored network profile for a WLAN device and write it as that device's
''' configuration. On load it looks up the device's settings through Config, asking for another
''' device with SelectDevice until settings are found or the user gives up, and then fills the
''' profile combo box. UpdateStatus rebuilds two labels, one with the device's current settings and
''' one with the selected profile's, and DisplayTimer shows them in turn. Accepting writes
''' SelectedProfile through Config.SetDeviceConfig, optionally resets the device through
''' SysApiClass, and then quits.
''' </summary>
Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim NewLine As String = ControlChars.NewLine
    Dim Device As String

    Dim Config As New ConfigClass
    ''' <summary>
    ''' Settings read for Device, assigned in frmMain_Load and mnuSelectDevice_Click before
    ''' UpdateStatus reads them.
    ''' </summary>
    Dim DevConfig As ConfigClass.DeviceConfigClass
    Dim Profiles As ConfigClass.DeviceConfigClass()
    Private SelectedProfile As New ConfigClass.DeviceConfigClass

    ''' <summary>
    ''' Rebuilds both label texts from scratch each time, and leaves them untouched when no profile
    ''' is selected. DHCP settings are shown as one sentence, and static settings one value per
    ''' line.
    ''' </summary>
    Private Sub UpdateStatus()
        If SelectedProfile Is Nothing Then Return

        Me.lblCurrentConfig.Text = "Current config for device '" & Device & "':" & NewLine & NewLine

        If DevConfig.UsesDHCP Then
            Me.lblCurrentConfig.Text &= "Automatic configuration via DHCP"
        Else
            Me.lblCurrentConfig.Text &= "Static IP: " & DevConfig.IPAddress & NewLine _
            & "Subnet mask: " & DevConfig.SubnetMask & NewLine _
            & "Default gateway: " & DevConfig.DefautGateway & NewLine _
            & "Primary DNS: " & DevConfig.PrimaryDNS & NewLine _
            & "Secondary DNS: " & DevConfig.SecondaryDNS & NewLine
        End If

        Me.lblProfileConfig.Text = "Selected profile '" & SelectedProfile.Name & "' config:" _
        & NewLine & NewLine

        If SelectedProfile.UsesDHCP Then
            Me.lblProfileConfig.Text &= "Automatic configuration via DHCP"
        Else
            Me.lblProfileConfig.Text &= "Static IP: " & SelectedProfile.IPAddress & NewLine _
            & "Subnet mask: " & SelectedProfile.SubnetMask & NewLine _
            & "Default gateway: " & SelectedProfile.DefautGateway & NewLine _
            & "Primary DNS: " & SelectedProfile.PrimaryDNS & NewLine _
            & "Secondary DNS: " & SelectedProfile.SecondaryDNS & NewLine
        End If
    End Sub

    ''' <summary>
    ''' Reloads the combo box from Config and selects the profile whose name matches SelectProfile,
    ''' ignoring case. With no match, index 0 is used, and with duplicate names the last match wins.
    ''' Edit and Delete are enabled only above index 0, so the first profile can never be edited or
    ''' deleted.
    ''' </summary>
    Private Sub UpdateProfileList(Optional ByVal SelectProfile As String = "DHCP")
        Dim p, n As Integer
        n = 0
        Me.cbProfiles.Items.Clear()

        Profiles = Config.GetProfiles

        For Each item As ConfigClass.DeviceConfigClass In Profiles
            Me.cbProfiles.Items.Add(item)
            If item.Name.ToLower.CompareTo(SelectProfile.ToLower) = 0 Then n = p
            p += 1
        Next
        SelectedProfile = Profiles(n)
        ' When the index changes, this raises cbProfiles_SelectedIndexChanged, which also
        ' refreshes the labels.
        Me.cbProfiles.SelectedIndex = n
        Me.mnuEditProfile.Enabled = Me.cbProfiles.SelectedIndex > 0
        Me.mnuDeleteProfile.Enabled = Me.cbProfiles.SelectedIndex > 0
    End Sub

    Dim SysApi As New SysApiClass

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Device = Config.GetDevice

' Target of the GoTo below. The lookup repeats with each device chosen in SelectDevice until
' settings are found. A cancelled dialog or a device of Nothing ends the application instead.
ReadDeviceConfig: DevConfig = Config.GetDeviceConfig(Device)
        If DevConfig Is Nothing Then
            MsgBox("Device '" & Device & "' not found. Please select your WLAN device")
            frmSelectDevice = New SelectDevice
            If Not frmSelectDevice.ShowDialog = Windows.Forms.DialogResult.OK Then
                System.Windows.Forms.Application.Exit()
                Exit Sub
            Else
                Device = frmSelectDevice.Device
                frmSelectDevice.Dispose()
            End If
            If Not (Device Is Nothing) Then
                GoTo ReadDeviceConfig
            End If
            System.Windows.Forms.Application.Exit()
            Exit Sub
        End If
        ' Starts with the current settings showing; each timer tick then swaps the two labels.
        Me.lblCurrentConfig.Visible = True
        Me.lblProfileConfig.Visible = False

        UpdateStatus()
        Me.DisplayTimer.Enabled = True
        UpdateProfileList()
    End Sub

    Private Sub mnuAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccept.Click
        If Me.SelectedProfile Is Nothing Then
            MsgBox("Error : No profile selected!")
            Exit Sub
        End If

        ' On failure the form stays open so the user can retry. On success the application exits
        ' whether or not the restart is chosen.
        If Not Config.SetDeviceConfig(Device, SelectedProfile) Then
            MsgBox("Error in writing device config!")
            Exit Sub
        Else
            If MsgBox("To apply the changes, the device needs to be restarted. Do you want to restart now?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                SysApi.ResetDevice()
            End If
        End If
        System.Windows.Forms.Application.Exit()
    End Sub


    Dim frmEditProfile As EditProfile
    Dim frmSelectDevice As SelectDevice

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        System.Windows.Forms.Application.Exit()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        MsgBox("WLAN IP Changer v1.2" & ControlChars.Lf & ControlChars.Cr & _
                ControlChars.Lf & ControlChars.Cr & "Copyright 2007 by Sam Example" & ControlChars.Lf & _
                ControlChars.Cr & "This software is freeware.")

    End Sub


    Private Sub mnuAddProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddProfile.Click
        Dim NewProfile As Object = Config.AddProfile
        ' An empty result leaves the list as it is. Any other result is used as the name to select
        ' after the list reloads.
        If Not (NewProfile = "") Then UpdateProfileList(NewProfile)
    End Sub


    Private Sub mnuEditProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditProfile.Click
        Dim EditedProfile As Object = Config.EditProfile(Me.cbProfiles.SelectedItem)
        If Not (EditedProfile = "") Then UpdateProfileList(EditedProfile)
    End Sub


    Private Sub mnuSelectDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectDevice.Click

        frmSelectDevice = New SelectDevice
        If frmSelectDevice.ShowDialog = Windows.Forms.DialogResult.OK Then
            Device = frmSelectDevice.Device
            ' Only the current-settings text is refreshed; the profile list and its selection stay
            ' as they were.
            DevConfig = Config.GetDeviceConfig(Device)
            UpdateStatus()
        End If
        frmSelectDevice.Dispose()
    End Sub

    Private Sub DisplayTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayTimer.Tick
        Me.lblCurrentConfig.Visible = Not Me.lblCurrentConfig.Visible
        ' Keeps exactly one label visible: the profile label takes the opposite of the state just
        ' given to the current label.
        Me.lblProfileConfig.Visible = Not Me.lblCurrentConfig.Visible
    End Sub

    Private Sub cbProfiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbProfiles.SelectedIndexChanged
        Me.mnuEditProfile.Enabled = Me.cbProfiles.SelectedIndex > 0
        Me.mnuDeleteProfile.Enabled = Me.cbProfiles.SelectedIndex > 0
        ' The item is the DeviceConfigClass instance that UpdateProfileList added.
        SelectedProfile = Me.cbProfiles.SelectedItem
        UpdateStatus()
    End Sub

    Private Sub mnuDeleteProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteProfile.Click
        Config.DeleteProfile(Me.cbProfiles.SelectedItem)
        ' After deletion the selection falls back to the profile named DHCP, or to index 0 if no
        ' profile has that name.
        UpdateProfileList("DHCP")
        UpdateStatus()
    End Sub
End Class
