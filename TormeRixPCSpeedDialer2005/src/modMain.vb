Module modMain

    <STAThread()> _
    Public Sub Main(ByVal args() As String)

        ' The process list includes this instance, so an upper bound above 0 means another copy
        ' with the same executable name is running, and this one quits. A path given on the
        ' command line is handed to that copy first, as a request to add a hotkey for it.
        If System.Diagnostics.Process.GetProcessesByName(System.IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)).GetUpperBound(0) > 0 Then
            If args.Length > 0 Then
                WriteUserRegValue(AppRegKey, "File", args(0))
                PostMessage(New IntPtr(Convert.ToInt64(ReadUserRegValue(AppRegKey, "hWnd"))), Convert.ToInt32(ReadUserRegValue(AppRegKey, "msgID")), IntPtr.Zero, IntPtr.Zero)
            End If
            Application.Exit()
            Exit Sub
        End If

        Application.EnableVisualStyles()
        Application.DoEvents()

        mainForm = New frmMain
        mainForm.Initialise()

        ' Run without a form starts the message loop while mainForm stays hidden. Closing a form
        ' does not end the loop.
        If ReadUserRegValue(AppRegKey & "\Settings", "HideOnStartup") = "True" Then
            Application.Run()
        Else
            Application.Run(mainForm)
        End If

    End Sub

End Module
