Imports DirectMailClient

''' <summary>
''' The main window passes one instance of this form to both frmNewEmail and frmEmail. Show
''' therefore resets the buttons and the list from whichever OpenEmailInfo it is given.
''' </summary>
<CLSCompliant(False)> _
Public Class frmAttachments
    Private WithEvents oFR As Pronto.FormReader
    ''' <summary>
    ''' Show sets this, and FillList, AddAttachment, the Remove and Save handlers and SaveAttachment
    ''' all read it. Any of them called before Show finds Nothing here.
    ''' </summary>
    Private openEmailData As util.OpenEmailInfo

    ''' <summary>
    ''' This is raised with the message's own list object after each add or remove, before the list
    ''' box is filled again.
    ''' </summary>
    Public Event UpdatedAttachmentsList(ByVal attachmentsList As MailAttachments)
    Public Event OnSaveAttachment(ByVal oAttachment As MailAttachment, ByVal sFileWithPath As String)

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        MyNew("EmailClientLoc.xml")
    End Sub

    Public Sub MyNew(ByVal sLocFile As String)
        oFR = New Pronto.FormReader(Me, False)
        ' Escape clicks btnClose, which hides the form instead of closing it, so the shared
        ' instance stays usable for the next message.
        oFR.SetCancelButton(btnClose)
        oFR.LocalizeControls(sLocFile, Nothing)
    End Sub

    ''' <summary>
    ''' A message being written gets Add and Remove, a received message Save.
    ''' </summary>
    Public Overloads Sub Show(ByVal oOpenEmailInfo As util.OpenEmailInfo, ByVal oEmailClientStrings As clsEmailClientStrings)
        openEmailData = oOpenEmailInfo
        btnAdd.Visible = openEmailData.isNewEmail
        btnRemove.Visible = openEmailData.isNewEmail
        btnSave.Visible = Not openEmailData.isNewEmail
        FillList()
        MyBase.Show()
    End Sub

    Private Sub FillList()
        lstAttachments.Items.Clear()
        For Each oAttachment As MailAttachment In openEmailData.openEmailMessage.attachmentsList
            ' Rows are added in list order, so a row's index is the attachment's index in
            ' attachmentsList. Remove and Save rely on this. An example row is photo.jpg (3 KB).
            lstAttachments.Items.Add(oAttachment.FileName & " (" & oAttachment.SizeInKBytes & " KB)")
        Next
        ' An empty list leaves SelectedIndex at -1, which the Remove and Save handlers check
        ' before using it.
        If lstAttachments.Items.Count > 0 Then lstAttachments.SelectedIndex = 0
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Using dlgOpen As New OpenFileDialog
            If dlgOpen.ShowDialog(Me) = DialogResult.OK Then AddAttachment(dlgOpen.FileName)
        End Using
    End Sub

    Public Sub AddAttachment(ByVal sFileWithPath As String)
        Dim oAttachment As New MailAttachment
        oAttachment.FileName = Path.GetFileName(sFileWithPath)
        ' The separator is added to keep the FilePath rule. For /home/u/a.txt this gives FilePath
        ' /home/u/ and FileName a.txt.
        oAttachment.FilePath = Path.GetDirectoryName(sFileWithPath) & Path.DirectorySeparatorChar
        ' For example, 1500 bytes / 1024 is about 1.46, which rounds up to 2. An empty file gives
        ' 0.
        oAttachment.SizeInKBytes = CLng(Math.Ceiling(New FileInfo(sFileWithPath).Length / 1024))
        openEmailData.openEmailMessage.attachmentsList.Add(oAttachment)
        ListChanged()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If lstAttachments.SelectedIndex < 0 Then Return
        openEmailData.openEmailMessage.attachmentsList.RemoveAt(lstAttachments.SelectedIndex)
        ListChanged()
    End Sub

    Private Sub ListChanged()
        RaiseEvent UpdatedAttachmentsList(openEmailData.openEmailMessage.attachmentsList)
        FillList()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If lstAttachments.SelectedIndex < 0 Then Return
        Using dlgSave As New SaveFileDialog
            dlgSave.FileName = openEmailData.openEmailMessage.attachmentsList(lstAttachments.SelectedIndex).FileName
            If dlgSave.ShowDialog(Me) = DialogResult.OK Then SaveAttachment(dlgSave.FileName)
        End Using
    End Sub

    ''' <summary>Hands the selected attachment and the chosen path to the one who saves it.</summary>
    Public Sub SaveAttachment(ByVal sFileWithPath As String)
        ' This needs a selected row. btnSave_Click checks for one, but a direct caller must set
        ' lstAttachments.SelectedIndex first, as the test does.
        RaiseEvent OnSaveAttachment(openEmailData.openEmailMessage.attachmentsList(lstAttachments.SelectedIndex), sFileWithPath)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Hiding keeps the shared instance and its openEmailData for the next Show.
        Me.Hide()
    End Sub
End Class
