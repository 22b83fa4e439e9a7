Partial Class frmOSD
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If Not frmLinearGradient Is Nothing Then frmLinearGradient.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents picOSD As System.Windows.Forms.PictureBox
    Friend WithEvents timer As System.Windows.Forms.Timer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnClose As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOSD))
        Me.picOSD = New System.Windows.Forms.PictureBox
        Me.timer = New System.Windows.Forms.Timer(Me.components)
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'picOSD
        '
        Me.picOSD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picOSD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picOSD.Location = New System.Drawing.Point(0, 0)
        Me.picOSD.Name = "picOSD"
        Me.picOSD.Size = New System.Drawing.Size(580, 140)
        Me.picOSD.TabIndex = 0
        Me.picOSD.TabStop = False
        '
        'timer
        '
        Me.timer.Enabled = True
        Me.timer.Interval = 7500
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(496, 8)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        '
        'frmOSD
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 14)
        Me.ClientSize = New System.Drawing.Size(580, 140)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.picOSD)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOSD"
        Me.ShowInTaskbar = False
        Me.Text = "PCSpeedDialer 2005"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
