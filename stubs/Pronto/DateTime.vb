' Stand-in for the notetaker's date and time formatting.
Public Class DateTime
    Public Shared Function Date2Str(ByVal d As Date) As String
        Return d.ToString("d")
    End Function

    Public Shared Function Time2HMSStr(ByVal d As Date) As String
        Return d.ToString("HH:mm:ss")
    End Function
End Class
