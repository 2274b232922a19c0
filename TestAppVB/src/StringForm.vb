''' <summary>
''' Modal text prompt: the caller sets the label with SetTitle, and the button stores the typed text
''' in m_String and closes with OK.
''' </summary>
Public Class StringForm
    Inherits System.Windows.Forms.Form

    Public m_String As String

    Public Sub SetTitle(ByVal Title As String)
        TitleLbl.Text = Title
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        m_String = StringEdit.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
