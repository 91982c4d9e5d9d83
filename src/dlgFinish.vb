''' <summary>
''' Each handler stores a DialogResult and then closes the form, so the code that showed this dialog
''' can read which button ended it: OK, Retry or Cancel.
''' </summary>
Public Class dlgFinish

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Retry_Button_Click(sender As Object, e As EventArgs) Handles Retry_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub
End Class
