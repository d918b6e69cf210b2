Imports DirectMailClient
Imports Xunit

''' <summary>
''' Each test builds its form on a fresh copy of the sample mail folder through the TestMail
''' helpers, so changes to messages and read flags never carry into the next test. Those helpers
''' also reset the shared root directory setting, which is why test parallelization is turned off
''' for the assembly.
''' </summary>
Public Class NewEmailTests

    <Fact>
    Public Sub NewMessage_ListsTheSendingAccountsWithTheCurrentOneSelected()
        Dim fNewEmail As frmNewEmail = NewEmailForm()
        Dim oAccounts As Accounts = Database().oAccounts
        ' Passing Nothing as the original message with the NewEmail type starts a blank message on
        ' the account passed in. Here that is the third account.
        Assert.True(fNewEmail.NewEmail(Nothing, oAccounts.Items(2), oAccounts, util.eNewEmailType.NewEmail))

        Assert.True(fNewEmail.Visible)
        ' The From list holds two entries even though the account list has at least three items,
        ' so not every account is offered. The one passed in is selected by reference, not by an
        ' equal copy.
        Assert.Equal(2, fNewEmail.lstFrom.Items.Count)
        Assert.Same(oAccounts.Items(2), fNewEmail.lstFrom.SelectedItem)
        Dim oMessage As MailMessage = fNewEmail.openEmailData.openEmailMessage
        Assert.Equal("""Jana Novak (work)"" <jana.novak@work.example>", oMessage.from)
        Assert.Equal("jana.novak@work.example", oMessage.sCurrentAccountMailAddress)
        ' Only the shape of the generated ID is checked: 32 lowercase hex digits inside angle
        ' brackets.
        Assert.Matches("^<[0-9a-f]{32}>$", oMessage.messageID)
    End Sub

    <Fact>
    Public Sub Reply_GoesToTheValidReplyToElseTheSenderQuotesTheOriginalAndMarksItRead()
        Dim fNewEmail As frmNewEmail = NewEmailForm()
        Dim oEmailInfo As util.OpenEmailInfo = Nothing
        ' A reply's prepared data is read from what the form raises through OnNewEmailToEdit. The
        ' handler keeps only the last value, so each later assert sees the most recent call.
        AddHandler fNewEmail.OnNewEmailToEdit, Sub(oInfo) oEmailInfo = oInfo
        Dim oDatabase As PECDBHandler.Database = Database()
        Dim oOriginal As MailMessage = oDatabase.Messages(0)

        ' With OnlyTo_ReplyTo, the original's reply-to address becomes the To field when it is
        ' valid. The expected display name contains a comma, so it must survive as one quoted
        ' entry.
        Assert.True(fNewEmail.NewEmail(oOriginal, Nothing, oDatabase.oAccounts, util.eNewEmailType.Reply, util.eReply.OnlyTo_ReplyTo))
        Assert.Equal("""Tom Berger, office"" <tom@office.example.org>", oEmailInfo.openEmailMessage.toField)
        Assert.Equal("Re: Meeting on Friday", oEmailInfo.openEmailMessage.subject)
        ' The quoted header lines are separated by vbCr, and the original text lines are prefixed
        ' with "> ".
        Dim sBody As String = oEmailInfo.Editor_OpenMailParams.GetText(Pronto.Editor.API.FileFormat.TXT_Unicode)
        Assert.Contains(vbCr & "From: ""Tom Berger"" <tom.berger@example.org>" & vbCr, sBody)
        Assert.Contains(vbCr & "Cc: ""Maria Rossi"" <maria.rossi@example.net>, jana@example.com" & vbCr, sBody)
        Assert.Contains(vbCr & "> Hello all," & vbCr, sBody)
        ' A new Database() read from storage shows that the read flag was saved, not just set on
        ' the in-memory message.
        Assert.True(Database().Messages(0).read)

        ' A reply-to with no address in it fails validation, so the reply falls back to the
        ' original sender.
        oOriginal.replyTo = "Tom Berger office"
        fNewEmail.NewEmail(oOriginal, Nothing, oDatabase.oAccounts, util.eNewEmailType.Reply, util.eReply.OnlyTo_ReplyTo)
        Assert.Equal(oOriginal.from, oEmailInfo.openEmailMessage.toField)

        oOriginal.MessageBody = Nothing
        ' Without a body, NewEmail returns False. This call also omits the reply mode, so that
        ' argument is optional.
        Assert.False(fNewEmail.NewEmail(oOriginal, Nothing, oDatabase.oAccounts, util.eNewEmailType.Reply))
    End Sub

    <Fact>
    Public Sub ReplyToAll_LeavesTheAccountsOwnAddressOut()
        Dim fNewEmail As frmNewEmail = NewEmailForm()
        Dim oEmailInfo As util.OpenEmailInfo = Nothing
        AddHandler fNewEmail.OnNewEmailToEdit, Sub(oInfo) oEmailInfo = oInfo
        Dim oDatabase As PECDBHandler.Database = Database()

        ' ToAll puts the sender and the other To recipients into To and keeps the Cc recipients in
        ' Cc, leaving out the sending account's own address. The expected strings are compared
        ' exactly, separators included.
        fNewEmail.NewEmail(oDatabase.Messages(0), Nothing, oDatabase.oAccounts, util.eNewEmailType.Reply, util.eReply.ToAll)
        Assert.Equal("""Tom Berger"" <tom.berger@example.org>,  ""Ann Lee"" <ann.lee@example.com>", oEmailInfo.openEmailMessage.toField)
        Assert.Equal("""Maria Rossi"" <maria.rossi@example.net>", oEmailInfo.openEmailMessage.cc)
    End Sub

    <Fact>
    Public Sub Forward_CarriesOverOnlyTheAttachmentsInTheTemporaryFolder()
        Dim fNewEmail As frmNewEmail = NewEmailForm()
        Dim oDatabase As PECDBHandler.Database = Database()

        ' The second sample message has attachments, but only the one stored under the root's
        ' Temporary folder is carried over.
        fNewEmail.NewEmail(oDatabase.Messages(1), Nothing, oDatabase.oAccounts, util.eNewEmailType.Forward)
        Dim oMessage As MailMessage = fNewEmail.openEmailData.openEmailMessage
        Assert.True(fNewEmail.Visible)
        Assert.Equal("Fwd: Trip notes and photo", oMessage.subject)
        Assert.Equal("trip-notes.txt", Assert.Single(oMessage.attachmentsList).FileName)
        ' The expected path is a plain concatenation, which relies on the root path ending in a
        ' separator, as NewMailFolder sets it.
        Assert.Equal(EmailClientAppSettings.Instance.RootDirectoryPath & "Temporary\", oMessage.attachmentsList(0).FilePath)
        Assert.Contains("----- Forwarded message -----", fNewEmail.openEmailData.Editor_OpenMailParams.GetText(Pronto.Editor.API.FileFormat.TXT_Unicode))
        Assert.True(Database().Messages(1).read)

        oDatabase.Messages(1).MessageBody = Nothing
        ' Forward also refuses a message whose body is Nothing.
        Assert.False(fNewEmail.NewEmail(oDatabase.Messages(1), Nothing, oDatabase.oAccounts, util.eNewEmailType.Forward))
    End Sub

    <Fact>
    Public Sub SendAndSendLater_HandOnTheMessageWithTheEditorsBody()
        Dim fNewEmail As frmNewEmail = NewEmailForm()
        Dim oSent As util.OpenEmailInfo = Nothing
        Dim bSentLater As Boolean
        AddHandler fNewEmail.OnNewEmailToSend, Sub(oInfo, bLater)
                                                   oSent = oInfo
                                                   bSentLater = bLater
                                               End Sub
        ' Both buttons are run on the same form, Send Later first. Each pass starts a new message,
        ' because a successful send hides the form.
        For Each btnSend As Button In {fNewEmail.btnSendLater, fNewEmail.btnSend}
            Dim oEmailInfo As util.OpenEmailInfo = StartNewEmail(fNewEmail)
            TypeInto(fNewEmail, fNewEmail.txtTo, "ann.lee@example.com")
            TypeInto(fNewEmail, fNewEmail.txtSubject, "Lunch")
            oEmailInfo.Editor_OpenMailParams.Text = "See you at noon."
            btnSend.PerformClick()

            Assert.Same(oEmailInfo, oSent)
            ' The second event argument is True only for the Send Later button.
            Assert.Equal(btnSend Is fNewEmail.btnSendLater, bSentLater)
            Assert.Equal("ann.lee@example.com", oSent.openEmailMessage.toField)
            Assert.Equal("See you at noon.", oSent.openEmailMessage.MessageBody)
            Assert.False(fNewEmail.Visible)
        Next
    End Sub

    <Fact>
    Public Sub Send_RefusesABadAddressOrAnEmptySubject()
        Dim fNewEmail As frmNewEmail = NewEmailForm()
        Dim bSent As Boolean = False
        Dim sMessageBox As String = Nothing
        AddHandler fNewEmail.OnNewEmailToSend, Sub(oInfo, bLater) bSent = True
        ' Validation errors come through OnShowMessageBox instead of a dialog. The handler keeps
        ' the braille text.
        AddHandler fNewEmail.OnShowMessageBox, Sub(sBraille, sSpeech) sMessageBox = sBraille
        StartNewEmail(fNewEmail)

        ' One invalid address among several is enough to reject the whole To field.
        TypeInto(fNewEmail, fNewEmail.txtTo, "ann.lee@example.com, tom at example.org")
        TypeInto(fNewEmail, fNewEmail.txtSubject, "Lunch")
        fNewEmail.btnSend.PerformClick()
        Assert.Equal("Error in the To field. One of the e-mail addresses is not valid.", sMessageBox)

        TypeInto(fNewEmail, fNewEmail.txtTo, "ann.lee@example.com")
        ' With the addresses now valid, an empty subject alone blocks sending. Across both
        ' refusals the send event never fires and the form stays visible.
        TypeInto(fNewEmail, fNewEmail.txtSubject, "")
        fNewEmail.btnSend.PerformClick()
        Assert.Equal("Please enter a text in the Subject field.", sMessageBox)
        Assert.False(bSent)
        Assert.True(fNewEmail.Visible)
    End Sub

    <Fact>
    Public Sub ReadOnlyStorage_RefusesNewEmailAndSend()
        ' The media path given here makes the form report read-only storage. Both starting a
        ' message and sending then fail with the same message box text.
        Dim fNewEmail As New frmNewEmail(Strings, Path.Combine(NewMailFolder(), "missing media"), New frmAttachments)
        Dim sMessageBox As String = Nothing
        AddHandler fNewEmail.OnShowMessageBox, Sub(sBraille, sSpeech) sMessageBox = sBraille
        Dim oAccounts As Accounts = Database().oAccounts

        Assert.False(fNewEmail.NewEmail(Nothing, oAccounts.Items(0), oAccounts, util.eNewEmailType.NewEmail))
        Assert.Equal("Operation failed. The storage media is read-only.", sMessageBox)
        sMessageBox = Nothing
        ' SendEmail is called directly, without any message having been started.
        Assert.False(fNewEmail.SendEmail(False, True))
        Assert.Equal("Operation failed. The storage media is read-only.", sMessageBox)
    End Sub

    ''' <summary>Chooses the contact on the given line of the contacts window that the button opens.</summary>
    Private Sub ChooseContact(ByVal btnField As Button, ByVal iLine As Integer)
        btnField.PerformClick()
        ' Last picks the most recently opened window titled Contacts, in case earlier ones are
        ' still open. The code assumes its first control is the list and its second is the confirm
        ' button.
        Dim fContacts As Form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Text = "Contacts")
        CType(fContacts.Controls(0), ListBox).SelectedIndex = iLine
        CType(fContacts.Controls(1), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub ContactsFillToCcAndBccOnceEach()
        Dim fNewEmail As frmNewEmail = NewEmailForm()
        Dim oEmailInfo As util.OpenEmailInfo = StartNewEmail(fNewEmail)

        ChooseContact(fNewEmail.btnTO, 1)
        ChooseContact(fNewEmail.btnCC, 1)
        ' Choosing a second contact for Cc replaces the first instead of appending, so each field
        ' ends up with exactly one address. Contacts are inserted with the last name first in the
        ' display name.
        ChooseContact(fNewEmail.btnCC, 2)
        ChooseContact(fNewEmail.btnBCC, 0)
        Assert.Equal("""Berger Tom"" <tom.berger@example.org>", oEmailInfo.openEmailMessage.toField)
        Assert.Equal("""Rossi Maria"" <maria.rossi@example.net>", oEmailInfo.openEmailMessage.cc)
        Assert.Equal("""Lee Ann"" <ann.lee@example.com>", oEmailInfo.openEmailMessage.bcc)
    End Sub

    <Fact>
    Public Sub HeaderFieldsAndFromAccount_GoIntoTheMessage()
        Dim fNewEmail As frmNewEmail = NewEmailForm()
        Dim oEmailInfo As util.OpenEmailInfo = StartNewEmail(fNewEmail)

        ' The flag is cleared first so the next assert proves the typing set it.
        oEmailInfo.bHeaderDataModified = False
        ' TypeInto moves focus away afterwards. The box's text reaches the message on that focus
        ' change, not while typing.
        TypeInto(fNewEmail, fNewEmail.txtBCc, "tom.berger@example.org")
        Assert.Equal("tom.berger@example.org", oEmailInfo.openEmailMessage.bcc)
        Assert.True(oEmailInfo.bHeaderDataModified)

        oEmailInfo.bHeaderDataModified = False
        ' Switching the From account rewrites both the account address and the From header. It
        ' also clears imapMessage, and counts as a header change.
        fNewEmail.lstFrom.SelectedIndex = 1
        Assert.Equal("jana.novak@work.example", oEmailInfo.openEmailMessage.sCurrentAccountMailAddress)
        Assert.Equal("""Jana Novak (work)"" <jana.novak@work.example>", oEmailInfo.openEmailMessage.from)
        Assert.False(oEmailInfo.openEmailMessage.imapMessage)
        Assert.True(oEmailInfo.bHeaderDataModified)
    End Sub

    <Fact>
    Public Sub Attachments_AddAndRemoveChangeTheMessagesList()
        Dim fAttachments As New frmAttachments
        ' The attachments form is kept in a variable so the test can add and remove files through
        ' it directly.
        Dim fNewEmail As New frmNewEmail(Strings, NewMailFolder(), fAttachments)
        Dim oEmailInfo As util.OpenEmailInfo = StartNewEmail(fNewEmail)
        ' The attachments window is opened from the message form before any file is added.
        fNewEmail.btnAttachments.PerformClick()

        Dim sFolder As String = Path.Combine(EmailClientAppSettings.Instance.RootDirectoryPath, "Temporary") & Path.DirectorySeparatorChar
        fAttachments.AddAttachment(sFolder & "trip-notes.txt")
        Dim oAttachment As MailAttachment = Assert.Single(fNewEmail.openEmailData.openEmailMessage.attachmentsList)
        Assert.Equal("trip-notes.txt", oAttachment.FileName)
        Assert.Equal(sFolder, oAttachment.FilePath)
        Assert.Equal(1, oAttachment.SizeInKBytes)
        Assert.True(oEmailInfo.bAttachmentsModified)

        ' Remove is clicked without choosing an item and still empties the list, which holds only
        ' the one attachment.
        fAttachments.btnRemove.PerformClick()
        Assert.Empty(fNewEmail.openEmailData.openEmailMessage.attachmentsList)
    End Sub

    <Fact>
    Public Sub Close_HidesTheFormAndRaisesOnEmailClose()
        Dim fNewEmail As frmNewEmail = NewEmailForm()
        Dim oClosed As util.OpenEmailInfo = Nothing
        AddHandler fNewEmail.OnEmailClose, Sub(oInfo) oClosed = oInfo
        Dim oEmailInfo As util.OpenEmailInfo = StartNewEmail(fNewEmail)

        fNewEmail.btnClose.PerformClick()
        Assert.False(fNewEmail.Visible)
        Assert.Same(oEmailInfo, oClosed)
        ' The shared list of shown forms no longer contains this form's name once it is closed.
        Assert.DoesNotContain(fNewEmail.Name, frmDirectEmailClient.listofShownForms)
    End Sub

End Class
