Namespace My

    ''' <summary>
    ''' The start: shows frmDownload and ends the program when it closes. The first argument ("-d"
    ''' starts in retry mode) and the second, the pause after each sent line in milliseconds, are
    ''' passed to its ShowDialog.
    ''' </summary>
    Partial Friend Class MyApplication

        Friend Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim strParam As String = ""
            Dim lngDelay As Long = 0

            If e.CommandLine.Count > 0 Then strParam = e.CommandLine(0)
            If e.CommandLine.Count > 1 Then lngDelay = CLng(e.CommandLine(1))

            Dim frm As New frmDownload()
            frm.ShowDialog(Nothing, strParam, lngDelay)
            frm.Dispose()

            e.Cancel = True
        End Sub

    End Class

End Namespace
