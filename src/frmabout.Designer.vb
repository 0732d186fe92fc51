<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmabout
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
        Me.lbltitle = New System.Windows.Forms.Label
        Me.lblversion = New System.Windows.Forms.Label
        Me.lbldesc = New System.Windows.Forms.Label
        Me.lblcopy = New System.Windows.Forms.Label
        Me.cmdok = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbltitle
        '
        Me.lbltitle.AutoSize = True
        Me.lbltitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltitle.Location = New System.Drawing.Point(12, 12)
        Me.lbltitle.Name = "lbltitle"
        Me.lbltitle.TabIndex = 0
        '
        'lblversion
        '
        Me.lblversion.AutoSize = True
        Me.lblversion.Location = New System.Drawing.Point(12, 40)
        Me.lblversion.Name = "lblversion"
        Me.lblversion.TabIndex = 1
        '
        'lbldesc
        '
        Me.lbldesc.Location = New System.Drawing.Point(12, 62)
        Me.lbldesc.Name = "lbldesc"
        Me.lbldesc.Size = New System.Drawing.Size(276, 40)
        Me.lbldesc.TabIndex = 2
        '
        'lblcopy
        '
        Me.lblcopy.AutoSize = True
        Me.lblcopy.Location = New System.Drawing.Point(12, 106)
        Me.lblcopy.Name = "lblcopy"
        Me.lblcopy.TabIndex = 3
        '
        'cmdok
        '
        Me.cmdok.Location = New System.Drawing.Point(213, 130)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.Size = New System.Drawing.Size(75, 23)
        Me.cmdok.TabIndex = 4
        Me.cmdok.Text = "OK"
        Me.cmdok.UseVisualStyleBackColor = True
        '
        'frmabout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 165)
        Me.Controls.Add(Me.cmdok)
        Me.Controls.Add(Me.lblcopy)
        Me.Controls.Add(Me.lbldesc)
        Me.Controls.Add(Me.lblversion)
        Me.Controls.Add(Me.lbltitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmabout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbltitle As System.Windows.Forms.Label
    Friend WithEvents lblversion As System.Windows.Forms.Label
    Friend WithEvents lbldesc As System.Windows.Forms.Label
    Friend WithEvents lblcopy As System.Windows.Forms.Label
    Friend WithEvents cmdok As System.Windows.Forms.Button
End Class
