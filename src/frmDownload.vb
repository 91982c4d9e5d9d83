' Runs a firmware-update dialog for a USB target. The Start button checks whether the target is
' already in download mode and shows confirmation and guide dialogs. It then calls ExecDownload,
' which hands off to SendFile. SendFile streams each embedded resource file to the target line by
' line and polls the target's status after each file. A separate cancel window shows progress and
' raises an event that sets a flag, checked after every line sent. BlnIsRetry comes from the "-d"
' dialog argument or a Retry choice in the finish dialog, and it skips the confirmation step on
' the next start.
Imports System.Threading

Public Class frmDownload

    ''' <summary>
    ''' Set only by the cancel window's event and cleared at the start of each SendFile. It is
    ''' checked after each line is written, so a cancel takes effect at the next line boundary.
    ''' </summary>
    Private CanselSend As Boolean
    ''' <summary>
    ''' Declared WithEvents so CancelClickEvent receives its click. A new window is created for each
    ''' SendFile and disposed at PROC_END_SEND.
    ''' </summary>
    Private WithEvents mCancelReceive As frmCancel

    ''' <summary>
    ''' Per-session state passed ByRef through ExecDownload and SendFile. Only intDLtargID and
    ''' blnOnline are read by the send path; blnOnline records whether the USB session is already
    ''' started, so it is not started twice.
    ''' </summary>
    Structure DLINFO
        Dim intTargID As Integer
        Dim intDLtargID As Integer
        Dim intResult As Integer
        Dim strIDNres As String
        Dim strOldIDNres As String
        Dim strProduct As String
        Dim strOldRev As String
        Dim blnOnline As Boolean
    End Structure

    Private myDLinf As DLINFO
    ''' <summary>
    ''' File names sent in array order. Each is looked up as an embedded manifest resource named
    ''' "Update7351." plus the file name, for example "Update7351.ROM0.s".
    ''' </summary>
    Private ObjFileName() As String = {"ROM0.s",
                                        "ROM3.s",
                                     "ROM4.s",
                                     "ROM5.s",
                                     "ROM6.s",
                                     "ROM7.s",
                                     "ROM8.s",
                                     "ROM9.s"}

    Private LoadFilePath As String

    ''' <summary>
    ''' When True and the target is not in download mode, btnStart_Click skips the frmCheckTarg
    ''' confirmation.
    ''' </summary>
    Private BlnIsRetry As Boolean = False
    ''' <summary>
    ''' Milliseconds to sleep after each line written. It is converted with CInt, so a value above
    ''' Integer.MaxValue would throw OverflowException during the send.
    ''' </summary>
    Private LngSendDelay As Long = 0

    ''' <summary>
    ''' Any parameter other than "-d" leaves BlnIsRetry as it was, so a retry state from an earlier
    ''' run carries over.
    ''' </summary>
    Overloads Function ShowDialog(ByVal Owner As System.Windows.Forms.IWin32Window, ByVal strParam As String, Optional ByVal lngDelay As Long = 0) As DialogResult

        If strParam = "-d" Then
            BlnIsRetry = True
        End If

        LngSendDelay = lngDelay
        Return (MyBase.ShowDialog(Owner))

    End Function

    ''' <summary>
    ''' Runs on the UI thread during the Application.DoEvents calls inside SendFile, which is the
    ''' only way the flag can change mid-send.
    ''' </summary>
    Private Sub CancelClickEvent(ByVal sender As frmCancel, ByVal e As System.EventArgs) Handles mCancelReceive.CanselClicked

        CanselSend = True

    End Sub

    ''' <summary>
    ''' Returns 0 only when SendFile succeeds and the user does not pick Retry in the finish dialog.
    ''' Retry returns 1 but sets BlnIsRetry, so the next Start skips confirmation.
    ''' </summary>
    Private Function ExecDownload(ByVal blnSkipModeChg As Boolean, ByRef infDL As DLINFO, ByVal strFilePath As String, ByVal strFname() As String) As Integer

        Dim intRet As Integer = 0
        Dim stw As Stopwatch = New Stopwatch()

        Dim usbFound As Integer = 0
        Dim targFound As Integer = 0
        Dim ret As DialogResult = DialogResult.OK
        ' Ends any open session first, so SendFile starts the USB layer itself rather than reusing
        ' a non-download session.
        If infDL.blnOnline Then
            Call MyUsb.USBend(False)
            infDL.blnOnline = False
        End If

        intRet = SendFile(infDL, strFilePath, strFname, LngSendDelay)

        If intRet = 0 Then
            Dim dlg As dlgFinish = New dlgFinish
            ret = dlg.ShowDialog
            If ret = DialogResult.Retry Then
                intRet = 1
                BlnIsRetry = True
            Else
                BlnIsRetry = False
            End If
            dlg.Close()
            dlg.Dispose()
        End If
        stw.Stop()

        ' Called whatever the outcome; SendFile has already ended the session, and btnStart_Click
        ' ends it again with False.
        Call MyUsb.USBend(True)

        Return (intRet)

    End Function

    ''' <summary>
    ''' Returns 0 only if the scan call returns 0 and reports exactly one device, whose ID is taken
    ''' from the first byte of the 100-byte buffer; otherwise the ByRef ID is left unchanged.
    ''' </summary>
    Private Function CheckSingleTarget(ByRef intIDconnected As Integer) As Integer
        '*** return 0 if single target found
        Dim retval As Integer = 1
        Dim intCount As Integer
        Dim idprod(99) As Byte

        If MyUsb.ScanTargID(idprod, intCount) = 0 Then
            If intCount = 1 Then
                retval = 0
                intIDconnected = idprod(0)
            End If
        End If

        Return (retval)
    End Function

    ''' <summary>
    ''' Returns 1 if the USB layer fails to start or the open call returns nonzero, and 0 only when
    ''' both return 0.
    ''' </summary>
    Private Function CheckInterfaceIsUSB(Optional ByVal intTargID As Integer = 1) As Integer
        ''ターゲットがUSBインターフェイスと感知するか？
        Dim retval As Integer = 0
        Dim usbID As Integer
        Dim zStr As String = ""

        If MyUsb.USBstart(False, 3) = 0 Then

            If MyUsb.USBopen(False, intTargID, usbID) <> 0 Then
                retval = 1
                Thread.Sleep(10)
                Call MyUsb.USBclose(False, usbID)
            End If

            Call MyUsb.USBend(False)

        Else
            retval = 1
        End If

        Return (retval)

    End Function

    ''' <summary>
    ''' Sends "*IDN?" and splits the reply on commas. For example, a reply "X,7351E,1,E001" gives
    ''' four fields with field 1 "7351E" and field 3 starting "E00", so blnIsTarget is True. Any
    ''' failure shows a message and returns 1 with blnIsTarget False.
    ''' </summary>
    Private Function CheckIsTarget(ByVal intUSBid As Integer, ByRef blnIsTarget As Boolean) As Integer
        '*** This routine is implemented 7351 only  7/Nov/2013
        Dim retval As Integer = 0
        Dim usbID As Integer
        Dim zStr As String = ""
        Dim prod As String()

        blnIsTarget = False

        If MyUsb.USBstart(False, 3) <> 0 Then
            MsgBox(My.Resources.MSG_NO_USB, MsgBoxStyle.Exclamation)
            retval = 1
        Else
            ' Each later step runs only while retval is still 0, so the first failure skips the
            ' remaining exchange but still reaches the close.
            Thread.Sleep(100)
            If MyUsb.USBopen(False, intUSBid, usbID) <> 0 Then
                MsgBox(My.Resources.MSG_FAIL_OPEN & vbCrLf & "  USB ID: 1", MsgBoxStyle.Exclamation)
                retval = 1
            End If
            If retval = 0 Then
                If MyUsb.USBwrite(False, usbID, "*IDN?" & vbLf) <> 0 Then
                    MsgBox(My.Resources.MSG_SEND_ERR & vbCrLf & "  command : *IDN?", MsgBoxStyle.Exclamation)
                    retval = 1
                End If
            End If
            Thread.Sleep(5)
            If retval = 0 Then
                If MyUsb.USBread(usbID, zStr) <> 0 Then
                    MsgBox(My.Resources.MSG_RCV_ERR & vbCrLf & "  command : *IDN?", MsgBoxStyle.Exclamation)
                    retval = 1
                End If
            End If
            Thread.Sleep(5)
            If retval = 0 Then
                prod = Split(zStr, ",")
                ' A reply with fewer than four fields is not the target.
                If UBound(prod) >= 3 AndAlso (prod(1).Equals("7351E", StringComparison.Ordinal) And prod(3).StartsWith("E00")) Then
                    blnIsTarget = True
                Else
                    blnIsTarget = False
                End If
            End If
        End If

        MyUsb.USBclose(False, usbID)

        Return (retval)
    End Function

    ''' <summary>
    ''' Starts the USB session if needed and opens the download target. It sums line counts for the
    ''' progress maximum, then handles each file in turn: it requests download mode, records the
    ''' pre-send status, writes every non-empty line, sends a final empty write and polls for
    ''' completion. Every exit goes through PROC_END_SEND, which closes the cancel window, disposes
    ''' the reader, ends the session and clears blnOnline.
    ''' </summary>
    Private Function SendFile(ByRef infDL As DLINFO, ByVal strPath As String, ByVal strFileName() As String, ByVal lngDelay As Long) As Integer

        Dim targID As Integer
        Dim ResCode As Byte

        Dim intRet As Integer = 0
        Dim intRes As Integer = 0

        Dim j As Integer
        Dim buf As String
        Dim sr As IO.StreamReader = Nothing

        CanselSend = False
        MyLeftMsg("")
        MyRightMsg("")

        If infDL.blnOnline = True Then
        Else
            If MyUsb.USBstart(True, 3) <> 0 Then
                MsgBox(My.Resources.MSG_NO_USB, MsgBoxStyle.Exclamation)
                intRet = 1
                GoTo PROC_END_SEND
            End If
            Thread.Sleep(100)
        End If


        ' With intDLtargID of 0 or less no open is attempted, and targID stays 0 for all later
        ' calls.
        If infDL.intDLtargID > 0 Then
            intRes = MyUsb.USBopen(True, infDL.intDLtargID, targID)
            If intRes <> 0 Then
                MsgBox(My.Resources.MSG_FAIL_OPEN & vbCrLf & "USB ID: " & infDL.intDLtargID, MsgBoxStyle.Exclamation)
                intRet = 1
                GoTo PROC_END_SEND
            End If
            infDL.blnOnline = True
        End If

        ' A separate window, so it stays usable while btnStart_Click has disabled this form.
        mCancelReceive = New frmCancel()
        mCancelReceive.StartPosition = FormStartPosition.CenterScreen
        mCancelReceive.Show()
        Application.DoEvents()
        Dim cnt As Integer = 0
        Dim MaxV As Integer = 0

        ' The progress maximum counts every line of every file. ProgressInc is called only for
        ' non-empty lines, so blank lines do not advance the bar.
        For j = 0 To UBound(strFileName)

            MaxV = MaxV + countFileLine(strFileName(j))
            Application.DoEvents()

        Next

        mCancelReceive.SetMaxMin(cnt, MaxV)

        For j = 0 To UBound(strFileName)

            Dim strFname As String = strFileName(j)

            Dim strNM As String = System.IO.Path.GetFileName(strFname)

            Dim assembly As Reflection.Assembly = _
             Reflection.Assembly.GetExecutingAssembly()

            sr = New IO.StreamReader(assembly.GetManifestResourceStream("Update7351." & strNM))

            Dim cnt2 As Integer = 0

            '*** start send Dawnload mode request command
            Do
                ' Makes up to three attempts, 500 ms apart. It stops early only when the call does
                ' not return 1 and ResCode is 1. After the loop, anything but a final return of 0
                ' fails the send; the intRet set inside the loop is overwritten at the status
                ' request below.
                intRes = MyUsb.sendRequest(1, targID, ResCode)
                If intRes <> 1 Then
                    If ResCode = 1 Then
                        Exit Do
                    Else
                        intRet = 1
                    End If
                End If

                MyGlobal.Sleep(500)

                Application.DoEvents()

                cnt2 = cnt2 + 1
                If cnt2 >= 3 Then
                    Exit Do
                End If
            Loop

            If intRes <> 0 Then
                MsgBox(My.Resources.MSG_DLMODE_ERR & vbCrLf & "USB control transfer", MsgBoxStyle.Exclamation)
                intRet = 1
                GoTo PROC_END_SEND
            End If

            Application.DoEvents()
            ' This status reply sets ResCode, from which highNibbleBefore is taken.
            intRet = MyUsb.sendRequest(2, targID, ResCode)
            If intRet = 1 Then
                GoTo PROC_END_SEND
            End If


            Dim highNibbleBefore As Byte
            ' Upper nibble of the status before sending, used after the file to see whether the
            ' target moved on, e.g. ResCode &H38 (56) \ 16 gives 3.
            highNibbleBefore = ResCode \ 16
            Do

                buf = sr.ReadLine()
                My.Application.DoEvents()

                ' Empty lines are read but neither written nor counted toward progress; the loop
                ' ends when ReadLine returns Nothing at end of stream.
                If buf <> "" Then
                    If MyUsb.USBwrite(True, targID, buf) <> 0 Then
                        MsgBox(My.Resources.MSG_SEND_ERROR, MsgBoxStyle.Exclamation)
                        MyLeftMsg(My.Resources.MSG_SEND_ERROR)
                        intRet = 1
                        GoTo PROC_END_SEND
                    End If

                    MyLeftMsg(buf)

                    My.Application.DoEvents()
                    mCancelReceive.ProgressInc(1)

                    ' Checked only after a successful write, so the line just shown has already
                    ' reached the target.
                    If CanselSend Then
                        MyLeftMsg(My.Resources.MSG_ABORT)
                        My.Application.DoEvents()

                        intRet = 1
                        GoTo PROC_END_SEND
                    End If

                    System.Threading.Thread.Sleep(CInt(lngDelay))

                End If

            Loop Until buf Is Nothing

            ' The empty write after the pause marks the end of the file's data before status
            ' polling begins.
            Threading.Thread.Sleep(100)
            buf = ""
            If ausb.ausb_dlwrite(targID, buf) <> 0 Then
                intRet = 1
                GoTo PROC_END_SEND
            End If

            Application.DoEvents()
            Dim i2 As Integer

            ' Polls the end status up to five times, 500 ms apart. Low nibble 2 means the target
            ' rejected the image and aborts; 3 means it finished. An upper nibble above the
            ' pre-send value also counts as done. A failed request, or five polls without either,
            ' ends the send as failed.
            For i2 = 0 To 4 Step 1
                '*** end command send
                intRet = MyUsb.sendRequest(2, targID, ResCode)
                Dim lowNibble As Byte
                lowNibble = ResCode And &HF

                Dim highNibble As Byte
                highNibble = ResCode \ 16
                If intRet = 0 Then
                    If lowNibble = &H2 Then
                        MsgBox("ターゲットがNGを返しました")
                        intRet = 1
                        GoTo PROC_END_SEND
                    ElseIf lowNibble = &H3 Then
                        Exit For
                    End If
                    If highNibbleBefore < highNibble Then
                        Exit For
                    Else
                        If lowNibble = 0 Then
                            intRet = 1
                        End If
                    End If

                    Threading.Thread.Sleep(500)


                    Application.DoEvents()
                Else
                    Exit For

                End If

            Next
            ' i2 is 5 only when all five polls ran without Exit For, so that case fails even if
            ' the last poll left intRet at 0.
            If intRet <> 0 Or i2 > 4 Then
                intRet = 1
                GoTo PROC_END_SEND
            End If

            ' Disposed per file; sr still refers to it afterwards, so the final Dispose at
            ' PROC_END_SEND runs on an already-disposed reader.
            sr.Dispose()

        Next

        MyLeftMsg(My.Resources.MSG_TERMINATED)

PROC_END_SEND:
        ' Any DialogResult set on the cancel window turns the whole send into a failure, even
        ' after all files succeeded.
        If mCancelReceive IsNot Nothing Then
            mCancelReceive.Close()
            If mCancelReceive.DialogResult <> DialogResult.None Then
                intRet = 1
            End If

            mCancelReceive.Dispose()
        End If

        If sr IsNot Nothing Then
            sr.Dispose()
        End If

        ' Run on every path, so the caller always gets infDL back offline.
        Call MyUsb.USBend(True)
        infDL.blnOnline = False

        Return (intRet)

    End Function

    ''' <summary>
    ''' infDL is passed by value, so setting blnOnline here affects only this call's copy. The IDN
    ''' reply is stored in strIDNres only when start, open, write and read all return 0.
    ''' </summary>
    Private Function QueryIDN(ByVal infDL As DLINFO, ByRef strIDNres As String) As Integer

        Dim targID As Integer
        Dim intRes As Integer = 0

        Dim intRet As Integer = 0
        Dim zStr As String = ""


        If infDL.blnOnline = True Then
        Else
            If MyUsb.USBstart(False, 3) <> 0 Then
                MsgBox(My.Resources.MSG_NO_USB, MsgBoxStyle.Exclamation)
                intRet = 1
                GoTo PROC_END_IDN
            End If

            Thread.Sleep(100)
            infDL.blnOnline = True  '' 12/1/2013

        End If

        intRes = MyUsb.USBopen(False, infDL.intTargID, targID)

        If intRes <> 0 Then
            MsgBox(My.Resources.MSG_FAIL_OPEN & vbCrLf & "USB ID: " & infDL.intTargID, MsgBoxStyle.Exclamation)
            intRet = 1
            GoTo PROC_END_IDN
        End If

        Thread.Sleep(5)
        If MyUsb.USBwrite(False, targID, "*IDN?" & vbLf) <> 0 Then
            MsgBox(My.Resources.MSG_SEND_ERR & vbCrLf & "  command : *IDN?", MsgBoxStyle.Exclamation)
            intRet = 1
            GoTo PROC_END_IDN
        End If

        Thread.Sleep(5)

        If MyUsb.USBread(targID, zStr) <> 0 Then
            MsgBox(My.Resources.MSG_RCV_ERR & vbCrLf & "  command : *IDN?", MsgBoxStyle.Exclamation)
            intRet = 1
            GoTo PROC_END_IDN
        End If

        strIDNres = zStr
        intRet = 0

PROC_END_IDN:
        ' Runs on every exit. If the open failed, targID keeps its default of 0.
        MyUsb.USBclose(False, targID)

        Return (intRet)
    End Function

    ''' <summary>
    ''' Opens target ID 1 with the download-mode flag and asks for status. Because highNibble is a
    ''' Byte and is always at least 0, any successful status reply counts as download mode unless
    ''' its low nibble is 2. A failed start, open or request gives False.
    ''' </summary>
    Private Function isDownloadMode() As Boolean

        Dim retval As Boolean = False
        Dim intRet As Integer = 0
        Dim targID As Integer
        Dim ResCode As Byte
        Dim lowNibble As Byte, highNibble As Byte

        If MyUsb.USBstart(True, 3) <> 0 Then
            retval = False
        Else

            If MyUsb.USBopen(True, 1, targID) = 0 Then

                intRet = MyUsb.sendRequest(2, targID, ResCode)
                lowNibble = ResCode And &HF

                highNibble = ResCode \ 16
                If intRet = 0 Then
                    If lowNibble = &H2 Then
                        retval = False

                    ElseIf lowNibble = &H3 Then

                        retval = True
                    ElseIf lowNibble = 0 Then
                        '***  of 7351E download mode response indication in winusb
                        retval = True
                    ElseIf highNibble >= 0 Then
                        retval = True
                    End If
                End If
                MyUsb.USBclose(True, targID)
            End If
            MyUsb.USBend(True)   'V0.1
        End If


        Return (retval)
    End Function

    Private Sub btnStart_Click(sender As System.Object, e As System.EventArgs) Handles btnStart.Click

        Dim usbID As Integer = 0
        Dim targID As Integer = 0
        Dim ret As DialogResult = DialogResult.OK
        Dim newRev As String = ""
        Dim intRet As Short = 0

        Dim blnSkipModeChg As Boolean

        ' Confirmation is shown only when the target is not in download mode and this is not a
        ' retry; Cancel or No ends here.
        If isDownloadMode() = False Then

            If Not (BlnIsRetry) Then
                Dim frm As New frmCheckTarg()
                ret = frm.ShowDialog

                frm.Close()
                frm.Dispose()

                If ret = DialogResult.Cancel Or ret = DialogResult.No Then
                    Exit Sub
                End If

            End If

        End If

        ''ダウンロードモードに遷移する必要がある
        ''案内のステートメント
        Dim guide As GuideStart_Form = New GuideStart_Form()
        ret = guide.ShowDialog

        guide.Dispose()

        If ret = DialogResult.Cancel Then
            Exit Sub
        End If
        ' Disabling the whole form blocks a second Start while the download runs.
        DisableControl()

        ' Forces the download target ID to 1, so SendFile always opens that device.
        myDLinf.intDLtargID = 1

        MyLeftMsg("")

        MyRightMsg("")

        ' blnSkipModeChg is never assigned, so it is passed as False.
        If ExecDownload(blnSkipModeChg, myDLinf, LoadFilePath, ObjFileName) <> 0 Then
            intRet = 1
            GoTo PROC_END_EXEC
        End If

PROC_END_EXEC:

        ' Cleanup and the status text run on both success and failure, and the form is re-enabled
        ' last.
        MyUsb.USBend(False)
        myDLinf.blnOnline = False

        MyRightMsg("")
        If intRet = 0 Then
            MyLeftMsg(My.Resources.MSG_TERMINATED)
        Else
            MyLeftMsg(My.Resources.MSG_FAILED)
        End If
        EnableControl()
    End Sub


    ''' <summary>
    ''' Toggles the entire form rather than single controls.
    ''' </summary>
    Private Sub ChangeControlState(ByVal st As Boolean)

        Me.Enabled = st

    End Sub


    Private Sub DisableControl()
        ChangeControlState(False)


    End Sub
    Private Sub EnableControl()
        ChangeControlState(True)

    End Sub


    ''' <summary>
    ''' Resets myDLinf so the first Start begins offline with download target 1. LoadFilePath
    ''' defaults to the application's Resources folder when empty.
    ''' </summary>
    Private Sub FormDataXfer_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        If LoadFilePath = "" Then
            LoadFilePath = My.Application.Info.DirectoryPath & "\Resources"
        End If

        myDLinf.intDLtargID = 1
        myDLinf.intResult = 0
        myDLinf.strIDNres = ""
        myDLinf.strOldIDNres = ""
        myDLinf.strOldRev = ""
        myDLinf.strProduct = ""
        myDLinf.blnOnline = False


    End Sub


    ''' <summary>
    ''' Left status label; SendFile also shows each line here as it is sent.
    ''' </summary>
    Private Sub MyLeftMsg(ByVal s As String)
        ToolStripStatusLabel3.Text = s
    End Sub

    Private Sub MyRightMsg(ByVal s As String)
        ToolStripStatusLabel4.Text = s

    End Sub

    ''' <summary>
    ''' Counts the lines of a resource; the final read that returns Nothing is not counted.
    ''' </summary>
    Private Function countFileLine(ByRef fname As String) As Integer

        Dim retval As Integer
        Dim sr As IO.StreamReader
        Dim strNM As String = System.IO.Path.GetFileName(fname)

        Dim buf As String
        Dim cnt As Int64

        Dim assembly As Reflection.Assembly = _
                     Reflection.Assembly.GetExecutingAssembly()

        ' Throws if no embedded resource has this name, because the stream passed to the reader
        ' would then be Nothing.
        sr = New IO.StreamReader(assembly.GetManifestResourceStream("Update7351." & strNM))

        cnt = 0
        Do
            buf = sr.ReadLine()
            Application.DoEvents()
            cnt = cnt + 1
        Loop Until buf Is Nothing

        ' The last pass reads Nothing and is still counted, hence the minus one. For a three-line
        ' resource there are four reads, so cnt is 4 and the function returns 3.
        retval = cnt - 1
        sr.Dispose()
        Return retval

    End Function


End Class
