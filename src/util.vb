Imports DirectMailClient
Imports DirectMailClient.Email.Tools

Public Class util

    ''' <summary>
    ''' This carries one open message between the main window, the two message forms, the
    ''' attachments form and the editor.
    ''' </summary>
    Public Class OpenEmailInfo
        Public Editor_OpenMailParams As Pronto.Editor.API.FileParameters
        Public Editor_PreviousStatus As Integer
        Public isNewEmail As Boolean
        Public openEmailMessage As MailMessage
        Public originalEmailMessage As MailMessage
        Public bReplied As Boolean
        Public bForwarded As Boolean
        Public bHeaderDataModified As Boolean
        Public bAttachmentsModified As Boolean
    End Class

    Public Enum eMessageFormats
        TXT_Message
        RTF_Message
    End Enum

    Public Enum eReply
        ToAll
        OnlyTo_ReplyTo
    End Enum

    Public Enum eNewEmailType
        NewEmail
        Reply
        Forward
    End Enum

    ''' <summary>A file name made from the title, with the characters a file name can't hold replaced.</summary>
    Public Shared Function GenerateFileName(ByVal sTitle As String) As String
        ' Path.GetInvalidFileNameChars depends on the platform, so the Windows set is added as
        ' well. For example, Re: a/b? becomes Re_ a_b_.
        For Each cInvalid As Char In Path.GetInvalidFileNameChars().Concat("\/:*?""<>|")
            sTitle = sTitle.Replace(cInvalid, "_"c)
        Next
        Return sTitle
    End Function

    ''' <summary>True where the line holds at least one address and each is name@domain with no blank.</summary>
    Public Shared Function IsValidEmailLine(ByVal sLine As String) As Boolean
        If String.IsNullOrEmpty(sLine) Then Return False
        Dim lstAddresses As List(Of clsEmailAddress) = DecodingAndEncodingHelper.SplitEmailLine(sLine)
        ' Nothing comes back for an open quote or angle bracket, and an empty list for a line of
        ' blanks and commas; both count as invalid.
        If lstAddresses Is Nothing OrElse lstAddresses.Count = 0 Then Return False
        For Each oAddress As clsEmailAddress In lstAddresses
            If Not Regex.IsMatch(oAddress.EmailAddress, "^[^@\s]+@[^@\s]+$") Then Return False
        Next
        Return True
    End Function

End Class
