Namespace Global.DirectMailClient

    ''' <summary>
    ''' One message as the database file and the forms hold it. The string fields start as empty
    ''' strings, so a new message can be stored or joined into list text before every header is
    ''' filled in.
    ''' </summary>
    Public Class MailMessage
        Public from As String = ""
        Public toField As String = ""
        Public cc As String = ""
        Public bcc As String = ""
        Public replyTo As String = ""
        Public subject As String = ""
        Public MessageBody As String = ""
        Public messageID As String = ""
        Public sCurrentAccountMailAddress As String = ""
        Public dateMsg As Date
        Public read As Boolean
        Public imapMessage As Boolean
        ''' <summary>
        ''' btnOpen_Click opens the body as RTF only for RTF_Message. Any other value opens it as
        ''' Unicode text.
        ''' </summary>
        Public messageFormat As ProntoAppsFT2.util.eMessageFormats
        ''' <summary>
        ''' Each message gets its own list when it is created, so frmAttachments can list and add to
        ''' it without creating one first.
        ''' </summary>
        Public attachmentsList As New MailAttachments
    End Class

    Public Class MailAttachment
        Public FileName As String
        ''' <summary>The folder of the file, ending in its separator.</summary>
        Public FilePath As String
        ''' <summary>
        ''' AddAttachment rounds this up to whole kilobytes, so 1 byte gives 1 and 1025 bytes give
        ''' 2.
        ''' </summary>
        Public SizeInKBytes As Long
        Public EMLFileName As String
        Public EMLFolderName As String
    End Class

    ''' <summary>
    ''' A named list type, so the attachments form can pass a message's whole list in its
    ''' UpdatedAttachmentsList event.
    ''' </summary>
    Public Class MailAttachments
        Inherits List(Of MailAttachment)
    End Class

    Public Class ServerSettings
        ''' <summary>
        ''' The main window sends a new message from the first account whose SMTP settings have this
        ''' set.
        ''' </summary>
        Public bActive As Boolean
    End Class

    Public Class Account
        Public sName As String
        Public sEmailAddress As String
        Public oSMTPSettings As New ServerSettings
        Public oIMAPSettings As New ServerSettings

        Public Function YourNameAndAddress() As String
            Return """" & sName & """ <" & sEmailAddress & ">"
        End Function

        ''' <summary>
        ''' Where an Account is turned into text, for example as the item of a list control, it
        ''' shows as name and address.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return YourNameAndAddress()
        End Function
    End Class

    Public Class Accounts
        Public Items As New List(Of Account)
    End Class

    Public Class clsEmailAddress
        Public DisplayName As String = ""
        Public EmailAddress As String = ""
    End Class

End Namespace

Namespace Global.DirectMailClient.Email.Tools

    Public Class DecodingAndEncodingHelper

        ''' <summary>
        ''' Splits an address line at the commas outside double quotes. Each part is
        ''' "Display Name" &lt;address&gt;, Display Name &lt;address&gt; or a bare address; blank
        ''' parts are skipped. Nothing where a quote or an angle bracket is left open.
        ''' </summary>
        Public Shared Function SplitEmailLine(ByVal sLine As String) As List(Of clsEmailAddress)
            Dim lstParts As New List(Of String)
            Dim bInQuotes As Boolean = False
            Dim iStart As Integer = 0
            For i As Integer = 0 To sLine.Length - 1
                If sLine(i) = """"c Then
                    bInQuotes = Not bInQuotes
                ElseIf sLine(i) = ","c AndAlso Not bInQuotes Then
                    lstParts.Add(sLine.Substring(iStart, i - iStart))
                    iStart = i + 1
                End If
            Next
            ' An odd number of quotes leaves the state on at the end, and the whole line is
            ' rejected rather than split.
            If bInQuotes Then Return Nothing
            ' The text after the last separating comma is the last part. A trailing comma adds an
            ' empty part, which the loop below skips.
            lstParts.Add(sLine.Substring(iStart))

            Dim lstAddresses As New List(Of clsEmailAddress)
            For Each sPart As String In lstParts
                sPart = sPart.Trim()
                If sPart = "" Then Continue For
                Dim oAddress As New clsEmailAddress
                ' The last '<' is taken, so a '<' inside the display name does not cut the address
                ' short.
                Dim iOpen As Integer = sPart.LastIndexOf("<"c)
                If iOpen >= 0 Then
                    If Not sPart.EndsWith(">") Then Return Nothing
                    oAddress.EmailAddress = sPart.Substring(iOpen + 1, sPart.Length - iOpen - 2).Trim()
                    oAddress.DisplayName = sPart.Substring(0, iOpen).Trim().Trim(""""c)
                ElseIf sPart.Contains(">") Then
                    Return Nothing
                Else
                    ' A bare address keeps the empty DisplayName.
                    oAddress.EmailAddress = sPart
                End If
                lstAddresses.Add(oAddress)
            Next
            Return lstAddresses
        End Function

    End Class

End Namespace
