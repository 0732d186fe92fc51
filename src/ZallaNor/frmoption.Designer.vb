Namespace ZallaNor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmoption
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkwrite = New System.Windows.Forms.CheckBox
        Me.chkunhide = New System.Windows.Forms.CheckBox
        Me.chkstart = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.optshow = New System.Windows.Forms.RadioButton
        Me.grpdo = New System.Windows.Forms.GroupBox
        Me.chkimmune = New System.Windows.Forms.CheckBox
        Me.optfreeze = New System.Windows.Forms.RadioButton
        Me.optdelete = New System.Windows.Forms.RadioButton
        Me.optauto = New System.Windows.Forms.RadioButton
        Me.cmdok = New System.Windows.Forms.Button
        Me.cmdcancel = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkreadonly = New System.Windows.Forms.CheckBox
        Me.chkdisable = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpdo.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkwrite)
        Me.GroupBox1.Controls.Add(Me.chkunhide)
        Me.GroupBox1.Controls.Add(Me.chkstart)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(10, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(225, 91)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "General"
        '
        'chkwrite
        '
        Me.chkwrite.AutoSize = True
        Me.chkwrite.Location = New System.Drawing.Point(13, 65)
        Me.chkwrite.Name = "chkwrite"
        Me.chkwrite.Size = New System.Drawing.Size(132, 17)
        Me.chkwrite.TabIndex = 5
        Me.chkwrite.Text = "Write activity to log file"
        Me.chkwrite.UseVisualStyleBackColor = True
        '
        'chkunhide
        '
        Me.chkunhide.AutoSize = True
        Me.chkunhide.Location = New System.Drawing.Point(13, 42)
        Me.chkunhide.Name = "chkunhide"
        Me.chkunhide.Size = New System.Drawing.Size(142, 17)
        Me.chkunhide.TabIndex = 3
        Me.chkunhide.Text = "Unhide Files and Folders"
        Me.chkunhide.UseVisualStyleBackColor = True
        '
        'chkstart
        '
        Me.chkstart.AutoSize = True
        Me.chkstart.Location = New System.Drawing.Point(13, 19)
        Me.chkstart.Name = "chkstart"
        Me.chkstart.Size = New System.Drawing.Size(135, 17)
        Me.chkstart.TabIndex = 2
        Me.chkstart.Text = "Run Ralmerex on Start-Up"
        Me.chkstart.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optshow)
        Me.GroupBox2.Controls.Add(Me.grpdo)
        Me.GroupBox2.Controls.Add(Me.optauto)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 179)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(225, 163)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Detection"
        '
        'optshow
        '
        Me.optshow.AutoSize = True
        Me.optshow.Location = New System.Drawing.Point(13, 140)
        Me.optshow.Name = "optshow"
        Me.optshow.Size = New System.Drawing.Size(128, 17)
        Me.optshow.TabIndex = 4
        Me.optshow.Text = "Show Warning Dialog"
        Me.optshow.UseVisualStyleBackColor = True
        '
        'grpdo
        '
        Me.grpdo.Controls.Add(Me.chkimmune)
        Me.grpdo.Controls.Add(Me.optfreeze)
        Me.grpdo.Controls.Add(Me.optdelete)
        Me.grpdo.Location = New System.Drawing.Point(22, 42)
        Me.grpdo.Name = "grpdo"
        Me.grpdo.Size = New System.Drawing.Size(193, 87)
        Me.grpdo.TabIndex = 3
        Me.grpdo.TabStop = False
        Me.grpdo.Text = "Do What?"
        '
        'chkimmune
        '
        Me.chkimmune.AutoSize = True
        Me.chkimmune.Location = New System.Drawing.Point(6, 64)
        Me.chkimmune.Name = "chkimmune"
        Me.chkimmune.Size = New System.Drawing.Size(185, 17)
        Me.chkimmune.TabIndex = 5
        Me.chkimmune.Text = "Add immunity to the infected drive"
        Me.chkimmune.UseVisualStyleBackColor = True
        '
        'optfreeze
        '
        Me.optfreeze.AutoSize = True
        Me.optfreeze.Checked = True
        Me.optfreeze.Location = New System.Drawing.Point(6, 42)
        Me.optfreeze.Name = "optfreeze"
        Me.optfreeze.Size = New System.Drawing.Size(123, 17)
        Me.optfreeze.TabIndex = 3
        Me.optfreeze.TabStop = True
        Me.optfreeze.Text = "Freeze Infected Files"
        Me.optfreeze.UseVisualStyleBackColor = True
        '
        'optdelete
        '
        Me.optdelete.AutoSize = True
        Me.optdelete.Location = New System.Drawing.Point(6, 19)
        Me.optdelete.Name = "optdelete"
        Me.optdelete.Size = New System.Drawing.Size(122, 17)
        Me.optdelete.TabIndex = 2
        Me.optdelete.Text = "Delete Infected Files"
        Me.optdelete.UseVisualStyleBackColor = True
        '
        'optauto
        '
        Me.optauto.AutoSize = True
        Me.optauto.Checked = True
        Me.optauto.Location = New System.Drawing.Point(12, 19)
        Me.optauto.Name = "optauto"
        Me.optauto.Size = New System.Drawing.Size(133, 17)
        Me.optauto.TabIndex = 1
        Me.optauto.TabStop = True
        Me.optauto.Text = "Automatically Fix Them"
        Me.optauto.UseVisualStyleBackColor = True
        '
        'cmdok
        '
        Me.cmdok.Location = New System.Drawing.Point(80, 348)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.Size = New System.Drawing.Size(75, 23)
        Me.cmdok.TabIndex = 2
        Me.cmdok.Text = "OK"
        Me.cmdok.UseVisualStyleBackColor = True
        '
        'cmdcancel
        '
        Me.cmdcancel.Location = New System.Drawing.Point(160, 348)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdcancel.TabIndex = 3
        Me.cmdcancel.Text = "Cancel"
        Me.cmdcancel.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkreadonly)
        Me.GroupBox3.Controls.Add(Me.chkdisable)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 109)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(225, 64)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Mass Storage"
        '
        'chkreadonly
        '
        Me.chkreadonly.AutoSize = True
        Me.chkreadonly.Location = New System.Drawing.Point(13, 42)
        Me.chkreadonly.Name = "chkreadonly"
        Me.chkreadonly.Size = New System.Drawing.Size(181, 17)
        Me.chkreadonly.TabIndex = 7
        Me.chkreadonly.Text = "Write Protect USB Mass Storage"
        Me.chkreadonly.UseVisualStyleBackColor = True
        '
        'chkdisable
        '
        Me.chkdisable.AutoSize = True
        Me.chkdisable.Location = New System.Drawing.Point(13, 19)
        Me.chkdisable.Name = "chkdisable"
        Me.chkdisable.Size = New System.Drawing.Size(154, 17)
        Me.chkdisable.TabIndex = 6
        Me.chkdisable.Text = "Disable USB Mass Storage"
        Me.chkdisable.UseVisualStyleBackColor = True
        '
        'frmoption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(246, 379)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmdcancel)
        Me.Controls.Add(Me.cmdok)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmoption"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpdo.ResumeLayout(False)
        Me.grpdo.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkstart As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optshow As System.Windows.Forms.RadioButton
    Friend WithEvents grpdo As System.Windows.Forms.GroupBox
    Friend WithEvents chkimmune As System.Windows.Forms.CheckBox
    Friend WithEvents optfreeze As System.Windows.Forms.RadioButton
    Friend WithEvents optdelete As System.Windows.Forms.RadioButton
    Friend WithEvents optauto As System.Windows.Forms.RadioButton
    Friend WithEvents cmdok As System.Windows.Forms.Button
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
    Friend WithEvents chkunhide As System.Windows.Forms.CheckBox
    Friend WithEvents chkwrite As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkdisable As System.Windows.Forms.CheckBox
    Friend WithEvents chkreadonly As System.Windows.Forms.CheckBox
End Class
End Namespace
