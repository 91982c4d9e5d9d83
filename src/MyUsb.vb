''' <summary>
''' The program's USB layer over the driver's interface ausb. blnDL picks the download interface
''' (True) or the measurement interface (False). Every member returns 0 on success and non-zero on
''' failure.
''' </summary>
Module MyUsb

    ''' <summary>
    ''' Tries to start the interface up to intRetry times, 100 ms apart.
    ''' </summary>
    Public Function USBstart(ByVal blnDL As Boolean, ByVal intRetry As Integer) As Integer
        Dim ret As Integer = 1
        For i As Integer = 1 To intRetry
            ret = If(blnDL, ausb.ausb_dlstart(), ausb.ausb_start())
            If ret = 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return ret
    End Function

    Public Function USBend(ByVal blnDL As Boolean) As Integer
        Return If(blnDL, ausb.ausb_dlend(), ausb.ausb_end())
    End Function

    Public Function USBopen(ByVal blnDL As Boolean, ByVal intUsbID As Integer, ByRef intHandle As Integer) As Integer
        Return If(blnDL, ausb.ausb_dlopen(intUsbID, intHandle), ausb.ausb_open(intUsbID, intHandle))
    End Function

    Public Function USBclose(ByVal blnDL As Boolean, ByVal intHandle As Integer) As Integer
        Return If(blnDL, ausb.ausb_dlclose(intHandle), ausb.ausb_close(intHandle))
    End Function

    Public Function USBwrite(ByVal blnDL As Boolean, ByVal intHandle As Integer, ByVal strData As String) As Integer
        Return If(blnDL, ausb.ausb_dlwrite(intHandle, strData), ausb.ausb_write(intHandle, strData))
    End Function

    Public Function USBread(ByVal intHandle As Integer, ByRef strData As String) As Integer
        Return ausb.ausb_read(intHandle, strData)
    End Function

    ''' <summary>
    ''' Fills idList with the USB IDs of the instruments on the bus and intCount with their number.
    ''' </summary>
    Public Function ScanTargID(ByVal idList() As Byte, ByRef intCount As Integer) As Integer
        Return ausb.ausb_scan(idList, intCount)
    End Function

    ''' <summary>
    ''' A control request on the download interface: 1 enters download mode, 2 reads the status.
    ''' </summary>
    Public Function sendRequest(ByVal request As Short, ByVal intHandle As Integer, ByRef ResCode As Byte) As Integer
        Return ausb.ausb_dlrequest(intHandle, request, ResCode)
    End Function

End Module
