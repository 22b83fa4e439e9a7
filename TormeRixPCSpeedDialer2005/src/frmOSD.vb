' Shows a launch banner across the bottom of the primary screen and starts the program, file,
' folder or address held in Info, which must be set before the form loads. Load sizes the form,
' builds the gradient brush and starts the process, either after showing the banner or without
' showing it. Paint then draws an icon and the entry's details from the same array. The gradient
' is rebuilt when system colours change, and the form closes on the timer tick or the close
' button.
Option Strict On
Option Explicit On

Imports Microsoft.Win32
Imports System.Drawing.Drawing2D

Public Class frmOSD
    ''' <summary>
    ''' Vertical gradient painted behind the picture box; built in Load, then disposed and replaced
    ''' in the colour-change handler.
    ''' </summary>
    Dim frmLinearGradient As LinearGradientBrush

    ''' <summary>
    ''' Indexes read here: 0 banner text, 1 target, 2 arguments, 4 modifier flags, 5 key code, 6 use
    ''' count, so the array must hold at least seven entries.
    ''' </summary>
    Private _info() As String
    Public Property Info() As String()
        Get
            Return _info
        End Get
        Set(ByVal Value As String())
            _info = Value
        End Set
    End Property

    ''' <summary>
    ''' True keeps the banner open after launching; False starts the target and closes the form at
    ''' once.
    ''' </summary>
    Dim blnShowForm As Boolean

    Public Sub New(ByVal ShowForm As Boolean)
        MyBase.New()
        InitializeComponent()

        blnShowForm = ShowForm
    End Sub

    Private Sub frmOSD_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim OSDExe As Process

        ' Spans the working area less 10 pixels on each side and sits 10 pixels above its bottom;
        ' e.g. a 1280x994 working area and a 150-high form give width 1260 at (10, 834).
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width - 20

        Me.Location = New Point(10, Screen.PrimaryScreen.WorkingArea.Height - Me.Height - 10)

        '*Banner default colors gradient*
        If blend Is Nothing Then
            ' Caption colours at alpha 200: inactive at the top, active a quarter of the way down,
            ' inactive again at the bottom. An existing blend is reused, so only the colour-change
            ' handler replaces it.
            Dim frmColor1 As Color = Color.FromArgb(200, SystemColors.InactiveCaption)
            Dim frmColor2 As Color = Color.FromArgb(200, SystemColors.ActiveCaption)

            blend = New ColorBlend
            blend.Colors = New Color() {frmColor1, frmColor2, frmColor1}
            blend.Positions = New Single() {0.0F, 0.25F, 1.0F}
        End If

        ' The two empty colours are overridden by InterpolationColors on the next line.
        frmLinearGradient = New LinearGradientBrush(picOSD.Bounds, New Color, New Color, LinearGradientMode.Vertical)
        frmLinearGradient.InterpolationColors = blend

        'Call an application/file/folder/Web address without changing the DefaultDirectory
        OSDExe = New Process

        OSDExe.StartInfo.FileName = Info(1)
        OSDExe.StartInfo.Arguments = Info(2)

        If blnShowForm Then
            ' DoEvents handles pending messages so the banner is painted before the target is
            ' started.
            Me.Show()
            Application.DoEvents()

            Try
                OSDExe.Start()
            Catch ex As Exception
                MessageBox.Show("An error has occurred trying to open '" & Info(1) & "':" & ControlChars.CrLf & ex.Message, Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            Try
                OSDExe.Start()
            Catch ex As Exception
                MessageBox.Show("An error has occurred trying to open '" & Info(1) & "':" & ControlChars.CrLf & ex.Message, Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            Me.Close()
        End If
        ' This releases only the Process component; the started program keeps running.
        OSDExe.Dispose()
    End Sub

    Private Sub timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timer.Tick
        Me.Close()
    End Sub

    Private Sub picOSD_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picOSD.Paint
        Dim fntSub As Font
        Dim strTarget As String
        Dim dblTextHeight As Double
        Dim intSpacing As Integer = 12

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

        e.Graphics.FillRectangle(frmLinearGradient, picOSD.Bounds)

        ' A folder gets its folder icon and an existing file its own icon. Anything else is
        ' treated as an address whose scheme picks the handler program.
        If Not IO.Directory.Exists(Info(1)) Then
            If IO.File.Exists(Info(1)) Then
                e.Graphics.DrawIcon(GetAssociatedFileIconAsIcon(Info(1), True), 10, 10)
            Else
                Try
                    ' Text before the first colon names the scheme. The executable is taken from
                    ' that scheme's open command: a quoted path is taken between its quotes,
                    ' otherwise the text up to the first space, e.g. "C:\App\a.exe" "%1" gives
                    ' C:\App\a.exe.
                    strTarget = ReadClassesRootRegValue(Info(1).Substring(0, Info(1).IndexOf(":")) & "\shell\open\command", "")

                    If strTarget.Substring(0, 1) = """" Then
                        strTarget = strTarget.Substring(1, strTarget.IndexOf("""", 1) - 1)
                    Else
                        strTarget = strTarget.Substring(0, strTarget.IndexOf(" "))
                    End If
                Catch
                    ' Any failure, such as no colon, no space or an unreadable command, falls back
                    ' to the target itself.
                    strTarget = Info(1)
                End Try

                e.Graphics.DrawIcon(GetAssociatedFileIconAsIcon(strTarget, True), 10, 10)
            End If
        Else
            e.Graphics.DrawIcon(GetAssociatedFolderIconAsIcon(Info(1), True), 10, 10)
        End If

        'Draw the banner text
        e.Graphics.DrawString(Info(0), bannerFont, SystemBrushes.ActiveCaptionText, 50, intSpacing)
        ' Each line moves down by its measured height, wrapped to the picture width. The banner
        ' adds 10 extra pixels, starting from 12.
        dblTextHeight = e.Graphics.MeasureString(Info(0), bannerFont, picOSD.Bounds.Width).Height
        intSpacing = intSpacing + (Convert.ToInt32(dblTextHeight) + 10)

        e.Graphics.DrawString("Target:" & ControlChars.Tab & Info(1), Me.Font, SystemBrushes.ActiveCaptionText, 5, intSpacing)
        dblTextHeight = e.Graphics.MeasureString("Application:" & ControlChars.Tab & Info(1), Me.Font, picOSD.Bounds.Width).Height
        intSpacing = intSpacing + Convert.ToInt32(dblTextHeight)

        e.Graphics.DrawString("Parameters:" & ControlChars.Tab & Info(2), Me.Font, SystemBrushes.ActiveCaptionText, 5, intSpacing)
        dblTextHeight = e.Graphics.MeasureString("Parameters:" & ControlChars.Tab & Info(2), Me.Font, picOSD.Bounds.Width).Height
        intSpacing = intSpacing + Convert.ToInt32(dblTextHeight)

        ' Format "F" names each set flag and the key, e.g. 3 and 65 give "Alt, Ctrl, A".
        e.Graphics.DrawString("Hotkey:" & ControlChars.Tab & System.Enum.Format(GetType(HotkeyModifierFlags), Convert.ToInt32(Info(4)), "F") & ", " & System.Enum.Format(GetType(Keys), Convert.ToInt32(Info(5)), "F"), Me.Font, SystemBrushes.ActiveCaptionText, 5, intSpacing)
        dblTextHeight = e.Graphics.MeasureString("Hotkey:" & ControlChars.Tab & System.Enum.Format(GetType(HotkeyModifierFlags), Convert.ToInt32(Info(4)), "F") & ", " & System.Enum.Format(GetType(Keys), Convert.ToInt32(Info(5)), "F"), Me.Font, picOSD.Bounds.Width).Height
        intSpacing = intSpacing + Convert.ToInt32(dblTextHeight)

        ' Shows the stored count plus one, e.g. "4" displays 5.
        e.Graphics.DrawString("Times used:" & ControlChars.Tab & CStr(Convert.ToInt32(Info(6)) + 1), Me.Font, SystemBrushes.ActiveCaptionText, 5, intSpacing)

        ' The footer is anchored to the bottom: form height minus one measured line minus 10.
        intSpacing = Me.Height
        dblTextHeight = e.Graphics.MeasureString("PCSummarizer 2005", Me.Font, picOSD.Bounds.Width).Height
        intSpacing = intSpacing - Convert.ToInt32(dblTextHeight) - 10

        fntSub = New Font(Me.Font, FontStyle.Bold Or FontStyle.Underline)
        e.Graphics.DrawString("PCSpeedDialer 2005 by TormeRix. Visit http://www.TormeRix.com to get your own copy!", fntSub, SystemBrushes.ActiveCaptionText, 5, intSpacing)
        fntSub.Dispose()
    End Sub

    Private Sub picOSD_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles picOSD.SystemColorsChanged
        Dim frmColor1 As Color
        Dim frmColor2 As Color

        Application.EnableVisualStyles()

        Application.DoEvents()

        ' Rebuilds the same blend as Load from the new caption colours and swaps in a fresh brush,
        ' disposing the old one.
        frmColor1 = Color.FromArgb(200, SystemColors.InactiveCaption)
        frmColor2 = Color.FromArgb(200, SystemColors.ActiveCaption)

        blend = New ColorBlend
        blend.Colors = New Color() {frmColor1, frmColor2, frmColor1}
        blend.Positions = New Single() {0.0F, 0.25F, 1.0F}
        If Not frmLinearGradient Is Nothing Then frmLinearGradient.Dispose()
        frmLinearGradient = New LinearGradientBrush(picOSD.Bounds, New Color, New Color, LinearGradientMode.Vertical)
        frmLinearGradient.InterpolationColors = blend
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
