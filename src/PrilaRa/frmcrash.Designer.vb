Namespace PrilaRa
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmcrash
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmcrash))
        Me.cmdexit = New System.Windows.Forms.Button
        Me.txtcrash = New System.Windows.Forms.TextBox
        Me.cmdclip = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmdexit
        '
        Me.cmdexit.Location = New System.Drawing.Point(332, 226)
        Me.cmdexit.Name = "cmdexit"
        Me.cmdexit.Size = New System.Drawing.Size(75, 23)
        Me.cmdexit.TabIndex = 0
        Me.cmdexit.Text = "Exit"
        Me.cmdexit.UseVisualStyleBackColor = True
        '
        'txtcrash
        '
        Me.txtcrash.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcrash.Location = New System.Drawing.Point(1, 1)
        Me.txtcrash.Multiline = True
        Me.txtcrash.Name = "txtcrash"
        Me.txtcrash.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtcrash.Size = New System.Drawing.Size(406, 219)
        Me.txtcrash.TabIndex = 1
        '
        'cmdclip
        '
        Me.cmdclip.Location = New System.Drawing.Point(215, 226)
        Me.cmdclip.Name = "cmdclip"
        Me.cmdclip.Size = New System.Drawing.Size(111, 23)
        Me.cmdclip.TabIndex = 2
        Me.cmdclip.Text = "Copy to Clipboard"
        Me.cmdclip.UseVisualStyleBackColor = True
        '
        'frmcrash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(410, 256)
        Me.Controls.Add(Me.cmdclip)
        Me.Controls.Add(Me.txtcrash)
        Me.Controls.Add(Me.cmdexit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmcrash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ralmerex Crash Report"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdexit As System.Windows.Forms.Button
    Friend WithEvents txtcrash As System.Windows.Forms.TextBox
    Friend WithEvents cmdclip As System.Windows.Forms.Button
End Class
End Namespace
