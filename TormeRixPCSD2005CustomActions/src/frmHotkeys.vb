' Adds a preset list of example hotkey entries to the current user's registry under the
' application's Hotkeys key, while a small window with a painted banner shows progress. The Load
' handler builds the banner's gradient brush and font and shows the form. It then searches the
' Program Files tree with the recursive FindFile for each of several executables, writes an entry
' only for those it finds, and finishes with entries that need no search. Paint relies on the
' brush, font and icon that Load sets, and the system-colors handler rebuilds the brush when the
' theme changes. Everything runs on the UI thread, so DoEvents calls keep the window repainting
' during the slow searches.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.Win32

Public Class frmHotkeys
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Owned by the form: Load creates it, and the system-colors handler disposes and replaces it,
	''' so Paint fills with the current caption colors.
	''' </summary>
	Private linearGradient As LinearGradientBrush
	Private blend As ColorBlend
	Private bannerFont As Font
	Private bannerText As String
	Private appIcon As Icon

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub picBanner_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBanner.SystemColorsChanged
		Dim transBlue As Color
		Dim transColor As Color

		Application.EnableVisualStyles()
		Application.DoEvents()

		' Alpha 200 of 255 makes both colors about 78% opaque; they are read again here so a theme
		' change shows in the banner.
		transColor = Color.FromArgb(200, System.Drawing.SystemColors.InactiveCaption)
		transBlue = Color.FromArgb(200, System.Drawing.SystemColors.ActiveCaption)

		blend = New ColorBlend(3)

		blend.Colors(0) = transColor
		blend.Colors(1) = transBlue
		blend.Colors(2) = transColor

		' With positions 0, 0.25 and 1, the vertical fade runs inactive at the top, active at a
		' quarter of the height and back to inactive at the bottom; for a 60-pixel banner the
		' strongest color sits 15 pixels down.
		blend.Positions(0) = 0
		blend.Positions(1) = 0.25
		blend.Positions(2) = 1

		If Not linearGradient Is Nothing Then linearGradient.Dispose()
		' The two colors passed here are placeholders, since the InterpolationColors set next
		' replace them.
		linearGradient = New LinearGradientBrush(picBanner.Bounds, New Color(), New Color(), LinearGradientMode.Vertical)

		linearGradient.InterpolationColors = blend
	End Sub

	Private Sub picBanner_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picBanner.Paint
		With e.Graphics
			.SmoothingMode = SmoothingMode.AntiAlias
			.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

			' This can only work after Load has set the brush, font and icon, because all three
			' start as Nothing.
			.FillRectangle(linearGradient, Me.picBanner.Bounds)

			' The icon at (10,10) and text starting at x=50 keep the caption to the right of the
			' icon.
			.DrawIcon(appIcon, 10, 10)

			.DrawString("PCSpeedDialer 2005 Adding Example Hotkeys...", bannerFont, System.Drawing.SystemBrushes.ActiveCaptionText, 50, 12)
		End With
	End Sub

	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Me.Close()
	End Sub

	Private Sub frmHotkeys_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim transBlue As Color
		Dim transColor As Color

		appIcon = Me.Icon

		transColor = Color.FromArgb(200, System.Drawing.SystemColors.InactiveCaption)
		transBlue = Color.FromArgb(200, System.Drawing.SystemColors.ActiveCaption)

		blend = New ColorBlend(3)

		blend.Colors(0) = transColor
		blend.Colors(1) = transBlue
		blend.Colors(2) = transColor

		blend.Positions(0) = 0
		blend.Positions(1) = 0.25
		blend.Positions(2) = 1

		linearGradient = New LinearGradientBrush(Me.picBanner.Bounds, New Color(), New Color(), LinearGradientMode.Vertical)

		linearGradient.InterpolationColors = blend

		bannerFont = New Font("Verdana", 16.0!, FontStyle.Bold, GraphicsUnit.Point)

		' Showing the form and pumping messages before the search lets the banner and label
		' appear; otherwise the window would stay blank until Load returned.
		Me.Show()
		System.Windows.Forms.Application.DoEvents()

		Dim root As New DirectoryInfo( _
		  System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles))

		lblInfo.Text = "Looking for Microsoft Excel executable..."
		Application.DoEvents()
		' Each search walks the tree again from Program Files, so the time taken grows with the
		' number of installed programs.
		Dim excelPath As FileInfo = FindFile(root, "excel.exe")

		' A missing or zero-byte file writes nothing. Each value is pipe-separated: display name,
		' target path, an optional argument, then numeric fields written unchanged.
		If Not excelPath Is Nothing AndAlso excelPath.Length <> 0 Then
			modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "Microsoft Excel", "Microsoft Excel|" & excelPath.FullName & "||1228843|6|69|0")
		End If

		lblInfo.Text = "Looking for Microsoft Internet Explorer executable..."
		Application.DoEvents()
		Dim iePath As FileInfo = FindFile(root, "iexplore.exe")

		If Not iePath Is Nothing AndAlso iePath.Length <> 0 Then
			modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "Microsoft Internet Explorer", "Microsoft Internet Explorer|" & iePath.FullName & "||1228856|6|73|0")
			' This second entry for the same executable fills the argument field with a web
			' address, so it opens that page.
			modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "TormeRix.com - Internet Explorer", "TormeRix.com - Internet Explorer|" & iePath.FullName & "|http://www.tormerix.com|1228848|3|73|0")
		End If

		lblInfo.Text = "Looking for Microsoft Outlook executable..."
		Application.DoEvents()

		Dim outlookPath As FileInfo = FindFile(root, "outlook.exe")

		If Not outlookPath Is Nothing AndAlso outlookPath.Length <> 0 Then
			modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "Microsoft Outlook", "Microsoft Outlook|" & outlookPath.FullName & "||1228857|6|79|0")
		End If

		lblInfo.Text = "Looking for Microsoft Word executable..."
		Application.DoEvents()

		Dim wordPath As FileInfo = FindFile(root, "winword.exe")

		If Not wordPath Is Nothing AndAlso wordPath.Length <> 0 Then
			modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "Microsoft Word", "Microsoft Word|" & wordPath.FullName & "||1228836|6|87|0")
		End If

		lblInfo.Text = "Looking for Opera browser executable..."
		Application.DoEvents()

		Dim operaPath As FileInfo = FindFile(root, "opera.exe")

		If Not operaPath Is Nothing AndAlso operaPath.Length <> 0 Then
			modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "Opera", "Opera|" & operaPath.FullName & "||1228858|3|79|0")
			modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "TormeRix.com - Opera", "TormeRix.com - Opera|" & operaPath.FullName & "|http://www.tormerix.com|1228859|5|79|0")
		End If

		lblInfo.Text = "Looking for Windows Media Player executable..."
		Application.DoEvents()

		Dim wmplayerPath As FileInfo = FindFile(root, "wmplayer.exe")

		If Not wmplayerPath Is Nothing AndAlso wmplayerPath.Length <> 0 Then
			modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "Windows Media Player", "Windows Media Player|" & wmplayerPath.FullName & "||1228849|6|77|0")
		End If

		' Entries from here on need no search and are written whatever the results above; their
		' target field holds a web address or a folder.
		modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "TormeRix.com - Default browser", "TormeRix.com - Default browser|http://www.tormerix.com||1228845|3|68|0")
		modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "ThatJustSucks.com", "ThatJustSucks.com|http://www.thatjustsucks.com||1228841|6|84|0")
		' root.Root is the drive that holds Program Files, so when that folder is on C:\ the
		' target becomes "C:\".
		modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "Root Drive", "Root Drive|" & root.Root.FullName & "||1228905|6|82|0")
		modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "Google.com", "Google.com|http://www.google.com||1228835|6|71|0")
		modRegistry.WriteUserRegValue(modRegistry.AppRegKey & "\Hotkeys", "Yahoo.com", "Yahoo.com|http://www.yahoo.com||1228830|6|89|0")

		lblInfo.Text = "Example hotkeys have been added. This window will now close..."
		Application.DoEvents()
		' Sleep blocks the UI thread for 2.5 seconds, leaving the final message visible before the
		' form closes itself.
		System.Threading.Thread.Sleep(2500)
		Me.Close()
	End Sub

	''' <summary>
	''' Depth-first search: a match in the current folder wins before any subfolder is searched, and
	''' subfolders are tried in the order GetDirectories returns them. Returns Nothing when no
	''' folder in the tree holds the file. A folder the user may not list counts as holding none.
	''' </summary>
	Private Function FindFile(ByVal root As DirectoryInfo, _
	  ByVal fileName As String) As FileInfo

		Dim files() As FileInfo
		Dim subDirs() As DirectoryInfo
		Dim fileFound As FileInfo

		Try
			files = root.GetFiles(fileName)
		Catch ex As UnauthorizedAccessException
			Return Nothing
		End Try

		If files Is Nothing OrElse files.Length = 0 Then
			' this directory has no file by this name,
			' search its subdirectories

			subDirs = root.GetDirectories

			Dim subDir As DirectoryInfo
			' The loop stops at the first subfolder that yields a match, so later subfolders are
			' never opened.
			For Each subDir In subDirs
				fileFound = FindFile(subDir, fileName)
				If (Not fileFound Is Nothing) Then
					Return fileFound
				End If
			Next
		Else

			' If the pattern matches several files, the first one GetFiles returns is used.
			Return files(0)

		End If

	End Function

End Class
