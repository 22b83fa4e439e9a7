''' <summary>
''' Shown by uninstall: the user's feedback goes to the mail client, as the About box's feedback
''' link does.
''' </summary>
Public Class frmFeedback
	Inherits System.Windows.Forms.Form

	Friend WithEvents lblInfo As System.Windows.Forms.Label
	Friend WithEvents txtFeedback As System.Windows.Forms.TextBox
	''' <summary>
	''' As the form's AcceptButton, this button sends the feedback when Enter is pressed in the
	''' multiline text box, since AcceptsReturn stays False, so Enter does not start a new line.
	''' </summary>
	Friend WithEvents btnSend As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	Private Sub InitializeComponent()
		Me.lblInfo = New System.Windows.Forms.Label
		Me.txtFeedback = New System.Windows.Forms.TextBox
		Me.btnSend = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		Me.lblInfo.Location = New System.Drawing.Point(8, 8)
		Me.lblInfo.Size = New System.Drawing.Size(416, 20)
		Me.lblInfo.Text = "Please tell us what you think of PCSpeedDialer 2005:"
		Me.txtFeedback.Location = New System.Drawing.Point(8, 32)
		Me.txtFeedback.Multiline = True
		Me.txtFeedback.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtFeedback.Size = New System.Drawing.Size(416, 160)
		Me.btnSend.Location = New System.Drawing.Point(268, 200)
		Me.btnSend.Size = New System.Drawing.Size(75, 23)
		Me.btnSend.Text = "&Send"
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(349, 200)
		Me.btnCancel.Size = New System.Drawing.Size(75, 23)
		Me.btnCancel.Text = "&Cancel"
		Me.AcceptButton = Me.btnSend
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(432, 232)
		Me.Controls.Add(Me.lblInfo)
		Me.Controls.Add(Me.txtFeedback)
		Me.Controls.Add(Me.btnSend)
		Me.Controls.Add(Me.btnCancel)
		Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmFeedback"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Feedback"
		Me.TopMost = True
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub

	''' <summary>
	''' The mail client gets the text as the body of a message to the feedback address.
	''' </summary>
	Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
		' EscapeDataString percent-encodes spaces, ampersands and line breaks so the whole text
		' stays inside the body parameter.
		System.Diagnostics.Process.Start("mailto:feedback@tormerix.com?subject=Feedback regarding PCSpeedDialer 2005&body=" & Uri.EscapeDataString(txtFeedback.Text))
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

End Class
