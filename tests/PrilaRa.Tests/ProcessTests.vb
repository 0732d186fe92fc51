Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' What only a process of its own shows: PrilaRa.exe beside the tests, run by mono with the
''' user settings that Mono keeps for that file.
''' </summary>
Public Class ProcessTests
    Private program As Process

    <TearDown()> Public Sub StopProgram()
        If program IsNot Nothing AndAlso Not program.HasExited Then program.Kill()
    End Sub

    ''' <summary>
    ''' Off Windows the empty LogPath can't be filled (no system drive): Load fails and the crash
    ''' report goes to a file in CrashPath, off Windows one file beside that folder, the only one there.
    ''' </summary>
    <Test()> Public Sub FailedStartWritesCrashReport()
        Dim exe As String = IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "PrilaRa.exe")
        Dim crashPath As String = NewFolder() & "/crash"
        ' Mono's folder for a program's user settings is named after the hash of its address.
        Dim hash As String = BitConverter.ToString(SHA1.Create.ComputeHash(Encoding.UTF8.GetBytes("file://" & exe))).Replace("-", "").ToLower
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "PrilaRa", "PrilaRa.exe_Url_" & hash)
        IO.Directory.CreateDirectory(folder)
        Dim config = <?xml version="1.0" encoding="utf-8"?>
                     <configuration>
                         <configSections>
                             <sectionGroup name="userSettings" type="System.Configuration.UserSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089">
                                 <section name="My.MySettings" type="System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" requirePermission="false"/>
                             </sectionGroup>
                         </configSections>
                         <userSettings>
                             <My.MySettings>
                                 <setting name="CrashPath" serializeAs="String"><value><%= crashPath %></value></setting>
                             </My.MySettings>
                         </userSettings>
                     </configuration>
        config.Save(IO.Path.Combine(folder, "user.config"))
        program = New Process
        program.StartInfo = New ProcessStartInfo("mono", """" & exe & """")
        program.StartInfo.UseShellExecute = False
        program.StartInfo.RedirectStandardOutput = True
        program.Start()
        program.BeginOutputReadLine()
        Dim text As String = ""
        For i As Integer = 1 To 300
            For Each report As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(crashPath), "*.txt")
                text = IO.File.ReadAllText(report)
            Next
            If text.Contains("Report End") Then Exit For
            Threading.Thread.Sleep(100)
        Next
        StringAssert.Contains("Runtime Error", text)
        StringAssert.Contains("at PrilaRa.frmmain.frmmain_Load", text)
    End Sub
End Class
