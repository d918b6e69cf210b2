' Stand-in for the notetaker's word processor: open files are kept in memory, and a file is shown
' in a plain editor window, which Escape closes. The file last opened or shown is the foreground file.
Imports System.Text.RegularExpressions

Namespace Editor

    Public Class API

        Public Enum FileFormat
            RTF
            TXT_Unicode
        End Enum

        Public Class FileParameters
            Public FullName As String
            Public Format As FileFormat
            Public Text As String
            Public ReadOnlyFile As Boolean
            ''' <summary>Counts the edits made in the editor window.</summary>
            Public Status As Integer

            ''' <summary>The text as it stands; there is no RTF conversion here.</summary>
            Public Function GetText(ByVal eFormat As FileFormat) As String
                Return Text
            End Function

            Public Sub Show()
                ShowFile(Me)
            End Sub
        End Class

        ''' <summary>Raised when the editor window of a file closes.</summary>
        Public Shared Event EditorClosed(ByVal oFile As FileParameters)

        Private Shared lstOpenFiles As New List(Of FileParameters)

        Public Shared Function NewFile(ByVal sName As String, ByVal eFormat As FileFormat, ByVal sText As String, ByVal bReadOnly As Boolean, ByVal bTemporary As Boolean) As FileParameters
            Dim oFile As New FileParameters
            oFile.FullName = sName
            oFile.Format = eFormat
            oFile.Text = sText
            oFile.ReadOnlyFile = bReadOnly
            lstOpenFiles.Add(oFile)
            Return oFile
        End Function

        ''' <summary>
        ''' A new editable file: sHeaderText, then every line of oFile's text behind sLineTag, broken
        ''' at iLineWidth characters.
        ''' </summary>
        Public Shared Function CreateAnswerFile(ByVal oFile As FileParameters, ByVal sName As String, ByVal sHeaderText As String, ByVal sLineTag As String, ByVal iLineWidth As Integer) As FileParameters
            Dim sText As New System.Text.StringBuilder(sHeaderText)
            For Each sLine As String In Regex.Split(oFile.Text, "\r\n|\r|\n")
                Do
                    Dim iBreak As Integer = sLine.Length
                    If iBreak > iLineWidth Then
                        iBreak = sLine.LastIndexOf(" "c, iLineWidth)
                        If iBreak <= 0 Then iBreak = iLineWidth
                    End If
                    sText.Append(sLineTag & sLine.Substring(0, iBreak) & vbCr)
                    sLine = sLine.Substring(iBreak).TrimStart()
                Loop While sLine <> ""
            Next
            Return NewFile(sName, oFile.Format, sText.ToString(), False, False)
        End Function

        Public Shared Sub CloseFile(ByVal oFile As FileParameters)
            lstOpenFiles.Remove(oFile)
        End Sub

        Public Shared Sub OccupyForegroundFile()
        End Sub

        Public Shared Function GetForegroundFile() As FileParameters
            If lstOpenFiles.Count = 0 Then Return Nothing
            Return lstOpenFiles(lstOpenFiles.Count - 1)
        End Function

        Private Shared Sub ShowFile(ByVal oFile As FileParameters)
            lstOpenFiles.Remove(oFile)
            lstOpenFiles.Add(oFile)
            Dim oWindow As New Form
            oWindow.Text = oFile.FullName
            Dim tbText As New System.Windows.Forms.TextBox
            tbText.Multiline = True
            tbText.ScrollBars = ScrollBars.Vertical
            tbText.Dock = DockStyle.Fill
            tbText.ReadOnly = oFile.ReadOnlyFile
            tbText.Text = Regex.Replace(oFile.Text, "\r\n|\r|\n", vbCrLf)
            AddHandler tbText.TextChanged, Sub()
                                               oFile.Text = tbText.Text
                                               oFile.Status += 1
                                           End Sub
            AddHandler tbText.KeyDown, Sub(sender, e) If e.KeyCode = Keys.Escape Then oWindow.Close()
            AddHandler oWindow.FormClosed, Sub() RaiseEvent EditorClosed(oFile)
            oWindow.Controls.Add(tbText)
            oWindow.Show()
            tbText.Select(0, 0)
        End Sub

    End Class

End Namespace
