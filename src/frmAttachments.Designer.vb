<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttachments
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
        Me.lstAttachments = New Pronto.Controls.ListBox
        Me.btnAdd = New Pronto.Controls.Button
        Me.btnRemove = New Pronto.Controls.Button
        Me.btnSave = New Pronto.Controls.Button
        Me.btnClose = New Pronto.Controls.Button
        Me.SuspendLayout()
        '
        'lstAttachments
        '
        Me.lstAttachments.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lstAttachments.Location = New System.Drawing.Point(3, 6)
        Me.lstAttachments.Name = "lstAttachments"
        Me.lstAttachments.Size = New System.Drawing.Size(277, 140)
        Me.lstAttachments.TabIndex = 0
        '
        'btnAdd
        '
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnAdd.Location = New System.Drawing.Point(3, 155)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(65, 20)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add..."
        '
        'btnRemove
        '
        Me.btnRemove.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnRemove.Location = New System.Drawing.Point(74, 155)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(65, 20)
        Me.btnRemove.TabIndex = 2
        Me.btnRemove.Text = "Remove"
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnSave.Location = New System.Drawing.Point(145, 155)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(65, 20)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "Save..."
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.btnClose.Location = New System.Drawing.Point(216, 155)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(65, 20)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        '
        'frmAttachments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(288, 185)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstAttachments)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmAttachments"
        Me.Text = "Attachments"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstAttachments As Pronto.Controls.ListBox
    Friend WithEvents btnAdd As Pronto.Controls.Button
    Friend WithEvents btnRemove As Pronto.Controls.Button
    Friend WithEvents btnSave As Pronto.Controls.Button
    Friend WithEvents btnClose As Pronto.Controls.Button
End Class
