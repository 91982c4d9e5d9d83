Imports System.Collections.ObjectModel
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Tests program startup and frmCheckTarg against ausb. Each test sets AUSB_IDN itself.
''' </summary>
Public Class ProgramTests

    Public Sub New()
        ' These are reset because an earlier test may leave them set. With AUSB_LOG unset, nothing
        ' is logged.
        Environment.SetEnvironmentVariable("AUSB_ID", Nothing)
        Environment.SetEnvironmentVariable("AUSB_LOG", Nothing)
        Environment.SetEnvironmentVariable("AUSB_STALL", Nothing)
    End Sub

    Private Shared Function Res(name As String) As String
        ' Looks up a message by resource name, so that InlineData can name it as a string.
        Return Update7351.My.Resources.ResourceManager.GetString(name)
    End Function

    ' "-d" starts in retry mode: the instrument is in normal mode under USB ID 2, yet Start goes
    ' straight to the guide.
    <Fact>
    Public Sub StartOpensTheMainWindowAndDashDSkipsTheCheck()
        Environment.SetEnvironmentVariable("AUSB_IDN", "X,7351E,1,E00.10")
        ' The instrument sits under USB ID 2, so only skipping the check lets Start reach the
        ' guide.
        Environment.SetEnvironmentVariable("AUSB_ID", "2")
        Dim texts As String = ""
        Dim a As New Answerer(Sub(f)
                                  If TypeOf f Is frmDownload Then
                                      Dim frm = DirectCast(f, frmDownload)
                                      ' The texts are captured while the form is open and compared
                                      ' below with its designer resources.
                                      texts = frm.Text & "|" & frm.Label5.Text & "|" & frm.btnStart.Text
                                      frm.btnStart.PerformClick()
                                      frm.Close()
                                  ElseIf TypeOf f Is GuideStart_Form Then
                                      DirectCast(f, GuideStart_Form).Cancel_Button.PerformClick()
                                  End If
                              End Sub)
        Using a
            ' Startup is called directly with "-d" as the only argument, so the line delay stays
            ' 0. It returns only after the main window closes.
            Call New Update7351.My.MyApplication().MyApplication_Startup(Nothing, New StartupEventArgs(New ReadOnlyCollection(Of String)({"-d"})))
        End Using

        ' The designer texts are keyed as "$this.Text" and "Control.Property".
        Dim rm As New ComponentModel.ComponentResourceManager(GetType(frmDownload))
        Assert.Equal(rm.GetString("$this.Text") & "|" & rm.GetString("Label5.Text") & "|" & rm.GetString("btnStart.Text"), texts)
        ' The main window is followed directly by the guide, with no check form between them.
        Assert.Equal({"frmDownload", "GuideStart_Form"}, a.Seen)
    End Sub

    ' usbID Nothing presses Cancel; message "" means none is shown.
    <Theory>
    <InlineData("X,7351E,1,E00.10", "1", DialogResult.OK, "", "")>
    <InlineData("X,7351E,1,E01.02", "1", DialogResult.No, "MSG_LATEST_VER", vbCrLf & "  E01.02")>
    <InlineData("X,7351E,1,D00.01", "1", DialogResult.No, "MSG_UNMATCH_VER", vbCrLf & "  D00.01")>
    <InlineData("X,7000A,1,E00.10", "1", DialogResult.No, "MSG_NOT_TARG", vbCrLf & "  7000A")>
    <InlineData("X,7351E", "1", DialogResult.No, "MSG_NOT_TARG", "")>
    <InlineData("X,7351E,1,E00.10", "2", DialogResult.No, "MSG_FAIL_OPEN", vbCrLf & "  USB ID: 2")>
    <InlineData("X,7351E,1,E00.10", "abc", DialogResult.No, "MSG_FAIL_OPEN", vbCrLf & "  USB ID: 0")>
    <InlineData(Nothing, "1", DialogResult.No, "MSG_NO_USB", "")>
    <InlineData("X,7351E,1,E00.10", Nothing, DialogResult.Cancel, "", "")>
    Public Sub TargetCheck(idn As String, usbID As String, result As DialogResult, message As String, detail As String)
        ' Nothing unsets AUSB_IDN, so ausb_start fails and MSG_NO_USB is expected.
        Environment.SetEnvironmentVariable("AUSB_IDN", idn)
        Dim ret As DialogResult
        Dim a As New Answerer(Sub(f)
                                  If TypeOf f Is frmCheckTarg Then
                                      Dim frm = DirectCast(f, frmCheckTarg)
                                      If usbID Is Nothing Then
                                          frm.btnCancelChk.PerformClick()
                                      Else
                                          ' For "abc" the expected message reports USB ID 0.
                                          frm.cbxUSBid.Text = usbID
                                          frm.btnNext.PerformClick()
                                      End If
                                  Else
                                      ' Message boxes are closed; their text is already in Seen.
                                      f.Close()
                                  End If
                              End Sub)
        Using a
            Using frm As New frmCheckTarg()
                ret = frm.ShowDialog()
            End Using
        End Using

        Assert.Equal(result, ret)
        Dim expected As New List(Of String) From {"frmCheckTarg"}
        ' The expected text is the resource message plus the detail, e.g. MSG_FAIL_OPEN followed
        ' by CRLF "  USB ID: 2".
        If message <> "" Then expected.Add(Res(message) & detail)
        Assert.Equal(expected, a.Seen)
    End Sub

End Class
