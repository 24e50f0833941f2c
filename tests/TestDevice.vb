Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' The device as the tests see it: a fresh scratch registry with two adapters, answers for the
''' dialogs and message boxes the program puts up, and what the coredll stand-in writes.
''' </summary>
Module TestDevice
    Private ReadOnly Handlers As New Queue(Of Action(Of Form))
    Private Seen As HashSet(Of Form)
    Private HandlerFailure As Exception

    Sub New()
        ' scratch.runsettings points the registry here; empty it before the first key is read.
        If Directory.Exists("/tmp/wlanipmanager-tests") Then Directory.Delete("/tmp/wlanipmanager-tests", True)
    End Sub

    ''' <summary>
    ''' Runs a test on a device with TIACXWLN1 (DHCP) and NETCARD1 (static), no stored profile
    ''' and no stored Device. Each test has a thread of its own, so the Application.Exit of one
    ''' leaves the message loops of the next alone.
    ''' </summary>
    Sub OnDevice(ByVal test As Action)
        Registry.LocalMachine.DeleteSubKeyTree("Comm", False)
        Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Example Author", False)
        SetAdapter("TIACXWLN1", 1, "0.0.0.0", "0.0.0.0", "", "")
        SetAdapter("NETCARD1", 0, "192.168.10.20", "255.255.255.0", "192.168.10.1", "192.168.10.1", "192.168.10.2")
        Handlers.Clear()
        Seen = New HashSet(Of Form)
        HandlerFailure = Nothing

        Dim failure As Exception = Nothing
        Dim runner As New Thread(Sub()
                                     Dim watcher As New Windows.Forms.Timer With {.Interval = 50}
                                     AddHandler watcher.Tick, AddressOf AnswerDialog
                                     watcher.Start()
                                     Try
                                         test()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                     watcher.Dispose()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                         f.Dispose()
                                     Next
                                 End Sub)
        runner.Start()
        runner.Join()
        If failure Is Nothing Then failure = HandlerFailure
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Function Tcpip(ByVal adapter As String) As RegistryKey
        Return Registry.LocalMachine.CreateSubKey("Comm\" & adapter & "\Parms\Tcpip")
    End Function

    Sub SetAdapter(ByVal adapter As String, ByVal dhcp As Integer, ByVal ip As String, ByVal mask As String, _
                   ByVal gateway As String, ByVal ParamArray dns As String())
        Dim key As RegistryKey = Tcpip(adapter)
        key.SetValue("EnableDHCP", dhcp, RegistryValueKind.DWord)
        key.SetValue("IPAddress", New String() {ip}, RegistryValueKind.MultiString)
        key.SetValue("SubnetMask", New String() {mask}, RegistryValueKind.MultiString)
        key.SetValue("DefaultGateway", New String() {gateway}, RegistryValueKind.MultiString)
        key.SetValue("DNS", dns, RegistryValueKind.MultiString)
    End Sub

    ''' <summary>HKCU\SOFTWARE\Example Author\WLAN, where Device and the profiles are kept.</summary>
    Function WlanKey() As RegistryKey
        Return Registry.CurrentUser.CreateSubKey("SOFTWARE\Example Author\WLAN")
    End Function

    Sub StoreProfile(ByVal name As String, ByVal ip As String, ByVal mask As String, ByVal gateway As String, _
                     ByVal dns1 As String, ByVal dns2 As String)
        Dim key As RegistryKey = WlanKey().CreateSubKey(name)
        key.SetValue("IPAddress", ip)
        key.SetValue("SubnetMask", mask)
        key.SetValue("DefautGateway", gateway)
        key.SetValue("PrimaryDNS", dns1)
        key.SetValue("SecondaryDNS", dns2)
    End Sub

    ''' <summary>
    ''' Queues one handler for each modal dialog or message box to come, in order. A dialog with
    ''' no handler left, or whose handler fails, is cancelled, so a broken job fails its test
    ''' instead of hanging it.
    ''' </summary>
    Sub Answer(ByVal ParamArray answers As Action(Of Form)())
        For Each a In answers
            Handlers.Enqueue(a)
        Next
    End Sub

    Private Sub AnswerDialog(ByVal sender As Object, ByVal e As EventArgs)
        Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault( _
            Function(f) f.Modal AndAlso f.Visible AndAlso Not Seen.Contains(f))
        If dialog Is Nothing Then Return
        Seen.Add(dialog)
        If Handlers.Count = 0 Then
            dialog.DialogResult = DialogResult.Cancel
        Else
            Dim handler As Action(Of Form) = Handlers.Dequeue()
            dialog.BeginInvoke(New Action(Sub()
                                              Try
                                                  handler(dialog)
                                              Catch ex As Exception
                                                  HandlerFailure = ex
                                                  dialog.DialogResult = DialogResult.Cancel
                                              End Try
                                          End Sub))
        End If
    End Sub

    ''' <summary>An answer that reads a message box's text into the list and clicks the button.</summary>
    Function Reply(ByVal button As DialogResult, ByVal shown As List(Of String)) As Action(Of Form)
        Return Sub(box)
                   shown.Add(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                   box.DialogResult = button
               End Sub
    End Function

    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal oldfd As Integer, ByVal newfd As Integer) As Integer
    Private Declare Ansi Function creat Lib "libc" (ByVal path As String, ByVal mode As Integer) As Integer
    Private Declare Function close Lib "libc" (ByVal fd As Integer) As Integer

    ''' <summary>Runs the action and returns what native code wrote to standard error meanwhile.</summary>
    Function NativeStderr(ByVal action As Action) As String
        Dim path As String = "/tmp/wlanipmanager-tests/stderr"
        Dim saved As Integer = dup(2)
        Dim fd As Integer = creat(path, &H1A4)
        dup2(fd, 2)
        close(fd)
        Try
            action()
        Finally
            dup2(saved, 2)
            close(saved)
        End Try
        Return File.ReadAllText(path)
    End Function
End Module
