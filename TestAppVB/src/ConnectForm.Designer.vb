<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.CancelBtn = New System.Windows.Forms.Button
        Me.HostEdit = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.OKBtn = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.PortEdit = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.UsernameEdit = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.PasswordEdit = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'CancelBtn
        '
        Me.CancelBtn.Location = New System.Drawing.Point(40, 236)
        Me.CancelBtn.Name = "CancelBtn"
        Me.CancelBtn.Size = New System.Drawing.Size(72, 20)
        Me.CancelBtn.TabIndex = 0
        Me.CancelBtn.Text = "Cancel"
        '
        'HostEdit
        '
        Me.HostEdit.Location = New System.Drawing.Point(99, 26)
        Me.HostEdit.Name = "HostEdit"
        Me.HostEdit.Size = New System.Drawing.Size(126, 21)
        Me.HostEdit.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(13, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.Text = "Host"
        '
        'OKBtn
        '
        Me.OKBtn.Location = New System.Drawing.Point(128, 236)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(72, 20)
        Me.OKBtn.TabIndex = 3
        Me.OKBtn.Text = "OK"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(13, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.Text = "Port"
        '
        'PortEdit
        '
        Me.PortEdit.Location = New System.Drawing.Point(99, 62)
        Me.PortEdit.Name = "PortEdit"
        Me.PortEdit.Size = New System.Drawing.Size(126, 21)
        Me.PortEdit.TabIndex = 5
        Me.PortEdit.Text = "3306"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(13, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 20)
        Me.Label3.Text = "Username"
        '
        'UsernameEdit
        '
        Me.UsernameEdit.Location = New System.Drawing.Point(99, 99)
        Me.UsernameEdit.Name = "UsernameEdit"
        Me.UsernameEdit.Size = New System.Drawing.Size(126, 21)
        Me.UsernameEdit.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 138)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.Text = "Password"
        '
        'PasswordEdit
        '
        Me.PasswordEdit.Location = New System.Drawing.Point(99, 137)
        Me.PasswordEdit.Name = "PasswordEdit"
        Me.PasswordEdit.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordEdit.Size = New System.Drawing.Size(126, 21)
        Me.PasswordEdit.TabIndex = 11
        '
        'ConnectForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PasswordEdit)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.UsernameEdit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PortEdit)
        Me.Controls.Add(Me.OKBtn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.HostEdit)
        Me.Controls.Add(Me.CancelBtn)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.mainMenu1
        Me.Name = "ConnectForm"
        Me.Text = "Connect..."
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CancelBtn As System.Windows.Forms.Button
    Friend WithEvents HostEdit As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OKBtn As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PortEdit As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UsernameEdit As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PasswordEdit As System.Windows.Forms.TextBox
End Class
