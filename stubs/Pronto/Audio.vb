' Stand-in for the notetaker's speech and sound: there is no such device here, so nothing sounds.
Public Class Audio
    Public Shared Sub ShutUp()
    End Sub

    Public Shared Sub BusyBeep_Start(ByVal ePriority As System.Threading.ThreadPriority, ByVal sWaveFile As String, ByVal bLoop As Boolean)
    End Sub

    Public Shared Sub BusyBeep_Stop(ByVal bPlayEndSound As Boolean)
    End Sub
End Class
