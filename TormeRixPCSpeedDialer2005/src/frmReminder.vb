' A trial reminder form that tells the user how many evaluation days remain and offers
' registration. On load it builds a gradient brush, icon and font in fields that the banner's
' paint handler draws with. It then computes the remaining days from the current time and a value
' read from the registry. The register button opens the registration dialog, and the brush is
' rebuilt whenever system colors change.
Imports TormeRix.PCSpeedDialer2005.PCSpeedDialer.Utilities


Partial Public Class frmReminder
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Draws the banner using the brush, icon and font fields set in frmReminder_Load.
    ''' </summary>
    Private Sub picBanner_Paint(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.PaintEventArgs) _
    Handles picBanner.Paint
        ' helps nice antialiasing on our text
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        ' paint the associated gradient
        e.Graphics.FillRectangle(linearGradient, picBanner.Bounds)
        ' paint our custom icon
        e.Graphics.DrawIcon(appIcon, 10, 10)
        ' draw some text
        e.Graphics.DrawString("Reminder...", bannerFont, _
            SystemBrushes.ActiveCaptionText, 50, 12)

    End Sub

    Private Sub llblTormeRix_LinkClicked( _
    ByVal sender As Object, _
    ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
    Handles llblTormeRix.LinkClicked

        ' Opens the site in the default browser through the shell.
        Process.Start("http://www.tormerix.com")

    End Sub

    Private Sub btnClose_Click( _
    ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click

        ' Shows the registration dialog modally and disposes it once it returns.
        Dim objReminder As New frmRegister()

        objReminder.ShowDialog()

        objReminder.Dispose()

        ' The shared flag what is checked after the dialog closes; when it is True, the reminder
        ' closes as well.
        If what = True Then

            Me.Close()

        End If

    End Sub

    Private Sub frmReminder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim daysLeft As Integer

        ' The icon is loaded from the startup folder, so a missing file makes the Icon constructor
        ' throw during Load.
        appIcon = New Icon(Application.StartupPath & "\PCSD2005.ico")

        ' make the ColorBlend used for the background
        Dim c1 As Color = Color.FromArgb(200, SystemColors.InactiveCaption)
        Dim c2 As Color = Color.FromArgb(200, SystemColors.ActiveCaption)
        ' Uses a three-stop blend: inactive caption color at the top, active caption color a
        ' quarter of the way down, and inactive again at the bottom, all at alpha 200.
        blend = New Drawing2D.ColorBlend(3)
        blend.Colors(0) = c1
        blend.Colors(1) = c2
        blend.Colors(2) = c1
        blend.Positions(0) = 0
        blend.Positions(1) = 0.25
        blend.Positions(2) = 1

        ' make the LinearGradientBrush using the blend
        linearGradient = New Drawing2D.LinearGradientBrush(picBanner.Bounds, Nothing, Nothing, Drawing2D.LinearGradientMode.Vertical)
        linearGradient.InterpolationColors = blend
        bannerFont = New Font("Verdana", 16, FontStyle.Bold, GraphicsUnit.Point)

        Dim installDate As DateTime = Convert.ToDateTime("1900/01/01 00:00:00")
        Dim daysSoFar As DateTime = Now
        Dim days As TimeSpan

        days = daysSoFar.Subtract(installDate)

        ' Subtracts the registry value from the milliseconds elapsed since a fixed base date,
        ' takes that result from a fixed budget in milliseconds, and divides the remainder down to
        ' days. Assigning the result to an Integer rounds it again.
        daysLeft = Math.Round(1.8144 * 1000 * 1000 * 1000 - (days.TotalMilliseconds - Convert.ToDouble(modRegistry.ReadSystemRegValue("Software\Security", "7")))) / 24 / 60 / 60 / 1000

        ' An exhausted budget would otherwise show a negative count.
        If daysLeft < 0 Then
            daysLeft = 0
        End If

        lblDaysRemaining.Text = "You have " & daysLeft & " days remaining to evaluate PCSpeedDialer 2005."
    End Sub

    ''' <summary>
    ''' Rebuilds the blend and brush from the new system colors, disposing the old brush first.
    ''' </summary>
    Private Sub picBanner_SystemColorsChanged(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles picBanner.SystemColorsChanged

        Application.EnableVisualStyles()
        Application.DoEvents()
        ' make the ColorBlend used for the background
        Dim c1 As Color = Color.FromArgb(200, SystemColors.InactiveCaption)
        Dim c2 As Color = Color.FromArgb(200, SystemColors.ActiveCaption)
        blend = New Drawing2D.ColorBlend(3)
        blend.Colors(0) = c1
        blend.Colors(1) = c2
        blend.Colors(2) = c1
        blend.Positions(0) = 0
        blend.Positions(1) = 0.25
        blend.Positions(2) = 1
        ' make the LinearGradientBrush using the blend
        If Not linearGradient Is Nothing Then linearGradient.Dispose()
        linearGradient = New Drawing2D.LinearGradientBrush(picBanner.Bounds, Nothing, Nothing, Drawing2D.LinearGradientMode.Vertical)
        linearGradient.InterpolationColors = blend

    End Sub
End Class
