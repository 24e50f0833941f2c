''' <summary>
''' Builds a kernel I/O control code and passes it to KernelIoControl in Coredll.dll with no input
''' or output buffers, so the call's only effect is whatever the kernel does for that code;
''' ResetDevice returns the call's raw integer result.
''' </summary>
Public Class SysApiClass
    Const FILE_DEVICE_HAL As Integer = &H101
    Const METHOD_BUFFERED As Integer = 0
    Const FILE_ANY_ACCESS As Integer = 0 'the requested access to the file or device

    ''' <summary>
    ''' Packs the fields into one code: device type from bit 16 up, access in bits 14-15, function
    ''' in bits 2-13 and method in bits 0-1.
    ''' </summary>
    Private Shared Function CTL_CODE(ByVal DeviceType As Integer, ByVal Func As Integer, ByVal Method As Integer, ByVal Access As Integer) As Integer
        Return ((DeviceType << 16) Or (Access << 14) Or (Func << 2) Or Method)
    End Function

    Private Declare Function KernelIoControl Lib "Coredll.dll" (ByVal dwIoControlCode As Integer, _
                                            ByVal lpInBuf As IntPtr, _
                                            ByVal nInBufSize As Integer, _
                                            ByVal lpOutBuf As IntPtr, _
                                            ByVal nOutBufSize As Integer, _
                                            ByRef lpBytesReturned As Integer) _
                                            As Integer

    Public Function ResetDevice() As Integer
        Dim BytesReturned As Integer = 0
        Dim ControlCode As Integer

        ' With these arguments the code is (&H101 << 16) Or (15 << 2) = &H0101003C.
        ControlCode = CTL_CODE(FILE_DEVICE_HAL, 15, _
                                 METHOD_BUFFERED, FILE_ANY_ACCESS)
        ResetDevice = KernelIoControl(ControlCode, IntPtr.Zero, 0, IntPtr.Zero, 0, BytesReturned)
    End Function
End Class
