Partial Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents picBanner As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblRegisteredTo As System.Windows.Forms.Label
    Friend WithEvents lblAppVersion As System.Windows.Forms.Label
    Friend WithEvents llblTormeRix As System.Windows.Forms.LinkLabel
    Friend WithEvents llblSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents llblFeedback As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents llblForums As System.Windows.Forms.LinkLabel
    Friend WithEvents Label5 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAbout))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.llblForums = New System.Windows.Forms.LinkLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.llblFeedback = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.llblSupport = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.llblTormeRix = New System.Windows.Forms.LinkLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblAppVersion = New System.Windows.Forms.Label()
        Me.lblRegisteredTo = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.picBanner = New System.Windows.Forms.PictureBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.llblForums)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.llblFeedback)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.llblSupport)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.llblTormeRix)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lblAppVersion)
        Me.GroupBox1.Controls.Add(Me.lblRegisteredTo)
        Me.GroupBox1.Controls.Add(Me.btnClose)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(4, 52)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(508, 192)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'llblForums
        '
        Me.llblForums.AutoSize = True
        Me.llblForums.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.llblForums.Location = New System.Drawing.Point(144, 100)
        Me.llblForums.Name = "llblForums"
        Me.llblForums.Size = New System.Drawing.Size(148, 17)
        Me.llblForums.TabIndex = 11
        Me.llblForums.TabStop = True
        Me.llblForums.Text = "the TormeRix.com forums,"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.Location = New System.Drawing.Point(8, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(137, 17)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "For support please visit"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.Location = New System.Drawing.Point(8, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(496, 17)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Copyright © 2004, 2005 Northwind Works CC t/a TormeRix.com"
        '
        'llblFeedback
        '
        Me.llblFeedback.AutoSize = True
        Me.llblFeedback.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.llblFeedback.Location = New System.Drawing.Point(264, 140)
        Me.llblFeedback.Name = "llblFeedback"
        Me.llblFeedback.Size = New System.Drawing.Size(142, 17)
        Me.llblFeedback.TabIndex = 8
        Me.llblFeedback.TabStop = True
        Me.llblFeedback.Text = "feedback@tormerix.com."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.Location = New System.Drawing.Point(8, 140)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(257, 17)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "You can send us feedback on this product to"
        '
        'llblSupport
        '
        Me.llblSupport.AutoSize = True
        Me.llblSupport.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.llblSupport.Location = New System.Drawing.Point(212, 120)
        Me.llblSupport.Name = "llblSupport"
        Me.llblSupport.Size = New System.Drawing.Size(134, 17)
        Me.llblSupport.TabIndex = 6
        Me.llblSupport.TabStop = True
        Me.llblSupport.Text = "support@tormerix.com."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(8, 120)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(205, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "alternatively you can send email to"
        '
        'llblTormeRix
        '
        Me.llblTormeRix.AutoSize = True
        Me.llblTormeRix.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.llblTormeRix.Location = New System.Drawing.Point(232, 80)
        Me.llblTormeRix.Name = "llblTormeRix"
        Me.llblTormeRix.Size = New System.Drawing.Size(152, 17)
        Me.llblTormeRix.TabIndex = 4
        Me.llblTormeRix.TabStop = True
        Me.llblTormeRix.Text = "http://www.TormeRix.com."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.Location = New System.Drawing.Point(8, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(227, 17)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "For more information and updates visit"
        '
        'lblAppVersion
        '
        Me.lblAppVersion.AutoSize = True
        Me.lblAppVersion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAppVersion.Location = New System.Drawing.Point(8, 40)
        Me.lblAppVersion.Name = "lblAppVersion"
        Me.lblAppVersion.Size = New System.Drawing.Size(41, 17)
        Me.lblAppVersion.TabIndex = 2
        Me.lblAppVersion.Text = "Label2"
        '
        'lblRegisteredTo
        '
        Me.lblRegisteredTo.AutoSize = True
        Me.lblRegisteredTo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblRegisteredTo.Location = New System.Drawing.Point(8, 20)
        Me.lblRegisteredTo.Name = "lblRegisteredTo"
        Me.lblRegisteredTo.Size = New System.Drawing.Size(41, 17)
        Me.lblRegisteredTo.TabIndex = 1
        Me.lblRegisteredTo.Text = "Label1"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(428, 164)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        '
        'picBanner
        '
        Me.picBanner.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picBanner.Dock = System.Windows.Forms.DockStyle.Top
        Me.picBanner.Location = New System.Drawing.Point(0, 0)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(514, 50)
        Me.picBanner.TabIndex = 1
        Me.picBanner.TabStop = False
        '
        'frmAbout
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(514, 248)
        Me.Controls.Add(Me.picBanner)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PCSpeedDialer 2005"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
