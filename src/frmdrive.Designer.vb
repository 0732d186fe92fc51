<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmdrive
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
        Me.cbodrv = New System.Windows.Forms.ComboBox
        Me.cmdscan = New System.Windows.Forms.Button
        Me.cmdcancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cbodrv
        '
        Me.cbodrv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbodrv.FormattingEnabled = True
        Me.cbodrv.Location = New System.Drawing.Point(12, 12)
        Me.cbodrv.Name = "cbodrv"
        Me.cbodrv.Size = New System.Drawing.Size(250, 21)
        Me.cbodrv.TabIndex = 0
        '
        'cmdscan
        '
        Me.cmdscan.Location = New System.Drawing.Point(106, 42)
        Me.cmdscan.Name = "cmdscan"
        Me.cmdscan.Size = New System.Drawing.Size(75, 23)
        Me.cmdscan.TabIndex = 1
        Me.cmdscan.Text = "Scan"
        Me.cmdscan.UseVisualStyleBackColor = True
        '
        'cmdcancel
        '
        Me.cmdcancel.Location = New System.Drawing.Point(187, 42)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdcancel.TabIndex = 2
        Me.cmdcancel.Text = "Close"
        Me.cmdcancel.UseVisualStyleBackColor = True
        '
        'frmdrive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(274, 77)
        Me.Controls.Add(Me.cmdcancel)
        Me.Controls.Add(Me.cmdscan)
        Me.Controls.Add(Me.cbodrv)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmdrive"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Scan Drives"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbodrv As System.Windows.Forms.ComboBox
    Friend WithEvents cmdscan As System.Windows.Forms.Button
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
End Class
