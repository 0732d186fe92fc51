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
End Class
