Imports System.IO
Imports Xunit
Imports TormeRix.PCSpeedDialer2005

<Collection("Program")>
Public Class AddRequestTests

    ''' <summary>A window that keeps the numbers of the messages it gets.</summary>
    Private Class Receiver
        Inherits Form
        ''' <summary>
        ''' WndProc fills this on the UI thread, and the test reads it through WaitFor, whose
        ''' message pumping lets posted messages arrive.
        ''' </summary>
        Public ReadOnly Messages As New List(Of Integer)
        ''' <summary>
        ''' Every message number is recorded before default handling, so the registered message sent
        ''' by a second copy can be found here.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            Messages.Add(m.Msg)
            MyBase.WndProc(m)
        End Sub
    End Class

    <Fact>
    Public Sub ASecondStartWithAPathStoresItAndSignalsTheStoredWindowThenEnds()
        ' With the program's key emptied, msgID and hWnd stay blank until the first copy writes
        ' them.
        ResetRegistry()
        ' The running copy goes by the exe's name, as start.sh runs it.
        Dim first As Process = Process.Start(New ProcessStartInfo(Path.Combine(Application.StartupPath, "PCSD2005"), "PCSD2005.exe") With {.UseShellExecute = False, .WorkingDirectory = Application.StartupPath})
        Using receiver As New Receiver
            Try
                ' The check waits until the first copy has stored both its message id and its
                ' window handle.
                Assert.True(WaitFor(Function() modRegistry.ReadUserRegValue(modRegistry.AppRegKey, "msgID") <> "" AndAlso modRegistry.ReadUserRegValue(modRegistry.AppRegKey, "hWnd") <> ""))
                ' Overwriting the stored handle with the receiver's handle sends the second copy's
                ' signal to this test instead of to the first copy's window.
                modRegistry.WriteUserRegValue(modRegistry.AppRegKey, "hWnd", receiver.Handle.ToString())
                ' The second copy gets a path as its argument, and the test expects it to store
                ' the path under File and exit on its own within the wait below.
                Dim second As Process = Process.Start(New ProcessStartInfo("mono", "PCSD2005.exe /usr/bin/xmessage") With {.UseShellExecute = False, .WorkingDirectory = Application.StartupPath})
                Assert.True(second.WaitForExit(20000))
                Assert.Equal("/usr/bin/xmessage", modRegistry.ReadUserRegValue(modRegistry.AppRegKey, "File"))
                Dim msgID As Integer = CInt(modRegistry.ReadUserRegValue(modRegistry.AppRegKey, "msgID"))
                ' The message number is whatever the first copy stored, so it is read back instead
                ' of being assumed.
                Assert.True(WaitFor(Function() receiver.Messages.Contains(msgID)))
            Finally
                ' Killing the first copy in Finally stops it from outliving the test when an
                ' assertion fails.
                first.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheRequestOpensTheAddDialogWithTheStoredPath()
        ResetRegistry()
        Dim form As frmMain = StartMain()
        Try
            modRegistry.WriteUserRegValue(modRegistry.AppRegKey, "File", "/usr/bin/xmessage")
            ' Posting the stored msgID to the main window acts as the second copy's signal, so the
            ' path must already be in File.
            modAPI.PostMessage(form.Handle, CInt(modRegistry.ReadUserRegValue(modRegistry.AppRegKey, "msgID")), IntPtr.Zero, IntPtr.Zero)
            ' PostMessage returns at once, so WaitFor pumps messages until the handler has opened
            ' the dialog.
            Assert.True(WaitFor(Function() Application.OpenForms.OfType(Of frmAddEdit)().Any()))
            Dim dialog As frmAddEdit = Application.OpenForms.OfType(Of frmAddEdit)().Single()
            Assert.Equal("add", dialog.action)
            Assert.Equal("/usr/bin/xmessage", dialog.txtApplication.Text)
            dialog.Close()
        Finally
            StopMain()
        End Try
    End Sub

End Class
