''' <summary>
''' Displays the header fields of one opened email message and routes the user onward from it. Show
''' stores the message data and strings, fills the fields, chooses the initial focus and then shows
''' the form through ShowMe, which keeps the shared listofShownForms up to date. Closing hides the
''' form and raises OnEmailClose with the same message data. Focusing the body button hides this
''' form and shows the message's editor instead. Saves requested in the attachments form are passed
''' on as OnSaveAttachment, so Show must run before any handler reads openEmailData.
''' </summary>
<CLSCompliant(False)> _
Public Class frmEmail
    Private WithEvents oFR As Pronto.FormReader
    Private oECStrings As clsEmailClientStrings
    Public openEmailData As util.OpenEmailInfo
    Public bFormActive As Boolean = False

    Public Sub New(ByVal formAttachments As frmAttachments)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        fAttachments = formAttachments
        MyNew("EmailClientLoc.xml")
    End Sub

    Public Sub MyNew(ByVal sLocFile As String)
        tbCc.NonLiteraryContext = True
        tbTo.NonLiteraryContext = True
        tbFrom.NonLiteraryContext = True

        oFR = New Pronto.FormReader(Me, False)
        oFR.SetDefaultButton(btnClose)
        oFR.SetCancelButton(btnClose)
        oFR.LocalizeControls(sLocFile, Nothing)
    End Sub

    Public Event OnEmailClose(ByVal oOpenEmailData As util.OpenEmailInfo)
    Public Event OnSaveAttachment(ByVal oAttachment As DirectMailClient.MailAttachment, ByVal sFileWithPath As String)
    Private WithEvents fAttachments As frmAttachments
    Private Avoid_GotFocus As Boolean = False

    Public Sub Show(ByVal openEmail As util.OpenEmailInfo, ByVal bSetFocusToSubject As Boolean, ByVal oEmailClientStrings As clsEmailClientStrings, Optional ByVal bForceFocusOnSubject As Boolean = False)
        Pronto.Audio.ShutUp()
        oECStrings = oEmailClientStrings
        openEmailData = openEmail
        FillDataFields()

        ' While set, btnBody_GotFocus does nothing, so focus landing on the body button during
        ' focus setup or ShowMe cannot hide the form and open the editor. It is cleared once the
        ' form is shown.
        Avoid_GotFocus = True 'this is workaround to prevent appropriate Got_Focus from running
        ' A forced focus always goes to the subject. Otherwise, bSetFocusToSubject with two
        ' attachments focuses btnAttachments, with none it focuses tbSubject, and False focuses
        ' tbTo.
        If Not bForceFocusOnSubject Then
            If bSetFocusToSubject Then
                If openEmailData.openEmailMessage.attachmentsList.Count > 0 Then
                    btnAttachments.Focus()
                Else
                    tbSubject.Focus()
                End If
            Else
                tbTo.Focus()
            End If
        Else
            tbSubject.Focus()
        End If

        ' ShowMe removes and re-adds the name anyway, so the net result is the name appearing
        ' exactly once, as the last entry.
        If frmDirectEmailClient.listofShownForms.Count = 0 OrElse frmDirectEmailClient.listofShownForms(frmDirectEmailClient.listofShownForms.Count - 1) <> Name Then
            frmDirectEmailClient.listofShownForms.Add(Name)
        End If

        ShowMe()
        Avoid_GotFocus = False
    End Sub

    Private Sub FillDataFields()
        tbFrom.Text = openEmailData.openEmailMessage.from
        tbTo.Text = openEmailData.openEmailMessage.toField
        tbCc.Text = openEmailData.openEmailMessage.cc
        tbSubject.Text = openEmailData.openEmailMessage.subject
        ' The date text is the date string, one space, then the hours-minutes-seconds time of the
        ' same value.
        tbDate.Text = Pronto.DateTime.Date2Str(openEmailData.openEmailMessage.dateMsg) + " " + Pronto.DateTime.Time2HMSStr(openEmailData.openEmailMessage.dateMsg)


        ' The click handler repeats this count check, so an empty attachment list never opens the
        ' attachments form.
        If openEmailData.openEmailMessage.attachmentsList.Count > 0 Then
            btnAttachments.Enabled = True
        Else
            btnAttachments.Enabled = False
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' The form leaves listofShownForms before handlers of OnEmailClose run.
        HideMe()
        RaiseEvent OnEmailClose(openEmailData)
    End Sub

    Private Sub btnBody_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBody.GotFocus
        ' The empty branch swallows focus changes made by Show itself.
        If Avoid_GotFocus Then
        Else
            HideMe()
            openEmailData.Editor_OpenMailParams.Show()
        End If
    End Sub

    Private Sub btnAttachments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttachments.Click
        If openEmailData.openEmailMessage.attachmentsList.Count > 0 Then
            fAttachments.Show(openEmailData, oECStrings)
        End If
    End Sub

    Private Sub fAttachments_OnSaveAttachment(ByVal oAttachment As DirectMailClient.MailAttachment, ByVal sFileWithPath As String) Handles fAttachments.OnSaveAttachment
        RaiseEvent OnSaveAttachment(oAttachment, sFileWithPath)
    End Sub

    Public Sub ShowMe()
        If frmDirectEmailClient.listofShownForms.Count > 0 Then
            ' Every entry with this name is removed before appending it, so the list holds it at
            ' most once, at its end.
            frmDirectEmailClient.listofShownForms.RemoveAll(Function(item) item.CompareTo(MyBase.Name) = 0)
        End If
        frmDirectEmailClient.listofShownForms.Add(MyBase.Name)
        MyBase.Show()
    End Sub

    Public Sub HideMe()
        ' Only this form's entries go; the order of the other names is kept.
        If frmDirectEmailClient.listofShownForms.Count > 0 Then
            frmDirectEmailClient.listofShownForms.RemoveAll(Function(item) item.CompareTo(MyBase.Name) = 0)
        End If
        Me.Hide()
    End Sub

    Private Sub frmEmail_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' bFormActive follows the Activated and Deactivate events, so it is True only while this
        ' form is the active window.
        bFormActive = True
    End Sub

    Private Sub frmEmail_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        bFormActive = False
    End Sub


End Class
