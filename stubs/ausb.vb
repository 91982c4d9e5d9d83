''' <summary>
''' Stand-in for the USB driver's interface, which can't be had here, with one instrument on the
''' bus. Its settings are environment variables read when an interface starts:
''' AUSB_IDN, its reply to *IDN? (unset or empty: no instrument, and the start fails);
''' AUSB_ID, its USB ID (1 when unset);
''' AUSB_LOG, optional, a file where each line received on the download interface is appended,
''' and a line END at each empty write;
''' AUSB_STALL, optional, when set the instrument never accepts an image: its status stays at
''' receiving.
''' Every member returns 0 on success.
''' </summary>
Module ausb

    Private strIDN As String
    Private intID As Integer
    Private strLog As String
    Private strReply As String
    Private blnDLmode As Boolean
    Private intImages As Integer
    Private bytStatus As Byte
    Private blnStall As Boolean

    Public Function ausb_start() As Integer
        strIDN = Environment.GetEnvironmentVariable("AUSB_IDN")
        Dim strID As String = Environment.GetEnvironmentVariable("AUSB_ID")
        intID = If(String.IsNullOrEmpty(strID), 1, CInt(strID))
        strLog = Environment.GetEnvironmentVariable("AUSB_LOG")
        blnStall = Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("AUSB_STALL"))
        Return If(String.IsNullOrEmpty(strIDN), 1, 0)
    End Function

    Public Function ausb_dlstart() As Integer
        Return ausb_start()
    End Function

    Public Function ausb_end() As Integer
        strReply = Nothing
        Return 0
    End Function

    Public Function ausb_dlend() As Integer
        Return 0
    End Function

    ''' <summary>
    ''' The instrument opens under its own USB ID only; the handle is that ID.
    ''' </summary>
    Public Function ausb_open(ByVal intUsbID As Integer, ByRef intHandle As Integer) As Integer
        If String.IsNullOrEmpty(strIDN) OrElse intUsbID <> intID Then Return 1
        intHandle = intUsbID
        Return 0
    End Function

    Public Function ausb_dlopen(ByVal intUsbID As Integer, ByRef intHandle As Integer) As Integer
        Return ausb_open(intUsbID, intHandle)
    End Function

    Public Function ausb_close(ByVal intHandle As Integer) As Integer
        Return 0
    End Function

    Public Function ausb_dlclose(ByVal intHandle As Integer) As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Measurement interface: "*IDN?" with its line end is answered on the next read.
    ''' </summary>
    Public Function ausb_write(ByVal intHandle As Integer, ByVal strData As String) As Integer
        If strData = "*IDN?" & vbLf Then strReply = strIDN
        Return 0
    End Function

    Public Function ausb_read(ByVal intHandle As Integer, ByRef strData As String) As Integer
        If strReply Is Nothing Then Return 1
        strData = strReply
        strReply = Nothing
        Return 0
    End Function

    Public Function ausb_scan(ByVal idList() As Byte, ByRef intCount As Integer) As Integer
        intCount = 0
        If String.IsNullOrEmpty(strIDN) Then Return 1
        idList(0) = CByte(intID)
        intCount = 1
        Return 0
    End Function

    ''' <summary>
    ''' Download interface, in download mode only: a line of an image, or an empty write that ends
    ''' the image, which is then accepted.
    ''' </summary>
    Public Function ausb_dlwrite(ByVal intHandle As Integer, ByVal strData As String) As Integer
        If Not blnDLmode Then Return 1
        If strData <> "" Then
            bytStatus = CByte((intImages And &HF) << 4)
        ElseIf Not blnStall Then
            intImages = intImages + 1
            bytStatus = CByte(((intImages And &HF) << 4) Or 3)
        End If
        If Not String.IsNullOrEmpty(strLog) Then
            IO.File.AppendAllText(strLog, If(strData = "", "END", strData) & Environment.NewLine)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Request 1 enters download mode and answers 1. Request 2, in download mode only, answers the
    ''' status: low nibble 0 receiving, 3 image accepted; upper nibble the images accepted so far.
    ''' </summary>
    Public Function ausb_dlrequest(ByVal intHandle As Integer, ByVal request As Short, ByRef ResCode As Byte) As Integer
        If request = 1 Then
            blnDLmode = True
            ResCode = 1
            Return 0
        End If
        If request = 2 AndAlso blnDLmode Then
            ResCode = bytStatus
            Return 0
        End If
        Return 1
    End Function

End Module
