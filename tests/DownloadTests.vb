''' <summary>
''' Runs frmDownload end to end against ausb and compares what reached the download interface with
''' the lines of the embedded images. ausb appends each received line to a temporary log, and Run
''' drives every window through an Answerer. Each test then checks the status label, the log and the
''' Answerer's Seen list once the dialog has closed. xUnit builds a new instance for each test, so
''' the constructor resets the process-wide AUSB settings that a test such as the stall or retry
''' test changes.
''' </summary>
Public Class DownloadTests

    ''' <summary>
    ''' GetTempFileName creates an empty file for each instance, and AUSB_LOG points ausb at it.
    ''' </summary>
    Private ReadOnly log As String = IO.Path.GetTempFileName()
    ''' <summary>
    ''' The Answerer reads this only when a guide appears, so a test can change it between two
    ''' Starts.
    ''' </summary>
    Private guideResult As DialogResult = DialogResult.OK

    Public Sub New()
        ' This *IDN? reply passes the target check, as the first TargetCheck case shows.
        Environment.SetEnvironmentVariable("AUSB_IDN", "X,7351E,1,E00.10")
        ' Unset means ausb falls back to USB ID 1.
        Environment.SetEnvironmentVariable("AUSB_ID", Nothing)
        Environment.SetEnvironmentVariable("AUSB_LOG", log)
        ' Unset means ausb accepts each image at its empty write.
        Environment.SetEnvironmentVariable("AUSB_STALL", Nothing)
    End Sub

    ''' <summary>
    ''' Every non-empty line of the eight images in the order they are sent, END after each.
    ''' </summary>
    Private Shared Function AllImages() As List(Of String)
        Dim lines As New List(Of String)
        ' The order here must match the order of sending: ROM0, then ROM3 to ROM9.
        For Each name In {"ROM0.s", "ROM3.s", "ROM4.s", "ROM5.s", "ROM6.s", "ROM7.s", "ROM8.s", "ROM9.s"}
            Using sr As New IO.StreamReader(GetType(frmDownload).Assembly.GetManifestResourceStream("Update7351." & name))
                ' Splitting on both CR and LF and dropping empty entries turns "a" CRLF "b" CRLF
                ' into just a and b, one entry per line.
                lines.AddRange(sr.ReadToEnd().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
            End Using
            ' ausb logs the empty write that ends an image as END.
            lines.Add("END")
        Next
        Return lines
    End Function

    Private Function Sent() As String()
        ' Returns one entry per write to the download interface since the log was last cleared.
        Return IO.File.ReadAllLines(log)
    End Function

    ''' <summary>
    ''' Shows frmDownload with a per-line delay; onMain clicks Start as the test needs, and the
    ''' window is closed after it. The check is passed, the guide answered with guideResult and the
    ''' finish dialog with finish.
    ''' </summary>
    Private Function Run(lngDelay As Long, finish As DialogResult, onMain As Action(Of frmDownload), Optional onCancel As Action(Of frmCancel) = Nothing) As Answerer
        ' Each window type gets a fixed answer. Anything else, such as a message box, is closed,
        ' which also ends its ShowDialog.
        Dim a As New Answerer(Sub(f)
                                  If TypeOf f Is frmDownload Then
                                      onMain(DirectCast(f, frmDownload))
                                      ' Closing the main window after onMain ends the ShowDialog
                                      ' below, so Run returns only when the test's clicks are
                                      ' done.
                                      f.Close()
                                  ElseIf TypeOf f Is frmCheckTarg Then
                                      DirectCast(f, frmCheckTarg).btnNext.PerformClick()
                                  ElseIf TypeOf f Is GuideStart_Form Then
                                      Dim guide = DirectCast(f, GuideStart_Form)
                                      ' guideResult is read when the guide appears, so a change
                                      ' made inside onMain applies to the next Start.
                                      If guideResult = DialogResult.OK Then guide.OK_Button.PerformClick() Else guide.Cancel_Button.PerformClick()
                                  ElseIf TypeOf f Is dlgFinish Then
                                      Dim dlg = DirectCast(f, dlgFinish)
                                      If finish = DialogResult.OK Then dlg.OK_Button.PerformClick() Else dlg.Retry_Button.PerformClick()
                                  ElseIf TypeOf f Is frmCancel Then
                                      ' Without onCancel the progress window gets no answer. It is
                                      ' still recorded in Seen.
                                      If onCancel IsNot Nothing Then onCancel(DirectCast(f, frmCancel))
                                  Else
                                      f.Close()
                                  End If
                              End Sub)
        ' Disposing stops the timer and rethrows any exception an answer raised, so an assertion
        ' failing inside onMain still fails the test.
        Using a
            Using frm As New frmDownload()
                ' An empty first argument starts in normal mode rather than retry mode.
                frm.ShowDialog(Nothing, "", lngDelay)
            End Using
        End Using
        ' Returned after disposal so the test can still read Seen.
        Return a
    End Function

    <Fact>
    Public Sub DownloadSendsTheEightImagesInOrder()
        Dim status As String = ""
        Dim a = Run(0, DialogResult.OK, Sub(frm)
                                            frm.btnStart.PerformClick()
                                            ' The status is read right after the click, so the
                                            ' send is expected to have finished inside it.
                                            status = frm.ToolStripStatusLabel3.Text
                                        End Sub)

        Assert.Equal(AllImages(), Sent())
        Assert.Equal(Update7351.My.Resources.MSG_TERMINATED, status)
        Assert.Contains("frmCancel", a.Seen)
    End Sub

    <Fact>
    Public Sub StopEndsTheSendAndALaterStartSendsAllAgain()
        ' The 50 ms pause per line keeps the first send running long enough to be stopped partway.
        Dim stopped As Integer
        Dim stops As Integer = 0
        Dim texts As New List(Of String)
        Run(50, DialogResult.OK,
            Sub(frm)
                AddHandler frm.ToolStripStatusLabel3.TextChanged, Sub() texts.Add(frm.ToolStripStatusLabel3.Text)
                frm.btnStart.PerformClick()
                ' This is the number of lines logged before the stop took effect.
                stopped = Sent().Length
                ' The log is emptied so that only the second Start's lines are compared below.
                IO.File.WriteAllText(log, "")
                frm.btnStart.PerformClick()
            End Sub,
            Sub(c)
                stops += 1
                ' Only the first progress window is stopped, so the second Start runs to the end.
                If stops = 1 Then c.btnStop.PerformClick()
            End Sub)

        ' A partial send holds at least one line and fewer than the full list.
        Assert.InRange(stopped, 1, AllImages().Count - 1)
        ' Empty texts and those beginning with S are ignored. The rest must be abort, then failed,
        ' then terminated, in that order.
        Assert.Equal({Update7351.My.Resources.MSG_ABORT, Update7351.My.Resources.MSG_FAILED, Update7351.My.Resources.MSG_TERMINATED},
                     texts.Where(Function(t) t.Length > 0 AndAlso Not t.StartsWith("S")))
        Assert.Equal(AllImages(), Sent())
    End Sub

    ' An image that the instrument never accepts ends the send as failed, before the next image.
    <Fact>
    Public Sub AnImageNeverAcceptedFailsTheDownload()
        ' ausb then never reports status 3 (image accepted).
        Environment.SetEnvironmentVariable("AUSB_STALL", "1")
        Dim status As String = ""
        Dim a = Run(0, DialogResult.OK, Sub(frm)
                                            frm.btnStart.PerformClick()
                                            status = frm.ToolStripStatusLabel3.Text
                                        End Sub)

        ' The log must hold exactly the first five entries of the expected list and nothing after
        ' them.
        Assert.Equal(AllImages().Take(5), Sent())
        Assert.Equal(Update7351.My.Resources.MSG_FAILED, status)
        Assert.DoesNotContain("dlgFinish", a.Seen)
    End Sub

    ' After Retry, the instrument is no longer seen in download mode (USB ID 2), yet the next
    ' Start skips the check and shows the guide.
    <Fact>
    Public Sub RetryLeavesFailedAndTheNextStartSkipsTheCheck()
        Dim status As String = ""
        ' Retry here presses Retry on the finish dialog.
        Dim a = Run(0, DialogResult.Retry, Sub(frm)
                                               frm.btnStart.PerformClick()
                                               status = frm.ToolStripStatusLabel3.Text
                                               ' ausb rereads this when an interface next starts,
                                               ' so an open under USB ID 1 then fails.
                                               Environment.SetEnvironmentVariable("AUSB_ID", "2")
                                               ' Cancelling the guide ends the second Start before
                                               ' anything is sent.
                                               guideResult = DialogResult.Cancel
                                               frm.btnStart.PerformClick()
                                           End Sub)

        Assert.Equal(Update7351.My.Resources.MSG_FAILED, status)
        ' After dlgFinish only the guide appears: no target check and no message box.
        Assert.Equal({"dlgFinish", "GuideStart_Form"}, a.Seen.SkipWhile(Function(s) s <> "dlgFinish"))
    End Sub

    <Fact>
    Public Sub RemainingTimeShowsHoursMinutesAndSecondsWithBlanksForZeroUnits()
        Using frm As New frmCancel()
            ' 3725 = 3600 + 2·60 + 5, which gives 1h 2min 5s.
            Assert.Equal(" 1h 2min 5s ", frm.formatSecToTime(3725))
            ' 65 s has zero hours, so the hour field is blanks instead of 0h.
            Assert.Equal("       1min 5s ", frm.formatSecToTime(65))
            ' 3605 s has zero minutes, so the minute field is blanked.
            Assert.Equal(" 1h     5s ", frm.formatSecToTime(3605))
        End Using
    End Sub

End Class
