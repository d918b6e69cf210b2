' Stand-in for the notetaker's contacts application: it lists the contacts of Contacts.txt beside
' the program (one a line: e-mail;last name;first name) and hands the chosen one to the registered
' delegate.
Namespace Applications.Connection

    Public Delegate Sub Del_ContactData(ByVal strContactDataPara As String, ByVal strShow As String, ByVal ConnectionDataTyp As Integer, ByRef intProcessState As Integer)

    Public Class AppConnectionContactData
        Private Shared oRegisteredDelegate As Del_ContactData

        Public Shared Sub RegisterContactData(ByVal oDelegate As Del_ContactData)
            oRegisteredDelegate = oDelegate
        End Sub

        ''' <summary>
        ''' Shows the contacts; the one chosen goes to the delegate with its e-mail, "last name;first
        ''' name", and 1, 2 or 3 for sField "TO", "CC" or "BCC".
        ''' </summary>
        Public Shared Sub ContactData(ByVal sField As String, ByVal sData As String, ByVal iDataType As Integer, ByVal lngJumpCategory As Integer)
            Dim oWindow As New Form
            oWindow.Text = "Contacts"
            Dim lstContacts As New System.Windows.Forms.ListBox
            lstContacts.Dock = DockStyle.Fill
            lstContacts.Items.AddRange(File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Contacts.txt")))
            Dim btnChoose As New System.Windows.Forms.Button
            btnChoose.Text = "Choose"
            btnChoose.Dock = DockStyle.Bottom
            AddHandler btnChoose.Click, Sub()
                                            If lstContacts.SelectedIndex < 0 Then Return
                                            Dim sContact() As String = CStr(lstContacts.SelectedItem).Split(";"c)
                                            Dim iProcessState As Integer
                                            oRegisteredDelegate(sContact(0), sContact(1) & ";" & sContact(2), Array.IndexOf({"TO", "CC", "BCC"}, sField) + 1, iProcessState)
                                            oWindow.Close()
                                        End Sub
            oWindow.AcceptButton = btnChoose
            oWindow.Controls.Add(lstContacts)
            oWindow.Controls.Add(btnChoose)
            oWindow.Show()
        End Sub
    End Class

End Namespace
