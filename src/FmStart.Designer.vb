Partial Class FmStart
	Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PBLogin As System.Windows.Forms.Button
    Friend WithEvents PBExit As System.Windows.Forms.Button
    Friend WithEvents PBRegister As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmUser As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EnPassword As System.Windows.Forms.TextBox
    Friend WithEvents PBReminder As System.Windows.Forms.Button
    Friend WithEvents LDemo As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents CBAutomatic As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FmStart))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PBLogin = New System.Windows.Forms.Button
        Me.PBExit = New System.Windows.Forms.Button
        Me.PBRegister = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmUser = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.EnPassword = New System.Windows.Forms.TextBox
        Me.PBReminder = New System.Windows.Forms.Button
        Me.CBAutomatic = New System.Windows.Forms.CheckBox
        Me.LDemo = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = My.Resources.ManageRes.ManagementMakerStartup
        Me.PictureBox1.Location = New System.Drawing.Point(10, 10)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(446, 260)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'PBLogin
        '
        Me.PBLogin.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBLogin.Image = My.Resources.ManageRes._95X35_login
        Me.PBLogin.Location = New System.Drawing.Point(132, 378)
        Me.PBLogin.Name = "PBLogin"
        Me.PBLogin.Size = New System.Drawing.Size(94, 34)
        Me.PBLogin.TabIndex = 2
        Me.PBLogin.UseVisualStyleBackColor = False
        '
        'PBExit
        '
        Me.PBExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.PBExit.Image = My.Resources.ManageRes._95X35_exit
        Me.PBExit.Location = New System.Drawing.Point(236, 378)
        Me.PBExit.Name = "PBExit"
        Me.PBExit.Size = New System.Drawing.Size(94, 34)
        Me.PBExit.TabIndex = 3
        Me.PBExit.UseVisualStyleBackColor = False
        '
        'PBRegister
        '
        Me.PBRegister.BackColor = System.Drawing.Color.LightGreen
        Me.PBRegister.Image = My.Resources.ManageRes.register_green
        Me.PBRegister.Location = New System.Drawing.Point(4, 372)
        Me.PBRegister.Name = "PBRegister"
        Me.PBRegister.Size = New System.Drawing.Size(65, 39)
        Me.PBRegister.TabIndex = 6
        Me.PBRegister.UseVisualStyleBackColor = False
        Me.PBRegister.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(134, 296)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "User ID:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CmUser
        '
        Me.CmUser.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmUser.Location = New System.Drawing.Point(185, 294)
        Me.CmUser.Name = "CmUser"
        Me.CmUser.Size = New System.Drawing.Size(154, 21)
        Me.CmUser.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(123, 322)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Password:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnPassword
        '
        Me.EnPassword.Location = New System.Drawing.Point(185, 320)
        Me.EnPassword.Name = "EnPassword"
        Me.EnPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.EnPassword.Size = New System.Drawing.Size(154, 20)
        Me.EnPassword.TabIndex = 1
        '
        'PBReminder
        '
        Me.PBReminder.BackColor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(218, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.PBReminder.Image = My.Resources.ManageRes._63X39_password_reminder
        Me.PBReminder.Location = New System.Drawing.Point(346, 296)
        Me.PBReminder.Name = "PBReminder"
        Me.PBReminder.Size = New System.Drawing.Size(65, 39)
        Me.PBReminder.TabIndex = 5
        Me.PBReminder.UseVisualStyleBackColor = False
        '
        'CBAutomatic
        '
        Me.CBAutomatic.Location = New System.Drawing.Point(89, 352)
        Me.CBAutomatic.Name = "CBAutomatic"
        Me.CBAutomatic.Size = New System.Drawing.Size(284, 16)
        Me.CBAutomatic.TabIndex = 4
        Me.CBAutomatic.Text = "Automatically Login with this User ID and Password"
        Me.CBAutomatic.Visible = False
        '
        'LDemo
        '
        Me.LDemo.ForeColor = System.Drawing.Color.Blue
        Me.LDemo.Location = New System.Drawing.Point(2, 346)
        Me.LDemo.Name = "LDemo"
        Me.LDemo.Size = New System.Drawing.Size(460, 16)
        Me.LDemo.TabIndex = 10
        Me.LDemo.Text = "To run the demonstration copy, enter Demo in User Id and Password fields and clic" & _
            "k Login."
        Me.LDemo.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 25
        '
        'FmStart
        '
        Me.AcceptButton = Me.PBLogin
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = My.Resources.ManageRes.BGTile_Stripe
        Me.CancelButton = Me.PBExit
        Me.Text = "Management Maker"
        Me.ClientSize = New System.Drawing.Size(466, 417)
        Me.ControlBox = False
        Me.Controls.Add(Me.LDemo)
        Me.Controls.Add(Me.CBAutomatic)
        Me.Controls.Add(Me.PBReminder)
        Me.Controls.Add(Me.EnPassword)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmUser)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PBRegister)
        Me.Controls.Add(Me.PBExit)
        Me.Controls.Add(Me.PBLogin)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FmStart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
