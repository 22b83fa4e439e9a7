' Shows an About dialog whose banner is painted by hand with a vertical gradient, the application
' icon and a bold title, and whose link labels open a web page or a mail message through the
' shell's default handlers. Load creates the icon, gradient brush and font that Paint draws with,
' so painting depends on Load having run. SystemColorsChanged rebuilds the gradient from the new
' caption colors. Load also fills in the owner and version labels.
Option Strict On
Option Explicit On 

Imports System.Drawing.Drawing2D

Public Class frmAbout

    Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

#Region "General form controls"

    Private Sub picBanner_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picBanner.Paint

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit

        ' The brush comes from Load or from the latest SystemColorsChanged, so it follows the
        ' current caption colors.
        e.Graphics.FillRectangle(linearGradient, picBanner.Bounds)

        'draw icon
        e.Graphics.DrawIcon(appIcon, 10, 10)

        'draw app title
        e.Graphics.DrawString("About PCSpeedDialer 2005", bannerFont, SystemBrushes.ActiveCaptionText, 50.0!, 12.0!)

    End Sub

    Private Sub picBanner_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBanner.SystemColorsChanged

        Application.EnableVisualStyles()
        Application.DoEvents()

        ' An alpha of 200 out of 255 lets some of the control's background show through both
        ' colors.
        Dim startColor As Color = Color.FromArgb(200, SystemColors.InactiveCaption)
        Dim endColor As Color = Color.FromArgb(200, SystemColors.ActiveCaption)

        ' With three stops at 0, 0.25 and 1 on a 40 px tall banner, the inactive color at the top
        ' reaches full active color at y = 10 and then fades back to the inactive color at the
        ' bottom.
        blend = New ColorBlend(3)
        blend.Colors(0) = startColor
        blend.Colors(1) = endColor
        blend.Colors(2) = startColor
        blend.Positions(0) = 0.0!
        blend.Positions(1) = 0.25!
        blend.Positions(2) = 1.0!

        'create linear gradient brush and blend it
        Dim bounds As Rectangle = picBanner.Bounds

        ' The old brush is disposed before it is replaced so that its GDI+ resource is released
        ' and not left behind.
        If Not linearGradient Is Nothing Then linearGradient.Dispose()
        ' The two empty colors only fill the constructor's parameters, because setting
        ' InterpolationColors next replaces them with the blend.
        linearGradient = New LinearGradientBrush(bounds, _
                        New Color, New Color, _
                        LinearGradientMode.Vertical)

        linearGradient.InterpolationColors = blend

    End Sub

#End Region

#Region "Close form"

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

#End Region

#Region "goto website, let the user send us an email etc"

    Private Sub llblTormeRix_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblTormeRix.LinkClicked

        Diagnostics.Process.Start("http://www.tormerix.com")

    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The icon file must sit in the executable's folder, or the Icon constructor throws and
        ' Load stops.
        appIcon = New Icon(Application.StartupPath & "\PCSD2005.ico")

        Dim startColor As Color = Color.FromArgb(200, SystemColors.InactiveCaption)
        Dim endColor As Color = Color.FromArgb(200, SystemColors.ActiveCaption)

        blend = New ColorBlend(3)
        blend.Colors(0) = startColor
        blend.Colors(1) = endColor
        blend.Colors(2) = startColor
        blend.Positions(0) = 0.0!
        blend.Positions(1) = 0.25!
        blend.Positions(2) = 1.0!

        'create linear gradient brush and blend it
        Dim bounds As Rectangle = picBanner.Bounds

        ' This is built the same way as in SystemColorsChanged, but no earlier brush exists here
        ' to dispose.
        linearGradient = New LinearGradientBrush(bounds, _
                        New Color, New Color, _
                        LinearGradientMode.Vertical)

        linearGradient.InterpolationColors = blend

        bannerFont = New Font("Verdana", 16.0, FontStyle.Bold, GraphicsUnit.Point)

        ' The owner name is read from the operating system's registered-owner registry value.
        lblRegisteredTo.Text = "Registered to " & ReadSystemRegValue(OSInfoRegKey, "RegisteredOwner")
        lblAppVersion.Text = "Application version: " & Application.ProductVersion

    End Sub

    Private Sub llblSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblSupport.LinkClicked

        Diagnostics.Process.Start("mailto:support@tormerix.com")

    End Sub

    Private Sub llblFeedback_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblFeedback.LinkClicked

        ' The product name is added to the mail subject so feedback can be told apart by
        ' application.
        Diagnostics.Process.Start("mailto:feedback@tormerix.com?subject=Feedback regarding " & Application.ProductName)

    End Sub

    Private Sub llblForums_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblForums.LinkClicked

        Diagnostics.Process.Start("http://www.tormerix.com/Forum/Default.aspx?g=forum")

    End Sub

#End Region

End Class
