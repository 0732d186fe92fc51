Imports System.Security.Principal
Imports System.Threading

Public Class UsbTests
    ''' <summary>
    ''' Options, USB mass storage: with an administrator's account, the boxes write the USB storage policy.
    ''' </summary>
    <Test()> Public Sub UsbBoxesWriteThePolicy()
        Dim main As frmmain = StartProgram()
        Dim account As Security.Principal.IPrincipal = Thread.CurrentPrincipal
        Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity("admin"), New String() {"Administrators"})
        main.SettingsToolStripMenuItem.PerformClick()
        Dim f As frmoption = My.Forms.frmoption
        Dim usb As RegistryKey = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\USBSTOR")
        f.chkdisable.Checked = True
        Assert.AreEqual(4, usb.GetValue("Start"))
        f.chkdisable.Checked = False
        Assert.AreEqual(3, usb.GetValue("Start"))
        f.chkreadonly.Checked = True
        Dim policy As RegistryKey = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Control\StorageDevicePolicies")
        Assert.AreEqual(1, policy.GetValue("WriteProtect"))
        f.chkreadonly.Checked = False
        Assert.AreEqual(0, policy.GetValue("WriteProtect"))
        f.cmdcancel.PerformClick()
        Thread.CurrentPrincipal = account
    End Sub

    ''' <summary>
    ''' Without an administrator's account each box is refused with a message and put back, so it
    ''' shows what the system holds (USB storage on and writable, as the seed has it).
    ''' </summary>
    <Test()> Public Sub UsbBoxesGoBackForUser()
        Dim main As frmmain = StartProgram()
        Dim account As Security.Principal.IPrincipal = Thread.CurrentPrincipal
        Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity("user"), New String() {})
        main.SettingsToolStripMenuItem.PerformClick()
        Dim f As frmoption = My.Forms.frmoption
        Try
            Dim shown As Integer = AnswerMessageBoxes(Sub()
                f.chkdisable.Checked = True
                f.chkreadonly.Checked = True
            End Sub)
            Assert.AreEqual(2, shown)
            Assert.IsFalse(f.chkdisable.Checked Or f.chkreadonly.Checked)
        Finally
            f.cmdcancel.PerformClick()
            Thread.CurrentPrincipal = account
        End Try
    End Sub
End Class
