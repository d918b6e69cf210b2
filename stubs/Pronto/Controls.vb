' Stand-in for the notetaker's screen-reading controls: the plain Windows Forms controls.
Namespace Controls

    Public Class TextBox
        Inherits System.Windows.Forms.TextBox

        Public NonLiteraryContext As Boolean
    End Class

    Public Class Button
        Inherits System.Windows.Forms.Button

        ''' <summary>Mono draws no text on a button in a font under 8 points, so such a font is raised to 8.</summary>
        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            If Font.SizeInPoints < 8 Then Font = New System.Drawing.Font(Font.FontFamily, 8.0!)
            MyBase.OnFontChanged(e)
        End Sub
    End Class

    Public Class ListBox
        Inherits System.Windows.Forms.ListBox
    End Class

End Namespace
