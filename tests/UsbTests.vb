Imports System.Security.Principal
Imports System.Threading

Public Class UsbTests
    ''' <summary>
    ''' Opens Options from the tray menu under an account with the given roles, runs the body on it,
    ''' and cancels it.
    ''' </summary>
    Private Sub InOptionsAs(ByVal roles() As String, ByVal body As Action(Of frmoption))
        Dim main As frmmain = StartProgram()
        Dim account As IPrincipal = Thread.CurrentPrincipal
        Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity("user"), roles)
        main.SettingsToolStripMenuItem.PerformClick()
        Dim f As frmoption = My.Forms.frmoption
        Try
            body(f)
        Finally
            f.cmdcancel.PerformClick()
            Thread.CurrentPrincipal = account
        End Try
    End Sub

    ''' <summary>
    ''' Options, USB mass storage: with an administrator's account, the boxes write the USB storage policy.
    ''' </summary>
    <Test()> Public Sub UsbBoxesWriteThePolicy()
        InOptionsAs(New String() {"Administrators"}, Sub(f)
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
        End Sub)
    End Sub

    ''' <summary>
    ''' Without an administrator's account each box is refused with a message and put back, so it
    ''' shows what the system holds (USB storage on and writable, as the seed has it).
    ''' </summary>
    <Test()> Public Sub UsbBoxesGoBackForUser()
        InOptionsAs(New String() {}, Sub(f)
            Dim shown As Integer = AnswerMessageBoxes(Sub()
                f.chkdisable.Checked = True
                f.chkreadonly.Checked = True
            End Sub)
            Assert.AreEqual(2, shown)
            Assert.IsFalse(f.chkdisable.Checked Or f.chkreadonly.Checked)
        End Sub)
    End Sub
End Class
