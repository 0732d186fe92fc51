<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmunhide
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmunhide))
        Me.cbodrv = New System.Windows.Forms.ComboBox
        Me.cmdscan = New System.Windows.Forms.Button
        Me.lvfiles = New System.Windows.Forms.ListView
        Me.coldata = New System.Windows.Forms.ColumnHeader
        Me.colpath = New System.Windows.Forms.ColumnHeader
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdunhide = New System.Windows.Forms.Button
        Me.cmdcancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cbodrv
        '
        Me.cbodrv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbodrv.FormattingEnabled = True
        Me.cbodrv.Location = New System.Drawing.Point(12, 12)
        Me.cbodrv.Name = "cbodrv"
        Me.cbodrv.Size = New System.Drawing.Size(405, 21)
        Me.cbodrv.TabIndex = 2
        '
        'cmdscan
        '
        Me.cmdscan.Location = New System.Drawing.Point(423, 12)
        Me.cmdscan.Name = "cmdscan"
        Me.cmdscan.Size = New System.Drawing.Size(75, 21)
        Me.cmdscan.TabIndex = 3
        Me.cmdscan.Text = "Scan"
        Me.cmdscan.UseVisualStyleBackColor = True
        '
        'lvfiles
        '
        Me.lvfiles.BackColor = System.Drawing.SystemColors.Window
        Me.lvfiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.coldata, Me.colpath})
        Me.lvfiles.FullRowSelect = True
        Me.lvfiles.GridLines = True
        Me.lvfiles.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvfiles.LargeImageList = Me.ImageList1
        Me.lvfiles.Location = New System.Drawing.Point(12, 39)
        Me.lvfiles.Name = "lvfiles"
        Me.lvfiles.Size = New System.Drawing.Size(486, 297)
        Me.lvfiles.SmallImageList = Me.ImageList1
        Me.lvfiles.TabIndex = 4
        Me.lvfiles.UseCompatibleStateImageBehavior = False
        Me.lvfiles.View = System.Windows.Forms.View.Details
        '
        'coldata
        '
        Me.coldata.Text = "Name"
        Me.coldata.Width = 175
        '
        'colpath
        '
        Me.colpath.Text = "Path"
        Me.colpath.Width = 271
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "ieframe_102.ico")
        Me.ImageList1.Images.SetKeyName(1, "shell32_4.ico")
        '
        'cmdunhide
        '
        Me.cmdunhide.Location = New System.Drawing.Point(307, 342)
        Me.cmdunhide.Name = "cmdunhide"
        Me.cmdunhide.Size = New System.Drawing.Size(94, 26)
        Me.cmdunhide.TabIndex = 5
        Me.cmdunhide.Text = "Unhide"
        Me.cmdunhide.UseVisualStyleBackColor = True
        '
        'cmdcancel
        '
        Me.cmdcancel.Location = New System.Drawing.Point(407, 342)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(91, 26)
        Me.cmdcancel.TabIndex = 6
        Me.cmdcancel.Text = "Cancel"
        Me.cmdcancel.UseVisualStyleBackColor = True
        '
        'frmunhide
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(510, 377)
        Me.Controls.Add(Me.cmdcancel)
        Me.Controls.Add(Me.cmdunhide)
        Me.Controls.Add(Me.lvfiles)
        Me.Controls.Add(Me.cmdscan)
        Me.Controls.Add(Me.cbodrv)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmunhide"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "File Unhider"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbodrv As System.Windows.Forms.ComboBox
    Friend WithEvents cmdscan As System.Windows.Forms.Button
    Friend WithEvents lvfiles As System.Windows.Forms.ListView
    Friend WithEvents coldata As System.Windows.Forms.ColumnHeader
    Friend WithEvents colpath As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdunhide As System.Windows.Forms.Button
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
End Class
