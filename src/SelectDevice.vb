' Shows a dialog listing the adapters under HKLM\Comm that have a Parms\Tcpip subkey, and saves
' the chosen name as the "Device" value in the key that ConfigClass.GetConfigKey returns. After
' the dialog closes, the caller reads DialogResult and Device: OK with a name, Abort with Nothing
' when nothing can be listed, or Cancel with Device left unchanged.
Imports Microsoft.Win32
Public Class SelectDevice
    Inherits System.Windows.Forms.Form

    Dim Config As New ConfigClass
    Dim RegKey As RegistryKey
    Dim CommKey As RegistryKey

    Public Device As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub SelectDevice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim KeyNames() As String
        Dim Key As String
        Dim Temp As RegistryKey

        CommKey = Registry.LocalMachine.OpenSubKey("Comm")
        If CommKey Is Nothing Then
            MsgBox("Error opening HKLM\Comm")
            Device = Nothing
            Me.DialogResult = Windows.Forms.DialogResult.Abort
            Me.Close()
            Exit Sub
        End If

        KeyNames = CommKey.GetSubKeyNames
        cbDevices.Items.Clear()

        ' A key is listed only when Comm\<Key>\Parms\Tcpip opens at every level; Temp is
        ' reassigned at each step, so a missing level ends the chain.
        For Each Key In KeyNames

            Temp = CommKey.OpenSubKey(Key)
            If Temp IsNot Nothing Then
                Temp = Temp.OpenSubKey("Parms")
            End If
            If Temp IsNot Nothing Then
                Temp = Temp.OpenSubKey("Tcpip")
            End If
            If Temp IsNot Nothing Then
                cbDevices.Items.Add(Key)
            End If
        Next

        If cbDevices.Items.Count < 1 Then
            MsgBox("No devices found")
            Device = Nothing
            Me.DialogResult = Windows.Forms.DialogResult.Abort
            Me.Close()
            Exit Sub
        End If

        ' Preselecting the first entry keeps SelectedIndex valid for the lookup in
        ' mnuAccept_Click.
        cbDevices.SelectedIndex = 0
    End Sub

    Private Sub mnuAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccept.Click
        Me.Device = CStr(cbDevices.Items.Item(cbDevices.SelectedIndex))
        RegKey = Config.GetConfigKey()
        RegKey.SetValue("Device", Me.Device)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub mnuDecline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDecline.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
