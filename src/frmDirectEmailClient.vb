Imports DirectMailClient
Imports Pronto.Editor

''' <summary>
''' The main window loads the database, lists its messages and starts new, reply and forward
''' messages through frmNewEmail. It opens received ones through frmEmail, stores sent ones, and
''' brings a message form back when its body's editor window closes.
''' </summary>
<CLSCompliant(False)> _
Public Class frmDirectEmailClient
    ''' <summary>The names of the forms on show, the last shown at the end.</summary>
    Public Shared listofShownForms As New List(Of String)

    ''' <summary>The first argument is the mail folder.</summary>
    <STAThread()> _
    Public Shared Sub Main(ByVal args() As String)
        ' Main needs the folder argument, and it must be set before New, because the constructor
        ' reads the database from this path. Trimming and adding one separator turns both mail and
        ' mail/ into the same full path ending in a separator.
        EmailClientAppSettings.Instance.RootDirectoryPath = Path.GetFullPath(args(0)).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Application.Run(New frmDirectEmailClient)
    End Sub

    Private WithEvents oFR As Pronto.FormReader
    Private oEmailClientStrings As New clsEmailClientStrings
    Friend WithEvents fNewEmail As frmNewEmail
    Friend WithEvents fEmail As frmEmail
    Private oAccounts As Accounts
    Private lstMessageData As List(Of MailMessage)
    Private oNewEmailData As util.OpenEmailInfo

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        oFR = New Pronto.FormReader(Me, False)
        oFR.SetDefaultButton(btnOpen)
        oFR.LocalizeControls("EmailClientLoc.xml", Nothing)

        Dim fAttachments As New frmAttachments
        ' frmNewEmail gets the mail folder without its trailing separator.
        fNewEmail = New frmNewEmail(oEmailClientStrings, EmailClientAppSettings.Instance.RootDirectoryPath.TrimEnd(Path.DirectorySeparatorChar), fAttachments)
        fEmail = New frmEmail(fAttachments)
        ' EditorClosed is a Shared event, so this handler serves every editor window the program
        ' opens.
        AddHandler API.EditorClosed, AddressOf Editor_Closed
        FillMessageList()
    End Sub

    ''' <summary>Reads the accounts and the messages and lists each message with its sender and subject.</summary>
    Private Sub FillMessageList()
        ' The file is read again on each refill. lstMessageData keeps the file's order, so a list
        ' box index is also an index into it.
        Dim oDatabase As PECDBHandler.Database = PECDBHandler.Instance.ReadDatabase()
        oAccounts = oDatabase.oAccounts
        lstMessageData = oDatabase.Messages
        lstMessages.Items.Clear()
        For Each oMessage As MailMessage In lstMessageData
            lstMessages.Items.Add(oMessage.from & ": " & oMessage.subject)
        Next
    End Sub

    Private Function SelectedMessage() As MailMessage
        If lstMessages.SelectedIndex < 0 Then Return Nothing
        Return lstMessageData(lstMessages.SelectedIndex)
    End Function

    Private Sub StartNewEmail(ByVal oMessage As MailMessage, ByVal eType As util.eNewEmailType, Optional ByVal eReplyMode As util.eReply = util.eReply.ToAll)
        ' Reply and forward need a selected message, while a new message needs none.
        If oMessage Is Nothing AndAlso eType <> util.eNewEmailType.NewEmail Then Return
        ' List.Find gives Nothing when no account has active SMTP settings, and that Nothing is
        ' passed on as the sending account.
        fNewEmail.NewEmail(oMessage, oAccounts.Items.Find(Function(a) a.oSMTPSettings.bActive), oAccounts, eType, eReplyMode)
    End Sub

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        StartNewEmail(Nothing, util.eNewEmailType.NewEmail)
    End Sub

    Private Sub btnReply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReply.Click
        ' Reply and Reply all differ only in the eReply value passed on.
        StartNewEmail(SelectedMessage(), util.eNewEmailType.Reply, util.eReply.OnlyTo_ReplyTo)
    End Sub

    Private Sub btnReplyAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReplyAll.Click
        StartNewEmail(SelectedMessage(), util.eNewEmailType.Reply, util.eReply.ToAll)
    End Sub

    Private Sub btnForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnForward.Click
        StartNewEmail(SelectedMessage(), util.eNewEmailType.Forward)
    End Sub

    ''' <summary>Opens the selected message, its body in a read-only editor file in the message's format.</summary>
    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim oMessage As MailMessage = SelectedMessage()
        If oMessage Is Nothing Then Return
        Dim eFormat As API.FileFormat = API.FileFormat.TXT_Unicode
        If oMessage.messageFormat = util.eMessageFormats.RTF_Message Then eFormat = API.FileFormat.RTF
        Dim oEmailInfo As New util.OpenEmailInfo
        oEmailInfo.openEmailMessage = oMessage
        ' The body gets a file name made from the subject and opens read-only in the editor,
        ' marked as temporary.
        oEmailInfo.Editor_OpenMailParams = API.NewFile(util.GenerateFileName(oMessage.subject), eFormat, oMessage.MessageBody, True, True)
        ' Status counts the edits made in the editor window, so this records the count at opening
        ' as a baseline.
        oEmailInfo.Editor_PreviousStatus = oEmailInfo.Editor_OpenMailParams.Status
        fEmail.Show(oEmailInfo, True, oEmailClientStrings)
    End Sub

    Private Sub fNewEmail_OnShowMessageBox(ByVal sMessageForBraille As String, ByVal sMessageForSpeech As String) Handles fNewEmail.OnShowMessageBox
        ' Only the braille text is shown here; the speech text is not used.
        MessageBox.Show(sMessageForBraille, Text)
    End Sub

    Private Sub fNewEmail_OnEmailShowBody(ByVal oOpenedEmailData As util.OpenEmailInfo) Handles fNewEmail.OnEmailShowBody
        oOpenedEmailData.Editor_OpenMailParams.Show()
    End Sub

    Private Sub fNewEmail_OnNewEmailToEdit(ByVal oOpenedEmailData As util.OpenEmailInfo) Handles fNewEmail.OnNewEmailToEdit
        ' This is kept so Editor_Closed can tell the new message's body window from a received
        ' message's window.
        oNewEmailData = oOpenedEmailData
    End Sub

    ''' <summary>The message is stored; delivery to a mail server is no part of this program.</summary>
    Private Sub fNewEmail_OnNewEmailToSend(ByVal oOpenedEmailData As util.OpenEmailInfo, ByVal bSendLater As Boolean) Handles fNewEmail.OnNewEmailToSend
        ' UpdateMessageData reads the file again, replaces the message with the same messageID or
        ' appends it, and writes the file. Refilling then lists an appended message last.
        PECDBHandler.Instance.UpdateMessageData(oOpenedEmailData.openEmailMessage)
        FillMessageList()
    End Sub

    ''' <summary>The files of a received message's attachments lie in the Temporary folder.</summary>
    Private Sub fEmail_OnSaveAttachment(ByVal oAttachment As MailAttachment, ByVal sFileWithPath As String) Handles fEmail.OnSaveAttachment
        Try
            ' The overwrite flag replaces an existing file at the chosen path. Only IOException is
            ' caught and shown.
            File.Copy(EmailClientAppSettings.Instance.RootDirectoryPath & "Temporary\" & oAttachment.FileName, sFileWithPath, True)
        Catch ex As IOException
            MessageBox.Show(ex.Message, Text)
        End Try
    End Sub

    ''' <summary>Brings back the form whose body the editor window showed.</summary>
    Private Sub Editor_Closed(ByVal oFile As API.FileParameters)
        ' The check compares object references, so it matches only the FileParameters object
        ' stored at opening. The new message is checked before the received one.
        If oNewEmailData IsNot Nothing AndAlso oFile Is oNewEmailData.Editor_OpenMailParams Then
            fNewEmail.Show(oNewEmailData, True, oAccounts)
        ElseIf fEmail.openEmailData IsNot Nothing AndAlso oFile Is fEmail.openEmailData.Editor_OpenMailParams Then
            fEmail.Show(fEmail.openEmailData, True, oEmailClientStrings)
        End If
    End Sub
End Class
