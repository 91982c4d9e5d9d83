' Runs a progress dialog. It shows one of three status labels, advances a progress bar with a
' percentage, and estimates the remaining time from a stopwatch. A Stop button raises
' CanselClicked for the caller to handle. SetMaxMin must run before ProgressInc for the time
' estimate to appear, because only SetMaxMin creates the stopwatch and sets isEnableTimeDisp. The
' DoEvents calls let the form repaint while the caller keeps the UI thread busy.
Option Strict Off
Option Explicit On

Friend Class frmCancel
    Private StartTime As Decimal
    Private myFreq As Long
    '-----------------------------------------------------------------------
    '[機能]経過時間表示機能を起動するか否かを表すフラグ
    '[引数]なし
    '[戻値]True=動作中
    '-----------------------------------------------------------------------
    Private isEnableTimeDisp As Boolean
    '-----------------------------------------------------------------------
    '[機能]経過時間表示機能で使用するストップウッチオブジェクト
    '[引数]なし
    '[戻値]なし
    '-----------------------------------------------------------------------
    Private myStopWatch As Stopwatch

    '-----------------------------------------------------------------------
    ' Name  : dispMsg
    ' Desc  : 表示メッセージの種類の列挙を表す
    ' Param : None
    ' Return: None
    '-----------------------------------------------------------------------
    Private EnmSelDispMsg As dispMsg
    ''' <summary>
    ''' The value picks which of the three labels SetDispMessage makes visible.
    ''' </summary>
    Enum dispMsg As Integer
        Downloading = 0
        ReadingData = 1
        WritingData = 2
    End Enum
    '-----------------------------------------------------------------------
    ' Name  : btnStop_Click
    ' Desc  : 中止ボタン押下時の処理
    ' Param : sender - イベント発生元オブジェクト
    '       : e - イベント
    ' Return: None
    '-----------------------------------------------------------------------
    Private Sub btnStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnStop.Click
        ' Pending window messages are processed before the event is raised. Handlers then run
        ' synchronously on the UI thread.
        System.Windows.Forms.Application.DoEvents()
        RaiseEvent CanselClicked(Me, Nothing)
    End Sub
    Public Event CanselClicked(ByVal sender As Object, ByVal e As EventArgs)
    '-----------------------------------------------------------------------
    ' Name  : frmCancel_Load
    ' Desc  : ロードイベントハンドラ
    ' Param : sender - イベント発生元オブジェクト
    '       : e - イベント
    ' Return: None
    '-----------------------------------------------------------------------
    Private Sub frmCancel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Each load starts the bar at Minimum and clears the remaining-time text.
        ProgressBar1.Value = ProgressBar1.Minimum
        costTime_Label.Text = ""
    End Sub
    '-----------------------------------------------------------------------
    ' Name  : SetCancelButton
    ' Desc  : キャンセルボタンの表示状態を設定する
    ' Param : blnEnable - True = 使用可能/False = 使用不可
    ' Return: None
    '-----------------------------------------------------------------------
    Public Sub SetCancelButton(ByVal blnEnable As Boolean)
        ' Hiding the button, rather than disabling it, means it cannot be clicked, so
        ' CanselClicked cannot be raised.
        btnStop.Visible = blnEnable
    End Sub
    '-----------------------------------------------------------------------
    ' Name  : SetDispMessage
    ' Desc  : 表示メッセージの表示状態を設定する
    ' Param : enmMsg - 表示メッセージ
    ' Return: None
    '-----------------------------------------------------------------------
    Public Sub SetDispMessage(ByVal enmMsg As dispMsg)
        EnmSelDispMsg = enmMsg

        ' All three labels are hidden first, so at most one shows. A value outside the enum leaves
        ' none visible.
        lblDLmessage.Visible = False
        lblReadData.Visible = False
        lblWriteData.Visible = False
        Select Case enmMsg
            Case dispMsg.Downloading
                lblDLmessage.Visible = True
            Case dispMsg.ReadingData
                lblReadData.Visible = True
            Case dispMsg.WritingData
                lblWriteData.Visible = True
        End Select
        ' Repaints the label at once when this is called from a busy loop.
        System.Windows.Forms.Application.DoEvents()
    End Sub
    '-----------------------------------------------------------------------
    '[機能]終了時間の算出・表示を行う
    '[引数]inc 整数値
    '[戻値]なし
    '-----------------------------------------------------------------------
    Public Sub ProgressInc(ByRef inc As Integer)
        ' Any failing statement is skipped. For example, Value 98, Maximum 99 and inc 5 makes the
        ' assignment throw, so Value stays 98.
        On Error Resume Next

        If (ProgressBar1.Value < ProgressBar1.Maximum) Then
            ProgressBar1.Value = ProgressBar1.Value + inc
        End If
        '----------
        '終了予測時間の算出
        '----------
        Dim prog_rate As Double
        ' At Maximum the rate is 100, e.g. Min 0, Max 99, Value 99 gives 100.
        prog_rate = (ProgressBar1.Value - ProgressBar1.Minimum) / (ProgressBar1.Maximum - ProgressBar1.Minimum) * 100.0#
        ' CShort rounds to the nearest whole number, and Str puts a leading space before
        ' non-negative values.
        Percentage.Text = Str(CShort(prog_rate))

        ' The estimate refreshes only when Value is a multiple of 30. With inc 1 that happens at
        ' 30, 60, 90; larger steps can skip these.
        If (isEnableTimeDisp And ((ProgressBar1.Value Mod 30) = 0)) Then
            Dim p_Sec As Decimal
            p_Sec = myStopWatch.Elapsed.TotalSeconds
            Dim _restTime As Decimal
            ' The time left is the elapsed time scaled by the remaining share over the finished
            ' share. For example, 25% done after 60 s gives 75 / 25 × 60 = 180 s.
            _restTime = (100.0 - prog_rate) / prog_rate * p_Sec
            costTime_Label.Text = formatSecToTime(_restTime)
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    '-----------------------------------------------------------------------
    '[機能]秒数を 日数・時間・分・秒の 文字列に変換する
    '[引数]変換対象のとき間を sec で格納した数値
    '[戻値]文字列
    '-----------------------------------------------------------------------
    Public Function formatSecToTime(ByVal restTime As Decimal) As String
        ' 秒表示を抽出
        Dim r_Sec As Integer
        ' Assigning a Decimal to an Integer rounds it. For example, 3725.4 gives r_Sec 5, then
        ' 62.006 gives r_Min 2, then 1.0001 gives r_hur 1.
        r_Sec = restTime Mod 60
        Dim r_Min As Integer
        restTime = (restTime - r_Sec) / 60
        '分を抽出
        r_Min = restTime Mod 60
        '------------------
        '表示の整形
        '------------------
        Dim interimVal As String
        restTime = (restTime - r_Min) / 60
        '時を抽出
        Dim r_hur As Integer
        ' Mod 24 drops whole days, so 90000 s (25 h) shows as 1 hour.
        r_hur = restTime Mod 24

        '人間に都合の良い表記に(文字列の連結)
        If (0 < r_hur) Then
            interimVal = Str(r_hur) & My.Resources.UNIT_HOUR
        Else
            ' Blanks stand in for a zero hour or minute part so the seconds stay roughly in the
            ' same column.
            interimVal = "      "
        End If

        If (r_Min <> 0) Then
            interimVal = interimVal & Str(r_Min) & My.Resources.UNIT_MIN
        Else
            interimVal = interimVal & "    "
        End If

        interimVal = interimVal & Str(r_Sec) & My.Resources.UNIT_SEC & " "

        formatSecToTime = interimVal

    End Function
    '-----------------------------------------------------------------------
    ' Name  : SetMaxMin
    ' Desc  : Maximum/Minimumの設定と終了予測時間表示を行う。
    ' Param : min - Minimumの値
    '       : max - Maximumの値
    ' Return: None
    '-----------------------------------------------------------------------
    Public Sub SetMaxMin(ByRef min As Integer, ByRef max As Integer)
        ' Value is reset to Minimum, and a new stopwatch starts each call, so the estimate
        ' measures only from this call.
        ProgressBar1.Maximum = max
        ProgressBar1.Minimum = min
        ProgressBar1.Value = ProgressBar1.Minimum
        myStopWatch = New Stopwatch()
        myStopWatch.Start()
        isEnableTimeDisp = True
    End Sub
End Class
