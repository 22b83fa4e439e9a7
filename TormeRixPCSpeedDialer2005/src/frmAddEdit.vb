' Collects a hotkey's name, target, parameters and key combination, either for a new hotkey or for
' one being changed. It then applies the result to the system, the registry and the main window's
' list. The caller sets action to "add" or "edit", and for edit also sets Info with the stored
' record's fields, before the form loads. Load fills the two key lists and, for edit, preloads the
' controls from Info. btnOK_Click validates the input, registers the hotkey against the main
' window's handle, writes the record under the Hotkeys registry key and updates the list view row.
' The banner is painted with a gradient brush that is rebuilt when system colours change.
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports System.Text
Imports System.Windows.Forms
Imports TormeRix



Public Class frmAddEdit

    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Holds "add" or "edit", compared case-insensitively. Paint and Load both call ToLower on it,
    ''' so it must be set before the form is shown. Any value other than "add" is painted as edit.
    ''' </summary>
    Private _action As String

    Public Property action() As String
        Get
            Return Me._action
        End Get
        Set(ByVal Value As String)
            Me._action = Value
        End Set
    End Property

    ''' <summary>
    ''' The stored record split on "|": 0 name, 1 target, 2 parameters, 3 hotkey id, 4 modifier
    ''' value, 5 key code, 6 a trailing field that edit copies back unchanged. It is read only when
    ''' action is edit.
    ''' </summary>
    Private _info As String()

    Public Property Info() As String()
        Get
            Return Me._info
        End Get
        Set(ByVal Value As String())
            Me._info = Value
        End Set
    End Property

    ''' <summary>
    ''' Draws the gradient background, the application icon at (10,10) and a title at (50,12). It
    ''' depends on linearGradient having been built by picBanner_SystemColorsChanged.
    ''' </summary>
    Private Sub picBanner_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picBanner.Paint
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        e.Graphics.FillRectangle(linearGradient, picBanner.Bounds)
        e.Graphics.DrawIcon(appIcon, 10, 10)
        If Me.action.ToLower = "add" Then
            e.Graphics.DrawString("Add a new hotkey", bannerFont, SystemBrushes.ActiveCaptionText, 50, 12)
        Else
            e.Graphics.DrawString("Edit an existing hotkey", bannerFont, SystemBrushes.ActiveCaptionText, 50, 12)
        End If
    End Sub

    Private Sub picBanner_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBanner.SystemColorsChanged
        Application.EnableVisualStyles()
        Application.DoEvents()
        ' Both colours take alpha 200 of 255, so the fill is partly transparent.
        Dim colStart As Color = Color.FromArgb(200, SystemColors.InactiveCaption)
        Dim colEnd As Color = Color.FromArgb(200, SystemColors.ActiveCaption)
        ' Three stops: inactive caption colour at the top, active caption colour a quarter of the
        ' way down, and back to inactive at the bottom of the vertical gradient.
        blend = New ColorBlend(3)
        blend.Colors(0) = colStart
        blend.Colors(1) = colEnd
        blend.Colors(2) = colStart
        blend.Positions(0) = 0.0F
        blend.Positions(1) = 0.25F
        blend.Positions(2) = 1.0F
        ' The previous brush is disposed before it is replaced, so repeated colour changes don't
        ' accumulate undisposed brushes.
        If Not linearGradient Is Nothing Then linearGradient.Dispose()
        ' The start and end colours passed here have no effect, because setting
        ' InterpolationColors on the next line replaces them with the blend.
        linearGradient = New LinearGradientBrush(picBanner.Bounds, New Color, New Color, LinearGradientMode.Vertical)
        linearGradient.InterpolationColors = blend
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFile.Click
        Dim openDlg As New OpenFileDialog
        With openDlg
            .Filter = "All Files (*.*)|*.*"
            .Multiselect = False
            .Title = "Select the application or file to associate with this hotkey:"
            ' Any result other than Cancel takes the chosen path. The dialog is disposed either
            ' way.
            If .ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then
                txtApplication.Text = .FileName
            End If
            .Dispose()
        End With
    End Sub

    Private Sub frmAddEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim itemList As New ArrayList
        Dim item As ComboBoxItem
        Dim keyCode As Keys
        ' Every value from 1 to 7 is listed. Its name comes from Enum.Format with "F", which joins
        ' flag names with commas when the value is a sum of defined flags.
        For c As Integer = 1 To 7 ' Modifier Keys
            item = New ComboBoxItem
            item.ItemName = System.Enum.Format(GetType(HotkeyModifierFlags), c, "F")
            item.ItemValue = c
            itemList.Add(item)
        Next
        cboMKeys.DataSource = itemList
        cboMKeys.DisplayMember = "ItemName"
        cboMKeys.ValueMember = "ItemValue"
        itemList = New ArrayList
        ' The key list holds letters, top-row digits, keypad digits and F1 to F12. Each entry is
        ' shown by its Keys name and valued by its key code. The For ranges work because each
        ' group is consecutive in the Keys enum.
        For c As Integer = Keys.A To Keys.Z ' Normal Keys
            keyCode = c
            item = New ComboBoxItem
            item.ItemName = keyCode.ToString
            item.ItemValue = Convert.ToInt32(keyCode)
            itemList.Add(item)
            item = Nothing
        Next
        For c As Integer = Keys.D0 To Keys.D9 ' Normal Keys
            keyCode = c
            item = New ComboBoxItem
            item.ItemName = keyCode.ToString
            item.ItemValue = Convert.ToInt32(keyCode)
            itemList.Add(item)
            item = Nothing
        Next
        For c As Integer = Keys.NumPad0 To Keys.NumPad9 ' Numpad Keys
            keyCode = c
            item = New ComboBoxItem
            item.ItemName = keyCode.ToString
            item.ItemValue = Convert.ToInt32(keyCode)
            itemList.Add(item)
            item = Nothing
        Next
        For c As Integer = Keys.F1 To Keys.F12 ' Function Keys
            keyCode = c
            item = New ComboBoxItem
            item.ItemName = keyCode.ToString
            item.ItemValue = Convert.ToInt32(keyCode)
            itemList.Add(item)
            item = Nothing
        Next
        cboKey.DataSource = itemList
        cboKey.DisplayMember = "ItemName"
        cboKey.ValueMember = "ItemValue"
        ' For edit, SelectedValue picks the list entries whose key codes equal stored fields 4 and
        ' 5.
        If Me.action.ToLower = "edit" Then
            cboMKeys.SelectedValue = Convert.ToInt32(Me.Info(4))
            cboKey.SelectedValue = Convert.ToInt32(Me.Info(5))
            txtName.Text = Me.Info(0)
            txtApplication.Text = Me.Info(1)
            txtParameters.Text = Me.Info(2)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Name and target must be non-blank after trimming. The failing box gets focus so it can
        ' be corrected.
        If txtName.Text.Trim = "" Then
            MessageBox.Show(Me, "You have to give your hotkey a name.", Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtName.Focus()
            Exit Sub
        End If
        If txtApplication.Text.Trim = "" Then
            MessageBox.Show(Me, "You have to select an application to run or a file to open.", Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtApplication.Focus()
            Exit Sub
        End If
        ' "|" separates the fields of the stored record, so no field may hold it.
        If (txtName.Text & txtApplication.Text & txtParameters.Text).Contains("|") Then
            MessageBox.Show(Me, "The name, target and parameters cannot contain the character '|'.", Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim hkID As Integer
        Dim lvwitem As ListViewItem
        Dim assocApp As String
        Dim assocApp2 As String
        Select Case Me.action.ToLower
            Case "add"
                ' check for duplicate entries
                If ReadUserRegValue(AppRegKey & "\Hotkeys", txtName.Text) <> "" Then
                    MessageBox.Show("A hotkey with the name '" & txtName.Text & "' already exists. Please choose another name.", Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' register hotkey
                Dim hotkey As String = txtName.Text & "|" & txtApplication.Text & "|" & txtParameters.Text & "|0|" & cboMKeys.SelectedValue.ToString & "|" & cboKey.SelectedValue.ToString & "|0"
                ' The atom of the record string, with its id field still "0" and cut to the 255
                ' characters an atom holds, becomes the hotkey id, and the record is saved with that
                ' id. The atom is released again if registration fails.
                hkID = GlobalAddAtom(New StringBuilder(Microsoft.VisualBasic.Left(hotkey, 255)))
                ' The hotkey is bound to the main window, which receives its hotkey messages, not
                ' to this dialog, which closes.
                If Not RegisterHotKey(mainForm.Handle, hkID, Convert.ToInt32(cboMKeys.SelectedValue), Convert.ToInt32(cboKey.SelectedValue)) Then
                    MessageBox.Show(Me, "Your chosen hotkey could not be registered. Please try again.", Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    GlobalDeleteAtom(hkID)
                    Exit Sub
                End If
                ' The record is saved only after registration succeeds, now with the real id in
                ' field 3 and "0" in the trailing field.
                WriteUserRegValue(AppRegKey & "\Hotkeys", txtName.Text, txtName.Text & "|" & txtApplication.Text & "|" & txtParameters.Text & "|" & hkID & "|" & cboMKeys.SelectedValue.ToString & "|" & cboKey.SelectedValue.ToString & "|0")
                ' The new row's columns are name, modifier and key names, target, parameters, and
                ' "0". The branch below sets the icon again.
                lvwitem = New ListViewItem(txtName.Text)
                lvwitem.SubItems.Add(System.Enum.Format(GetType(HotkeyModifierFlags), Convert.ToInt32(cboMKeys.SelectedValue), "F") & ", " & System.Enum.Format(GetType(System.Windows.Forms.Keys), Convert.ToInt32(cboKey.SelectedValue), "F"))
                lvwitem.SubItems.Add(txtApplication.Text)
                lvwitem.SubItems.Add(txtParameters.Text)
                lvwitem.SubItems.Add("0")
                lvwitem.ImageIndex = GetAssociatedFileIconIndex(txtApplication.Text, False)
                mainForm.lvwHotKeys.Items.Add(lvwitem)
                ' A folder gets the folder icon and an existing file gets its own icon. Anything
                ' else is treated as "scheme:rest", and the program that opens it is looked up
                ' under scheme\shell\open\command in the classes root.
                If Not IO.Directory.Exists(txtApplication.Text) Then
                    If IO.File.Exists(txtApplication.Text) Then
                        lvwitem.ImageIndex = GetAssociatedFileIconIndex(txtApplication.Text, False)
                    Else
                        Try
                            ' For a target "abc:xyz" the key is "abc\shell\open\command". A
                            ' command "\"C:\App\x.exe\" %1" yields C:\App\x.exe, and an unquoted
                            ' "x.exe %1" yields x.exe.
                            assocApp = ReadClassesRootRegValue(txtApplication.Text.Substring(0, txtApplication.Text.IndexOf(":")) & "\shell\open\command", "")
                            If assocApp.Substring(0, 1) = """" Then
                                assocApp = assocApp.Substring(1, assocApp.IndexOf("""", 1) - 1)
                            Else
                                assocApp = assocApp.Substring(0, assocApp.IndexOf(" "))
                            End If
                        Catch
                            ' Reached when the target has no colon, the command is empty, or an
                            ' unquoted command has no space, since Substring then throws. In that
                            ' case the target text itself is used for the icon.
                            assocApp = txtApplication.Text
                        End Try
                        lvwitem.ImageIndex = GetAssociatedFileIconIndex(assocApp, False)
                    End If
                Else
                    lvwitem.ImageIndex = GetAssociatedFolderIconIndex(txtApplication.Text, False)
                End If
                Me.Close()
            Case "edit"
                ' check name
                If txtName.Text <> Info(0) Then
                    If ReadUserRegValue(AppRegKey & "\Hotkeys", txtName.Text) <> "" Then
                        MessageBox.Show("A hotkey with the name '" & txtName.Text & "' already exists. Please choose another name.", Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If
                ' unregister and re-register hotkey
                If Convert.ToInt32(cboMKeys.SelectedValue) <> Convert.ToInt32(Info(4)) OrElse Convert.ToInt32(cboKey.SelectedValue) <> Convert.ToInt32(Info(5)) Then
                    UnregisterHotKey(mainForm.Handle, Convert.ToInt32(Info(3)))
                    If Not RegisterHotKey(mainForm.Handle, Convert.ToInt32(Info(3)), Convert.ToInt32(cboMKeys.SelectedValue), Convert.ToInt32(cboKey.SelectedValue)) Then
                        ' oops .. we need to register the old hotkey again
                        RegisterHotKey(mainForm.Handle, Convert.ToInt32(Info(3)), Convert.ToInt32(Info(4)), Convert.ToInt32(Info(5)))
                        MessageBox.Show(Me, "Your chosen hotkey could not be registered. Please try again.", Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If
                ' The old value is deleted before writing, so a rename doesn't leave the old
                ' record behind. The id and trailing field are copied from Info.
                DeleteUserRegValue(AppRegKey & "\Hotkeys", Info(0))
                WriteUserRegValue(AppRegKey & "\Hotkeys", txtName.Text, txtName.Text & "|" & txtApplication.Text & "|" & txtParameters.Text & "|" & Info(3) & "|" & cboMKeys.SelectedValue.ToString & "|" & cboKey.SelectedValue.ToString & "|" & Info(6))
                ' The main window's first selected row is taken as the one being edited, so a row
                ' must be selected. Its key column uses the combo texts, which match the names
                ' built in Load.
                mainForm.lvwHotKeys.SelectedItems(0).Text = txtName.Text
                mainForm.lvwHotKeys.SelectedItems(0).SubItems(1).Text = cboMKeys.Text & ", " & cboKey.Text
                mainForm.lvwHotKeys.SelectedItems(0).SubItems(2).Text = txtApplication.Text
                mainForm.lvwHotKeys.SelectedItems(0).SubItems(3).Text = txtParameters.Text
                ' Uses the same icon lookup as for a new hotkey, applied to the selected row.
                If Not IO.Directory.Exists(txtApplication.Text) Then
                    If IO.File.Exists(txtApplication.Text) Then
                        mainForm.lvwHotKeys.SelectedItems(0).ImageIndex = GetAssociatedFileIconIndex(txtApplication.Text, False)
                    Else
                        Try
                            ' As for add, a target "abc:xyz" reads "abc\shell\open\command". A
                            ' quoted command keeps the text between the quotes, and an unquoted
                            ' one keeps the text up to the first space.
                            assocApp2 = ReadClassesRootRegValue(txtApplication.Text.Substring(0, txtApplication.Text.IndexOf(":")) & "\shell\open\command", "")
                            If assocApp2.Substring(0, 1) = """" Then
                                assocApp2 = assocApp2.Substring(1, assocApp2.IndexOf("""", 1) - 1)
                            Else
                                assocApp2 = assocApp2.Substring(0, assocApp2.IndexOf(" "))
                            End If
                        Catch
                            ' Any Substring failure falls back to the target text itself.
                            assocApp2 = txtApplication.Text
                        End Try
                        mainForm.lvwHotKeys.SelectedItems(0).ImageIndex = GetAssociatedFileIconIndex(assocApp2, False)
                    End If
                Else
                    mainForm.lvwHotKeys.SelectedItems(0).ImageIndex = GetAssociatedFolderIconIndex(txtApplication.Text, False)
                End If
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Browsing starts at the desktop and allows creating a folder. Cancel keeps the current
    ''' target.
    ''' </summary>
    Private Sub btnFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolder.Click
        Dim openDlg As New FolderBrowserDialog
        With openDlg
            .Description = "Select the folder to associate with this hotkey:"
            .RootFolder = Environment.SpecialFolder.Desktop
            .ShowNewFolderButton = True
            If .ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then
                txtApplication.Text = .SelectedPath
            End If
            .Dispose()
        End With
    End Sub

End Class
