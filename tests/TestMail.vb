Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Each test works on a fresh copy of the sample mail folder from stubs/, as the start does.</summary>
Friend Module TestMail
    Public ReadOnly Strings As New clsEmailClientStrings

    Public Function NewMailFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        FileIO.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MailFolder"), sFolder)
        EmailClientAppSettings.Instance.RootDirectoryPath = sFolder & Path.DirectorySeparatorChar
        Return sFolder
    End Function

    Public Function Database() As PECDBHandler.Database
        Return PECDBHandler.Instance.ReadDatabase()
    End Function

    Public Function NewEmailForm() As frmNewEmail
        Return New frmNewEmail(Strings, NewMailFolder(), New frmAttachments)
    End Function

    ''' <summary>Opens a new message on the first account that sends and returns what the form edits.</summary>
    Public Function StartNewEmail(ByVal fNewEmail As frmNewEmail) As util.OpenEmailInfo
        Dim oAccounts As DirectMailClient.Accounts = Database().oAccounts
        Assert.True(fNewEmail.NewEmail(Nothing, oAccounts.Items(0), oAccounts, util.eNewEmailType.NewEmail))
        Return fNewEmail.openEmailData
    End Function

    ''' <summary>Types into a box as a user does: focus on it, the text, focus away.</summary>
    Public Sub TypeInto(ByVal fNewEmail As frmNewEmail, ByVal oBox As Control, ByVal sText As String)
        oBox.Focus()
        oBox.Text = sText
        fNewEmail.lstFrom.Focus()
    End Sub
End Module
