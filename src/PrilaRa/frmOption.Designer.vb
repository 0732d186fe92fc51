Namespace PrilaRa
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmoption))
        Me.cmdok = New System.Windows.Forms.Button()
        Me.cmdcancel = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkdeep = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblfsize = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbfilesize = New System.Windows.Forms.TrackBar()
        Me.cmdscanbrowse = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtscanpath = New System.Windows.Forms.TextBox()
        Me.chkscan = New System.Windows.Forms.CheckBox()
        Me.cmdbrowse = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtpath = New System.Windows.Forms.TextBox()
        Me.chkforce = New System.Windows.Forms.CheckBox()
        Me.chkwrite = New System.Windows.Forms.CheckBox()
        Me.chkstart = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grpadd = New System.Windows.Forms.GroupBox()
        Me.chkfixpath = New System.Windows.Forms.CheckBox()
        Me.chkimmune = New System.Windows.Forms.CheckBox()
        Me.chkunhide = New System.Windows.Forms.CheckBox()
        Me.optshow = New System.Windows.Forms.RadioButton()
        Me.grpdo = New System.Windows.Forms.GroupBox()
        Me.optfreeze = New System.Windows.Forms.RadioButton()
        Me.optdelete = New System.Windows.Forms.RadioButton()
        Me.optauto = New System.Windows.Forms.RadioButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblmin = New System.Windows.Forms.Label()
        Me.lblminute = New System.Windows.Forms.Label()
        Me.trkmin = New System.Windows.Forms.TrackBar()
        Me.chkreadonly = New System.Windows.Forms.CheckBox()
        Me.chkdisable = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.cmdremove = New System.Windows.Forms.Button()
        Me.lsthash = New System.Windows.Forms.ListBox()
        Me.lstexcept = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdadd = New System.Windows.Forms.Button()
        Me.dlgbrowse = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.tbfilesize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.grpadd.SuspendLayout()
        Me.grpdo.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.trkmin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdok
        '
        Me.cmdok.Location = New System.Drawing.Point(101, 315)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.Size = New System.Drawing.Size(75, 23)
        Me.cmdok.TabIndex = 2
        Me.cmdok.Text = "OK"
        Me.cmdok.UseVisualStyleBackColor = True
        '
        'cmdcancel
        '
        Me.cmdcancel.Location = New System.Drawing.Point(182, 315)
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdcancel.TabIndex = 3
        Me.cmdcancel.Text = "Cancel"
        Me.cmdcancel.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(3, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(258, 301)
        Me.TabControl1.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkdeep)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.lblfsize)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.tbfilesize)
        Me.TabPage1.Controls.Add(Me.cmdscanbrowse)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtscanpath)
        Me.TabPage1.Controls.Add(Me.chkscan)
        Me.TabPage1.Controls.Add(Me.cmdbrowse)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.txtpath)
        Me.TabPage1.Controls.Add(Me.chkforce)
        Me.TabPage1.Controls.Add(Me.chkwrite)
        Me.TabPage1.Controls.Add(Me.chkstart)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(250, 275)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkdeep
        '
        Me.chkdeep.AutoSize = True
        Me.chkdeep.Location = New System.Drawing.Point(6, 51)
        Me.chkdeep.Name = "chkdeep"
        Me.chkdeep.Size = New System.Drawing.Size(89, 17)
        Me.chkdeep.TabIndex = 23
        Me.chkdeep.Text = "Deep Search"
        Me.chkdeep.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(216, 214)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(22, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Mb"
        '
        'lblfsize
        '
        Me.lblfsize.AutoSize = True
        Me.lblfsize.Location = New System.Drawing.Point(198, 214)
        Me.lblfsize.Name = "lblfsize"
        Me.lblfsize.Size = New System.Drawing.Size(13, 13)
        Me.lblfsize.TabIndex = 21
        Me.lblfsize.Text = "0"
        Me.lblfsize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 214)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(152, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Maximum file size for scanning:"
        '
        'tbfilesize
        '
        Me.tbfilesize.AutoSize = False
        Me.tbfilesize.Location = New System.Drawing.Point(6, 230)
        Me.tbfilesize.Minimum = 1
        Me.tbfilesize.Name = "tbfilesize"
        Me.tbfilesize.Size = New System.Drawing.Size(232, 29)
        Me.tbfilesize.TabIndex = 17
        Me.tbfilesize.Value = 1
        '
        'cmdscanbrowse
        '
        Me.cmdscanbrowse.Location = New System.Drawing.Point(169, 181)
        Me.cmdscanbrowse.Name = "cmdscanbrowse"
        Me.cmdscanbrowse.Size = New System.Drawing.Size(69, 20)
        Me.cmdscanbrowse.TabIndex = 16
        Me.cmdscanbrowse.Text = "Browse..."
        Me.cmdscanbrowse.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 166)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(172, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Virus Scanner Location/Command:"
        '
        'txtscanpath
        '
        Me.txtscanpath.Location = New System.Drawing.Point(15, 182)
        Me.txtscanpath.Name = "txtscanpath"
        Me.txtscanpath.Size = New System.Drawing.Size(148, 20)
        Me.txtscanpath.TabIndex = 14
        '
        'chkscan
        '
        Me.chkscan.AutoSize = True
        Me.chkscan.Location = New System.Drawing.Point(6, 146)
        Me.chkscan.Name = "chkscan"
        Me.chkscan.Size = New System.Drawing.Size(205, 17)
        Me.chkscan.TabIndex = 13
        Me.chkscan.Text = "Use virus scanner for further scanning"
        Me.chkscan.UseVisualStyleBackColor = True
        '
        'cmdbrowse
        '
        Me.cmdbrowse.Location = New System.Drawing.Point(169, 109)
        Me.cmdbrowse.Name = "cmdbrowse"
        Me.cmdbrowse.Size = New System.Drawing.Size(69, 20)
        Me.cmdbrowse.TabIndex = 12
        Me.cmdbrowse.Text = "Browse..."
        Me.cmdbrowse.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Log File Location:"
        '
        'txtpath
        '
        Me.txtpath.Location = New System.Drawing.Point(15, 110)
        Me.txtpath.Name = "txtpath"
        Me.txtpath.Size = New System.Drawing.Size(148, 20)
        Me.txtpath.TabIndex = 10
        '
        'chkforce
        '
        Me.chkforce.AutoSize = True
        Me.chkforce.Location = New System.Drawing.Point(6, 29)
        Me.chkforce.Name = "chkforce"
        Me.chkforce.Size = New System.Drawing.Size(79, 17)
        Me.chkforce.TabIndex = 9
        Me.chkforce.Text = "Strict mode"
        Me.chkforce.UseVisualStyleBackColor = True
        '
        'chkwrite
        '
        Me.chkwrite.AutoSize = True
        Me.chkwrite.Location = New System.Drawing.Point(6, 74)
        Me.chkwrite.Name = "chkwrite"
        Me.chkwrite.Size = New System.Drawing.Size(132, 17)
        Me.chkwrite.TabIndex = 7
        Me.chkwrite.Text = "Write activity to log file"
        Me.chkwrite.UseVisualStyleBackColor = True
        '
        'chkstart
        '
        Me.chkstart.AutoSize = True
        Me.chkstart.Location = New System.Drawing.Point(6, 6)
        Me.chkstart.Name = "chkstart"
        Me.chkstart.Size = New System.Drawing.Size(131, 17)
        Me.chkstart.TabIndex = 6
        Me.chkstart.Text = "Run Ralmerex on start-up"
        Me.chkstart.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpadd)
        Me.TabPage2.Controls.Add(Me.optshow)
        Me.TabPage2.Controls.Add(Me.grpdo)
        Me.TabPage2.Controls.Add(Me.optauto)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(250, 275)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Detection"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grpadd
        '
        Me.grpadd.Controls.Add(Me.chkfixpath)
        Me.grpadd.Controls.Add(Me.chkimmune)
        Me.grpadd.Controls.Add(Me.chkunhide)
        Me.grpadd.Location = New System.Drawing.Point(24, 129)
        Me.grpadd.Name = "grpadd"
        Me.grpadd.Size = New System.Drawing.Size(199, 107)
        Me.grpadd.TabIndex = 9
        Me.grpadd.TabStop = False
        Me.grpadd.Text = "Additional Tasks"
        '
        'chkfixpath
        '
        Me.chkfixpath.Location = New System.Drawing.Point(6, 68)
        Me.chkfixpath.Name = "chkfixpath"
        Me.chkfixpath.Size = New System.Drawing.Size(185, 33)
        Me.chkfixpath.TabIndex = 7
        Me.chkfixpath.Text = "Return affected files and folders " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to original path"
        Me.chkfixpath.UseVisualStyleBackColor = True
        '
        'chkimmune
        '
        Me.chkimmune.AutoSize = True
        Me.chkimmune.Location = New System.Drawing.Point(6, 45)
        Me.chkimmune.Name = "chkimmune"
        Me.chkimmune.Size = New System.Drawing.Size(185, 17)
        Me.chkimmune.TabIndex = 6
        Me.chkimmune.Text = "Add immunity to the infected drive"
        Me.chkimmune.UseVisualStyleBackColor = True
        '
        'chkunhide
        '
        Me.chkunhide.AutoSize = True
        Me.chkunhide.Location = New System.Drawing.Point(6, 19)
        Me.chkunhide.Name = "chkunhide"
        Me.chkunhide.Size = New System.Drawing.Size(142, 17)
        Me.chkunhide.TabIndex = 4
        Me.chkunhide.Text = "Unhide Files and Folders"
        Me.chkunhide.UseVisualStyleBackColor = True
        '
        'optshow
        '
        Me.optshow.AutoSize = True
        Me.optshow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optshow.Location = New System.Drawing.Point(6, 11)
        Me.optshow.Name = "optshow"
        Me.optshow.Size = New System.Drawing.Size(147, 17)
        Me.optshow.TabIndex = 8
        Me.optshow.Text = "Show Warning Dialog"
        Me.optshow.UseVisualStyleBackColor = True
        '
        'grpdo
        '
        Me.grpdo.Controls.Add(Me.optfreeze)
        Me.grpdo.Controls.Add(Me.optdelete)
        Me.grpdo.Location = New System.Drawing.Point(24, 57)
        Me.grpdo.Name = "grpdo"
        Me.grpdo.Size = New System.Drawing.Size(199, 66)
        Me.grpdo.TabIndex = 7
        Me.grpdo.TabStop = False
        Me.grpdo.Text = "Immediate Action"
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
        Me.optauto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optauto.Location = New System.Drawing.Point(6, 34)
        Me.optauto.Name = "optauto"
        Me.optauto.Size = New System.Drawing.Size(155, 17)
        Me.optauto.TabIndex = 6
        Me.optauto.TabStop = True
        Me.optauto.Text = "Automatically Fix Them"
        Me.optauto.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.lblmin)
        Me.TabPage3.Controls.Add(Me.lblminute)
        Me.TabPage3.Controls.Add(Me.trkmin)
        Me.TabPage3.Controls.Add(Me.chkreadonly)
        Me.TabPage3.Controls.Add(Me.chkdisable)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(250, 275)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Miscellaneous"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 14)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(213, 26)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "NOTE: Reboot is required to apply changes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "on USB Ports"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 177)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(226, 26)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "This scheduler optimizes the memory usage of " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ralmerex to maintain its low memory footpr" & _
            "int."
        '
        'lblmin
        '
        Me.lblmin.AutoSize = True
        Me.lblmin.Location = New System.Drawing.Point(157, 113)
        Me.lblmin.Name = "lblmin"
        Me.lblmin.Size = New System.Drawing.Size(13, 13)
        Me.lblmin.TabIndex = 12
        Me.lblmin.Text = "0"
        Me.lblmin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblminute
        '
        Me.lblminute.AutoSize = True
        Me.lblminute.Location = New System.Drawing.Point(2, 113)
        Me.lblminute.Name = "lblminute"
        Me.lblminute.Size = New System.Drawing.Size(149, 13)
        Me.lblminute.TabIndex = 11
        Me.lblminute.Text = "Manage memory usage every:"
        '
        'trkmin
        '
        Me.trkmin.Location = New System.Drawing.Point(5, 129)
        Me.trkmin.Maximum = 60
        Me.trkmin.Name = "trkmin"
        Me.trkmin.Size = New System.Drawing.Size(238, 45)
        Me.trkmin.TabIndex = 10
        Me.trkmin.Value = 1
        '
        'chkreadonly
        '
        Me.chkreadonly.AutoSize = True
        Me.chkreadonly.Location = New System.Drawing.Point(5, 75)
        Me.chkreadonly.Name = "chkreadonly"
        Me.chkreadonly.Size = New System.Drawing.Size(181, 17)
        Me.chkreadonly.TabIndex = 9
        Me.chkreadonly.Text = "Write Protect USB Mass Storage"
        Me.chkreadonly.UseVisualStyleBackColor = True
        '
        'chkdisable
        '
        Me.chkdisable.AutoSize = True
        Me.chkdisable.Location = New System.Drawing.Point(5, 52)
        Me.chkdisable.Name = "chkdisable"
        Me.chkdisable.Size = New System.Drawing.Size(154, 17)
        Me.chkdisable.TabIndex = 8
        Me.chkdisable.Text = "Disable USB Mass Storage"
        Me.chkdisable.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.cmdremove)
        Me.TabPage4.Controls.Add(Me.lsthash)
        Me.TabPage4.Controls.Add(Me.lstexcept)
        Me.TabPage4.Controls.Add(Me.Label3)
        Me.TabPage4.Controls.Add(Me.cmdadd)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(250, 275)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Exceptions"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'cmdremove
        '
        Me.cmdremove.Location = New System.Drawing.Point(181, 49)
        Me.cmdremove.Name = "cmdremove"
        Me.cmdremove.Size = New System.Drawing.Size(64, 23)
        Me.cmdremove.TabIndex = 6
        Me.cmdremove.Text = "Remove"
        Me.cmdremove.UseVisualStyleBackColor = True
        '
        'lsthash
        '
        Me.lsthash.FormattingEnabled = True
        Me.lsthash.Location = New System.Drawing.Point(181, 78)
        Me.lsthash.Name = "lsthash"
        Me.lsthash.Size = New System.Drawing.Size(63, 30)
        Me.lsthash.TabIndex = 5
        Me.lsthash.Visible = False
        '
        'lstexcept
        '
        Me.lstexcept.FormattingEnabled = True
        Me.lstexcept.Location = New System.Drawing.Point(6, 22)
        Me.lstexcept.Name = "lstexcept"
        Me.lstexcept.Size = New System.Drawing.Size(169, 238)
        Me.lstexcept.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(0, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(145, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "File(s) Excepted from analysis"
        '
        'cmdadd
        '
        Me.cmdadd.Location = New System.Drawing.Point(181, 22)
        Me.cmdadd.Name = "cmdadd"
        Me.cmdadd.Size = New System.Drawing.Size(64, 22)
        Me.cmdadd.TabIndex = 1
        Me.cmdadd.Text = "Add"
        Me.cmdadd.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmoption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(264, 346)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdcancel)
        Me.Controls.Add(Me.cmdok)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmoption"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.tbfilesize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.grpadd.ResumeLayout(False)
        Me.grpadd.PerformLayout()
        Me.grpdo.ResumeLayout(False)
        Me.grpdo.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.trkmin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdok As System.Windows.Forms.Button
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents chkwrite As System.Windows.Forms.CheckBox
    Friend WithEvents chkstart As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grpadd As System.Windows.Forms.GroupBox
    Friend WithEvents chkimmune As System.Windows.Forms.CheckBox
    Friend WithEvents chkunhide As System.Windows.Forms.CheckBox
    Friend WithEvents optshow As System.Windows.Forms.RadioButton
    Friend WithEvents grpdo As System.Windows.Forms.GroupBox
    Friend WithEvents optfreeze As System.Windows.Forms.RadioButton
    Friend WithEvents optdelete As System.Windows.Forms.RadioButton
    Friend WithEvents optauto As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents chkreadonly As System.Windows.Forms.CheckBox
    Friend WithEvents chkdisable As System.Windows.Forms.CheckBox
    Friend WithEvents chkforce As System.Windows.Forms.CheckBox
    Friend WithEvents cmdbrowse As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtpath As System.Windows.Forms.TextBox
    Friend WithEvents dlgbrowse As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdscanbrowse As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtscanpath As System.Windows.Forms.TextBox
    Friend WithEvents chkscan As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents cmdadd As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstexcept As System.Windows.Forms.ListBox
    Friend WithEvents lsthash As System.Windows.Forms.ListBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbfilesize As System.Windows.Forms.TrackBar
    Friend WithEvents cmdremove As System.Windows.Forms.Button
    Friend WithEvents lblminute As System.Windows.Forms.Label
    Friend WithEvents trkmin As System.Windows.Forms.TrackBar
    Friend WithEvents lblmin As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblfsize As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkfixpath As System.Windows.Forms.CheckBox
    Friend WithEvents chkdeep As System.Windows.Forms.CheckBox
End Class
End Namespace
