' Stand-in for the notetaker's form reader. The device's localization tables are not here, so the
' designer's texts stay as they are.
Public Class FormReader
    Private oForm As Form

    Public Sub New(ByVal oReadForm As Form, ByVal bReadOnOpen As Boolean)
        oForm = oReadForm
    End Sub

    Public Sub SetDefaultButton(ByVal oButton As IButtonControl)
        oForm.AcceptButton = oButton
    End Sub

    Public Sub SetCancelButton(ByVal oButton As IButtonControl)
        oForm.CancelButton = oButton
    End Sub

    Public Sub LocalizeControls(ByVal sLocFile As String, ByVal oExceptions As Object)
    End Sub
End Class
