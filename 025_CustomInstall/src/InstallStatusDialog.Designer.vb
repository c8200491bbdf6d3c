<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InstallStatusDialog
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
        Me.lblServiceDone = New System.Windows.Forms.Label()
        Me.lblDBdone = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblWebFolderDone = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblServiceDone
        '
        Me.lblServiceDone.AutoSize = True
        Me.lblServiceDone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServiceDone.Location = New System.Drawing.Point(181, 67)
        Me.lblServiceDone.Name = "lblServiceDone"
        Me.lblServiceDone.Size = New System.Drawing.Size(37, 13)
        Me.lblServiceDone.TabIndex = 7
        Me.lblServiceDone.Text = "Done"
        Me.lblServiceDone.Visible = False
        '
        'lblDBdone
        '
        Me.lblDBdone.AutoSize = True
        Me.lblDBdone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDBdone.Location = New System.Drawing.Point(181, 38)
        Me.lblDBdone.Name = "lblDBdone"
        Me.lblDBdone.Size = New System.Drawing.Size(37, 13)
        Me.lblDBdone.TabIndex = 6
        Me.lblDBdone.Text = "Done"
        Me.lblDBdone.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(36, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Instaling Service . . . . . . . ."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(36, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Instaling DB . . . . . . . . . . . ."
        '
        'lblWebFolderDone
        '
        Me.lblWebFolderDone.AutoSize = True
        Me.lblWebFolderDone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebFolderDone.Location = New System.Drawing.Point(181, 96)
        Me.lblWebFolderDone.Name = "lblWebFolderDone"
        Me.lblWebFolderDone.Size = New System.Drawing.Size(37, 13)
        Me.lblWebFolderDone.TabIndex = 9
        Me.lblWebFolderDone.Text = "Done"
        Me.lblWebFolderDone.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(36, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Instaling Virtual Folder . . ."
        '
        'InstallStatusDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(277, 151)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblWebFolderDone)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblServiceDone)
        Me.Controls.Add(Me.lblDBdone)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InstallStatusDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Installing Additional Components"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblServiceDone As System.Windows.Forms.Label
    Friend WithEvents lblDBdone As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblWebFolderDone As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
