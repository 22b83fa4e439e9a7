Option Strict On
Option Explicit On
Imports TormeRix.PCSpeedDialer2005.modRegistry
Imports TormeRix.PCSpeedDialer2005.modCrypto
Imports System.Drawing.Drawing2D

#Region "Changelog"
'Change log:
'
'----------------
'Version 1.1.0.0
'
'	Added visual style to color banner code.
'
'----------------
'End Changelog
#End Region

#Region "Code"
''' <summary>
''' Lets the user register with a name, surname and key: the key box is cleaned as text is typed or
''' pasted, and Done derives a string from the name, surname and product name and accepts the key
''' only if it matches exactly. On success the owner names and the derived string go to the
''' registry, what is set to True and the form closes. Paint fills the banner with linearGradient,
''' which the system-color handler builds and rebuilds.
''' </summary>
Public Class frmRegister
  Inherits System.Windows.Forms.Form

  Private Sub picBanner_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picBanner.Paint
    e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
    e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit

    'Draw the background and include the gradient.
    e.Graphics.FillRectangle(linearGradient, Me.picBanner.Bounds)

    'Draw the icon.
    e.Graphics.DrawIcon(appIcon, 10, 10)

    'Draw the application name.
    e.Graphics.DrawString("Register PCSpeedDialer 2005", bannerFont, SystemBrushes.ActiveCaptionText, _
     50, 12)
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub

  Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
    ' Two orderings feed the derivation, e.g. Name "Ann", Surname "Lee", product "X" gives "Ann
    ' Lee X" and "Lee Ann X".
    Dim NameSurname As String = txtName.Text & " " & txtSurname.Text & " " & Application.ProductName
    Dim SurnameName As String = txtSurname.Text & " " & txtName.Text & " " & Application.ProductName
    Dim Hash As String = HashSHA512ToBase64String(EncryptRijndaelToBase64String(NameSurname, SurnameName))
    ' The derived text must equal the key box text exactly, so any stray whitespace left in the
    ' key would fail the match.
    If Hash = txtRegistrationKey.Text Then
      WriteSystemRegValue(AppRegKey & "\Owner", "Name", txtName.Text)
      WriteSystemRegValue(AppRegKey & "\Owner", "Surname", txtSurname.Text)
      ' This recomputes the same derivation as Hash from the same inputs, so value "9" stores the
      ' string that just matched the key.
      WriteSystemRegValue("Software\Security", "9", _
        HashSHA512ToBase64String(EncryptRijndaelToBase64String(txtName.Text & _
        " " & txtSurname.Text & " " & Application.ProductName, txtSurname.Text & " " & txtName.Text & " " & Application.ProductName)))
      MessageBox.Show("Registration successful. Thank you for supporting PCSpeedDialer 2005.", "Done", MessageBoxButtons.OK, MessageBoxIcon.Information)
      ' Set only on this success path, just before closing; Cancel and a failed key leave it
      ' untouched.
      what = True
      Me.Close()
    Else
      ' The form stays open after a mismatch so the user can correct the fields and retry.
      MessageBox.Show("The registration key is not valid." & vbCrLf & vbCrLf & "Please make sure your name and surname is spelled exactly the same as when you bought the registration key, including case." & vbCrLf & vbCrLf & "Also copy and paste the registration key that was emailed to you exactly as you received it.", Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End If
  End Sub

  Private Sub txtRegistrationKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRegistrationKey.TextChanged
    ' Strips spaces, quotes and control characters such as tabs, CR and LF from pasted keys. Each
    ' assignment that changes Text raises TextChanged again, and that nested pass finds nothing
    ' left to remove.
    txtRegistrationKey.Text = txtRegistrationKey.Text.Replace(Chr(8), "")
    txtRegistrationKey.Text = txtRegistrationKey.Text.Replace(Chr(13), "")
    txtRegistrationKey.Text = txtRegistrationKey.Text.Replace(vbCrLf, "")
    txtRegistrationKey.Text = txtRegistrationKey.Text.Replace(Chr(12), "")
    txtRegistrationKey.Text = txtRegistrationKey.Text.Replace(Chr(10), "")
    txtRegistrationKey.Text = txtRegistrationKey.Text.Replace(vbNewLine, "")
    txtRegistrationKey.Text = txtRegistrationKey.Text.Replace(Chr(0), "")
    txtRegistrationKey.Text = txtRegistrationKey.Text.Replace(Chr(34), "")
    txtRegistrationKey.Text = txtRegistrationKey.Text.Replace(Chr(9), "")
    txtRegistrationKey.Text = txtRegistrationKey.Text.Replace(Chr(11), "")
    txtRegistrationKey.Text = txtRegistrationKey.Text.Replace(" ", "")
  End Sub

  Private Sub frmRegister_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    txtName.Focus()
  End Sub

  Private Sub picBanner_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBanner.SystemColorsChanged
    Application.EnableVisualStyles()
    Application.DoEvents()

    'Banner picture box actions.
    'Include gradient.
    Dim topColor As Color = Color.FromArgb(200, SystemColors.InactiveCaption)
    Dim bottomColor As Color = Color.FromArgb(200, SystemColors.ActiveCaption)

    ' Three stops give top color at 0, bottom color at 0.25 and top color again at 1.0, so on a
    ' 60-pixel-tall banner the ActiveCaption-based color peaks 15 pixels down.
    blend = New ColorBlend(3)
    blend.Colors(0) = topColor
    blend.Colors(1) = bottomColor
    blend.Colors(2) = topColor
    blend.Positions(0) = 0.0F
    blend.Positions(1) = 0.25F
    blend.Positions(2) = 1.0F

    ' The old brush is disposed before it is replaced, since each color change builds a new one.
    If Not linearGradient Is Nothing Then linearGradient.Dispose()
    ' The two empty colors are never seen, because InterpolationColors below overrides them.
    linearGradient = New LinearGradientBrush(picBanner.Bounds, New Color(), New Color(), LinearGradientMode.Vertical)
    linearGradient.InterpolationColors = blend
  End Sub
End Class
#End Region
