''' <summary>
''' Guide shown before a download: OK goes on, Cancel ends before anything is sent.
''' </summary>
Public Class GuideStart_Form

End Class
