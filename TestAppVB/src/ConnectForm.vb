Public Class ConnectForm

    ''' <summary>
    ''' Set only by the OK button; Cancel leaves them unchanged.
    ''' </summary>
    Public m_Host As String
    Public m_Username As String
    Public m_Password As String
    Public m_Port As Integer

    Private Sub CancelBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelBtn.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OKBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKBtn.Click
        m_Host = HostEdit.Text
        ' Empty or non-numeric port text keeps the dialog open for the user to put right.
        If Not Integer.TryParse(PortEdit.Text, m_Port) Then Return
        m_Username = UsernameEdit.Text
        m_Password = PasswordEdit.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
