<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmimmune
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmimmune))
        Me.cbodrv = New System.Windows.Forms.ComboBox
        Me.lblstatus = New System.Windows.Forms.Label
        Me.cmdimmune = New System.Windows.Forms.Button
        Me.cmdremove = New System.Windows.Forms.Button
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
        'lblstatus
        '
        Me.lblstatus.AutoSize = True
        Me.lblstatus.Location = New System.Drawing.Point(12, 42)
        Me.lblstatus.Name = "lblstatus"
        Me.lblstatus.Size = New System.Drawing.Size(40, 13)
        Me.lblstatus.TabIndex = 1
        Me.lblstatus.Text = "Status:"
        '
        'cmdimmune
        '
        Me.cmdimmune.Location = New System.Drawing.Point(25, 66)
        Me.cmdimmune.Name = "cmdimmune"
        Me.cmdimmune.Size = New System.Drawing.Size(75, 23)
        Me.cmdimmune.TabIndex = 2
        Me.cmdimmune.Text = "Immunize"
        Me.cmdimmune.UseVisualStyleBackColor = True
        '
        'cmdremove
        '
        Me.cmdremove.Location = New System.Drawing.Point(106, 66)
        Me.cmdremove.Name = "cmdremove"
        Me.cmdremove.Size = New System.Drawing.Size(75, 23)
        Me.cmdremove.TabIndex = 3
        Me.cmdremove.Text = "Remove"
        Me.cmdremove.UseVisualStyleBackColor = True
        '
        'cmdcancel
        '
        Me.cmdcancel.Location = New System.Drawing.Point(187, 66)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdcancel.TabIndex = 4
        Me.cmdcancel.Text = "Close"
        Me.cmdcancel.UseVisualStyleBackColor = True
        '
        'frmimmune
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(274, 101)
        Me.Controls.Add(Me.cmdcancel)
        Me.Controls.Add(Me.cmdremove)
        Me.Controls.Add(Me.cmdimmune)
        Me.Controls.Add(Me.lblstatus)
        Me.Controls.Add(Me.cbodrv)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmimmune"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Vaccinate Drives"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbodrv As System.Windows.Forms.ComboBox
    Friend WithEvents lblstatus As System.Windows.Forms.Label
    Friend WithEvents cmdimmune As System.Windows.Forms.Button
    Friend WithEvents cmdremove As System.Windows.Forms.Button
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
End Class
