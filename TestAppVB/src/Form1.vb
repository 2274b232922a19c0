''' <summary>
''' Test window that drives one MySQLMobile client and logs every outcome to TextBox1. Each button
''' maps to one client call: connect, disconnect, select a database, run a query, or list the last
''' result's field names and rows. Host, database name and query text come from modal dialogs.
''' Client errors are caught in each handler and written to the log instead of being raised.
''' </summary>
Public Class Form1

    Shared Sub Main()
        Application.Run(My.Forms.Form1)
    End Sub 'Main

    ''' <summary>
    ''' One client instance is shared by all handlers, so a connection made by Connect is the one
    ''' later used by SelectDB, ExecuteQuery and the Show reads until Disconnect.
    ''' </summary>
    Private mysqlMobile As MySQLMobileNET.MySQLMobile = Nothing

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        mysqlMobile = New MySQLMobileNET.MySQLMobile()
    End Sub

    Private Sub fnAddMessage(ByVal str As String)
        ' Each message gets a trailing CRLF, so the log shows one entry per line.
        TextBox1.Text = TextBox1.Text + str + vbCrLf
    End Sub

    Private Sub ConnectBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectBtn.Click
        Try
            ' Encoding and buffer size are set on the client before Connect, on every click, even
            ' if the dialog is then cancelled.
            mysqlMobile.SetEncoding(437)
            mysqlMobile.SetBufferSize(16384)

            Using form As ConnectForm = New ConnectForm
                If form.ShowDialog() = DialogResult.OK Then
                    ' An empty host leaves without connecting or logging; Return inside Using
                    ' still disposes the dialog.
                    If form.m_Host = "" Then
                        Return
                    End If
                    mysqlMobile.Connect(form.m_Host, form.m_Port, form.m_Username, form.m_Password)
                    fnAddMessage("Connect() successful")
                End If
            End Using

        Catch ex1 As MySQLMobileNET.MySQLMobileException
            ' The library's exception type is caught before the general Exception clause, so its
            ' failures get their own prefix, and any other error is still logged.
            fnAddMessage("MySQLMobile exception: " + ex1.Message)
        Catch ex2 As Exception
            fnAddMessage("Unhandled exception: " + ex2.Message)
        End Try
    End Sub

    Private Sub DisconnectBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisconnectBtn.Click
        Try
            ' Only MySQLMobileException is caught here; other exceptions propagate out of the
            ' handler.
            mysqlMobile.Disconnect()
            fnAddMessage("Disconnect() successful")
        Catch ex As MySQLMobileNET.MySQLMobileException
            fnAddMessage(ex.Message)
        End Try
    End Sub

    Private Sub SelectDBBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectDBBtn.Click
        Using form As StringForm = New StringForm
            form.SetTitle("Enter database name:")
            If form.ShowDialog() = DialogResult.OK Then
                Try
                    mysqlMobile.SelectDB(form.m_String)
                    fnAddMessage("SelectDB() successful")
                Catch ex As MySQLMobileNET.MySQLMobileException
                    fnAddMessage(ex.Message)
                End Try
            End If
        End Using
    End Sub

    Private Sub ExecBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExecBtn.Click
        ' This uses the default StringForm instance, not a new one. A modal form is hidden on
        ' Close, so the last entered text stays in the box for the next query.
        StringForm.SetTitle("Enter query (we recommend that you use the LIMIT keyword in SELECT queries)")
        If StringForm.ShowDialog() = DialogResult.OK Then
            Try
                mysqlMobile.ExecuteQuery(StringForm.m_String)
                fnAddMessage("ExecuteQuery() successful")
            Catch ex As MySQLMobileNET.MySQLMobileException
                fnAddMessage(ex.Message)
            End Try
        End If
    End Sub

    Private Sub ShowBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowBtn.Click
        fnAddMessage("--------------------------------------------------")
        Try
            Dim i As Integer

            ' Show fields
            Dim fields As List(Of String) = mysqlMobile.GetFields()
            Dim buffer As String = ""
            For Each item As String In fields
                ' Two tabs follow each value, the last one included, to space the columns.
                buffer += item + vbTab + vbTab
            Next
            fnAddMessage("fields: " + buffer)

            ' Show rows
            For i = 0 To mysqlMobile.GetRowCount() - 1
                Dim rowData As List(Of String) = mysqlMobile.GetRowData(i)
                buffer = ""
                For Each item As String In rowData
                    buffer += item + vbTab + vbTab
                Next
                fnAddMessage("record: " + buffer)
            Next

        Catch ex As MySQLMobileNET.MySQLMobileException
            ' A library error stops the listing, but the closing separator below is outside the
            ' Try and still prints.
            fnAddMessage(ex.Message)
        End Try
        fnAddMessage("--------------------------------------------------")
    End Sub

    Private Sub ExitBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitBtn.Click
        Application.Exit()
    End Sub

End Class
