Imports DirectMailClient
Imports DirectMailClient.Email.Tools
Imports Pronto.Editor
Imports Xunit

''' <summary>
''' The expectations here imply a database of three messages in a known order, with message 1
''' holding at least two attachments and message 2 none.
''' </summary>
Public Class EmailTests

    ''' <summary>Opens a received message in frmEmail as the main window's Open does.</summary>
    Private Function ShowEmail(ByVal fEmail As frmEmail, ByVal oMessage As MailMessage) As util.OpenEmailInfo
        Dim oEmailInfo As New util.OpenEmailInfo
        oEmailInfo.openEmailMessage = oMessage
        ' Unlike btnOpen_Click, this uses the subject unchanged as the file name and leaves
        ' Editor_PreviousStatus at 0.
        oEmailInfo.Editor_OpenMailParams = API.NewFile(oMessage.subject, API.FileFormat.TXT_Unicode, oMessage.MessageBody, True, True)
        fEmail.Show(oEmailInfo, True, Strings)
        Return oEmailInfo
    End Function

    <Fact>
    Public Sub Reading_ShowsTheHeaderAndOpensTheBody()
        NewMailFolder()
        Dim fEmail As New frmEmail(New frmAttachments)
        Dim oMessages As List(Of MailMessage) = Database().Messages

        ' Message 2 has no attachments, so its Attachments button is disabled. Showing message 0
        ' on the same form next checks that Show refreshes every field.
        ShowEmail(fEmail, oMessages(2))
        Assert.False(fEmail.btnAttachments.Enabled)
        Dim oEmailInfo As util.OpenEmailInfo = ShowEmail(fEmail, oMessages(0))
        Assert.True(fEmail.Visible)
        ' The date field joins Date2Str with a 24-hour time of day.
        Assert.Equal(Pronto.DateTime.Date2Str(oMessages(0).dateMsg) & " 09:15:00", fEmail.tbDate.Text)
        Assert.Equal("""Tom Berger"" <tom.berger@example.org>", fEmail.tbFrom.Text)
        Assert.Equal(oMessages(0).toField, fEmail.tbTo.Text)
        Assert.Equal(oMessages(0).cc, fEmail.tbCc.Text)
        Assert.Equal("Meeting on Friday", fEmail.tbSubject.Text)

        ' Focusing the Body button hides the form and shows the body. The editor treats the file
        ' last shown as the foreground file.
        fEmail.btnBody.Focus()
        Assert.False(fEmail.Visible)
        Assert.Same(oEmailInfo.Editor_OpenMailParams, API.GetForegroundFile())
    End Sub

    <Fact>
    Public Sub Close_HidesTheFormAndRaisesOnEmailClose()
        NewMailFolder()
        Dim fEmail As New frmEmail(New frmAttachments)
        Dim oClosed As util.OpenEmailInfo = Nothing
        AddHandler fEmail.OnEmailClose, Sub(oInfo) oClosed = oInfo
        Dim oEmailInfo As util.OpenEmailInfo = ShowEmail(fEmail, Database().Messages(0))

        fEmail.btnClose.PerformClick()
        Assert.False(fEmail.Visible)
        Assert.Same(oEmailInfo, oClosed)
    End Sub

    <Fact>
    Public Sub Attachments_SaveRaisesOnSaveAttachmentWithTheAttachmentAndPath()
        NewMailFolder()
        Dim fAttachments As New frmAttachments
        Dim fEmail As New frmEmail(fAttachments)
        Dim oSaved As MailAttachment = Nothing
        Dim sSavedTo As String = Nothing
        AddHandler fEmail.OnSaveAttachment, Sub(oAttachment, sFileWithPath)
                                                oSaved = oAttachment
                                                sSavedTo = sFileWithPath
                                            End Sub
        Dim oEmailInfo As util.OpenEmailInfo = ShowEmail(fEmail, Database().Messages(1))
        fEmail.btnAttachments.PerformClick()

        ' A row is selected and SaveAttachment is called directly, which skips the save dialog.
        ' The form only raises the event, so the path need not exist.
        fAttachments.lstAttachments.SelectedIndex = 1
        fAttachments.SaveAttachment("/tmp/harbour.jpg")
        Assert.Same(oEmailInfo.openEmailMessage.attachmentsList(1), oSaved)
        Assert.Equal("/tmp/harbour.jpg", sSavedTo)
    End Sub

    <Fact>
    Public Sub MainWindow_ReplyComesBackAfterTheBodyAndIsStoredOnSend()
        NewMailFolder()
        ' The constructor reads the database, so the mail folder must be in place before the form
        ' is created.
        Dim fMain As New frmDirectEmailClient
        fMain.Show()
        fMain.lstMessages.SelectedIndex = 2
        fMain.btnReply.PerformClick()
        Dim fNewEmail As frmNewEmail = fMain.fNewEmail
        Assert.False(fNewEmail.Visible)
        ' Last picks the most recently opened window with the reply subject as its title.
        Dim fEditor As Form = Application.OpenForms.Cast(Of Form)().Last(Function(f) f.Text = "Re: Braille display")
        ' Setting the text box's text fires TextChanged, which copies the text into the editor
        ' file.
        fEditor.Controls(0).Text = "Yes, please." & vbCrLf & fEditor.Controls(0).Text
        ' Closing raises EditorClosed, and Editor_Closed matches oNewEmailData and shows the
        ' new-message form again.
        fEditor.Close()

        Assert.True(fNewEmail.Visible)
        Assert.Equal("""Ann Lee"" <ann.lee@example.com>", fNewEmail.txtTo.Text)
        fNewEmail.btnSend.PerformClick()
        ' The stored reply matches no stored messageID, so it is appended after the three
        ' messages, and the list refills to four rows.
        Dim oStored As MailMessage = Database().Messages(3)
        Assert.Equal("Re: Braille display", oStored.subject)
        Assert.StartsWith("Yes, please.", oStored.MessageBody)
        Assert.Equal(4, fMain.lstMessages.Items.Count)
    End Sub

    <Fact>
    Public Sub AddressRules()
        ' This line covers a quoted comma, an empty part between commas and trailing blanks, which
        ' leave two addresses.
        Dim lstAddresses As List(Of clsEmailAddress) = DecodingAndEncodingHelper.SplitEmailLine("""Lee, Ann"" <ann.lee@example.com>, , tom@example.org,  ")
        Assert.Equal(2, lstAddresses.Count)
        Assert.Equal("Lee, Ann", lstAddresses(0).DisplayName)
        Assert.Equal("ann.lee@example.com", lstAddresses(0).EmailAddress)
        Assert.Equal("", lstAddresses(1).DisplayName)
        Assert.Equal("tom@example.org", lstAddresses(1).EmailAddress)
        Assert.Equal("Maria Rossi", DecodingAndEncodingHelper.SplitEmailLine("Maria Rossi <maria@example.net>")(0).DisplayName)
        ' An odd quote count and a '<' with no closing '>' each give Nothing rather than a partial
        ' list.
        Assert.Null(DecodingAndEncodingHelper.SplitEmailLine("""Lee <ann.lee@example.com>"))
        Assert.Null(DecodingAndEncodingHelper.SplitEmailLine("Lee <ann.lee@example.com"))

        Assert.True(util.IsValidEmailLine("""Lee, Ann"" <ann.lee@example.com>, tom@example.org"))
        Assert.False(util.IsValidEmailLine(""))
        Assert.False(util.IsValidEmailLine("ann.lee@example.com, tom@"))
        Assert.False(util.IsValidEmailLine("Lee <ann.lee@example.com"))
    End Sub

End Class
