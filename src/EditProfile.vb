' Edits one network profile in a Windows CE dialog. The caller fills the public fields and calls
' UpdateTextFields to show them. Accept validates each box through CheckIP, stores the results
' back in those fields and closes with OK only when all pass. Decline closes with Cancel, and
' focusing an address box sends its native edit window an input-mode message.
Imports System.Net
Public Class EditProfile
    Inherits System.Windows.Forms.Form

    Public Declare Function GetCapture Lib "coredll.dll" () As Integer
    '功能:
    '获取鼠标捕获窗口
    '无参数
    '返回值:
    '获取鼠标捕获窗口的句柄,如果没有窗口捕获鼠标,返回值为0(NULL)

    Public Declare Function GetWindow Lib "coredll.dll" (ByVal hWnd As Integer, ByVal uCmd As Integer) As Integer
    '功能:
    '获取指定窗口的子窗口
    '参数:
    'hWnd --指定窗口
    'uCmd --关系(GW_CHILD -- 该窗口的子窗口)
    '返回:
    '子窗口的句柄,没有则为0
    Public Declare Function SendMessage Lib "coredll.dll" (ByVal hWnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    '功能:
    '向某窗口传送一个消息
    '参数:
    'hWnd -- 接收该消息的窗口
    'msg -- 消息
    'wParam -- 指定附加的消息指定信息
    'lParam -- 指定附加的消息指定信息
    '返回:
    '消息处理的结果
    Const GW_CHILD = 5
    Const EM_SETINPUTMODE = 222

    ''' <summary>
    ''' Holds two DNS entries. On Accept, a blank DNS box leaves its entry unchanged rather than
    ''' clearing it.
    ''' </summary>
    Public DNS() As String = {"", ""}
    Public ProfileName As String
    Public IpAddress As String
    Public SubnetMask As String
    Public DefaultGateway As String

    'Windows 数据 Form Designer 需要下面的定义
    Public Sub New()
        MyBase.New()

        '该调用是 Windows 数据(Data) Form 设计器所必需的。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Call this after setting the fields and before showing the form. DNS needs at least two
    ''' elements or this throws.
    ''' </summary>
    Public Sub UpdateTextFields()
        Me.txtProfile.Text = ProfileName
        Me.txtIP.Text = IpAddress
        Me.txtSubnet.Text = SubnetMask
        Me.txtGateway.Text = DefaultGateway
        Me.txtDNS1.Text = DNS(0)
        Me.txtDNS2.Text = DNS(1)


    End Sub


    ''' <summary>
    ''' Boxes are checked in order. The first failure shows a message, focuses that box and returns
    ''' without setting DialogResult, so the dialog stays open. Fields checked before the failure
    ''' are already overwritten, and ProfileName is taken unchecked.
    ''' </summary>
    Private Sub mnuAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAccept.Click
        ' Check entries in the textfields
        ProfileName = txtProfile.Text

        IpAddress = CheckIP(Me.txtIP.Text, False)
        If IpAddress = "" Then
            MsgBox("IP Address invalid")
            Me.txtIP.Focus()
            Return
        End If

        SubnetMask = CheckIP(Me.txtSubnet.Text, True)
        If SubnetMask = "" Then
            MsgBox("Subnet mask invalid")
            Me.txtSubnet.Focus()
            Return
        End If

        DefaultGateway = CheckIP(Me.txtGateway.Text, False)
        If DefaultGateway = "" Then
            MsgBox("Default Gateway invalid")
            Me.txtGateway.Focus()
            Return
        End If

        'chk dns1
        If Me.txtDNS1.Text.Trim <> "" Then
            DNS(0) = CheckIP(Me.txtDNS1.Text, False)
            If DNS(0) = "" Then
                MsgBox("DNS1 invalid")
                Me.txtDNS1.Focus()
                Return
            End If
        End If

        'chk dns2
        If Me.txtDNS2.Text.Trim <> "" Then
            DNS(1) = CheckIP(Me.txtDNS2.Text, False)
            If DNS(1) = "" Then
                MsgBox("DNS2 invalid")
                Me.txtDNS2.Focus()
                Return
            End If
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' An earlier failed Accept may already have changed the public fields.
    ''' </summary>
    Private Sub mnuDecline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDecline.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Returns the parsed address in standard text form, or an empty string on any failure, which
    ''' callers treat as invalid.
    ''' </summary>
    Private Function CheckIP(ByVal ipAddr As String, ByVal CheckValidSubnet As Boolean) As String

        Try
            Dim ip As IPAddress = System.Net.IPAddress.Parse(ipAddr)


            If CheckValidSubnet Then
                Dim i, j As Long
                Dim Weight As Long
                Dim prev, ok As Boolean

                'check if valid subnet
                Dim ipAddrValue As Long = ip.Address
                prev = True
                For i = 0 To 3
                    For j = 7 To 0 Step -1
                        Weight = 2 ^ (8 * i + j)
                        ok = ((Weight And ipAddrValue) = Weight)
                        If prev = False And ok = True Then
                            Return "" 'invalid subnet
                        End If
                        prev = ok
                    Next
                Next
            End If

            Return ip.ToString
        Catch ex As ArgumentNullException
            Return "" 'invalid subnet
        Catch ex As FormatException
            Return "" 'invalid subnet
        Catch ex As Exception
            Return "" 'invalid subnet
        End Try


    End Function

    Private Sub Text_GotFocus(ByVal sender As Object, _
            ByVal e As System.EventArgs) Handles txtDNS1.GotFocus, txtDNS2.GotFocus, txtGateway.GotFocus, txtIP.GotFocus, txtSubnet.GotFocus
        Dim hWnd As Integer
        ' Briefly capturing the mouse makes GetCapture return this text box's native handle. The
        ' message then goes to that window's first child.
        CType(sender, System.Windows.Forms.TextBox).Capture = True
        hWnd = GetCapture()
        CType(sender, System.Windows.Forms.TextBox).Capture = False
        ' 获取指定窗口的子窗口

        hWnd = GetWindow(hWnd, GW_CHILD)
        ' 向某窗口传送一个消息
        SendMessage(hWnd, EM_SETINPUTMODE, 0, 2)
    End Sub

End Class
