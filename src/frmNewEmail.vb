' Hosts the header form for composing a new email, a reply or a forward. NewEmail builds a
' util.OpenEmailInfo that pairs a MailMessage with an editor file holding the body, raises
' OnNewEmailToEdit, and then shows either this form or the editor file. While the form is open,
' To, Cc, BCc, subject and the sending account live in the shared openEmailData; each text box is
' copied back on LostFocus and sets bHeaderDataModified. Contact picks arrive through the delegate
' that MyNew registers. SendEmail checks the storage media and the headers, pulls the body from
' the foreground editor file, hides the form and raises OnNewEmailToSend for the owner to act on.
Imports Pronto
Imports Pronto.Editor
Imports Pronto.Applications
Imports DirectMailClient
Imports DirectMailClient.Email.Tools
Imports System.Threading
Imports System.IO


''' <summary>
''' One instance is reused for every message, because Show overwrites openEmailData and refills all
''' fields. The exception is UseRTFFormatForNewEmails: FillDataFields can only set it to True, so it
''' stays True until NewEmail assigns it again.
''' </summary>
<System.CLSCompliantAttribute(false)> _
Public Class frmNewEmail

    ''' <summary>
    ''' Root folder where CheckIfStorageMediaIsReadOnly writes its probe file. Only the
    ''' three-argument constructor sets it, so after the parameterless constructor it is Nothing.
    ''' </summary>
    Private sCurrentStorageMediaName As String

    ''' <summary>
    ''' The storage name is stored before InitializeComponent. MyNew must run after
    ''' InitializeComponent because it configures the designer-created text boxes and buttons.
    ''' oEmailClientStrings is assigned only after MyNew returns, so MyNew itself must not use it.
    ''' </summary>
    Public Sub New(ByVal oMailClientStrings As clsEmailClientStrings, ByVal sStorageMediaName As String, ByVal formAttachments As frmAttachments)
        MyBase.New()

        sCurrentStorageMediaName = sStorageMediaName
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        MyNew("EmailClientLoc.xml")
        oEmailClientStrings = oMailClientStrings
        fAttachments = formAttachments
    End Sub

    ''' <summary>
    ''' This constructor skips MyNew. That leaves the form without localization, without default and
    ''' cancel buttons and without contact registration, and oEmailClientStrings and fAttachments
    ''' stay Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private WithEvents oFR As Pronto.FormReader
    Private oEmailClientStrings As clsEmailClientStrings
    Private WithEvents fAttachments As frmAttachments
    ''' <summary>
    ''' The delegate is held in a field so the instance handed to RegisterContactData stays
    ''' referenced for as long as the form lives.
    ''' </summary>
    Private m_delegate_contactdata As Applications.Connection.Del_ContactData = AddressOf OnContactData
    ''' <summary>
    ''' Decides whether CreateNewEmail opens the new body file as RTF or as Unicode text. NewEmail
    ''' overwrites it on every call.
    ''' </summary>
    Public UseRTFFormatForNewEmails As Boolean = False

    ''' <summary>
    ''' The FormReader binds Enter to btnSend and Escape-style cancel to btnClose, then localizes
    ''' the control texts from sLocFile. If registering the contact callback fails, the exception is
    ''' swallowed and the form still works; OnContactData then simply never fires.
    ''' </summary>
    Public Sub MyNew(ByVal sLocFile As String)
        txtTo.NonLiteraryContext = True
        txtCc.NonLiteraryContext = True
        txtBCc.NonLiteraryContext = True
        oFR = New Pronto.FormReader(Me, False)
        oFR.SetDefaultButton(btnSend)
        oFR.SetCancelButton(btnClose)
        oFR.LocalizeControls(sLocFile, Nothing)
        Try
            Applications.Connection.AppConnectionContactData.RegisterContactData(m_delegate_contactdata)
        Catch ex As Exception
        End Try
    End Sub

#Region "Events"


    ''' <summary>
    ''' Raised by NewEmail once the email info is complete and before anything is shown, so the
    ''' owner can take charge of the open email.
    ''' </summary>
    Public Event OnNewEmailToEdit(ByVal oOpenedEmailData As util.OpenEmailInfo)
    ''' <summary>
    ''' Raised only after validation passes and after the editor text has been copied into
    ''' MessageBody. bSendLater is True only when it comes from the Send later button.
    ''' </summary>
    Public Event OnNewEmailToSend(ByVal oOpenedEmailData As util.OpenEmailInfo, ByVal bSendLater As Boolean)
    Public Event OnEmailClose(ByVal oOpenedEmailData As util.OpenEmailInfo)
    ''' <summary>
    ''' Raised after the form has hidden itself, so the owner can bring the body editor to the
    ''' front.
    ''' </summary>
    Public Event OnEmailShowBody(ByVal oOpenedEmailData As util.OpenEmailInfo)
    ''' <summary>
    ''' Every raise site in this form passes the same text as both arguments.
    ''' </summary>
    Public Event OnShowMessageBox(ByVal sMessageForBraille As String, ByVal sMessageForSpeech As String)

#End Region

#Region "Private Functions"


    ''' <summary>
    ''' Opens the original message's body as a new editor file so that CreateAnswerFile can quote
    ''' it. An RTF message opens as RTF; any other format opens as Unicode text. Any exception
    ''' returns Nothing, which both callers treat as failure.
    ''' </summary>
    Private Function OpenExistingEmailInEditor(ByVal oEmailMessage As MailMessage, Optional ByVal bReadOnly As Boolean = True) As API.FileParameters
        Dim eFormat As Editor.API.FileFormat
        If oEmailMessage.messageFormat = util.eMessageFormats.RTF_Message Then
            eFormat = Editor.API.FileFormat.RTF
        Else
            eFormat = Editor.API.FileFormat.TXT_Unicode
        End If
        Dim sCurrentFileTitle As String = oEmailMessage.subject
        ' An empty subject falls back to the localized new-message title, so the generated file
        ' name always has a base.
        If sCurrentFileTitle = "" Then
            sCurrentFileTitle = oEmailClientStrings.msg_NewMessage
        End If
        Dim sFileName As String = util.GenerateFileName(sCurrentFileTitle)
        Try
            Dim sShortBody As String
            ' The quoted body is cut to its first 32000 characters. For example, a 40000-character
            ' body passes only characters 0 to 31999 to the editor.
            If oEmailMessage.MessageBody.Length > 32000 Then
                sShortBody = oEmailMessage.MessageBody.Substring(0, 32000)
            Else
                sShortBody = oEmailMessage.MessageBody

            End If
            Return API.NewFile(sFileName, eFormat, sShortBody, True, True)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Creates the info for a brand-new email. With bUseCurrentTextFromEditor set, the foreground
    ''' editor file is occupied first and then taken over as the body. Otherwise a new file is
    ''' opened, titled with the new-message string and filled with the message's existing body.
    ''' </summary>
    Private Function CreateNewEmail(Optional ByVal oMailMessage As MailMessage = Nothing, Optional ByVal bUseCurrentTextFromEditor As Boolean = False) As util.OpenEmailInfo
        Dim eFormat As Editor.API.FileFormat
        Dim oEmailMessage As MailMessage
        If oMailMessage Is Nothing Then
            oEmailMessage = New MailMessage
        Else
            oEmailMessage = oMailMessage
        End If
        If UseRTFFormatForNewEmails = True Then
            eFormat = Editor.API.FileFormat.RTF
        Else
            eFormat = Editor.API.FileFormat.TXT_Unicode
        End If
        Dim oFileParams As Editor.API.FileParameters
        If bUseCurrentTextFromEditor = False Then
            oFileParams = API.NewFile(oEmailClientStrings.msg_NewMessage, eFormat, oEmailMessage.MessageBody, False, False)
        Else
            API.OccupyForegroundFile()
            oFileParams = API.GetForegroundFile()
        End If
        Dim oEmailInfo As New util.OpenEmailInfo
        oEmailInfo.Editor_OpenMailParams = oFileParams
        ' Records the editor file's status at the moment the email is created.
        oEmailInfo.Editor_PreviousStatus = oFileParams.Status
        oEmailInfo.isNewEmail = True
        oEmailInfo.openEmailMessage = oEmailMessage

        Return oEmailInfo

    End Function

    ''' <summary>
    ''' Starts the reply with the sender as its only recipient. OnlyTo_ReplyTo switches to replyTo
    ''' when that field is non-empty and a valid address line. ToAll appends the original To list
    ''' and copies Cc and BCc, each without the current account's address. Any other mode keeps just
    ''' the sender, with Cc and BCc empty.
    ''' </summary>
    Private Function CreateReplyMessage(ByVal oEmailMessage As MailMessage, Optional ByVal ReplyMode As util.eReply = util.eReply.ToAll) As util.OpenEmailInfo

        Dim oReplyEmail As New MailMessage
        Dim sText As String
        Dim oEmailInfo As New util.OpenEmailInfo
        oReplyEmail.read = True
        oReplyEmail.sCurrentAccountMailAddress = oEmailMessage.sCurrentAccountMailAddress
        oReplyEmail.imapMessage = oEmailMessage.imapMessage
        oReplyEmail.dateMsg = Now
        oReplyEmail.cc = ""
        oReplyEmail.bcc = ""
        ' The prefix is prepended unconditionally, so replying to a reply stacks it twice.
        oReplyEmail.subject = oEmailClientStrings.msg_ReplySubjectString & oEmailMessage.subject
        oReplyEmail.toField = oEmailMessage.from

        Select Case ReplyMode
            Case util.eReply.OnlyTo_ReplyTo
                If Not String.IsNullOrEmpty(oEmailMessage.replyTo) AndAlso util.IsValidEmailLine(oEmailMessage.replyTo) Then
                    oReplyEmail.toField = oEmailMessage.replyTo
                End If
            Case util.eReply.ToAll

                Dim sAddressToAdd As String
                sAddressToAdd = RemoveCurrentAccountAddressFromTheEmailLine(oEmailMessage.toField, oEmailMessage.sCurrentAccountMailAddress)
                ' Worked example: the sender is "a@x", the original To is "me@y, b@z" and the
                ' account is me@y. sAddressToAdd becomes "b@z", and toField becomes "a@x, "
                ' followed by " b@z", giving "a@x,  b@z". When nothing is left to add, only a
                ' trailing space is appended.
                If Not String.IsNullOrEmpty(oReplyEmail.toField) AndAlso Not String.IsNullOrEmpty(sAddressToAdd) Then
                    oReplyEmail.toField &= ", "
                End If
                oReplyEmail.toField &= " " & sAddressToAdd
                oReplyEmail.cc = RemoveCurrentAccountAddressFromTheEmailLine(oEmailMessage.cc, oEmailMessage.sCurrentAccountMailAddress)
                oReplyEmail.bcc = RemoveCurrentAccountAddressFromTheEmailLine(oEmailMessage.bcc, oEmailMessage.sCurrentAccountMailAddress)
        End Select

        Dim oFileParams As Editor.API.FileParameters
        ' The original body is opened only so it can be quoted. If that fails, the reply is
        ' abandoned and Nothing goes back to NewEmail.
        oFileParams = OpenExistingEmailInEditor(oEmailMessage, True)

        If oFileParams Is Nothing Then
            Return Nothing
        End If
        ' Builds the header block of the original message placed above the quoted text, one
        ' vbCr-separated line per field. The Cc line is added only when the original had Cc
        ' recipients.
        sText = vbCr & oEmailClientStrings.msg_OriginalText & vbCr & oEmailClientStrings.msg_Subject & ": " & oEmailMessage.subject & vbCr & _
        oEmailClientStrings.msg_Date & ": " & Pronto.DateTime.Date2Str(oEmailMessage.dateMsg) & " " & Pronto.DateTime.Time2HMSStr(oEmailMessage.dateMsg) & vbCr & _
      oEmailClientStrings.msg_FromFieldNameString & ": " & oEmailMessage.from & vbCr & _
        oEmailClientStrings.msg_ToFieldNameString & ": " & oEmailMessage.toField & vbCr
        If Not String.IsNullOrEmpty(oEmailMessage.cc) Then
            sText = sText & oEmailClientStrings.msg_CcFieldnameString & ": " & oEmailMessage.cc & vbCr
        End If

        Dim oAnswerFileParams As Editor.API.FileParameters
        ' The answer file is titled with the reply prefix plus the source file's FullName. Its
        ' body is the header block and a blank line, with the localized line tag and the fixed
        ' value 60 passed on to CreateAnswerFile.
        oAnswerFileParams = Editor.API.CreateAnswerFile(oFileParams, oEmailClientStrings.msg_ReplySubjectString & oFileParams.FullName, sText & vbCr, oEmailClientStrings.msg_LineTag, 60)

        oEmailInfo.Editor_OpenMailParams = oAnswerFileParams
        oEmailInfo.Editor_PreviousStatus = oAnswerFileParams.Status
        oEmailInfo.isNewEmail = True
        oEmailInfo.openEmailMessage = oReplyEmail
        ' The source file is closed only after the answer file has been built from it.
        Editor.API.CloseFile(oFileParams)

        Return oEmailInfo

    End Function

    ''' <summary>
    ''' Builds a forward with an empty To and replyTo. An attachment is carried over only if a file
    ''' with the same name already exists under RootDirectoryPath\Temporary\. It is re-added as a
    ''' new MailAttachment pointing at that folder, with the EML fields blank. Attachments not found
    ''' there are dropped without notice, and a busy beep runs around each check.
    ''' </summary>
    Private Function CreateForwardMessage(ByVal oEmailMessage As MailMessage) As util.OpenEmailInfo

        Dim oForwardedEmail As New MailMessage
        Dim sText As String
        Dim oEmailInfo As New util.OpenEmailInfo
        oForwardedEmail.read = True
        oForwardedEmail.sCurrentAccountMailAddress = oEmailMessage.sCurrentAccountMailAddress
        oForwardedEmail.imapMessage = oEmailMessage.imapMessage

        oForwardedEmail.dateMsg = Now
        oForwardedEmail.subject = oEmailClientStrings.msg_ForwardSubjectString & oEmailMessage.subject
        oForwardedEmail.toField = ""
        oForwardedEmail.replyTo = ""

        For Each oMailAttachment As MailAttachment In oEmailMessage.attachmentsList

            Pronto.Audio.BusyBeep_Start(ThreadPriority.Highest, "Progress.wav", False)
            If File.Exists(EmailClientAppSettings.Instance.RootDirectoryPath & "Temporary\" & oMailAttachment.FileName) Then
                Dim tempMailAttachment As New MailAttachment
                tempMailAttachment.EMLFileName = ""
                tempMailAttachment.EMLFolderName = ""
                tempMailAttachment.FilePath = EmailClientAppSettings.Instance.RootDirectoryPath & "Temporary\"
                tempMailAttachment.SizeInKBytes = oMailAttachment.SizeInKBytes
                tempMailAttachment.FileName = oMailAttachment.FileName
                oForwardedEmail.attachmentsList.Add(tempMailAttachment)
            End If
            Pronto.Audio.BusyBeep_Stop(False)
        Next

        Dim oFileParams As Editor.API.FileParameters
        ' As with replies, a failure to open the original body aborts the forward and returns
        ' Nothing.
        oFileParams = OpenExistingEmailInEditor(oEmailMessage, True)
        If oFileParams Is Nothing Then
            Return Nothing
        End If
        sText = vbCr & oEmailClientStrings.msg_ForwardedText & vbCr & oEmailClientStrings.msg_Subject & ": " & oEmailMessage.subject & vbCr & _
        oEmailClientStrings.msg_Date & ": " & Pronto.DateTime.Date2Str(oEmailMessage.dateMsg) & " " & Pronto.DateTime.Time2HMSStr(oEmailMessage.dateMsg) & vbCr & _
        oEmailClientStrings.msg_FromFieldNameString & ": " & oEmailMessage.from & vbCr & _
        oEmailClientStrings.msg_ToFieldNameString & ": " & oEmailMessage.toField & vbCr

        If Not String.IsNullOrEmpty(oEmailMessage.cc) Then
            sText = sText & oEmailClientStrings.msg_CcFieldnameString & ": " & oEmailMessage.cc & vbCr
        End If

        Dim oAnswerFileParams As Editor.API.FileParameters
        oAnswerFileParams = Editor.API.CreateAnswerFile(oFileParams, oEmailClientStrings.msg_ForwardSubjectString & oFileParams.FullName, sText & vbCr, oEmailClientStrings.msg_LineTag, 60)
        oEmailInfo.Editor_OpenMailParams = oAnswerFileParams
        oEmailInfo.Editor_PreviousStatus = oAnswerFileParams.Status
        oEmailInfo.isNewEmail = True
        oEmailInfo.openEmailMessage = oForwardedEmail
        Editor.API.CloseFile(oFileParams)

        Return oEmailInfo

    End Function

    ''' <summary>
    ''' Splits the address line and skips every entry whose address equals the account address. The
    ''' remaining entries are rebuilt as "\"Name\" &lt;address&gt;" when a display name exists,
    ''' otherwise as the bare address, and joined with ", ". Example: "\"Ann\" &lt;ann@x&gt;, me@y"
    ''' with account me@y returns "\"Ann\" &lt;ann@x&gt;". Empty input, a Nothing split result, or
    ''' every address removed all yield "".
    ''' </summary>
    Private Function RemoveCurrentAccountAddressFromTheEmailLine(ByVal sEmailLine As String, ByVal sCurrentAccountEmailAddress As String) As String

        If String.IsNullOrEmpty(sEmailLine) Then
            Return ""
        End If

        Dim lstEmailAddresses As List(Of clsEmailAddress)
        lstEmailAddresses = DecodingAndEncodingHelper.SplitEmailLine(sEmailLine)

        If lstEmailAddresses Is Nothing Then
            Return ""
        End If

        Dim sReturnEmailLine As String = ""
        Dim oEmailAddressToAddToTheEmailLine As clsEmailAddress
        For Each oEmailAddressToAddToTheEmailLine In lstEmailAddresses

            If oEmailAddressToAddToTheEmailLine.EmailAddress = sCurrentAccountEmailAddress Then
                'we don't add the current account address to the toField of the Reply
                Continue For
            End If
            Dim sEmailAddressToAddToTheEmailLine As String = ""

            If Not oEmailAddressToAddToTheEmailLine.DisplayName = "" Then
                sEmailAddressToAddToTheEmailLine = """" & oEmailAddressToAddToTheEmailLine.DisplayName & """" & " <" & oEmailAddressToAddToTheEmailLine.EmailAddress & ">"
            Else
                sEmailAddressToAddToTheEmailLine = oEmailAddressToAddToTheEmailLine.EmailAddress
            End If

            If Not sReturnEmailLine = "" Then
                sReturnEmailLine &= ", "
            End If

            sReturnEmailLine &= sEmailAddressToAddToTheEmailLine
        Next

        Return sReturnEmailLine

    End Function

#End Region

#Region "View"

    ''' <summary>
    ''' The read-only check comes first, so a write-protected medium returns False before any editor
    ''' file is created. New emails and forwards open this header form with focus on To. Replies
    ''' instead show the answer file in the editor so the user starts on the body. For replies and
    ''' forwards, the original is marked read and saved through PECDBHandler before editing begins.
    ''' </summary>
    Public Function NewEmail(ByVal oEmailMessage As MailMessage, ByVal oCurrentAccount As Account, ByVal oAccounts As Accounts, ByVal newEmailType As util.eNewEmailType, Optional ByVal replyMode As util.eReply = util.eReply.ToAll, Optional ByVal bUseRTFFormatForEmails As Boolean = False, Optional ByVal bUseCurrentTextFromEditor As Boolean = False) As Boolean

        If CheckIfStorageMediaIsReadOnly() Then
            Dim sTextForMessageBoxAndBraille As String = oEmailClientStrings.msg_OperationFailed & " " & oEmailClientStrings.msg_EmailClientError_TheStorageMediaIsReadOnly
            RaiseEvent OnShowMessageBox(sTextForMessageBoxAndBraille, sTextForMessageBoxAndBraille)
            Return False
        End If

        UseRTFFormatForNewEmails = bUseRTFFormatForEmails
        Dim bShowImmediately As Boolean = False
        Dim oEmailInfo As util.OpenEmailInfo = Nothing
        Select Case newEmailType
            Case util.eNewEmailType.NewEmail
                oEmailInfo = CreateNewEmail(oEmailMessage, bUseCurrentTextFromEditor)
                ' A new email defaults its sender to the current account and takes its IMAP flag
                ' from that account's IMAP settings.
                If Not oCurrentAccount Is Nothing Then
                    oEmailInfo.openEmailMessage.sCurrentAccountMailAddress = oCurrentAccount.sEmailAddress
                    oEmailInfo.openEmailMessage.imapMessage = oCurrentAccount.oIMAPSettings.bActive
                End If
                bShowImmediately = True
            Case util.eNewEmailType.Reply
                oEmailInfo = CreateReplyMessage(oEmailMessage, replyMode)
                If oEmailInfo Is Nothing Then Return False
                oEmailInfo.originalEmailMessage = oEmailMessage
                oEmailMessage.read = True
                PECDBHandler.Instance.UpdateMessageData(oEmailMessage)
                oEmailInfo.bReplied = True
            Case util.eNewEmailType.Forward
                oEmailInfo = CreateForwardMessage(oEmailMessage)
                If oEmailInfo Is Nothing Then Return False
                bShowImmediately = True
                oEmailInfo.originalEmailMessage = oEmailMessage
                oEmailMessage.read = True
                PECDBHandler.Instance.UpdateMessageData(oEmailMessage)
                oEmailInfo.bForwarded = True

        End Select
        ' Every created email gets a fresh Message-ID: the GUID in "N" format (32 hex digits, no
        ' dashes) wrapped in angle brackets.
        oEmailInfo.openEmailMessage.messageID = "<" & Guid.NewGuid.ToString("N") & ">"
        oEmailInfo.isNewEmail = True
        RaiseEvent OnNewEmailToEdit(oEmailInfo)
        If bShowImmediately = True Then
            Show(oEmailInfo, False, oAccounts, False, False)
        Else
            oEmailInfo.Editor_OpenMailParams.Show()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Splits the contact display string on ';' and joins the first two parts with a space. For
    ''' example, "First;Last;Extra" becomes "First Last". A string without ';' is returned
    ''' unchanged.
    ''' </summary>
    Private Function ReturnFullNameFromContactInfo(ByVal strShow As String) As String
        Dim strSingleInfos() As String

        strSingleInfos = strShow.Split(";"c)
        If strSingleInfos.Length > 1 Then
            Return strSingleInfos(0) & " " & strSingleInfos(1)
        Else
            Return strShow
        End If

    End Function


    Private Function CheckAddressAlreadyExists(ByVal strContactDataEmail As String) As Boolean
        ' The address counts only as a whole, not inside a longer address.
        Dim sAddressPattern As String = "(^|[\s<,;""])" & Regex.Escape(strContactDataEmail) & "($|[\s>,;""])"

        If txtTo.Text.Length > 0 Then
            If Regex.IsMatch(txtTo.Text, sAddressPattern) Then
                Return True
            End If
        End If

        If txtCc.Text.Length > 0 Then
            If Regex.IsMatch(txtCc.Text, sAddressPattern) Then
                Return True
            End If
        End If

        If txtBCc.Text.Length > 0 Then
            If Regex.IsMatch(txtBCc.Text, sAddressPattern) Then
                Return True
            End If
        End If

        Return False

    End Function


    ''' <summary>
    ''' Callback from the contact connection. The type code selects the box: 1 for To, 2 for Cc, 3
    ''' for BCc. intProcessState reports back: 1 means handled and the form is shown again, 0 means
    ''' an unknown type, and 3 means an exception occurred.
    ''' </summary>
    Private Sub OnContactData(ByVal strContactDataPara As String, ByVal strShow As String, ByVal ConnectionDataTyp As Integer, ByRef intProcessState As Integer)
        Dim bContactDataUsed As Boolean

        Try
            bContactDataUsed = True

            ' An empty or already present address appends nothing, but it still counts as used, so
            ' the form reappears and state 1 is returned.
            If strContactDataPara.Length = 0 OrElse (CheckAddressAlreadyExists(strContactDataPara) = True) Then
            ElseIf ConnectionDataTyp = 1 Then
                If txtTo.Text.Length > 0 Then txtTo.Text &= ", "

                ' Example: with To "a@x", strShow "First;Last" and address "b@y", the box becomes
                ' 'a@x, "First Last" <b@y>'.
                If strShow.Length > 0 Then txtTo.Text &= Chr(34) & ReturnFullNameFromContactInfo(strShow) & Chr(34)
                txtTo.Text &= " <" & strContactDataPara & ">"
                ' The LostFocus handler is called directly because the box never had focus. This
                ' pushes the new text into openEmailData and sets bHeaderDataModified.
                txtTo_LostFocus(Nothing, Nothing)
            ElseIf ConnectionDataTyp = 2 Then

                If txtCc.Text.Length > 0 Then txtCc.Text &= ", "

                If strShow.Length > 0 Then txtCc.Text &= Chr(34) & ReturnFullNameFromContactInfo(strShow) & Chr(34)
                txtCc.Text &= " <" & strContactDataPara & ">"
                txtCc_LostFocus(Nothing, Nothing)
            ElseIf ConnectionDataTyp = 3 Then

                If txtBCc.Text.Length > 0 Then txtBCc.Text &= ", "

                If strShow.Length > 0 Then txtBCc.Text &= Chr(34) & ReturnFullNameFromContactInfo(strShow) & Chr(34)
                txtBCc.Text &= " <" & strContactDataPara & ">"
                txtBCc_LostFocus(Nothing, Nothing)
            Else
                bContactDataUsed = False
            End If

            If bContactDataUsed Then
                ShowMe()
                intProcessState = 1
            Else
                intProcessState = 0 'Cancel write process
            End If

        Catch ex As Exception
            intProcessState = 3
        End Try

    End Sub


    ''' <summary>
    ''' The email currently on the form, shared with the owner through the events and replaced on
    ''' every call to Show. avoid_GotFocus suppresses btnBody_GotFocus while Show moves focus, so
    ''' that setting focus during setup cannot hide the form and open the body.
    ''' </summary>
    Public openEmailData As util.OpenEmailInfo
    Public bFormActive As Boolean = False
    Private avoid_GotFocus As Boolean = False

    ''' <summary>
    ''' Stops speech, loads the email, then refills the account list before the fields, because
    ''' FillDataFields selects an account from that list. Focus goes to the subject when forced.
    ''' Otherwise it goes to the attachments button or the subject when bSetFocusToSubject is set,
    ''' depending on whether attachments exist, and to To when it is not. With bOnlyToTestTheChanges
    ''' set, the fields are filled but the form is not shown.
    ''' </summary>
    Public Overloads Sub Show(ByRef openEmail As util.OpenEmailInfo, ByVal bSetFocusToSubject As Boolean, ByVal oAccounts As Accounts, Optional ByVal bOnlyToTestTheChanges As Boolean = False, Optional ByVal bForceFocusOnSubject As Boolean = False)
        Pronto.Audio.ShutUp()
        openEmailData = openEmail
        ClearText()
        FillAccountsListbox(oAccounts)
        FillDataFields()
        avoid_GotFocus = True
        If Not bForceFocusOnSubject Then
            If bSetFocusToSubject Then
                If Me.openEmailData.openEmailMessage.attachmentsList.Count > 0 Then
                    btnAttachments.Focus()
                Else
                    txtSubject.Focus()
                End If
            Else
                txtTo.Focus()
            End If
        Else
            txtSubject.Focus()
        End If
        If bOnlyToTestTheChanges = False Then
            ShowMe()
        End If

        ' Cleared only after ShowMe, since showing the form can also move focus onto the body
        ' button.
        avoid_GotFocus = False

    End Sub

    Private Sub ClearText()
        txtTo.Text = ""
        txtCc.Text = ""
        txtBCc.Text = ""
        txtSubject.Text = ""
    End Sub

    ''' <summary>
    ''' Occupies the foreground editor file and reads its text in the message's own format. This
    ''' relies on the email's body file being in the foreground when sending; whatever text it holds
    ''' replaces MessageBody.
    ''' </summary>
    Private Sub AddBodyDataToMessage()
        Dim oFileParams As Editor.API.FileParameters
        API.OccupyForegroundFile()
        oFileParams = API.GetForegroundFile()
        With openEmailData.openEmailMessage
            Dim sBody As String
            If Me.openEmailData.openEmailMessage.messageFormat = util.eMessageFormats.RTF_Message Then
                sBody = oFileParams.GetText(API.FileFormat.RTF)
            Else
                sBody = oFileParams.GetText(API.FileFormat.TXT_Unicode)
            End If
            .MessageBody = sBody
        End With
    End Sub

    ''' <summary>
    ''' Lists only accounts with active SMTP settings. If none qualify, the localized "no accounts"
    ''' string is added as a plain item, which ValidateEmailData recognizes because item 0 is not an
    ''' Account. Nothing or an empty collection leaves the list fully empty.
    ''' </summary>
    Private Sub FillAccountsListbox(ByVal oAccounts As Accounts)
        lstFrom.Items.Clear()
        If oAccounts Is Nothing OrElse oAccounts.Items.Count <= 0 Then Return

        For i As Integer = 0 To oAccounts.Items.Count - 1
            If oAccounts.Items.Item(i).oSMTPSettings.bActive Then
                lstFrom.Items.Add(oAccounts.Items.Item(i))
            End If
        Next
        If lstFrom.Items.Count < 1 Then
            lstFrom.Items.Add(oEmailClientStrings.msg_NoAccountsDefined)
        End If
    End Sub

    ''' <summary>
    ''' Setting the text boxes does not touch the model; only LostFocus writes back. Setting
    ''' SelectedItem fires lstFrom_SelectedIndexChanged, which may rewrite the sender and mark the
    ''' headers modified.
    ''' </summary>
    Private Sub FillDataFields()
        With Me.openEmailData.openEmailMessage
            txtTo.Text = .toField
            txtSubject.Text = .subject
            txtCc.Text = .cc
            txtBCc.Text = .bcc
        End With

        Try
            Dim oAccount As Account
            ' When the list holds only the placeholder string, the cast to Account throws on the
            ' first item. The catch then leaves the list with no selection.
            For Each oAccount In lstFrom.Items
                If oAccount.sEmailAddress = Me.openEmailData.openEmailMessage.sCurrentAccountMailAddress Then
                    lstFrom.SelectedItem = oAccount
                    Exit For
                End If
            Next
            If lstFrom.SelectedIndex < 0 Then lstFrom.SelectedIndex = 0

        Catch ex As Exception

        End Try

        ' This only ever turns RTF on; plain-text messages leave the flag as NewEmail set it.
        If Me.openEmailData.openEmailMessage.messageFormat = util.eMessageFormats.RTF_Message Then
            UseRTFFormatForNewEmails = True
        End If
    End Sub

    ''' <summary>
    ''' The checks run in order, and the first failure wins and moves focus to the offending box. Cc
    ''' and BCc are checked only when non-empty; To and the subject are always checked. The form is
    ''' reshown and the message raised only when bShouldAppearWhenErrorFound is True.
    ''' </summary>
    Private Function ValidateEmailData(Optional ByVal bShouldAppearWhenErrorFound As Boolean = False) As Boolean
        Dim sMessage As String = ""
        Dim bError As Boolean = False
        With oEmailClientStrings
            ' Catches both an empty list and the placeholder-string case left by
            ' FillAccountsListbox.
            If lstFrom.Items.Count < 1 OrElse Not TypeOf lstFrom.Items(0) Is Account Then
                sMessage = oEmailClientStrings.msg_NoAccountsDefined
                bError = True
            ElseIf util.IsValidEmailLine(txtTo.Text) = False Then
                txtTo.Focus()
                sMessage = .msg_ErrorIn & .msg_ToFieldNameString & .msg_TextField & " " & .msg_OneOfTheEmailAddressesIsNotValid
                bError = True
            ElseIf txtCc.Text <> "" AndAlso util.IsValidEmailLine(txtCc.Text) = False Then
                txtCc.Focus()
                sMessage = .msg_ErrorIn & .msg_CcFieldnameString & .msg_TextField & " " & .msg_OneOfTheEmailAddressesIsNotValid
                bError = True
            ElseIf txtBCc.Text <> "" AndAlso util.IsValidEmailLine(txtBCc.Text) = False Then
                sMessage = .msg_ErrorIn & .msg_BCcFieldnameString & .msg_TextField & " " & .msg_OneOfTheEmailAddressesIsNotValid
                txtBCc.Focus()
                bError = True
            ElseIf txtSubject.Text = "" Then
                sMessage = oEmailClientStrings.msg_PleaseEnterATextInTheSubjectField
                txtSubject.Focus()
                bError = True
            End If

        End With

        If bError Then
            If bShouldAppearWhenErrorFound Then
                ShowMe()
                If Not String.IsNullOrEmpty(sMessage) Then
                    RaiseEvent OnShowMessageBox(sMessage, sMessage)
                End If
            End If
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Creates a uniquely named .tst file in the storage root and closes it at once. Only an
    ''' IOException marks the medium read-only; any other exception from File.Open leaves this
    ''' method.
    ''' </summary>
    Private Function CheckIfStorageMediaIsReadOnly() As Boolean

        Dim bStorageMediaIsReadOnly As Boolean = False

        Dim stream As Stream = Nothing

        Dim sTestFileName As String = Guid.NewGuid().ToString("N") & ".tst"

        Try

            stream = File.Open(sCurrentStorageMediaName & "\" & sTestFileName, FileMode.Create, FileAccess.ReadWrite)

            stream.Close()
        Catch IOExc As IOException

            bStorageMediaIsReadOnly = True

        End Try

        ' The probe file is removed whenever it was created, so a successful check leaves nothing
        ' behind.
        If File.Exists(sCurrentStorageMediaName & "\" & sTestFileName) Then
            File.Delete(sCurrentStorageMediaName & "\" & sTestFileName)
        End If

        Return bStorageMediaIsReadOnly

    End Function

    ''' <summary>
    ''' Runs the media check, then validation, then copies the body, hides the form and raises the
    ''' event. The body is read before hiding so the owner receives a complete message. The
    ''' read-only message is shown only when requested, but validation errors are always displayed
    ''' because ValidateEmailData gets True.
    ''' </summary>
    Public Function SendEmail(ByVal bSendLater As Boolean, Optional ByVal bShouldAppearWhenErrorFound As Boolean = False) As Boolean
        If CheckIfStorageMediaIsReadOnly() Then
            Dim sTextForMessageBoxAndBraille As String = oEmailClientStrings.msg_OperationFailed & " " & oEmailClientStrings.msg_EmailClientError_TheStorageMediaIsReadOnly
            If bShouldAppearWhenErrorFound Then
                ShowMe()
                RaiseEvent OnShowMessageBox(sTextForMessageBoxAndBraille, sTextForMessageBoxAndBraille)
            End If
            Return False
        End If
        If Not ValidateEmailData(True) Then Return False

        AddBodyDataToMessage()
        HideMe()
        RaiseEvent OnNewEmailToSend(openEmailData, bSendLater)

        Return True
    End Function

#End Region

#Region "Controller"


    ''' <summary>
    ''' Both send buttons pass False for showing errors, so a read-only medium fails silently here
    ''' while validation errors still appear.
    ''' </summary>
    Private Sub btnSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Call SendEmail(False, False)
    End Sub

    Private Sub btnSendLater_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSendLater.Click
        Call SendEmail(True, False)
    End Sub

    ''' <summary>
    ''' Hides before raising the event, so the owner receives the email with the form already gone.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        HideMe()
        RaiseEvent OnEmailClose(openEmailData)
    End Sub


    ''' <summary>
    ''' Moving focus onto the body button acts as the command to edit the body. It does nothing
    ''' during Show, or when no editor file is attached.
    ''' </summary>
    Private Sub btnBody_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBody.GotFocus
        If avoid_GotFocus Then Return
        If Not openEmailData.Editor_OpenMailParams Is Nothing Then

            HideMe()
            RaiseEvent OnEmailShowBody(openEmailData)
        End If
    End Sub

    ''' <summary>
    ''' The field is overwritten only when the text differs. String.Compare treats Nothing as less
    ''' than "", so a Nothing field with an empty box still becomes "" and is flagged as modified.
    ''' </summary>
    Private Sub txtTo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTo.LostFocus
        If String.Compare(openEmailData.openEmailMessage.toField, txtTo.Text) <> 0 Then
            openEmailData.openEmailMessage.toField = txtTo.Text
            openEmailData.bHeaderDataModified = True
        End If
    End Sub

    Private Sub txtCc_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCc.LostFocus
        If String.Compare(openEmailData.openEmailMessage.cc, txtCc.Text) <> 0 Then
            openEmailData.openEmailMessage.cc = txtCc.Text
            openEmailData.bHeaderDataModified = True
        End If

    End Sub

    Private Sub txtBCc_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBCc.LostFocus
        If String.Compare(openEmailData.openEmailMessage.bcc, txtBCc.Text) <> 0 Then
            openEmailData.openEmailMessage.bcc = txtBCc.Text
            openEmailData.bHeaderDataModified = True
        End If
    End Sub

    Private Sub txtSubject_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubject.LostFocus
        If String.Compare(openEmailData.openEmailMessage.subject, txtSubject.Text) <> 0 Then
            openEmailData.openEmailMessage.subject = txtSubject.Text
            openEmailData.bHeaderDataModified = True
        End If
    End Sub

    ''' <summary>
    ''' TryCast screens out the placeholder string. Changing the account updates the address and
    ''' IMAP flag. The sender is rebuilt from the account only when the current sender does not
    ''' already contain its address.
    ''' </summary>
    Private Sub lstFrom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFrom.SelectedIndexChanged
        Dim oAccount As Account
        oAccount = TryCast(lstFrom.SelectedItem, Account)
        If oAccount Is Nothing Then Return
        If String.Compare(openEmailData.openEmailMessage.sCurrentAccountMailAddress, oAccount.sEmailAddress) <> 0 Then
            openEmailData.openEmailMessage.sCurrentAccountMailAddress = oAccount.sEmailAddress
            openEmailData.openEmailMessage.imapMessage = oAccount.oIMAPSettings.bActive
            openEmailData.bHeaderDataModified = True
        End If
        If openEmailData.openEmailMessage.from.Contains(oAccount.sEmailAddress) = False Then
            openEmailData.openEmailMessage.from = oAccount.YourNameAndAddress()
            openEmailData.bHeaderDataModified = True
        End If
    End Sub

    ''' <summary>
    ''' Requests a contact for the To box. The chosen address comes back asynchronously through
    ''' OnContactData, with the category value passed as fixed.
    ''' </summary>
    Private Sub btnTO_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTO.Click
        Dim lngJumpCategory As Integer = 3
        Applications.Connection.AppConnectionContactData.ContactData("TO", "", 0, lngJumpCategory)
    End Sub

    Private Sub btnCC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCC.Click
        Dim lngJumpCategory As Integer = 3
        Applications.Connection.AppConnectionContactData.ContactData("CC", "", 0, lngJumpCategory)
    End Sub

    Private Sub btnBCC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBCC.Click
        Dim lngJumpCategory As Integer = 3
        Applications.Connection.AppConnectionContactData.ContactData("BCC", "", 0, lngJumpCategory)
    End Sub

    ''' <summary>
    ''' The attachments form works on openEmailData. Its changes come back through
    ''' UpdatedAttachmentsList, which replaces the list and sets bAttachmentsModified.
    ''' </summary>
    Private Sub btnAttachments_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAttachments.Click
        fAttachments.Show(openEmailData, oEmailClientStrings)
    End Sub

    Private Sub fAttachments_UpdatedAttachmentsList(ByVal attachmentsList As MailAttachments) Handles fAttachments.UpdatedAttachmentsList
        'save the updated attachments list
        openEmailData.openEmailMessage.attachmentsList = attachmentsList
        openEmailData.bAttachmentsModified = True
    End Sub

#End Region

#Region "Show/Hide"

    ''' <summary>
    ''' Every entry equal to this form's Name is removed before one is added, so the name appears
    ''' exactly once, at the end of the shared list. HideMe removes it without adding it back.
    ''' </summary>
    Public Sub ShowMe()
        If frmDirectEmailClient.listofShownForms.Count > 0 Then
            'remove duplicates
            frmDirectEmailClient.listofShownForms.RemoveAll(Function(item As String) item.CompareTo(Me.Name) = 0)
        End If
        frmDirectEmailClient.listofShownForms.Add(Me.Name)
        Me.Show()
    End Sub

    Public Sub HideMe()
        If frmDirectEmailClient.listofShownForms.Count > 0 Then
            'remove duplicates
            frmDirectEmailClient.listofShownForms.RemoveAll(Function(item As String) item.CompareTo(Me.Name) = 0)
        End If
        Me.Hide()
    End Sub

#End Region

#Region "Activated/Deactivated"
    ''' <summary>
    ''' bFormActive follows window activation and is public so other code can read it.
    ''' </summary>
    Private Sub frmNewEmail_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        bFormActive = True
    End Sub

    Private Sub frmNewEmail_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        bFormActive = False
    End Sub
#End Region

End Class
