Public Class EmailClientAppSettings
    Public Shared ReadOnly Instance As New EmailClientAppSettings

    ''' <summary>The mail folder, ending in a path separator.</summary>
    Public RootDirectoryPath As String
End Class
