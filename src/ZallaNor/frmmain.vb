' The main form runs hidden and serves as the tray front end. On load it stops a second instance,
' loads or creates settings, logs the system state, hides itself, stops autorun and, on a first
' run with admin rights, turns off autoplay. It then gives its window handle to x1 and sets the
' cProtect and DevNotify flags, which menu handlers below change later. The other menu items open
' their forms, and closing the form logs the end of the session.
Namespace ZallaNor
Public Class frmmain

    Private Sub frmmain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' These closing lines pair with the session-begin lines written at the end of loading, so
        ' each run is bracketed in the log.
        jLog("Ralmerex is Shutting Down...")
        jLog("*******Session End********")
    End Sub

    Private Sub frmmain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With App()
            ' A second copy warns the user, and End stops the process at once, before any settings
            ' are read or log lines are written.
            If .PrevInstance = True Then
                MsgBox("ZallaNor is already running!", MsgBoxStyle.Exclamation, "Ralmerex")
                End
            End If
        End With
        ' load ralmerex config
        With App()
            ' When Settings.cfg is missing from the app folder, defaults are created; ReadConfig
            ' runs only when that file exists.
            If DataExists(.Path & "\Settings.cfg") = False Then
                'create default settings
                jLog("Loading Default Settings...")
                LoadDefault()
            Else
                'read current settings
                jLog("Loading Settings...")
                Call ReadConfig()
            End If
        End With
        jLog("*******Session Begin********")
        jLog("Starting Ralmerex...")
        jLog("First Run: " & FirstRun())
        jLog("On Start Up: " & OnStart())
        jLog("Autoplay: " & AutoPlay())
        jLog("Admin Account: " & IsAdmin())
        jLog("USB Enabled: " & MassStorageEnabled())
        jLog("USB Read-Only: " & MassStorageReadOnly())

        ' TrayClick gates the tray double-click handler, which opens the settings form only while
        ' this flag is True.
        TrayClick = True

        ' task bar icon
        Me.WindowState = FormWindowState.Minimized
        ' Minimized, kept out of the taskbar and hidden, the form is reachable only through its
        ' tray icon and menu.
        Me.ShowInTaskbar = False
        Me.Visible = False
        Me.Hide()

        StopAutorun()

        ' Autoplay is changed only on a first run, only for an admin, and only while it is on. A
        ' non-admin gets a message instead. A failure is logged rather than raised, so loading
        ' goes on.
        If FirstRun() = True Then  'run only once
            If IsAdmin() = False Then  'no administrator account ; no permission to disable autorun
                MsgBox("Please login as administrator to disable the autorun.", MsgBoxStyle.Exclamation, "Privilege Required")
            ElseIf AutoPlay() = True Then 'disable autoplay
                Try
                    AutoRun(False)
                    jLog("Autoplay Disabled")
                Catch
                    jLog("Error Occured: " & Err().Description)
                End Try
            End If
        End If
        'attach this form handle to api; catch windows message
        jLog("Attaching to Windows System...")
        ' The handle is passed to x1 so that window messages sent to this form can be caught
        ' there.
        x1.AssignHandle(Me.Handle)

        'tray icon
        Tray.Icon = Me.Icon

        'enable realtime detection
        cProtect = True
        ' Protection starts on and device notification starts off; the real-time and mnudev
        ' handlers below change these same flags.
        DevNotify = False

        Tray.Text = "Ralmerex " & My.Application.Info.Version.ToString & vbNewLine & "Status: Running"
        MsgBalloon("Removable Drive Protection Enabled", "Ralmerex: Defense Shield Activated", ToolTipIcon.Info)
        jLog("******APP STARTED SUCCESSFULLY******")
    End Sub

    Private Sub QuitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitToolStripMenuItem.Click
        Close()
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
        ' The item's Checked state decides the mode. When checked, it restores the form's icon and
        ' the Running text. When unchecked, it shows frmicon's icon, the Stopped text and a
        ' warning balloon.
        If RealTimeProtectionToolStripMenuItem.Checked = True Then
            cProtect = True

            Tray.Icon = Me.Icon
            Tray.Text = "Ralmerex " & My.Application.Info.Version.ToString & vbNewLine & "Status: Running"
            MsgBalloon("Removable Drive Protection Enabled", "Ralmerex: Defense Shield Activated", ToolTipIcon.Info)
        Else
            cProtect = False

            Tray.Icon = frmicon.Icon
            Tray.Text = "Ralmerex " & My.Application.Info.Version.ToString & vbNewLine & "Status: Stopped"
            MsgBalloon("Removable Drive Protection Disabled", "Ralmerex: Defense Shield Deactivated", ToolTipIcon.Warning)
        End If
    End Sub

    Private Sub Tray_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tray.MouseDoubleClick
        ' A double-click does nothing unless TrayClick, set to True on load, is still True.
        If TrayClick = True Then frmoption.Show()
    End Sub

    Private Sub ScanDrivesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanDrivesToolStripMenuItem.Click
        frmdrive.Show()
    End Sub

    Private Sub EnableDeviceNotificationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnudev.Click
        ' DevNotify is copied from the menu check state after every click, so the flag and the
        ' menu stay in step.
        DevNotify = mnudev.Checked
    End Sub

    Private Sub VaccinateDrivesToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VaccinateDrivesToolStripMenuItem.Click
        frmimmune.Show()
    End Sub

    Private Sub UnhideFilesAndFoldersInADriveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnhideFilesAndFoldersInADriveToolStripMenuItem.Click
        frmunhide.Show()
    End Sub
End Class
End Namespace
