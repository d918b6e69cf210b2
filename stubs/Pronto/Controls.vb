' Stand-in for the notetaker's screen-reading controls: the plain Windows Forms controls.
Namespace Controls

    Public Class TextBox
        Inherits System.Windows.Forms.TextBox

        Public NonLiteraryContext As Boolean
    End Class

    Public Class Button
        Inherits System.Windows.Forms.Button
    End Class

    Public Class ListBox
        Inherits System.Windows.Forms.ListBox
    End Class

End Namespace
