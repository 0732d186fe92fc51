Namespace ZallaNor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmmain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmmain))
        Me.Tray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RealTimeProtectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnudev = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ScanDrivesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VaccinateDrivesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnhideFilesAndFoldersInADriveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QuitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tray
        '
        Me.Tray.ContextMenuStrip = Me.mnu
        Me.Tray.Visible = True
        '
        'mnu
        '
        Me.mnu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RealTimeProtectionToolStripMenuItem, Me.mnudev, Me.ToolStripSeparator1, Me.ScanDrivesToolStripMenuItem, Me.VaccinateDrivesToolStripMenuItem, Me.UnhideFilesAndFoldersInADriveToolStripMenuItem, Me.ToolStripSeparator2, Me.SettingsToolStripMenuItem, Me.AboutToolStripMenuItem, Me.QuitToolStripMenuItem})
        Me.mnu.Name = "ContextMenuStrip1"
        Me.mnu.ShowCheckMargin = True
        Me.mnu.ShowImageMargin = False
        Me.mnu.Size = New System.Drawing.Size(250, 192)
        '
        'RealTimeProtectionToolStripMenuItem
        '
        Me.RealTimeProtectionToolStripMenuItem.Checked = True
        Me.RealTimeProtectionToolStripMenuItem.CheckOnClick = True
        Me.RealTimeProtectionToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RealTimeProtectionToolStripMenuItem.Name = "RealTimeProtectionToolStripMenuItem"
        Me.RealTimeProtectionToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.RealTimeProtectionToolStripMenuItem.Text = "Real Time Protection"
        '
        'mnudev
        '
        Me.mnudev.CheckOnClick = True
        Me.mnudev.Name = "mnudev"
        Me.mnudev.Size = New System.Drawing.Size(249, 22)
        Me.mnudev.Text = "Enable Device Notification"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(246, 6)
        '
        'ScanDrivesToolStripMenuItem
        '
        Me.ScanDrivesToolStripMenuItem.Name = "ScanDrivesToolStripMenuItem"
        Me.ScanDrivesToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.ScanDrivesToolStripMenuItem.Text = "Scan Drives"
        '
        'VaccinateDrivesToolStripMenuItem
        '
        Me.VaccinateDrivesToolStripMenuItem.Name = "VaccinateDrivesToolStripMenuItem"
        Me.VaccinateDrivesToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.VaccinateDrivesToolStripMenuItem.Text = "Vaccinate Drives"
        '
        'UnhideFilesAndFoldersInADriveToolStripMenuItem
        '
        Me.UnhideFilesAndFoldersInADriveToolStripMenuItem.Name = "UnhideFilesAndFoldersInADriveToolStripMenuItem"
        Me.UnhideFilesAndFoldersInADriveToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.UnhideFilesAndFoldersInADriveToolStripMenuItem.Text = "Unhide Files and Folders in a Drive"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(246, 6)
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'QuitToolStripMenuItem
        '
        Me.QuitToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.QuitToolStripMenuItem.Name = "QuitToolStripMenuItem"
        Me.QuitToolStripMenuItem.Size = New System.Drawing.Size(249, 22)
        Me.QuitToolStripMenuItem.Text = "Quit"
        '
        'frmmain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(129, 81)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmmain"
        Me.ShowInTaskbar = False
        Me.Text = "Form1"
        Me.mnu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Tray As System.Windows.Forms.NotifyIcon
    Friend WithEvents mnu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RealTimeProtectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScanDrivesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudev As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VaccinateDrivesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnhideFilesAndFoldersInADriveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
End Class
End Namespace
