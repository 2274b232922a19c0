<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StringForm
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
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents StringEdit As System.Windows.Forms.TextBox
    Friend WithEvents TitleLbl As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.Button1 = New System.Windows.Forms.Button
        Me.StringEdit = New System.Windows.Forms.TextBox
        Me.TitleLbl = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(82, 236)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(72, 20)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "OK"
        '
        'StringEdit
        '
        Me.StringEdit.Location = New System.Drawing.Point(12, 73)
        Me.StringEdit.Multiline = True
        Me.StringEdit.Name = "StringEdit"
        Me.StringEdit.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.StringEdit.Size = New System.Drawing.Size(215, 146)
        Me.StringEdit.TabIndex = 1
        '
        'TitleLbl
        '
        Me.TitleLbl.Location = New System.Drawing.Point(12, 14)
        Me.TitleLbl.Name = "TitleLbl"
        Me.TitleLbl.Size = New System.Drawing.Size(215, 56)
        Me.TitleLbl.Text = "title"
        '
        'StringForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 294)
        Me.Controls.Add(Me.TitleLbl)
        Me.Controls.Add(Me.StringEdit)
        Me.Controls.Add(Me.Button1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.mainMenu1
        Me.Name = "StringForm"
        Me.Text = "StringForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
End Class
