<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One test a job, through frmMain as the program starts it.</summary>
Public Class JobTests
    ''' <summary>
    ''' Showing the form runs its Load as at program start, which reads the stored Device and
    ''' profiles from the registry. Callers therefore run inside OnDevice, which provides the fresh
    ''' registry and the timer that answers dialogs.
    ''' </summary>
    Friend Shared Function Start() As frmMain
        Dim main As New frmMain
        main.Show()
        Return main
    End Function

    ''' <summary>Starts with one stored profile, Home, selected in the list.</summary>
    Friend Shared Function StartOnProfile() As frmMain
        ' DNS2 is filled here, unlike in StartShowsStoredAdapterAndProfiles, so the later edit and
        ' accept tests can check that a second DNS server survives.
        StoreProfile("Home", "10.1.2.30", "255.255.255.0", "10.1.2.1", "10.1.2.53", "10.1.2.54")
        Dim main As frmMain = Start()
        ' The tests show the list opening with the DHCP entry, so the one stored profile sits at
        ' index 1.
        main.cbProfiles.SelectedIndex = 1
        Return main
    End Function

    ''' <summary>
    ''' Lower-casing each item's text lets one expected array hold whatever case the registry hands
    ''' back.
    ''' </summary>
    Friend Shared Function Names(ByVal items As IEnumerable) As String()
        ' Mono keeps registry key names in lower case.
        Return items.Cast(Of Object).Select(Function(item) item.ToString.ToLower).ToArray
    End Function

    ''' <summary>Answers the Select device dialog with NETCARD1, noting the adapters it lists.</summary>
    Friend Shared Function ChooseNetcard1(ByVal listed As List(Of String)) As Action(Of Form)
        ' AnswerDialog runs this handler on the open SelectDevice form. It records every listed
        ' adapter before choosing, so the caller can assert on the list after the dialog has
        ' closed.
        Return Sub(dialog)
                   Dim choose As SelectDevice = dialog
                   listed.AddRange(Names(choose.cbDevices.Items))
                   choose.cbDevices.SelectedIndex = choose.cbDevices.FindStringExact("netcard1")
                   choose.mnuAccept.PerformClick()
               End Sub
    End Function

    Friend Shared Sub AssertOnNetcard1(ByVal main As frmMain)
        Assert.Equal("netcard1", WlanKey().GetValue("Device").ToString.ToLower)
        Assert.Contains("Static IP: 192.168.10.20", main.lblCurrentConfig.Text)
    End Sub

    <Fact>
    Sub StartShowsStoredAdapterAndProfiles()
        OnDevice(Sub()
            StoreProfile("Office", "10.1.2.30", "255.255.255.0", "10.1.2.1", "10.1.2.53", "")
            Dim main As frmMain = Start()
            Assert.Contains("'TIACXWLN1'", main.lblCurrentConfig.Text)
            Assert.Contains("Automatic configuration via DHCP", main.lblCurrentConfig.Text)
            Assert.Equal({"dhcp", "office"}, Names(main.cbProfiles.Items))
        End Sub)
    End Sub

    <Fact>
    Sub UnknownAdapterAsksForOne()
        OnDevice(Sub()
            WlanKey().SetValue("Device", "GONE")
            Dim shown As New List(Of String)
            ' Answers are taken in the order the dialogs appear: first the not-found message box,
            ' then the device dialog. The list from ChooseNetcard1 is not needed here, so it is
            ' discarded.
            Answer(Reply(DialogResult.OK, shown), ChooseNetcard1(New List(Of String)))
            Dim main As frmMain = Start()
            Assert.Equal({"Device 'GONE' not found. Please select your WLAN device"}, shown)
            AssertOnNetcard1(main)
        End Sub)
    End Sub

    <Fact>
    Sub SelectDeviceListsAdaptersWithTcpip()
        OnDevice(Sub()
            ' This key has Parms but no Tcpip under it, so the expected list below, which leaves
            ' it out, checks that only adapters with a Tcpip key are offered.
            Registry.LocalMachine.CreateSubKey("Comm\NDISUIO\Parms")
            Dim main As frmMain = Start()
            Dim listed As New List(Of String)
            Answer(ChooseNetcard1(listed))
            main.mnuSelectDevice.PerformClick()
            ' The list is sorted before comparing, so the order in which adapters are enumerated
            ' does not matter.
            Assert.Equal({"netcard1", "tiacxwln1"}, listed.OrderBy(Function(n) n))
            AssertOnNetcard1(main)

            ' Declining the second time must leave the earlier NETCARD1 choice in place, both in
            ' the registry and on the label.
            Answer(Sub(dialog) CType(dialog, SelectDevice).mnuDecline.PerformClick())
            main.mnuSelectDevice.PerformClick()
            AssertOnNetcard1(main)
        End Sub)
    End Sub

    <Fact>
    Sub AddProfileStoresAndSelectsIt()
        OnDevice(Sub()
            Dim main As frmMain = Start()
            Dim shown As New List(Of String)
            Dim openAfterRefusal As Boolean
            Answer(Sub(dialog)
                       Dim edit As EditProfile = dialog
                       edit.txtProfile.Text = "Office"
                       edit.txtIP.Text = "10.1.2.30"
                       edit.txtSubnet.Text = "255.0.255.0"
                       edit.txtGateway.Text = "10.1.2.1"
                       edit.txtDNS1.Text = "10.1.2.53"
                       edit.txtDNS2.Text = "10.1.2.54"
                       edit.mnuAccept.PerformClick()
                       ' Reading Visible between the two clicks shows that the refusal left the
                       ' dialog open rather than closing it.
                       openAfterRefusal = edit.Visible
                       edit.txtSubnet.Text = "255.255.255.0"
                       edit.mnuAccept.PerformClick()
                   End Sub, Reply(DialogResult.OK, shown))
            main.mnuAddProfile.PerformClick()
            Assert.Equal({"Subnet mask invalid"}, shown)
            Assert.True(openAfterRefusal)
            Dim profile As RegistryKey = WlanKey().OpenSubKey("Office")
            ' Value names are checked exactly as StoreProfile writes them, DefautGateway included.
            Assert.Equal({"10.1.2.30", "255.255.255.0", "10.1.2.1", "10.1.2.53", "10.1.2.54"},
                         {"IPAddress", "SubnetMask", "DefautGateway", "PrimaryDNS", "SecondaryDNS"}.Select(Function(v) profile.GetValue(v)))
            Assert.Equal("office", main.cbProfiles.SelectedItem.ToString.ToLower)
        End Sub)
    End Sub

    <Fact>
    Sub EditProfileRenamesWithoutCopy()
        OnDevice(Sub()
            Dim main As frmMain = StartOnProfile()
            Dim filled As String() = Nothing
            Answer(Sub(dialog)
                       Dim edit As EditProfile = dialog
                       ' The captured fields prove the dialog opens pre-filled from the stored
                       ' Home profile.
                       filled = {edit.txtProfile.Text.ToLower, edit.txtIP.Text, edit.txtSubnet.Text, edit.txtGateway.Text, edit.txtDNS1.Text, edit.txtDNS2.Text}
                       edit.txtProfile.Text = "Work"
                       edit.mnuAccept.PerformClick()
                   End Sub)
            main.mnuEditProfile.PerformClick()
            Assert.Equal({"home", "10.1.2.30", "255.255.255.0", "10.1.2.1", "10.1.2.53", "10.1.2.54"}, filled)
            ' Exactly one subkey must remain, so a rename may not leave the old Home key beside
            ' the new one.
            Assert.Equal({"work"}, Names(WlanKey().GetSubKeyNames))
            Assert.Equal("10.1.2.30", WlanKey().OpenSubKey("Work").GetValue("IPAddress"))
            Assert.Equal("work", main.cbProfiles.SelectedItem.ToString.ToLower)
        End Sub)
    End Sub

    <Fact>
    Sub DeleteProfileFallsBackToDhcp()
        OnDevice(Sub()
            Dim main As frmMain = StartOnProfile()
            ' Both menus start enabled because StartOnProfile selected a stored profile.
            Assert.True(main.mnuEditProfile.Enabled And main.mnuDeleteProfile.Enabled)
            Dim shown As New List(Of String)
            Answer(Reply(DialogResult.Yes, shown))
            main.mnuDeleteProfile.PerformClick()
            Assert.Equal("delete profile 'home'?", shown.Single.ToLower)
            Assert.Empty(WlanKey().GetSubKeyNames)
            ' After the Yes answer the selection returns to index 0, the DHCP entry, and the edit
            ' and delete menus are disabled.
            Assert.Equal(0, main.cbProfiles.SelectedIndex)
            Assert.False(main.mnuEditProfile.Enabled Or main.mnuDeleteProfile.Enabled)
        End Sub)
    End Sub

    <Fact>
    Sub ChoosingProfileShowsIt()
        OnDevice(Sub()
            Dim main As frmMain = StartOnProfile()
            Assert.Contains("profile 'home'", main.lblProfileConfig.Text.ToLower)
            Assert.Contains("Static IP: 10.1.2.30", main.lblProfileConfig.Text)
            Assert.Contains("Default gateway: 10.1.2.1", main.lblProfileConfig.Text)
        End Sub)
    End Sub

    <Fact>
    Sub AcceptWritesProfileAndRestarts()
        OnDevice(Sub()
            Dim main As frmMain = StartOnProfile()
            ' A DHCP adapter may hold no gateway or DNS value at all.
            Tcpip("TIACXWLN1").DeleteValue("DefaultGateway")
            Tcpip("TIACXWLN1").DeleteValue("DNS")
            Dim shown As New List(Of String)
            Answer(Reply(DialogResult.Yes, shown))
            ' The Yes answer goes to the message box raised during accept. The restart notice is
            ' written to native standard error, so it is captured there.
            Dim stderr As String = NativeStderr(Sub() main.mnuAccept.PerformClick())
            Assert.Contains("restarts now", stderr)
            Dim key As RegistryKey = Tcpip("TIACXWLN1")
            ' Expected values for the static Home profile: EnableDHCP becomes 0, each address
            ' becomes a one-element multi-string, and the two DNS servers share one DNS value.
            Assert.Equal(0, key.GetValue("EnableDHCP"))
            Assert.Equal({"10.1.2.30"}, key.GetValue("IPAddress"))
            Assert.Equal({"255.255.255.0"}, key.GetValue("SubnetMask"))
            Assert.Equal({"10.1.2.1"}, key.GetValue("DefaultGateway"))
            Assert.Equal({"10.1.2.53", "10.1.2.54"}, key.GetValue("DNS"))
            Assert.True(main.IsDisposed)
        End Sub)
    End Sub

    <Fact>
    Sub AboutAndExit()
        OnDevice(Sub()
            Dim main As frmMain = Start()
            Dim shown As New List(Of String)
            Answer(Reply(DialogResult.OK, shown))
            main.mnuAbout.PerformClick()
            ' The About box is the only modal shown here, so shown holds exactly one text.
            Assert.StartsWith("WLAN IP Changer v1.2", shown.Single)
            main.mnuCancel.PerformClick()
            Assert.True(main.IsDisposed)
        End Sub)
    End Sub
End Class
