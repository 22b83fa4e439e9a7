Imports System.Text
Imports Xunit
Imports TormeRix.PCSpeedDialer2005

<Collection("Program")>
Public Class HotkeyDialogTests

    ''' <summary>
    ''' action and Info are set before Show, so the dialog is already in its mode and, for an edit,
    ''' has filled in the split record by the time Show returns.
    ''' </summary>
    Private Function OpenDialog(ByVal action As String, Optional ByVal info() As String = Nothing) As frmAddEdit
        Dim dialog As New frmAddEdit
        dialog.action = action
        dialog.Info = info
        dialog.Show()
        Return dialog
    End Function

    ''' <summary>
    ''' The fields are filled, then OK is clicked, and the texts of any message boxes are returned,
    ''' so an empty list means the hotkey was accepted. A modifiers value of 3 shows as "Alt, Ctrl",
    ''' and the key is stored as its Keys number, for example B as 66.
    ''' </summary>
    Private Function PressOK(ByVal dialog As frmAddEdit, ByVal name As String, ByVal target As String, ByVal modifiers As Integer, ByVal key As Keys) As List(Of String)
        dialog.txtName.Text = name
        dialog.txtApplication.Text = target
        dialog.cboMKeys.SelectedValue = modifiers
        dialog.cboKey.SelectedValue = CInt(key)
        Return Answering(DialogResult.OK, Sub() dialog.btnOK.PerformClick())
    End Function

    <Fact>
    Public Sub AddStoresTheHotkeyUnderItsAtomAndRefusesWhatIsTaken()
        ' Taken uses modifiers 3 with key 65, which is A, and StartMain registers it, so
        ' Alt+Ctrl+A is already in use for the check below.
        ResetRegistry("Taken|/tmp||0|3|65|0")
        Dim form As frmMain = StartMain()
        Try
            Dim dialog As frmAddEdit = OpenDialog("add")
            ' A name that is only a space counts as no name.
            Assert.Equal({"You have to give your hotkey a name."}, PressOK(dialog, " ", "/tmp", 3, Keys.B))
            Assert.Equal({"You have to select an application to run or a file to open."}, PressOK(dialog, "New", "", 3, Keys.B))
            Assert.Equal({"A hotkey with the name 'Taken' already exists. Please choose another name."}, PressOK(dialog, "Taken", "/tmp", 3, Keys.B))
            ' This press differs from the accepted one only in the key A, which Taken holds.
            Assert.Equal({"Your chosen hotkey could not be registered. Please try again."}, PressOK(dialog, "New", "/tmp", 3, Keys.A))
            ' The refused attempts added nothing to the list.
            Assert.Equal(1, form.lvwHotKeys.Items.Count)

            Assert.Empty(PressOK(dialog, "New", "/tmp", 3, Keys.B))
            Dim record As String = modRegistry.ReadUserRegValue(HotkeysKey, "New")
            ' The id is the atom of the record as it stood with id 0: the same text gives it back.
            Dim atom As Integer = modAPI.GlobalAddAtom(New StringBuilder("New|/tmp||0|3|66|0"))
            ' Deleting the atom at once releases the reference the test's own add took.
            modAPI.GlobalDeleteAtom(atom)
            ' "New|/tmp||0|3|66|0" is stored with its id field replaced by that atom.
            Assert.Equal("New|/tmp||" & atom & "|3|66|0", record)
            Assert.Equal("Alt, Ctrl, B", form.lvwHotKeys.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "New").SubItems(1).Text)
            Assert.False(dialog.Visible)
        Finally
            StopMain()
        End Try
    End Sub

    <Fact>
    Public Sub EditRenamesAndRekeysTheSelectedHotkeyButNotOntoTakenOnes()
        ' One holds key 67 (C) with a use count of 2, and Two holds key 68 (D).
        ResetRegistry("One|/tmp||0|3|67|2", "Two|/tmp||0|3|68|0")
        Dim form As frmMain = StartMain()
        Try
            Assert.Equal({"You have to select an item to edit."}, Answering(DialogResult.OK, Sub() form.btnEdit.PerformClick()))
            form.lvwHotKeys.Items(0).Selected = True
            ' info is the stored record split on "|", and info(3) is the id that StartMain
            ' assigned.
            Dim info() As String = modRegistry.ReadUserRegValue(HotkeysKey, "One").Split("|"c)
            Dim dialog As frmAddEdit = OpenDialog("edit", info)
            Assert.Equal("One", dialog.txtName.Text)
            Assert.Equal({"A hotkey with the name 'Two' already exists. Please choose another name."}, PressOK(dialog, "Two", "/tmp", 3, Keys.E))
            ' D belongs to Two, so registration fails even though the name is free.
            Assert.Equal({"Your chosen hotkey could not be registered. Please try again."}, PressOK(dialog, "Uno", "/tmp", 3, Keys.D))
            ' The old keys were registered again.
            Assert.False(KeysAreFree(3, Keys.C))

            ' On success the old name's value is removed, and the new record keeps One's id and
            ' use count while taking key 69 (E).
            Assert.Empty(PressOK(dialog, "Uno", "/usr", 3, Keys.E))
            Assert.Equal("", modRegistry.ReadUserRegValue(HotkeysKey, "One"))
            Assert.Equal("Uno|/usr||" & info(3) & "|3|69|2", modRegistry.ReadUserRegValue(HotkeysKey, "Uno"))
            Assert.Equal("Uno", form.lvwHotKeys.Items(0).Text)
            ' Once One has moved to E, Alt+Ctrl+C can be registered again.
            Assert.True(KeysAreFree(3, Keys.C))
        Finally
            StopMain()
        End Try
    End Sub

    <Fact>
    Public Sub DeleteAsksFirstThenDropsTheHotkeyAndFreesItsKeys()
        ' Gone holds key 70, which is F.
        ResetRegistry("Gone|/tmp||0|3|70|0")
        Dim form As frmMain = StartMain()
        Try
            ' Delete with nothing selected shows the same text that Edit shows.
            Assert.Equal({"You have to select an item to edit."}, Answering(DialogResult.OK, Sub() form.btnDelete.PerformClick()))
            form.lvwHotKeys.Items(0).Selected = True
            Assert.Equal({"Are you sure you want to delete 'Gone'?"}, Answering(DialogResult.No, Sub() form.btnDelete.PerformClick()))
            Assert.Equal(1, form.lvwHotKeys.Items.Count)

            ' The Delete-key handler is private, so it is invoked through reflection with a Delete
            ' key event, and the question is answered Yes.
            Answering(DialogResult.Yes, Sub() form.GetType().GetMethod("lvwHotKeys_KeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, New Object() {form.lvwHotKeys, New KeyEventArgs(Keys.Delete)}))
            Assert.Equal(0, form.lvwHotKeys.Items.Count)
            Assert.Equal("", modRegistry.ReadUserRegValue(HotkeysKey, "Gone"))
            Assert.True(KeysAreFree(3, Keys.F))
        Finally
            StopMain()
        End Try
    End Sub

End Class
