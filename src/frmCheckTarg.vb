' Asks for a USB ID, sends "*IDN?" to that device through MyUsb and sorts the reply by model and
' firmware version. btnNext_Click calls CheckIsTarget, which starts the USB layer, opens the
' device, writes, reads, closes and ends in that order. The first failing step skips the later
' exchange steps, but close and end still run. The form returns OK only when an update applies;
' other outcomes return No after a message.
Option Explicit On


Public Class frmCheckTarg

    Enum CHKRES
        NO_NEED
        UPPDATE_APPLICABLE
        VERSION_UNMATCH
        UNMATCH_PRODUCT
        CANNOT_CHECK
    End Enum

    Private Sub frmCheckTarg_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Offers IDs 1 to 127; index 0 preselects ID 1.
        For usbID As Long = 1 To 127
            Me.cbxUSBid.Items.Add(usbID.ToString)
        Next
        Me.cbxUSBid.SelectedIndex = 0

    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Dim chkResult As CHKRES

        Dim idStrs As String = ""
        ' No is the default; only the UPPDATE_APPLICABLE case changes it to OK before the form
        ' closes.
        Me.DialogResult = DialogResult.No

        Dim msg As String = ""
        ' Text that is not a number leaves usbID 0, which no instrument has, so the open fails.
        Dim usbID As Integer
        Integer.TryParse(Me.cbxUSBid.Text, usbID)
        chkResult = CHKRES.CANNOT_CHECK
        ' A nonzero return means a USB step failed and CheckIsTarget already showed its own
        ' message, so msg stays empty and nothing more is shown.
        If CheckIsTarget(usbID, chkResult, idStrs) = 0 Then 'success
            Select Case chkResult
                Case CHKRES.UPPDATE_APPLICABLE
                    Me.btnCancelChk.Enabled = True
                    Me.DialogResult = DialogResult.OK

                Case CHKRES.NO_NEED
                    msg = My.Resources.MSG_LATEST_VER

                Case CHKRES.VERSION_UNMATCH
                    msg = My.Resources.MSG_UNMATCH_VER

                Case CHKRES.UNMATCH_PRODUCT
                    msg = My.Resources.MSG_NOT_TARG
                Case Else
                    msg = My.Resources.MSG_NOT_TARG
            End Select
            ' Adds the string CheckIsTarget read, which is the firmware version for NO_NEED and
            ' VERSION_UNMATCH or the model for UNMATCH_PRODUCT.
            If idStrs <> "" Then
                msg = msg & vbCrLf & "  " & idStrs
            End If
        Else
        End If

        If msg <> "" Then
            MsgBox(msg, MsgBoxStyle.Exclamation)
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns 0 when the exchange completed and 1 after any USB failure. checkRes and strRead are
    ''' reset first, so a failure leaves CANNOT_CHECK and an empty string.
    ''' </summary>
    Private Function CheckIsTarget(ByVal intUSBid As Integer, ByRef checkRes As CHKRES, ByRef strRead As String) As Integer
        Dim hDev As Integer
        Dim strRcv As String
        Dim sts As Integer = 0
        strRcv = ""

        checkRes = CHKRES.CANNOT_CHECK
        strRead = ""

        ' If start fails, no device is opened or closed, but USBend below still runs.
        If MyUsb.USBstart(False, 3) <> 0 Then
            MsgBox(My.Resources.MSG_NO_USB, MsgBoxStyle.Exclamation)
            sts = 1
        Else
            Threading.Thread.Sleep(100)

            If MyUsb.USBopen(False, intUSBid, hDev) <> 0 Then
                MsgBox(My.Resources.MSG_FAIL_OPEN + vbCrLf + _
                       "  USB ID: " + intUSBid.ToString, MsgBoxStyle.Exclamation)
                sts = 1
            End If

            ' Each step runs only while sts is still 0.
            If sts = 0 Then
                If MyUsb.USBwrite(False, hDev, "*IDN?" + vbLf) <> 0 Then
                    MsgBox(My.Resources.MSG_SEND_ERR + vbCrLf + _
                           "  command : *IDN?", MsgBoxStyle.Exclamation)
                    sts = 1
                End If
            End If
            Threading.Thread.Sleep(5)

            If sts = 0 Then
                If MyUsb.USBread(hDev, strRcv) <> 0 Then
                    MsgBox(My.Resources.MSG_RCV_ERR + vbCrLf + _
                           "  command : *IDN?", MsgBoxStyle.Exclamation)
                    sts = 1
                End If
            End If
            Threading.Thread.Sleep(5)
            If (sts = 0) Then
                Dim delim() As String
                ' Fields are zero-based: field 1 is the model, field 3 the firmware version, e.g.
                ' "x,7351E,y,E00..." gives UPPDATE_APPLICABLE. A reply with fewer than four fields
                ' leaves CANNOT_CHECK.
                delim = Split(strRcv, ",")
                If UBound(delim) < 3 Then
                ElseIf delim(1).Equals("7351E", StringComparison.Ordinal) Then
                    If delim(3).StartsWith("E00") Then
                        checkRes = CHKRES.UPPDATE_APPLICABLE
                    ElseIf delim(3).StartsWith("E01") Then
                        checkRes = CHKRES.NO_NEED
                        strRead = delim(3)
                    Else
                        checkRes = CHKRES.VERSION_UNMATCH
                        strRead = delim(3)
                    End If
                Else
                    checkRes = CHKRES.UNMATCH_PRODUCT
                    strRead = delim(1)
                End If
            End If

            ' Runs whenever start succeeded, even if the write or read failed.
            MyUsb.USBclose(False, hDev)
        End If
        MyUsb.USBend(False)

        Return sts
    End Function

    Private Sub btnCancelChk_Click(sender As Object, e As EventArgs) Handles btnCancelChk.Click
        Me.Close()
    End Sub
End Class
