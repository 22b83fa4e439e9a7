Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRegister
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents picBanner As System.Windows.Forms.PictureBox
	Friend WithEvents btnDone As System.Windows.Forms.Button
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txtSurname As System.Windows.Forms.TextBox
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents txtRegistrationKey As System.Windows.Forms.TextBox
	Friend WithEvents txtName As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
  Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRegister))
  Me.GroupBox1 = New System.Windows.Forms.GroupBox()
  Me.txtRegistrationKey = New System.Windows.Forms.TextBox()
  Me.txtSurname = New System.Windows.Forms.TextBox()
  Me.txtName = New System.Windows.Forms.TextBox()
  Me.Label3 = New System.Windows.Forms.Label()
  Me.Label2 = New System.Windows.Forms.Label()
  Me.Label1 = New System.Windows.Forms.Label()
  Me.btnDone = New System.Windows.Forms.Button()
  Me.btnCancel = New System.Windows.Forms.Button()
  Me.picBanner = New System.Windows.Forms.PictureBox()
  Me.GroupBox1.SuspendLayout()
  Me.SuspendLayout()
  '
  'GroupBox1
  '
  Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
  Me.GroupBox1.Controls.Add(Me.txtRegistrationKey)
  Me.GroupBox1.Controls.Add(Me.txtSurname)
  Me.GroupBox1.Controls.Add(Me.txtName)
  Me.GroupBox1.Controls.Add(Me.Label3)
  Me.GroupBox1.Controls.Add(Me.Label2)
  Me.GroupBox1.Controls.Add(Me.Label1)
  Me.GroupBox1.Controls.Add(Me.btnDone)
  Me.GroupBox1.Controls.Add(Me.btnCancel)
  Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
  Me.GroupBox1.Location = New System.Drawing.Point(4, 53)
  Me.GroupBox1.Name = "GroupBox1"
  Me.GroupBox1.Size = New System.Drawing.Size(456, 230)
  Me.GroupBox1.TabIndex = 3
  Me.GroupBox1.TabStop = False
  '
  'txtRegistrationKey
  '
  Me.txtRegistrationKey.Location = New System.Drawing.Point(12, 128)
  Me.txtRegistrationKey.Multiline = True
  Me.txtRegistrationKey.Name = "txtRegistrationKey"
  Me.txtRegistrationKey.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
  Me.txtRegistrationKey.Size = New System.Drawing.Size(436, 60)
  Me.txtRegistrationKey.TabIndex = 2
  Me.txtRegistrationKey.Text = ""
  '
  'txtSurname
  '
  Me.txtSurname.Location = New System.Drawing.Point(12, 84)
  Me.txtSurname.Name = "txtSurname"
  Me.txtSurname.Size = New System.Drawing.Size(204, 21)
  Me.txtSurname.TabIndex = 1
  Me.txtSurname.Text = ""
  '
  'txtName
  '
  Me.txtName.Location = New System.Drawing.Point(12, 40)
  Me.txtName.Name = "txtName"
  Me.txtName.Size = New System.Drawing.Size(204, 21)
  Me.txtName.TabIndex = 0
  Me.txtName.Text = ""
  '
  'Label3
  '
  Me.Label3.AutoSize = True
  Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
  Me.Label3.Location = New System.Drawing.Point(8, 112)
  Me.Label3.Name = "Label3"
  Me.Label3.Size = New System.Drawing.Size(102, 17)
  Me.Label3.TabIndex = 9
  Me.Label3.Text = "Registration key:"
  '
  'Label2
  '
  Me.Label2.AutoSize = True
  Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
  Me.Label2.Location = New System.Drawing.Point(8, 68)
  Me.Label2.Name = "Label2"
  Me.Label2.Size = New System.Drawing.Size(61, 17)
  Me.Label2.TabIndex = 8
  Me.Label2.Text = "Surname:"
  '
  'Label1
  '
  Me.Label1.AutoSize = True
  Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
  Me.Label1.Location = New System.Drawing.Point(8, 24)
  Me.Label1.Name = "Label1"
  Me.Label1.Size = New System.Drawing.Size(42, 17)
  Me.Label1.TabIndex = 7
  Me.Label1.Text = "Name:"
  '
  'btnDone
  '
  Me.btnDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
  Me.btnDone.FlatStyle = System.Windows.Forms.FlatStyle.System
  Me.btnDone.Location = New System.Drawing.Point(292, 196)
  Me.btnDone.Name = "btnDone"
  Me.btnDone.TabIndex = 3
  Me.btnDone.Text = "Done"
  '
  'btnCancel
  '
  Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
  Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
  Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
  Me.btnCancel.Location = New System.Drawing.Point(376, 196)
  Me.btnCancel.Name = "btnCancel"
  Me.btnCancel.TabIndex = 4
  Me.btnCancel.Text = "Cancel"
  '
  'picBanner
  '
  Me.picBanner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
  Me.picBanner.Dock = System.Windows.Forms.DockStyle.Top
  Me.picBanner.Location = New System.Drawing.Point(0, 0)
  Me.picBanner.Name = "picBanner"
  Me.picBanner.Size = New System.Drawing.Size(464, 50)
  Me.picBanner.TabIndex = 2
  Me.picBanner.TabStop = False
  '
  'frmRegister
  '
  Me.AcceptButton = Me.btnDone
  Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
  Me.CancelButton = Me.btnCancel
  Me.ClientSize = New System.Drawing.Size(464, 284)
  Me.Controls.Add(Me.GroupBox1)
  Me.Controls.Add(Me.picBanner)
  Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
  Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
  Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
  Me.MaximizeBox = False
  Me.MinimizeBox = False
  Me.Name = "frmRegister"
  Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
  Me.Text = "Register PCSpeedDialer 2005"
  Me.GroupBox1.ResumeLayout(False)
  Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
