<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileEncryptor
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.btnEncrypt = New System.Windows.Forms.Button
        Me.btnDecrypt = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(12, 15)
        Me.lblPassword.Text = "Password :"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(90, 12)
        Me.txtPassword.Size = New System.Drawing.Size(180, 20)
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'btnEncrypt
        '
        Me.btnEncrypt.Location = New System.Drawing.Point(90, 45)
        Me.btnEncrypt.Size = New System.Drawing.Size(85, 25)
        Me.btnEncrypt.Text = "Encrypt"
        '
        'btnDecrypt
        '
        Me.btnDecrypt.Location = New System.Drawing.Point(185, 45)
        Me.btnDecrypt.Size = New System.Drawing.Size(85, 25)
        Me.btnDecrypt.Text = "Decrypt"
        '
        'FileEncryptor
        '
        Me.ClientSize = New System.Drawing.Size(284, 82)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.btnEncrypt)
        Me.Controls.Add(Me.btnDecrypt)
        Me.Text = "File Encryptor"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnEncrypt As System.Windows.Forms.Button
    Friend WithEvents btnDecrypt As System.Windows.Forms.Button
End Class
