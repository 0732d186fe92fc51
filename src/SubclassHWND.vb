''' <summary>
''' Listens on the main form's window: every message goes to DoAction of the program this file is
''' built into, then on to the window itself.
''' </summary>
Public Class SubclassHWND
    Inherits NativeWindow

    Protected Overrides Sub WndProc(ByRef m As Message)
        DoAction(m)
        MyBase.WndProc(m)
    End Sub
End Class
