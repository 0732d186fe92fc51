' Runs as a hidden tray application that guards removable drives: on load it fills in default
' paths, reads the configuration, logs the startup state, turns off autoplay on first run when it
' has admin rights, and switches protection on. Tray menu items open the other forms or toggle the
' shared protection and device-notification flags. Other code sets ScanDrive and OnScan before
' raising a balloon, and a click on that balloon starts the configured scanner on the drive. A
' timer counts ticks and runs memory management once the count reaches the scheduled number of
' minutes.
Imports System.Runtime.InteropServices
Imports System.IO.File
Namespace PrilaRa
Partial Public Class frmmain

    ''' <summary>
    ''' Drive path that is appended to the scanner command line when a scan balloon is clicked.
    ''' </summary>
    Private sDrive As String
    ''' <summary>
    ''' True only while a scan balloon is pending, so a click launches the scanner at most once per
    ''' balloon.
    ''' </summary>
    Private sOnScan As Boolean

    ''' <summary>
    ''' Writes the closing log lines, followed by a blank line that separates this session from the
    ''' next in the log.
    ''' </summary>
    Private Sub frmmain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        jLog("Ralmerex is Shutting Down...", False)
        jLog("*******Session End********", False)
        jLog(" ", False)
    End Sub

    ''' <summary>
    ''' The form is hidden before any work starts, so only the tray icon is visible. A second
    ''' instance shows a warning and ends the process before any settings are touched.
    ''' </summary>
    Private Sub frmmain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Visible = False
        Me.Hide()

        sOnScan = False
        sDrive = ""


        Try
            If Not App().PrevInstance Then
                jLog("Loading Settings...", False)


                ' An empty path setting is replaced with a default and saved at once, so
                ' ReadConfig and later logging always get a non-empty location.
                If My.Settings.LogPath.Length = 0 Then
                    My.Settings.LogPath = WinDrive()
                    My.Settings.Save()
                End If

                If My.Settings.CrashPath.Length = 0 Then
                    My.Settings.CrashPath = FileIO.SpecialDirectories.Desktop
                    My.Settings.Save()
                End If

                ReadConfig()


                jLog("*******Session Begin********", False)

                jLog("First Run: " & FirstRun(), False)
                jLog("On Start Up: " & OnStart(), False)
                jLog("Autoplay: " & AutoPlay(), False)
                jLog("Admin Account: " & IsAdmin(), False)
                jLog("Deep Search: " & My.Settings.DeepSearch.ToString, False)

                ' Autorun is stopped on every start, but autoplay is switched off only on the
                ' first run. Without admin rights the user is told to log in as administrator, and
                ' autoplay is left unchanged.
                TrayClick = True
                StopAutorun()
                If FirstRun() Then
                    If Not IsAdmin() Then
                        MsgBox("Please login as administrator to disable the autorun.", MsgBoxStyle.Exclamation, "Privilege Required")
                    Else
                        If AutoPlay() = True Then
                            Try
                                AutoRun(False)
                                jLog("Autoplay Disabled", False)
                            Catch
                                jLog("Error Occured: " & Err.Description, False)
                            End Try
                        End If
                    End If

                End If

                jLog("Attaching to Windows System...", False)
                ' From here protection is on and device notifications are off. These are the same
                ' shared flags that the menu items below toggle.
                x1.AssignHandle(Me.Handle)
                Tray.Icon = Me.Icon
                cProtect = True
                DevNotify = False
                Tray.Text = "Ralmerex " & My.Application.Info.Version.ToString & vbNewLine & "Status: Running"
                MsgBalloon("Removable Drive Protection Enabled", "Ralmerex: Defense Shield Activated", ToolTipIcon.Info)
                jLog("******APP STARTED SUCCESSFULLY******", False)
            Else
                MsgBox("PrilaRa is already running!", MsgBoxStyle.Exclamation, "Ralmerex")
                End
            End If

        Catch ex1 As Exception
            Me.Hide()
            ' Any exception during startup goes to HandleCrash, which normally ends the process.
            HandleCrash(Err, ex1)

        End Try


    End Sub
    ''' <summary>
    ''' Close raises FormClosed first, so the shutdown lines are logged before End stops the
    ''' process.
    ''' </summary>
    Private Sub QuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem.Click
        Me.Close()
        End
    End Sub

    Private Sub ScanDriveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmdrive.Show()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        frmabout.Show()
    End Sub
    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click
        frmoption.Show()
    End Sub

    Private Sub ImmunityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmimmune.Show()
    End Sub

    Private Sub RealTimeProtectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RealTimeProtectionToolStripMenuItem.Click
        ' The checked state is copied into cProtect. The tray icon is swapped for frmimmune's icon
        ' while protection is stopped, so the state shows without opening a menu.
        If RealTimeProtectionToolStripMenuItem.Checked = True Then
            cProtect = True
            Tray.Icon = Me.Icon
            Tray.Text = "Ralmerex " & My.Application.Info.Version.ToString & vbNewLine & "Status: Running"

            MsgBalloon("Removable Drive Protection Enabled", "Ralmerex: Defense Shield Activated", ToolTipIcon.Info)

        Else

            cProtect = False
            Tray.Icon = frmimmune.Icon
            Tray.Text = "Ralmerex " & My.Application.Info.Version.ToString & vbNewLine & "Status: Stopped"
            MsgBalloon("Removable Drive Protection Disabled", "Ralmerex: Defense Shield Deactivated", ToolTipIcon.Warning)

        End If
    End Sub

    ''' <summary>
    ''' Clicking a balloon that did not come from a scan does nothing. The scanner is started
    ''' without waiting for it to finish, and the pending flag is cleared even when no scanner is
    ''' configured.
    ''' </summary>
    Private Sub Tray_BalloonTipClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tray.BalloonTipClicked
        If sOnScan = True Then
            If My.Settings.UseVirusScanner = True AndAlso My.Settings.ScannerPath.Length > 0 Then
                Shell(My.Settings.ScannerPath & " " & sDrive, AppWinStyle.NormalFocus, False, -1)
            End If
            sOnScan = False
        End If
    End Sub

    Private Sub Tray_BalloonTipClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tray.BalloonTipClosed

    End Sub

    ''' <summary>
    ''' Double-clicks are ignored unless TrayClick is set, which happens during load.
    ''' </summary>
    Private Sub Tray_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tray.MouseDoubleClick
        If TrayClick = True Then
            frmoption.Show()
        End If

    End Sub

    Private Sub ScanDrivesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanDrivesToolStripMenuItem.Click
        frmdrive.Show()
    End Sub

    Private Sub EnableDeviceNotificationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnudev.Click
        DevNotify = mnudev.Checked
    End Sub

    Private Sub VaccinateDrivesToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VaccinateDrivesToolStripMenuItem.Click
        frmimmune.Show()
    End Sub

    Private Sub UnhideFilesAndFoldersInADriveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnhideFilesAndFoldersInADriveToolStripMenuItem.Click
        frmunhide.Show()
    End Sub

    ''' <summary>
    ''' On success the message is shown and End stops the process, so Me.Close is reached only when
    ''' writing the crash log fails. In that case the error description and the full exception text
    ''' appear in frmcrash instead.
    ''' </summary>
    Public Sub HandleCrash(ByVal s1 As ErrObject, ByVal ex1 As Exception)
        Try
            Crashlog(s1, ex1)
            MsgBox("Ralmerex does not start due to some reasons." & vbNewLine & "A crash log was is now created" & vbNewLine & "Please refer RalmerexAppCrash.txt on Desktop to trace the error and post it to http://usbshield.example/ in order to fix that error", MsgBoxStyle.Exclamation, "Application Crash Occured")
            End
        Catch
            frmcrash.Show()
            frmcrash.txtcrash.Text = "Cannot create RalmerexAppCrash.txt on " & My.Settings.CrashPath & ", by the way here is the error occured" & vbNewLine & vbNewLine & "Error: " & s1.Description & vbNewLine & vbNewLine & "Exception:" & ex1.ToString
        End Try
        Me.Close()

    End Sub

    ''' <summary>
    ''' Lets other forms set the drive and the pending-scan flag that Tray_BalloonTipClicked reads.
    ''' </summary>
    Public Property ScanDrive() As String
        Get
            Return sDrive
        End Get
        Set(ByVal Value As String)
            sDrive = Value
        End Set
    End Property
    Public Property OnScan() As Boolean
        Get
            Return sOnScan
        End Get
        Set(ByVal Value As Boolean)
            sOnScan = Value
        End Set
    End Property
    Private cTick As Integer
    Private cMin As Double
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        cTick = cTick + 1
        ' Floating-point division keeps fractional values. For example, with SchedMinutes at 5,
        ' cTick reaches 300, cMin becomes exactly 5.0, memory management runs and the count starts
        ' again from zero. A SchedMinutes value of 0 disables the schedule.
        cMin = cTick / 60
        If cMin = My.Settings.SchedMinutes And My.Settings.SchedMinutes > 0 Then
            Console.WriteLine("Scheduled Memory Management Started")
            ManageMemory()
            cTick = 0
        End If


    End Sub

    ''' <summary>
    ''' The site opens only after the user answers Yes. Any failure to start the handler is ignored.
    ''' </summary>
    Private Sub WebsiteStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WebsiteStripMenuItem.Click
        If MsgBox("Visiting Ralmerex Website requires internet connection" & vbNewLine & "This may incur charges by your service provider" & vbNewLine & "Do you want to proceed?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Notice") = MsgBoxResult.Yes Then
            Try
                Process.Start("http://usbshield.example/")
            Catch ex As Exception

            End Try

        End If
    End Sub
End Class
End Namespace
