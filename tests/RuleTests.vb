''' <summary>The rules, branches and error paths that the jobs rest on.</summary>
Public Class RuleTests
    <Fact>
    Sub AdapterValuesMatchAnyCaseAndMayBeMissing()
        OnDevice(Sub()
            Dim key As RegistryKey = Tcpip("ODDCASE")
            key.SetValue("enabledhcp", 0, RegistryValueKind.DWord)
            key.SetValue("IPADDRESS", {"10.1.2.30"}, RegistryValueKind.MultiString)
            key.SetValue("subnetMask", {"255.255.255.0"}, RegistryValueKind.MultiString)
            key.SetValue("DefaultGATEWAY", {"10.1.2.1"}, RegistryValueKind.MultiString)
            key.SetValue("dns", {"10.1.2.53"}, RegistryValueKind.MultiString)
            Dim config As ConfigClass.DeviceConfigClass = New ConfigClass().GetDeviceConfig("ODDCASE")
            Assert.False(config.UsesDHCP)
            Assert.Equal({"10.1.2.30", "255.255.255.0", "10.1.2.1", "10.1.2.53", ""},
                         {config.IPAddress, config.SubnetMask, config.DefautGateway, config.PrimaryDNS, config.SecondaryDNS})

            ' The SPARSE adapter holds only an IPAddress. The missing EnableDHCP reads as DHCP,
            ' and the missing DNS values read as empty strings.
            Tcpip("SPARSE").SetValue("IPAddress", {"10.1.2.31"}, RegistryValueKind.MultiString)
            config = New ConfigClass().GetDeviceConfig("SPARSE")
            Assert.True(config.UsesDHCP)
            Assert.Equal({"10.1.2.31", "", ""}, {config.IPAddress, config.PrimaryDNS, config.SecondaryDNS})
        End Sub)
    End Sub

    <Fact>
    Sub ProfileDialogChecksEachAddress()
        OnDevice(Sub()
            ' The dialog is built but never shown, and the DialogResult is read after accept: OK
            ' means accepted, and None means refused after an error box.
            Dim fill = Function(ip As String, mask As String, dns2 As String)
                           Dim edit As New EditProfile
                           edit.txtIP.Text = ip
                           edit.txtSubnet.Text = mask
                           edit.txtGateway.Text = "10.1.2.1"
                           edit.txtDNS1.Text = ""
                           edit.txtDNS2.Text = dns2
                           edit.mnuAccept.PerformClick()
                           Return edit.DialogResult
                       End Function
            ' Mask bits run from the top bit of the first byte down; DNS boxes may stay blank.
            Assert.Equal(DialogResult.OK, fill("10.1.2.30", "255.255.255.128", ""))

            Dim shown As New List(Of String)
            ' One reply is queued for each refusal box. The valid case before this line raises no
            ' box, so it needs no reply.
            Answer(Reply(DialogResult.OK, shown), Reply(DialogResult.OK, shown))
            ' The last byte, 300, is above 255, so the IP address is refused.
            Assert.Equal(DialogResult.None, fill("10.1.2.300", "255.255.255.0", ""))
            ' The text "dns" is not an address, so DNS2 is refused, while the blank DNS1 in the
            ' same fill passes.
            Assert.Equal(DialogResult.None, fill("10.1.2.30", "255.255.255.0", "dns"))
            Assert.Equal({"IP Address invalid", "DNS2 invalid"}, shown)
        End Sub)
    End Sub

    <Fact>
    Sub DeclinedProfileDialogStoresNothing()
        OnDevice(Sub()
            Dim main As frmMain = JobTests.Start()
            ' Declining the add dialog must leave both the registry and the profile list
            ' untouched, with only the DHCP entry listed.
            Answer(Sub(dialog) CType(dialog, EditProfile).mnuDecline.PerformClick())
            main.mnuAddProfile.PerformClick()
            Assert.Empty(WlanKey().GetSubKeyNames)
            Assert.Equal({"dhcp"}, JobTests.Names(main.cbProfiles.Items))
        End Sub)
    End Sub

    <Fact>
    Sub AcceptDhcpWithoutRestart()
        OnDevice(Sub()
            ' NETCARD1 is static, and the list starts on the DHCP entry, so accept switches it to
            ' DHCP. Answering No keeps any restart notice off standard error, yet the form still
            ' closes.
            WlanKey().SetValue("Device", "NETCARD1")
            Dim main As frmMain = JobTests.Start()
            Dim shown As New List(Of String)
            Answer(Reply(DialogResult.No, shown))
            Dim stderr As String = NativeStderr(Sub() main.mnuAccept.PerformClick())
            Assert.DoesNotContain("restarts", stderr)
            Assert.Equal(1, Tcpip("NETCARD1").GetValue("EnableDHCP"))
            Assert.True(main.IsDisposed)
        End Sub)
    End Sub

    <Fact>
    Sub AcceptWithoutTcpipKeyWritesNothing()
        OnDevice(Sub()
            Dim main As frmMain = JobTests.Start()
            ' The Tcpip key is removed after start, so the write step finds no key to open.
            Registry.LocalMachine.DeleteSubKeyTree("Comm\TIACXWLN1\Parms\Tcpip")
            Dim shown As New List(Of String)
            Answer(Reply(DialogResult.OK, shown))
            main.mnuAccept.PerformClick()
            Assert.Equal({"Error in writing device config!"}, shown)
            ' The key must stay absent, which shows the failed write did not create it on the way.
            Assert.Null(Registry.LocalMachine.OpenSubKey("Comm\TIACXWLN1\Parms\Tcpip"))
            Assert.False(main.IsDisposed)
        End Sub)
    End Sub

    <Fact>
    Sub NoAdapterWithTcpipEndsProgram()
        OnDevice(Sub()
            ' Only NDISUIO remains, with Parms but no Tcpip, so no adapter qualifies. Start then
            ' shows two boxes in order: the default adapter is missing, and there are no devices.
            Registry.LocalMachine.DeleteSubKeyTree("Comm")
            Registry.LocalMachine.CreateSubKey("Comm\NDISUIO\Parms")
            Dim shown As New List(Of String)
            Answer(Reply(DialogResult.OK, shown), Reply(DialogResult.OK, shown))
            Dim main As New frmMain
            ' Load ends the program with Application.Exit; Mono then reports the closed form from Show.
            Record.Exception(Sub() main.Show())
            Assert.Equal({"Device 'TIACXWLN1' not found. Please select your WLAN device", "No devices found"}, shown)
            Assert.True(main.IsDisposed)
        End Sub)
    End Sub
End Class
