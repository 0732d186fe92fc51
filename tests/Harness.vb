Imports System.Reflection
Imports System.Security.Principal
Imports System.Threading

<Assembly: Apartment(ApartmentState.STA)>

''' <summary>
''' Built into both test projects: My, frmmain and the modules are those of the program under test.
''' </summary>
Public Module Harness
    Private mainForm As Form

    ''' <summary>
    ''' Starts the program once for the whole run as Visual Basic's application framework does:
    ''' My.Application makes its main form in OnCreateMainForm and shows it. The account stands in
    ''' for an administrator's, so the first run turns the autorun policy off instead of asking.
    ''' </summary>
    Public Function StartProgram() As Form
        If mainForm Is Nothing Then
            Dim app As Object = My.Application
            Thread.CurrentPrincipal = New GenericPrincipal(New GenericIdentity("tester"), New String() {"Administrators"})
            Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
            app.GetType.GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
            mainForm = app.GetType.GetProperty("MainForm", flags).GetValue(app, Nothing)
            mainForm.Show()
            Application.DoEvents()
        End If
        Return mainForm
    End Function

    ''' <summary>
    ''' Raises one of a component's own events (a tray click, a timer tick) as Windows Forms does.
    ''' </summary>
    Public Sub Raise(ByVal source As Object, ByVal onEvent As String, ByVal e As EventArgs)
        source.GetType.GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(source, New Object() {e})
    End Sub

    ''' <summary>
    ''' Runs a test's body in a new current folder, where a relative drive root ("ab/") lives.
    ''' </summary>
    Public Sub InNewFolder(ByVal body As Action)
        Dim home As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = NewFolder()
        Try
            body()
        Finally
            Environment.CurrentDirectory = home
        End Try
    End Sub

    Public Function NewFolder() As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath, IO.Path.GetRandomFileName)
        IO.Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>
    ''' Writes a shortcut as Windows lays one out: the header (LinkFlags: an ID list and a LinkInfo
    ''' block), a 4-byte ID list, and LinkInfo with the target's folder as LocalBasePath and its file
    ''' name as CommonPathSuffix.
    ''' </summary>
    Public Sub WriteShortcut(ByVal path As String, ByVal target As String)
        Dim base As String = Left(target, InStrRev(target, "\"))
        Dim suffix As String = Mid(target, base.Length + 1)
        Using w As New BinaryWriter(File.Create(path))
            w.Write(&H4C)
            w.Write(New Byte(15) {})
            w.Write(3)
            w.Write(New Byte(51) {})
            w.Write(CShort(4))
            w.Write(New Byte(3) {})
            For Each value As Integer In New Integer() {30 + target.Length, 28, 1, 0, 28, 0, 29 + base.Length}
                w.Write(value)
            Next
            w.Write(Text.Encoding.Default.GetBytes(base & vbNullChar & suffix & vbNullChar))
        End Using
    End Sub

    ''' <summary>
    ''' Hands a WM_DEVICECHANGE to the window as Windows would, through Mono's own message call.
    ''' </summary>
    Public Sub SendDeviceChange(ByVal hwnd As IntPtr, ByVal wParam As Integer, ByVal lParam As IntPtr)
        Dim xplat As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
        Dim send As MethodInfo = xplat.GetMethod("SendMessage", BindingFlags.NonPublic Or BindingFlags.Static, Nothing, New Type() {GetType(IntPtr), xplat.Assembly.GetType("System.Windows.Forms.Msg"), GetType(IntPtr), GetType(IntPtr)}, Nothing)
        send.Invoke(Nothing, New Object() {hwnd, &H219, New IntPtr(wParam), lParam})
    End Sub

    ''' <summary>
    ''' Runs a body and returns what the program wrote to the console (its log lines) meanwhile.
    ''' </summary>
    Public Function ConsoleOutput(ByVal body As Action) As String
        Dim out As TextWriter = Console.Out
        Dim seen As New StringWriter
        Console.SetOut(seen)
        Try
            body()
        Finally
            Console.SetOut(out)
        End Try
        Return seen.ToString
    End Function

    ''' <summary>
    ''' Runs a body that shows message boxes and answers each with its default button, as a user
    ''' would; returns how many were shown.
    ''' </summary>
    Public Function AnswerMessageBoxes(ByVal body As Action) As Integer
        Dim shown As Integer = 0
        Dim answer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
            For Each box As Form In Application.OpenForms
                If box.GetType.Name = "MessageBoxForm" Then
                    shown += 1
                    box.Close()
                    Exit For
                End If
            Next
        End Sub
        answer.Start()
        Try
            body()
        Finally
            answer.Dispose()
        End Try
        Return shown
    End Function
End Module
