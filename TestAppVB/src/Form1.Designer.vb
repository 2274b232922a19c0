<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ConnectBtn = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.SelectDBBtn = New System.Windows.Forms.Button
        Me.ExecBtn = New System.Windows.Forms.Button
        Me.DisconnectBtn = New System.Windows.Forms.Button
        Me.ShowBtn = New System.Windows.Forms.Button
        Me.ExitBtn = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ConnectBtn
        '
        Me.ConnectBtn.Location = New System.Drawing.Point(3, 3)
        Me.ConnectBtn.Name = "ConnectBtn"
        Me.ConnectBtn.Size = New System.Drawing.Size(111, 20)
        Me.ConnectBtn.TabIndex = 0
        Me.ConnectBtn.Text = "Connect"
        '
        'TextBox1
        '
        Me.TextBox1.AcceptsReturn = True
        Me.TextBox1.Font = New System.Drawing.Font("Courier New", 8.0!, System.Drawing.FontStyle.Regular)
        Me.TextBox1.Location = New System.Drawing.Point(3, 81)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(234, 210)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.WordWrap = False
        '
        'SelectDBBtn
        '
        Me.SelectDBBtn.Location = New System.Drawing.Point(3, 29)
        Me.SelectDBBtn.Name = "SelectDBBtn"
        Me.SelectDBBtn.Size = New System.Drawing.Size(111, 20)
        Me.SelectDBBtn.TabIndex = 2
        Me.SelectDBBtn.Text = "Select DB"
        '
        'ExecBtn
        '
        Me.ExecBtn.Location = New System.Drawing.Point(3, 55)
        Me.ExecBtn.Name = "ExecBtn"
        Me.ExecBtn.Size = New System.Drawing.Size(111, 20)
        Me.ExecBtn.TabIndex = 3
        Me.ExecBtn.Text = "Execute Query"
        '
        'DisconnectBtn
        '
        Me.DisconnectBtn.Location = New System.Drawing.Point(126, 29)
        Me.DisconnectBtn.Name = "DisconnectBtn"
        Me.DisconnectBtn.Size = New System.Drawing.Size(111, 20)
        Me.DisconnectBtn.TabIndex = 4
        Me.DisconnectBtn.Text = "Disconnect"
        '
        'ShowBtn
        '
        Me.ShowBtn.Location = New System.Drawing.Point(126, 3)
        Me.ShowBtn.Name = "ShowBtn"
        Me.ShowBtn.Size = New System.Drawing.Size(111, 20)
        Me.ShowBtn.TabIndex = 5
        Me.ShowBtn.Text = "Show Results"
        '
        'ExitBtn
        '
        Me.ExitBtn.Location = New System.Drawing.Point(126, 55)
        Me.ExitBtn.Name = "ExitBtn"
        Me.ExitBtn.Size = New System.Drawing.Size(111, 20)
        Me.ExitBtn.TabIndex = 7
        Me.ExitBtn.Text = "Exit"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.ExitBtn)
        Me.Controls.Add(Me.ShowBtn)
        Me.Controls.Add(Me.DisconnectBtn)
        Me.Controls.Add(Me.ExecBtn)
        Me.Controls.Add(Me.SelectDBBtn)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.ConnectBtn)
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ConnectBtn As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents SelectDBBtn As System.Windows.Forms.Button
    Friend WithEvents ExecBtn As System.Windows.Forms.Button
    Friend WithEvents DisconnectBtn As System.Windows.Forms.Button
    Friend WithEvents ShowBtn As System.Windows.Forms.Button
    Friend WithEvents ExitBtn As System.Windows.Forms.Button

End Class
