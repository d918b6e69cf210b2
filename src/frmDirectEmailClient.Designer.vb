<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDirectEmailClient
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstMessages = New Pronto.Controls.ListBox
        Me.btnNew = New Pronto.Controls.Button
        Me.btnOpen = New Pronto.Controls.Button
        Me.btnReply = New Pronto.Controls.Button
        Me.btnReplyAll = New Pronto.Controls.Button
        Me.btnForward = New Pronto.Controls.Button
        Me.SuspendLayout()
        '
        'lstMessages
        '
        Me.lstMessages.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lstMessages.Location = New System.Drawing.Point(3, 6)
        Me.lstMessages.Name = "lstMessages"
        Me.lstMessages.Size = New System.Drawing.Size(326, 140)
        Me.lstMessages.TabIndex = 0
        '
        'btnNew
        '
        Me.btnNew.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnNew.Location = New System.Drawing.Point(3, 155)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(62, 20)
        Me.btnNew.TabIndex = 1
        Me.btnNew.Text = "New"
        '
        'btnOpen
        '
        Me.btnOpen.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnOpen.Location = New System.Drawing.Point(69, 155)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(62, 20)
        Me.btnOpen.TabIndex = 2
        Me.btnOpen.Text = "Open"
        '
        'btnReply
        '
        Me.btnReply.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnReply.Location = New System.Drawing.Point(135, 155)
        Me.btnReply.Name = "btnReply"
        Me.btnReply.Size = New System.Drawing.Size(62, 20)
        Me.btnReply.TabIndex = 3
        Me.btnReply.Text = "Reply"
        '
        'btnReplyAll
        '
        Me.btnReplyAll.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnReplyAll.Location = New System.Drawing.Point(201, 155)
        Me.btnReplyAll.Name = "btnReplyAll"
        Me.btnReplyAll.Size = New System.Drawing.Size(62, 20)
        Me.btnReplyAll.TabIndex = 4
        Me.btnReplyAll.Text = "Reply all"
        '
        'btnForward
        '
        Me.btnForward.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnForward.Location = New System.Drawing.Point(267, 155)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Size = New System.Drawing.Size(62, 20)
        Me.btnForward.TabIndex = 5
        Me.btnForward.Text = "Forward"
        '
        'frmDirectEmailClient
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(332, 185)
        Me.Controls.Add(Me.lstMessages)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnReply)
        Me.Controls.Add(Me.btnReplyAll)
        Me.Controls.Add(Me.btnForward)
        Me.Name = "frmDirectEmailClient"
        Me.Text = "E-mail"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstMessages As Pronto.Controls.ListBox
    Friend WithEvents btnNew As Pronto.Controls.Button
    Friend WithEvents btnOpen As Pronto.Controls.Button
    Friend WithEvents btnReply As Pronto.Controls.Button
    Friend WithEvents btnReplyAll As Pronto.Controls.Button
    Friend WithEvents btnForward As Pronto.Controls.Button
End Class
