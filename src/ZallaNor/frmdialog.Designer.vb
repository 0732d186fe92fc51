Namespace ZallaNor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmdialog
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
        Me.lblinfo = New System.Windows.Forms.Label
        Me.lstfiles = New System.Windows.Forms.ListBox
        Me.cmddelete = New System.Windows.Forms.Button
        Me.cmdfreeze = New System.Windows.Forms.Button
        Me.cmdcancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblinfo
        '
        Me.lblinfo.AutoSize = True
        Me.lblinfo.Location = New System.Drawing.Point(12, 9)
        Me.lblinfo.Name = "lblinfo"
        Me.lblinfo.TabIndex = 0
        Me.lblinfo.Text = "Suspicious files were found. What do you want to do with them?"
        '
        'lstfiles
        '
        Me.lstfiles.FormattingEnabled = True
        Me.lstfiles.HorizontalScrollbar = True
        Me.lstfiles.Location = New System.Drawing.Point(12, 28)
        Me.lstfiles.Name = "lstfiles"
        Me.lstfiles.Size = New System.Drawing.Size(406, 160)
        Me.lstfiles.TabIndex = 1
        '
        'cmddelete
        '
        Me.cmddelete.Location = New System.Drawing.Point(181, 196)
        Me.cmddelete.Name = "cmddelete"
        Me.cmddelete.Size = New System.Drawing.Size(75, 23)
        Me.cmddelete.TabIndex = 2
        Me.cmddelete.Text = "Delete"
        Me.cmddelete.UseVisualStyleBackColor = True
        '
        'cmdfreeze
        '
        Me.cmdfreeze.Location = New System.Drawing.Point(262, 196)
        Me.cmdfreeze.Name = "cmdfreeze"
        Me.cmdfreeze.Size = New System.Drawing.Size(75, 23)
        Me.cmdfreeze.TabIndex = 3
        Me.cmdfreeze.Text = "Freeze"
        Me.cmdfreeze.UseVisualStyleBackColor = True
        '
        'cmdcancel
        '
        Me.cmdcancel.Location = New System.Drawing.Point(343, 196)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdcancel.TabIndex = 4
        Me.cmdcancel.Text = "Close"
        Me.cmdcancel.UseVisualStyleBackColor = True
        '
        'frmdialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(430, 231)
        Me.Controls.Add(Me.cmdcancel)
        Me.Controls.Add(Me.cmdfreeze)
        Me.Controls.Add(Me.cmddelete)
        Me.Controls.Add(Me.lstfiles)
        Me.Controls.Add(Me.lblinfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmdialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Warning"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblinfo As System.Windows.Forms.Label
    Friend WithEvents lstfiles As System.Windows.Forms.ListBox
    Friend WithEvents cmddelete As System.Windows.Forms.Button
    Friend WithEvents cmdfreeze As System.Windows.Forms.Button
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
End Class
End Namespace
