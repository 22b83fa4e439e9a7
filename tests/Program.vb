Imports System.Linq
Imports System.Reflection
Imports Microsoft.Win32
Imports TormeRix.PCSpeedDialer2005

''' <summary>
''' Shared steps of the tests: the program's registry emptied and seeded, its main window started
''' as Main starts it, and answers to the message boxes that the code under test shows.
''' </summary>
Friend Module Program

    Friend ReadOnly HotkeysKey As String = modRegistry.AppRegKey & "\Hotkeys"

    ''' <summary>Empties the program's key, then stores each record under its name.</summary>
    Friend Sub ResetRegistry(ByVal ParamArray records() As String)
        Registry.CurrentUser.DeleteSubKeyTree(modRegistry.AppRegKey, False)
        For Each record As String In records
            modRegistry.WriteUserRegValue(HotkeysKey, record.Split("|"c)(0), record)
        Next
    End Sub

    ''' <summary>The main window as Main makes and shows it.</summary>
    Friend Function StartMain() As frmMain
        mainForm = New frmMain
        mainForm.Initialise()
        mainForm.Show()
        Return mainForm
    End Function

    ''' <summary>Releases the main window's hotkeys, as Exit does, and closes it.</summary>
    Friend Sub StopMain()
        GetType(frmMain).GetMethod("UnregisterAllHotkeys", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mainForm, Nothing)
        mainForm.notifyIcon.Visible = False
        mainForm.Dispose()
    End Sub

    ''' <summary>Whether the keys can be registered now; they are released again.</summary>
    Friend Function KeysAreFree(ByVal modifiers As Integer, ByVal key As Keys) As Boolean
        If Not modAPI.RegisterHotKey(mainForm.Handle, 1, modifiers, key) Then Return False
        modAPI.UnregisterHotKey(mainForm.Handle, 1)
        Return True
    End Function

    ''' <summary>Runs action, answering each message box it shows; returns their texts.</summary>
    Friend Function Answering(ByVal answer As DialogResult, ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                       texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                       box.DialogResult = answer
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>Handles messages until done is true, for ten seconds at most.</summary>
    Friend Function WaitFor(ByVal done As Func(Of Boolean)) As Boolean
        Dim limit As Date = Now.AddSeconds(10)
        While Not done() AndAlso Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return done()
    End Function

End Module
