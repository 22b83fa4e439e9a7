Imports System.Text
Imports Xunit
Imports TormeRix.PCSpeedDialer2005

<Collection("Program")>
Public Class MainWindowTests

    <Fact>
    Public Sub StartListsEveryStoredHotkeyAndRegistersItsKeys()
        ' Editor uses modifiers 3 with key 78 (N) and has count 4; Temp uses modifiers 6 with key
        ' 84 (T).
        ResetRegistry("Editor|/usr/bin/xmessage|hi|0|3|78|4", "Temp|/tmp||0|6|84|0")
        Dim form As frmMain = StartMain()
        Try
            Assert.Equal(2, form.lvwHotKeys.Items.Count)
            Dim editor As ListViewItem = form.lvwHotKeys.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Editor")
            ' The columns come in this order: name, keys, target, arguments, use count.
            Assert.Equal(New String() {"Editor", "Alt, Ctrl, N", "/usr/bin/xmessage", "hi", "4"}, editor.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray())
            ' Each record now carries its hotkey id, and its keys are taken.
            Dim id As Integer = CInt(modRegistry.ReadUserRegValue(HotkeysKey, "Temp").Split("|"c)(3))
            ' Ids are written back into the stored records, and this range is the range of string
            ' atoms that GlobalAddAtom returns.
            Assert.InRange(id, &HC000, &HFFFF)
            Assert.False(KeysAreFree(6, Keys.T))
            ' The shell gives a file and a folder icons of their own kinds.
            Assert.NotEqual(editor.ImageIndex, form.lvwHotKeys.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Temp").ImageIndex)
        Finally
            StopMain()
        End Try
    End Sub

    <Fact>
    Public Sub OptionsAreStoredAndTickedAgainAtTheNextStart()
        ResetRegistry()
        Dim form As frmMain = StartMain()
        ' With an empty registry the notice option starts ticked.
        Assert.True(form.chkUseOSD.Checked)
        form.chkUseOSD.Checked = False
        form.chkHideOnStartUp.Checked = True
        form.chkStartWithOS.Checked = True
        ' Ticking start-with-system writes the quoted executable path under the Run key at once,
        ' before the window closes.
        Assert.Equal("""" & Application.ExecutablePath & """", modRegistry.ReadSystemRegValue(modRegistry.RunRegKey, "PCSpeedDialer 2005"))
        StopMain()

        form = StartMain()
        Assert.False(form.chkUseOSD.Checked)
        Assert.True(form.chkHideOnStartUp.Checked)
        form.chkStartWithOS.Checked = False
        ' Unticking removes the value, and a missing value reads as an empty string.
        Assert.Equal("", modRegistry.ReadSystemRegValue(modRegistry.RunRegKey, "PCSpeedDialer 2005"))
        StopMain()
        ' Initialise looks the Run value up under the product name, the name it is written under.
        Assert.Equal("PCSpeedDialer 2005", GetType(frmMain).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyProductAttribute), False).Cast(Of Reflection.AssemblyProductAttribute)().Single().Product)
    End Sub

    <Fact>
    Public Sub WindowSizeAndColumnWidthsComeBackAtTheNextStart()
        ResetRegistry()
        Dim form As frmMain = StartMain()
        form.Width = 700
        form.lvwHotKeys.Columns(2).Width = 222
        ' SaveSettings is private, so it is called through reflection with the form as its one
        ' argument.
        GetType(frmMain).GetMethod("SaveSettings", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, New Object() {form})
        StopMain()

        form = StartMain()
        Assert.Equal(700, form.Width)
        ' Column 2 is the target column.
        Assert.Equal(222, form.lvwHotKeys.Columns(2).Width)
        StopMain()
    End Sub

    <Fact>
    Public Sub HideThenTheTrayMenuShowsTheWindowAgain()
        ResetRegistry()
        Dim form As frmMain = StartMain()
        ' OK hides the window instead of closing it, and the tray menu item brings it back.
        form.btnOK.PerformClick()
        Assert.False(form.Visible)
        form.mnuShowMainWindow.PerformClick()
        Assert.True(form.Visible)
        StopMain()
    End Sub

End Class
