Imports DirectMailClient
Imports System.Xml.Serialization

''' <summary>The message database: one XML file in the mail folder with the accounts and the messages.</summary>
Public Class PECDBHandler
    Public Shared ReadOnly Instance As New PECDBHandler

    Public Class Database
        Public oAccounts As New Accounts
        Public Messages As New List(Of MailMessage)
    End Class

    Private oSerializer As New XmlSerializer(GetType(Database))

    Private ReadOnly Property DatabaseFile As String
        Get
            Return EmailClientAppSettings.Instance.RootDirectoryPath & "PECDB.xml"
        End Get
    End Property

    Public Function ReadDatabase() As Database
        Using oStream As Stream = File.OpenRead(DatabaseFile)
            Return CType(oSerializer.Deserialize(oStream), Database)
        End Using
    End Function

    ''' <summary>Replaces the stored message with the same messageID, or adds it, and writes the file.</summary>
    Public Sub UpdateMessageData(ByVal oMessage As MailMessage)
        Dim oDatabase As Database = ReadDatabase()
        Dim iIndex As Integer = oDatabase.Messages.FindIndex(Function(m) m.messageID = oMessage.messageID)
        If iIndex >= 0 Then
            oDatabase.Messages(iIndex) = oMessage
        Else
            oDatabase.Messages.Add(oMessage)
        End If
        Using oStream As Stream = File.Create(DatabaseFile)
            oSerializer.Serialize(oStream, oDatabase)
        End Using
    End Sub
End Class
