''' <summary>
''' Pauses the calling thread; the Long milliseconds are narrowed to Integer.
''' </summary>
Module MyGlobal

    Public Sub Sleep(ByVal lngMilliseconds As Long)
        Threading.Thread.Sleep(CInt(lngMilliseconds))
    End Sub

End Module
