' Runs the main window of a hotkey launcher. Each hotkey is stored as a pipe-separated record
' under AppRegKey\Hotkeys in the current user's registry. The window registers each record as a
' system-wide hotkey and lists it in lvwHotKeys. Initialise must run first: it builds the banner
' brush, icon and font that picBanner_Paint uses, restores checkbox and layout settings, registers
' the hotkeys and stores a registered message ID. WndProc then handles that message and WM_HOTKEY.
' Closing either hides the form or goes through ExitApp, which unregisters the hotkeys and saves
' the layout before ending the process.
Option Explicit On 

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Threading

Public Class frmMain

    ' Set once ExitApp ends the program. Mono's Application.Exit raises Closing again, which
    ' must not start a second exit.
    Private exiting As Boolean

#Region "Paint Routine"
    ''' <summary>
    ''' Draws the banner from linearGradient, appIcon and bannerFont, so it relies on Initialise
    ''' having created all three before the first paint.
    ''' </summary>
    Private Sub picBanner_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picBanner.Paint 'Dock a panel in the form to the top 
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        e.Graphics.FillRectangle(linearGradient, picBanner.Bounds)
        e.Graphics.DrawIcon(appIcon, 10, 10)
        e.Graphics.DrawString("PCSpeedDialer 2005", bannerFont, SystemBrushes.ActiveCaptionText, 50.0F, 12.0F)
    End Sub

    ''' <summary>
    ''' Rebuilds the gradient from the new caption colors. The blend starts at InactiveCaption,
    ''' peaks at ActiveCaption a quarter of the way down, and returns to InactiveCaption at the
    ''' bottom; for a 60-pixel banner the peak is at 15 pixels. Colors use alpha 200.
    ''' </summary>
    Private Sub picBanner_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBanner.SystemColorsChanged
        Application.EnableVisualStyles()
        Application.DoEvents()

        ' Establish colors. 
        Dim aColor As Color = Color.FromArgb(200, SystemColors.InactiveCaption)
        Dim bColor As Color = Color.FromArgb(200, SystemColors.ActiveCaption)

        blend = New Drawing2D.ColorBlend(3)
        blend.Colors(0) = aColor
        blend.Colors(1) = bColor
        blend.Colors(2) = aColor
        'Establish position of blend.
        blend.Positions(0) = 0.0F
        blend.Positions(1) = 0.25F
        blend.Positions(2) = 1.0F

        'Fill the banner area with a linear gradient brush in ColorBlend.
        Dim bannerRectangle As Rectangle = picBanner.Bounds
        ' Disposes the previous brush before replacing it so each color change does not leave a
        ' GDI brush behind.
        If Not linearGradient Is Nothing Then linearGradient.Dispose()
        ' The two end colors passed here are placeholders; the InterpolationColors blend assigned
        ' next replaces them.
        linearGradient = New LinearGradientBrush(bannerRectangle, Nothing, Nothing, LinearGradientMode.Vertical)
        linearGradient.InterpolationColors = blend
    End Sub
#End Region

    ''' <summary>
    ''' Checked stores the quoted executable path as a Run value. Unchecked first blanks the value
    ''' and then deletes it.
    ''' </summary>
    Private Sub chkStartWithOS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkStartWithOS.CheckedChanged
        If chkStartWithOS.Checked Then
            WriteSystemRegValue(RunRegKey, "PCSpeedDialer 2005", """" & Application.ExecutablePath & """")
        Else
            WriteSystemRegValue(RunRegKey, "PCSpeedDialer 2005", "")
            DeleteSystemRegValue(RunRegKey, "PCSpeedDialer 2005")
        End If
    End Sub

#Region "Methods Callable from Outside"
    Sub Initialise()
#Region "Misc. Settings"
        ' The icon is read from the startup folder; if the file is missing, the Icon constructor
        ' throws and nothing after this line in Initialise runs.
        appIcon = New Icon(Application.StartupPath & "\PCSD2005.ico")

        ' Establish colors. 
        Dim aColor As Color = Color.FromArgb(200, SystemColors.InactiveCaption)
        Dim bColor As Color = Color.FromArgb(200, SystemColors.ActiveCaption)

        blend = New Drawing2D.ColorBlend(3)
        blend.Colors(0) = aColor
        blend.Colors(1) = bColor
        blend.Colors(2) = aColor
        'Establish position of blend.
        blend.Positions(0) = 0.0F
        blend.Positions(1) = 0.25F
        blend.Positions(2) = 1.0F

        'Fill the banner area with a linear gradient brush in ColorBlend.
        Dim bannerRectangle As Rectangle = picBanner.Bounds
        linearGradient = New LinearGradientBrush(bannerRectangle, Nothing, Nothing, LinearGradientMode.Vertical)
        linearGradient.InterpolationColors = blend

        bannerFont = New Drawing.Font("Verdana", 16, FontStyle.Bold, GraphicsUnit.Point)

        ' Compares case-insensitively against the same quoted form that chkStartWithOS writes. If
        ' the box was unchecked, setting Checked raises CheckedChanged, which writes the value
        ' back again.
        If ReadSystemRegValue(RunRegKey, Application.ProductName).ToLower = ("""" & Application.ExecutablePath & """").ToLower Then chkStartWithOS.Checked = True

        If ReadUserRegValue(AppRegKey & "\Settings", "HideOnStartup") = "True" Then chkHideOnStartUp.Checked = True

        ' UseOSD is checked when the stored value is empty or "True". Any other value leaves the
        ' box as designed. Setting Checked writes the value back through chkUseOSD_CheckedChanged.
        If ReadUserRegValue(AppRegKey & "\Settings", "UseOSD") = "" Then
            chkUseOSD.Checked = True
        ElseIf ReadUserRegValue(AppRegKey & "\Settings", "UseOSD") = "True" Then
            chkUseOSD.Checked = True
        End If
#End Region


        ' Restores window and column layout for this form and its whole control tree before the
        ' hotkey list is filled.
        LoadSettings(Me)

        RegisterAllHotkeys()

        ' RegisterWindowMessage returns the same number for the same string in every process.
        ' Storing it lets WndProc, which rereads it on each message, recognise the message sent
        ' for a second instance.
        WriteUserRegValue(AppRegKey, "msgID", RegisterWindowMessage("PCSpeedDialer 2005").ToString)
    End Sub

    ''' <summary>
    ''' Quiet skips the confirmation. The steps run in this order: hide the tray icon, unregister
    ''' hotkeys while the handle and stored IDs are still valid, save the layout, set exiting, then
    ''' Exit, ExitThread and finally Kill, so the process ends even if a message loop remains. Any
    ''' exception is swallowed.
    ''' </summary>
    Private Sub ExitApp(ByVal Quiet As Boolean)
        Try
            If Quiet = False Then
                If MessageBox.Show("Do you want to exit PCSpeedDialer 2005?", "Exit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    'Remove icon from tray
                    notifyIcon.Visible = False

                    'Unregister all hotkeys
                    UnregisterAllHotkeys()

                    'Save settings
                    SaveSettings(Me)

                    'Exit application
                    exiting = True
                    Application.Exit()
                    Application.ExitThread()
                    Process.GetCurrentProcess().Kill()
                End If
            Else
                'Remove icon from tray
                notifyIcon.Visible = False

                'Unregister all hotkeys
                UnregisterAllHotkeys()

                'Save settings
                SaveSettings(Me)

                'Exit application
                exiting = True
                Application.Exit()
                Application.ExitThread()
                Process.GetCurrentProcess().Kill()
            End If
        Catch ex As Exception
            'For unhandled errors ;)
        End Try
    End Sub

    ''' <summary>
    ''' Decides between hiding and exiting by the name of the method 18 frames up the call stack.
    ''' With no such frame it exits. "Callback" and "OnMessage" cancel the close and only hide the
    ''' window. "WndProc" and any other name exit quietly.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If exiting Then Exit Sub
        Dim callingStack As StackTrace = New StackTrace(True)
        Dim StackFr As StackFrame
        Dim StackMeth As String

        StackFr = callingStack.GetFrame(18)
        If StackFr Is Nothing Then
            notifyIcon.Visible = False
            ExitApp(True)
            Exit Sub
        Else
            StackMeth = StackFr.GetMethod.Name

            Select Case StackMeth
                Case "Callback"
                    e.Cancel = True
                    Me.Hide()
                Case "WndProc"
                    notifyIcon.Visible = False
                    ExitApp(True)
                Case "OnMessage"
                    e.Cancel = True
                    Me.Hide()
                Case Else
                    notifyIcon.Visible = False
                    ExitApp(True)
            End Select
        End If

        StackFr = Nothing
        StackMeth = Nothing

        callingStack = Nothing
    End Sub

    ''' <summary>
    ''' Any exception here, such as an unreadable msgID, is swallowed, and the message still reaches
    ''' MyBase.WndProc at the end.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Try
            If m.Msg = Convert.ToUInt32(ReadUserRegValue(AppRegKey, "msgID")) Then
                'Second instance here
                Dim addnew As New frmAddEdit
                ' Opens a non-modal add dialog with the application path taken from the "File"
                ' value under AppRegKey.
                addnew.action = "add"
                addnew.txtApplication.Text = ReadUserRegValue(AppRegKey, "File")
                addnew.Show()
            ElseIf m.Msg = WM_HOTKEY Then
                ' Opened without creating it, so this relies on RegisterAllHotkeys having created
                ' the Hotkeys key.
                Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(AppRegKey & "\Hotkeys")
                Dim valueNames() As String = regKey.GetValueNames
                Dim x As Integer
                Dim infoStr, info() As String


                For x = 0 To valueNames.Length - 1
                    infoStr = ReadUserRegValue(AppRegKey & "\Hotkeys", valueNames(x))

                    info = infoStr.Split(Convert.ToChar("|"))
                    ' WParam of WM_HOTKEY carries the ID given to RegisterHotKey, which
                    ' RegisterAllHotkeys stored in field 3 of the record.
                    If (Convert.ToInt32(info(3)) = m.WParam.ToInt32) Then

                        Dim myosd As New frmOSD(chkUseOSD.Checked)
                        myosd.Info = info
                        Try
                            myosd.Show()
                        Catch : End Try

                        ' Rewrites the record with field 6 raised by one, for example a count of 4
                        ' becomes 5. Only fields 0 to 6 are written back.
                        WriteUserRegValue(AppRegKey & "\Hotkeys", valueNames(x), info(0) & "|" & info(1) & "|" & info(2) & "|" & info(3) & "|" & info(4) & "|" & info(5) & "|" & (Convert.ToInt32(info(6)) + 1))

                        Dim y As Integer
                        y = 0
                        ' Finds the list row whose text equals field 0 and shows the new count in
                        ' its fifth column, the one filled from field 6.
                        While y < lvwHotKeys.Items.Count
                            If lvwHotKeys.Items(y).SubItems(0).Text = info(0) Then
                                lvwHotKeys.Items(y).SubItems(4).Text = (Convert.ToInt32(info(6)) + 1).ToString

                                Exit While
                            End If
                            y = y + 1
                        End While
                        ' Only the first matching record is acted on.
                        Exit For
                    End If
                    Array.Clear(info, 0, info.Length)
                Next
                Array.Clear(valueNames, 0, valueNames.Length)
                regKey.Close()
                regKey = Nothing
            End If
        Catch ex As Exception

        End Try
        MyBase.WndProc(m)
    End Sub

    Private Sub chkHideOnStartUp_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkHideOnStartUp.CheckedChanged
        If chkHideOnStartUp.Checked Then
            WriteUserRegValue(AppRegKey & "\Settings", "HideOnStartup", "True")
        Else
            WriteUserRegValue(AppRegKey & "\Settings", "HideOnStartup", "False")
        End If
    End Sub

    Private Sub notifyIcon_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles notifyIcon.DoubleClick
        Me.Show()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.Hide()
    End Sub

    Private Sub chkUseOSD_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkUseOSD.CheckedChanged
        If chkUseOSD.Checked Then
            WriteUserRegValue(AppRegKey & "\Settings", "UseOSD", "True")
        Else
            WriteUserRegValue(AppRegKey & "\Settings", "UseOSD", "False")
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        ExitApp(False)
    End Sub
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Runs once from Initialise and appends to lvwHotKeys without clearing it. Every record is
    ''' re-registered and its field 3 replaced, so IDs from an earlier run are not reused.
    ''' </summary>
    Private Sub RegisterAllHotkeys()
        'Set the image list for the listview
        SetListViewImageList(lvwHotKeys.Handle, False)

        'Read the system registry 
        'and register all the hotkeys
        'and then add all hotkeys to the hotkey listview
        Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(AppRegKey & "\Hotkeys")
        ' Creates the key on first run so GetValueNames works on an empty store.
        If regKey Is Nothing Then regKey = Registry.CurrentUser.CreateSubKey(AppRegKey & "\Hotkeys")
        Dim valueNames() As String = regKey.GetValueNames
        Dim infoStr, info() As String
        Dim HotkeyID As Integer
        For x As Integer = 0 To valueNames.Length - 1
            infoStr = ReadUserRegValue(AppRegKey & "\Hotkeys", valueNames(x))

            info = infoStr.Split(Convert.ToChar("|"))

            ' The atom for the record text, cut to the 255 characters an atom holds, serves as the
            ' hotkey ID. Field 3 is overwritten with it below, so WndProc, delete and unregister all
            ' find the hotkey by that stored ID.
            HotkeyID = GlobalAddAtom(New StringBuilder(Microsoft.VisualBasic.Left(ReadUserRegValue(AppRegKey & "\Hotkeys", valueNames(x)), 255)))

            ' Field 4 supplies the modifier flags and field 5 the key code. The return value is
            ' not checked, so a combination already taken still gets a list row.
            RegisterHotKey(Me.Handle, HotkeyID, Convert.ToInt32(info(4)), Convert.ToInt32(info(5)))

            WriteUserRegValue(AppRegKey & "\Hotkeys", valueNames(x), info(0) & "|" & info(1) & "|" & info(2) & "|" & HotkeyID & "|" & info(4) & "|" & info(5) & "|" & info(6))

            Dim newItem As ListViewItem = New ListViewItem(info(0))

            'Find out if file exists
            If Not System.IO.Directory.Exists(info(1)) Then
                If IO.File.Exists(info(1)) Then
                    newItem.ImageIndex = GetAssociatedFileIconIndex(info(1), False)
                Else
                    Dim tmp As String
                    Try
                        tmp = ReadClassesRootRegValue((info(1).Substring(0, info(1).IndexOf(":"))) & "\shell\open\command", "")


                        ' A quoted command yields the text inside the first pair of quotes, so
                        ' "C:\App\x.exe" "%1" gives C:\App\x.exe. An unquoted one yields the text
                        ' up to the first space, so x.exe %1 gives x.exe.
                        If tmp.Substring(0, 1) = Chr(34) Then
                            tmp = tmp.Substring(1, tmp.IndexOf(Chr(34), 1) - 1)
                        Else
                            tmp = tmp.Substring(0, tmp.IndexOf(Chr(32)))
                        End If

                    Catch
                        ' Reached when the target has no colon (Substring gets length -1), when
                        ' the class has no command, or when the command has no space or closing
                        ' quote; the raw target is then used for the icon lookup.
                        tmp = info(1)
                    End Try

                    newItem.ImageIndex = GetAssociatedFileIconIndex(tmp, False)
                End If
            Else
                newItem.ImageIndex = GetAssociatedFolderIconIndex(info(1), False)
            End If

            ' Shows modifiers and key as enum names with the "F" format, so key code 65 appears as
            ' A and combined modifier flags appear as a comma-separated list of names.
            newItem.SubItems.Add([Enum].Format(GetType(HotkeyModifierFlags), Convert.ToInt32(info(4)), "F") & ", " & [Enum].Format(GetType(System.Windows.Forms.Keys), Convert.ToInt32(info(5)), "F"))
            newItem.SubItems.Add(info(1))
            newItem.SubItems.Add(info(2))
            newItem.SubItems.Add(info(6))

            lvwHotKeys.Items.Add(newItem)

            Array.Clear(info, 0, info.Length)
        Next

        Array.Clear(valueNames, 0, valueNames.Length)
        regKey.Close()
        regKey = Nothing
    End Sub

    ''' <summary>
    ''' Uses the IDs written into field 3 by RegisterAllHotkeys. Each one both unregisters the
    ''' hotkey and releases its atom.
    ''' </summary>
    Private Sub UnregisterAllHotkeys()
        Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(AppRegKey & "\Hotkeys")
        Dim valueNames() As String = regKey.GetValueNames
        Dim infoStr, info() As String
        For x As Integer = 0 To valueNames.Length - 1
            infoStr = ReadUserRegValue(AppRegKey & "\Hotkeys", valueNames(x))

            info = infoStr.Split(Convert.ToChar("|"))
            UnregisterHotKey(Me.Handle, Convert.ToInt32(info(3)))
            GlobalDeleteAtom(Convert.ToInt32(info(3)))
            Array.Clear(info, 0, info.Length)
        Next
        Array.Clear(valueNames, 0, valueNames.Length)
        regKey.Close()
        regKey = Nothing
    End Sub

    ''' <summary>
    ''' Opens the add dialog modally and disposes it once it closes.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim addnew As New frmAddEdit
        addnew.action = "add"
        addnew.ShowDialog()
        addnew.Dispose()
        addnew = Nothing
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
        If lvwHotKeys.SelectedItems.Count = 0 Then
            MessageBox.Show(Me, "You have to select an item to edit.", Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            lvwHotKeys.Focus()
            Exit Sub
        End If

        Dim addnew As New frmAddEdit
        addnew.action = "edit"
        ' The registry value is looked up by the selected row's text, so the row text has to equal
        ' the record's value name.
        addnew.Info = (ReadUserRegValue(AppRegKey & "\Hotkeys", lvwHotKeys.SelectedItems(0).Text)).Split(Convert.ToChar("|"))
        addnew.ShowDialog()
        addnew.Dispose()
        addnew = Nothing
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        If lvwHotKeys.SelectedItems.Count = 0 Then
            MessageBox.Show(Me, "You have to select an item to edit.", Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            lvwHotKeys.Focus()
            Exit Sub
        End If

        ' The hotkey is unregistered and its atom released before the registry value is deleted,
        ' because the ID exists only in that record.
        If MessageBox.Show("Are you sure you want to delete '" & lvwHotKeys.SelectedItems(0).Text & "'?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Dim info() As String = (ReadUserRegValue(AppRegKey & "\Hotkeys", lvwHotKeys.SelectedItems(0).Text)).Split(Convert.ToChar("|"))
            UnregisterHotKey(Me.Handle, Convert.ToInt32(info(3)))
            GlobalDeleteAtom(Convert.ToInt32(info(3)))
            DeleteUserRegValue(AppRegKey & "\Hotkeys", lvwHotKeys.SelectedItems(0).Text)
            lvwHotKeys.Items.Remove(lvwHotKeys.SelectedItems(0))
        End If
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelp.Click
        Try
            Dim pinfo As New ProcessStartInfo(Application.StartupPath & "\Help\PCSD2005.chm")
            pinfo.WindowStyle = ProcessWindowStyle.Maximized
            Process.Start(pinfo)
        Catch ex As Exception
            MessageBox.Show(Me, "Help is unavailable: " & ex.Message, Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAbout.Click
        Dim frmAbt As New frmAbout
        frmAbt.TopMost = Me.TopMost
        frmAbt.ShowDialog()
        frmAbt.Dispose()
        frmAbt = Nothing
    End Sub

    Private Sub mnuShowMainWindow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuShowMainWindow.Click
        Me.Show()
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        ExitApp(False)
    End Sub

    ''' <summary>
    ''' Walks the whole control tree recursively. It matches exact type names, so only this form and
    ''' plain ListView controls are saved, not subclasses.
    ''' </summary>
    Private Sub SaveSettings(ByVal parent As Control)
        Dim subctrl As Control

        Select Case parent.GetType.ToString
            Case "TormeRix.PCSpeedDialer2005.frmMain"
                'Find existing window states
                Dim frm As Form = CType(parent, Form)

                Try
                    Dim regKey As String

                    regKey = AppRegKey & "\Settings\" & frm.Name

                    WriteUserRegValue(regKey, "WindowState", Convert.ToInt32(frm.WindowState).ToString)

                    ' Size and position are written only in the Normal state, so a maximised or
                    ' minimised window keeps its last normal bounds in the registry.
                    If (frm.WindowState = FormWindowState.Normal) Then
                        WriteUserRegValue(regKey, "Width", frm.Width.ToString)
                        WriteUserRegValue(regKey, "Height", frm.Height.ToString)
                        WriteUserRegValue(regKey, "Top", frm.Top.ToString)
                        WriteUserRegValue(regKey, "Left", frm.Left.ToString)
                    End If
                Catch ex As Exception
                End Try

            Case "System.Windows.Forms.ListView"
                'Find existing column widths
                Dim lv As ListView = CType(parent, ListView)

                Try
                    Dim colHead As ColumnHeader
                    Dim regKey As String

                    For Each colHead In lv.Columns
                        ' Each column gets its own key, for example
                        ' AppRegKey\Settings\lvwHotKeys\Columns\0 holding Width.
                        regKey = AppRegKey & "\Settings\" & lv.Name & "\Columns\" & colHead.Index

                        WriteUserRegValue(regKey, "Width", colHead.Width.ToString)
                    Next
                Catch ex As Exception
                End Try
        End Select
        '-------------------------------------------------------------------------------------------
        For Each subctrl In parent.Controls
            SaveSettings(subctrl)
        Next
    End Sub

    ''' <summary>
    ''' Mirrors SaveSettings with the same keys and type matching.
    ''' </summary>
    Private Sub LoadSettings(ByVal parent As Control)
        Dim subctrl As Control

        Select Case parent.GetType.ToString
            Case "TormeRix.PCSpeedDialer2005.frmMain"
                ' All values for a control share one Try. Convert.ToInt32 throws on an empty
                ' string, so the first missing value, as on a first run, skips every value after
                ' it for that control.
                Try
                    Dim frm As Form = CType(parent, Form)

                    frm.WindowState = Convert.ToInt32(ReadUserRegValue(AppRegKey & "\Settings\" & frm.Name, "WindowState"))

                    frm.Width = Convert.ToInt32(ReadUserRegValue(AppRegKey & "\Settings\" & frm.Name, "Width"))
                    frm.Height = Convert.ToInt32(ReadUserRegValue(AppRegKey & "\Settings\" & frm.Name, "Height"))

                    frm.Top = Convert.ToInt32(ReadUserRegValue(AppRegKey & "\Settings\" & frm.Name, "Top"))
                    frm.Left = Convert.ToInt32(ReadUserRegValue(AppRegKey & "\Settings\" & frm.Name, "Left"))
                Catch ex As Exception
                End Try

            Case "System.Windows.Forms.ListView"
                Try
                    Dim lv As ListView = CType(parent, ListView)

                    Dim colHead As ColumnHeader
                    For Each colHead In lv.Columns
                        colHead.Width = Convert.ToInt32(ReadUserRegValue(AppRegKey & "\Settings\" & lv.Name & "\Columns\" & colHead.Index, "Width"))
                    Next
                Catch ex As Exception
                End Try
        End Select
        '-------------------------------------------------------------------------------------------
        For Each subctrl In parent.Controls
            LoadSettings(subctrl)
        Next
    End Sub

    ''' <summary>
    ''' Does the same as btnEdit_Click, but with no selection it returns silently.
    ''' </summary>
    Private Sub lvwHotKeys_ItemActivate(ByVal sender As Object, ByVal e As EventArgs) Handles lvwHotKeys.ItemActivate
        If lvwHotKeys.SelectedItems.Count = 0 Then Exit Sub

        Dim addnew As New frmAddEdit
        addnew.action = "edit"
        addnew.Info = (ReadUserRegValue(AppRegKey & "\Hotkeys", lvwHotKeys.SelectedItems(0).Text)).Split(Convert.ToChar("|"))
        addnew.ShowDialog()
        addnew.Dispose()
        addnew = Nothing
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        Try
            Dim pinfo As New ProcessStartInfo(Application.StartupPath & "\Help\PCSD2005.chm")
            pinfo.WindowStyle = ProcessWindowStyle.Maximized
            Process.Start(pinfo)
        Catch ex As Exception
            MessageBox.Show(Me, "Help is unavailable: " & ex.Message, Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAbout.Click
        Dim frmAbt As New frmAbout
        frmAbt.TopMost = Me.TopMost
        frmAbt.ShowDialog()
        frmAbt.Dispose()
        frmAbt = Nothing
    End Sub

    Private Sub lvwHotKeys_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwHotKeys.KeyUp
        ' KeyData includes modifiers, so only a bare Delete press triggers the deletion;
        ' Shift+Delete does nothing.
        If e.KeyData = Keys.Delete Then
            If lvwHotKeys.SelectedItems.Count = 0 Then
                MessageBox.Show(Me, "You have to select an item to edit.", Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                lvwHotKeys.Focus()
                Exit Sub
            End If

            If MessageBox.Show("Are you sure you want to delete '" & lvwHotKeys.SelectedItems(0).Text & "'?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim info() As String = (ReadUserRegValue(AppRegKey & "\Hotkeys", lvwHotKeys.SelectedItems(0).Text)).Split(Convert.ToChar("|"))
                UnregisterHotKey(Me.Handle, Convert.ToInt32(info(3)))
                GlobalDeleteAtom(Convert.ToInt32(info(3)))
                DeleteUserRegValue(AppRegKey & "\Hotkeys", lvwHotKeys.SelectedItems(0).Text)
                lvwHotKeys.Items.Remove(lvwHotKeys.SelectedItems(0))
            End If
        End If
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        If Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major > 4 Then
            ' Every 10 seconds (timer interval 10000) the working set is capped at 1024*1024*10 =
            ' 10,485,760 bytes. Windows NT 4 and below, and any other system, stop the timer instead.
            Process.GetCurrentProcess.MaxWorkingSet = New System.IntPtr(1024 * 1024 * 10)
        Else 'Windows 98, NT 4, Me or a system other than Windows
            timer.Stop()
        End If
    End Sub
#End Region

    Private Sub frmMain_HandleCreated(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.HandleCreated
        ' Stores the current window handle as text under AppRegKey. A window's handle can change
        ' when it is recreated, and this runs on each creation so the stored value stays current.
        WriteUserRegValue(AppRegKey, "hWnd", Me.Handle.ToString)
    End Sub
End Class
