' Keeps named static-IP profiles under the current user's SOFTWARE\Example Author\WLAN registry
' key, and reads and writes a network adapter's TCP/IP settings under
' LocalMachine\Comm\<device>\Parms\Tcpip. DeviceConfigClass carries one set of settings between
' both registry areas and the EditProfile dialog. GetConfigKey supplies the writable profile root
' to GetProfiles, AddProfile, EditProfile and DeleteProfile, and each of them closes the key it
' receives. GetProfiles puts a built-in DHCP entry ahead of the stored profiles. A chosen entry
' reaches the adapter through SetDeviceConfig, and GetDeviceConfig reads the adapter's current
' values back into the same shape.
Imports Microsoft.Win32

Public Class ConfigClass

    ''' <summary>
    ''' The defaults describe the DHCP entry: Name "DHCP", UsesDHCP True and every address empty.
    ''' </summary>
    Public Class DeviceConfigClass
        Public Name As String = "DHCP"
        Public UsesDHCP As Boolean = True
        Public IPAddress As String = ""
        Public SubnetMask As String = ""
        ''' <summary>
        ''' The field name matches the "DefautGateway" value stored in profile keys, while the
        ''' adapter's Tcpip key uses "DefaultGateway".
        ''' </summary>
        Public DefautGateway As String = ""
        Public PrimaryDNS As String = ""
        Public SecondaryDNS As String = ""

        ''' <summary>
        ''' Returning Name makes a list of these objects display profile names.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name

        End Function
    End Class

    ''' <summary>
    ''' Walks SOFTWARE, then Example Author, then WLAN, opening each level writable and creating
    ''' only the levels that are missing, so the returned key exists and is writable; the caller
    ''' must close it.
    ''' </summary>
    Public Function GetConfigKey() As RegistryKey
        Dim key As RegistryKey
        Dim mainkey As RegistryKey

        mainkey = Registry.CurrentUser.OpenSubKey("SOFTWARE", True)
        ' Once SOFTWARE has to be created, neither deeper level can exist yet, so both are created
        ' without trying to open them.
        If mainkey Is Nothing Then
            mainkey = Registry.CurrentUser.CreateSubKey("SOFTWARE")
            mainkey = mainkey.CreateSubKey("Example Author")
            mainkey = mainkey.CreateSubKey("WLAN")
        Else
            key = mainkey.OpenSubKey("Example Author", True)
            If key Is Nothing Then
                mainkey = mainkey.CreateSubKey("Example Author")
                mainkey = mainkey.CreateSubKey("WLAN")
            Else
                mainkey = key
                key = mainkey.OpenSubKey("WLAN", True)
                If key Is Nothing Then
                    mainkey = mainkey.CreateSubKey("WLAN")
                Else
                    mainkey = key
                End If

            End If
        End If

        Return mainkey
    End Function


    ''' <summary>
    ''' Opens read-only, and each step runs only if the previous one succeeded, so a missing level
    ''' at any depth falls through to the "TIACXWLN1" default; the same default applies when the
    ''' Device value is absent.
    ''' </summary>
    Public Function GetDevice() As String
        Dim key As RegistryKey


        key = Registry.CurrentUser.OpenSubKey("SOFTWARE")
        If Not key Is Nothing Then key = key.OpenSubKey("Example Author")
        If Not key Is Nothing Then key = key.OpenSubKey("WLAN")
        If Not key Is Nothing Then Return key.GetValue("Device", "TIACXWLN1")


        Return "TIACXWLN1"

    End Function

    ''' <summary>
    ''' Returns True only when the Tcpip key opened and all five values were written; it returns
    ''' False when the key path is missing, or after showing the message when a write throws.
    ''' </summary>
    Public Function SetDeviceConfig(ByVal Device As String, _
                     ByVal Config As DeviceConfigClass)
        Dim key As RegistryKey
        Dim UseDHCP As Integer
        Dim dns As String()
        Dim IP As String()
        Dim Subnet As String()
        Dim Gateway As String()

        IP = New String() {Config.IPAddress}
        Subnet = New String() {Config.SubnetMask}
        Gateway = New String() {Config.DefautGateway}
        dns = New String() {Config.PrimaryDNS, Config.SecondaryDNS}

        key = Registry.LocalMachine.OpenSubKey("Comm")
        If Not key Is Nothing Then key = key.OpenSubKey(Device)
        If Not key Is Nothing Then key = key.OpenSubKey("Parms")
        ' Only the last level is opened writable because only Tcpip is modified.
        If Not key Is Nothing Then key = key.OpenSubKey("Tcpip", True)
        If key Is Nothing Then Return False
        If Config.UsesDHCP Then
            UseDHCP = 1
        Else
            UseDHCP = 0
        End If

        ' Passing False makes DeleteValue skip absent values instead of throwing, so each SetValue
        ' below creates its value fresh with the stated kind.
        key.DeleteValue("EnableDHCP", False)
        key.DeleteValue("IPAddress", False)
        key.DeleteValue("SubnetMask", False)
        key.DeleteValue("DefaultGateway", False)
        key.DeleteValue("DNS", False)
        Try
            key.SetValue("EnableDHCP", UseDHCP, RegistryValueKind.DWord)
            key.SetValue("IPAddress", IP, RegistryValueKind.MultiString)
            key.SetValue("SubnetMask", Subnet, RegistryValueKind.MultiString)
            key.SetValue("DefaultGateway", Gateway, RegistryValueKind.MultiString)
            key.SetValue("DNS", dns, RegistryValueKind.MultiString)
        Catch ex As Exception
            MsgBox(ex.Message)
            key.Close()
            Return False
        End Try
        key.Close()


        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing when the adapter's Tcpip key is missing; otherwise it starts from the
    ''' defaults, so Name stays "DHCP" and any absent value keeps its default.
    ''' </summary>
    Public Function GetDeviceConfig(ByVal Device As String) _
                 As DeviceConfigClass

        Dim Config As New DeviceConfigClass
        Dim key As RegistryKey
        Dim ValueNames As String()
        Dim DNS As String() = New String() {"", ""}
        Dim ValueName As String
        Dim strarray As String()

        key = Registry.LocalMachine.OpenSubKey("Comm")
        If Not key Is Nothing Then key = key.OpenSubKey(Device)
        If Not key Is Nothing Then key = key.OpenSubKey("Parms")
        If Not key Is Nothing Then key = key.OpenSubKey("Tcpip", True)
        If key Is Nothing Then Return Nothing
        ValueNames = key.GetValueNames()
        For Each ValueName In ValueNames
            ' Names are lower-cased before comparing, so "EnableDHCP" and "enabledhcp" both match.
            If ValueName.ToLower.CompareTo("enabledhcp") = 0 _
            Then
                Try
                    ' Only 0 means static; any other number, or a failed read or conversion,
                    ' counts as DHCP.
                    If key.GetValue(ValueName, 1) = 0 Then
                        Config.UsesDHCP = False
                    Else
                        Config.UsesDHCP = True
                    End If
                Catch ex As Exception
                    Config.UsesDHCP = True
                End Try
            End If

            If ValueName.ToLower.CompareTo("ipaddress") = 0 _
                Then
                Try
                    ' Takes the first element of the multi-string; a non-array value or an empty
                    ' array throws, the error is swallowed and the field stays empty.
                    strarray = key.GetValue(ValueName)
                    Config.IPAddress = strarray(0)
                Catch ex As Exception

                End Try
            End If

            If ValueName.ToLower.CompareTo("subnetmask") = 0 _
                Then
                Try
                    strarray = key.GetValue(ValueName)
                    Config.SubnetMask = strarray(0)
                Catch ex As Exception

                End Try
            End If

            If ValueName.ToLower.CompareTo("defaultgateway") = 0 _
                Then
                Try
                    strarray = key.GetValue(ValueName)
                    Config.DefautGateway = strarray(0)
                Catch ex As Exception

                End Try
            End If

            If ValueName.ToLower.CompareTo("dns") = 0 _
                Then
                Try
                    DNS = key.GetValue(ValueName)
                Catch ex As Exception

                End Try
            End If
        Next
        If DNS.Length > 0 Then Config.PrimaryDNS = DNS(0)
        If DNS.Length > 1 Then Config.SecondaryDNS = DNS(1)

        key.Close()

        Return Config
    End Function


    ''' <summary>
    ''' Builds an array one longer than the subkey count; for subkeys "Home" and "Office" it returns
    ''' DHCP, Home and Office at indexes 0 to 2.
    ''' </summary>
    Public Function GetProfiles()

        Dim key As RegistryKey
        Dim Profile As RegistryKey
        Dim s As String
        Dim Keys As String()
        Dim Configs() As DeviceConfigClass
        Dim i As Integer

        key = GetConfigKey()
        Keys = key.GetSubKeyNames()
        ReDim Configs(Keys.Length)
        Configs(0) = New DeviceConfigClass
        i = 1
        For Each s In Keys
            Profile = key.OpenSubKey(s)
            Configs(i) = New DeviceConfigClass
            Configs(i).Name = s
            ' Stored profiles are always static, and only index 0 uses DHCP.
            Configs(i).UsesDHCP = False
            Configs(i).IPAddress = Profile.GetValue("IPAddress", "")
            Configs(i).SubnetMask = Profile.GetValue("SubnetMask", "")
            Configs(i).DefautGateway = Profile.GetValue("DefautGateway", "")
            Configs(i).PrimaryDNS = Profile.GetValue("PrimaryDNS", "")
            Configs(i).SecondaryDNS = Profile.GetValue("SecondaryDNS", "")
            Profile.Close()
            i += 1
        Next
        key.Close()

        Return Configs


    End Function

    ''' <summary>
    ''' Shows the dialog with blank fields and returns the new profile's name, or "" when the dialog
    ''' is not confirmed with OK.
    ''' </summary>
    Public Function AddProfile()
        Dim d As New EditProfile
        Dim s As String

        s = ""
        d.txtProfile.Text = ""
        d.txtIP.Text = ""
        d.txtSubnet.Text = ""
        d.txtGateway.Text = ""
        d.txtDNS1.Text = ""
        d.txtDNS2.Text = ""
        d.txtProfile.Focus()
        If d.ShowDialog() = DialogResult.OK Then
            s = d.txtProfile.Text
            Dim key As RegistryKey = GetConfigKey()
            Dim Profile As RegistryKey

            ' CreateSubKey also opens an existing key, so reusing a name overwrites that profile's
            ' values.
            Profile = key.CreateSubKey(s)
            Profile.SetValue("IPAddress", d.txtIP.Text)
            Profile.SetValue("SubnetMask", d.txtSubnet.Text)
            Profile.SetValue("DefautGateway", d.txtGateway.Text)
            Profile.SetValue("PrimaryDNS", d.txtDNS1.Text)
            Profile.SetValue("SecondaryDNS", d.txtDNS2.Text)
            Profile.Close()
            key.Close()
        End If
        d.Dispose()
        Return s
    End Function

    ''' <summary>
    ''' Prefills the dialog from the given profile and returns the saved name, or "" if not
    ''' confirmed.
    ''' </summary>
    Public Function EditProfile(ByVal Profile As DeviceConfigClass)
        Dim d As New EditProfile
        Dim s As String

        s = ""
        d.txtProfile.Text = Profile.Name
        d.txtIP.Text = Profile.IPAddress
        d.txtSubnet.Text = Profile.SubnetMask
        d.txtGateway.Text = Profile.DefautGateway
        d.txtDNS1.Text = Profile.PrimaryDNS
        d.txtDNS2.Text = Profile.SecondaryDNS
        d.txtProfile.Focus()
        If d.ShowDialog() = DialogResult.OK Then
            s = d.txtProfile.Text
            Dim key As RegistryKey

            key = GetConfigKey()
            ' Removing the old subkey first lets a rename leave no stale key behind; an unchanged
            ' name is simply recreated below.
            key.DeleteSubKeyTree(Profile.Name)

            ' The root reference is kept because key is reassigned to the new subkey and both must
            ' be closed.
            Dim ConfigKey As RegistryKey = key
            key = key.CreateSubKey(s)
            key.SetValue("IPAddress", d.txtIP.Text)
            key.SetValue("SubnetMask", d.txtSubnet.Text)
            key.SetValue("DefautGateway", d.txtGateway.Text)
            key.SetValue("PrimaryDNS", d.txtDNS1.Text)
            key.SetValue("SecondaryDNS", d.txtDNS2.Text)
            key.Close()
            ConfigKey.Close()
        End If
        d.Dispose()
        Return s
    End Function

    Public Sub DeleteProfile(ByVal Profile As DeviceConfigClass)
        ' The profile subkey and everything under it are removed only after a Yes answer.
        If MsgBox("Delete profile '" & Profile.Name & "'?", _
            vbYesNo) = MsgBoxResult.Yes Then

            Dim key As RegistryKey
            key = GetConfigKey()
            key.DeleteSubKeyTree(Profile.Name)
            key.Close()
        End If

    End Sub

    Private Declare Ansi Function RegDeleteKey Lib "coredll.dll" (ByVal hKey As Integer, ByVal keyName As String) As Integer

End Class
