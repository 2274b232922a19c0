''' <summary>
''' Drives the real Form1 as a user would: clicks its buttons, answers the dialog that opens and
''' reads the log box. Everything goes through the library, the stand-in in stubs/ and the local
''' MariaDB server and account that `make test` sets up.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private Const Host As String = "127.0.0.1"
    Private Const User As String = "testapp"
    Private Const Password As String = "testapp"

    Private ReadOnly form As New Form1()

    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private ReadOnly Property Log As String
        Get
            Return form.Controls("TextBox1").Text
        End Get
    End Property

    ''' <summary>
    ''' Clicks a button of Form1. The dialog that the click opens, if any, is given to answer.
    ''' </summary>
    Private Sub Click(ByVal button As String, Optional ByVal answer As Action(Of Form) = Nothing)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                If dialog IsNot Nothing Then
                    timer.Stop()
                    answer(dialog)
                End If
            End Sub
        timer.Enabled = answer IsNot Nothing
        CType(form.Controls(button), Button).PerformClick()
        timer.Dispose()
    End Sub

    ''' <summary>
    ''' An answer that types into the named boxes, given as name and text pairs, then clicks the
    ''' named button.
    ''' </summary>
    Private Shared Function Answer(ByVal button As String, ByVal ParamArray boxesAndTexts() As String) As Action(Of Form)
        Return Sub(dialog)
                   For i As Integer = 0 To boxesAndTexts.Length - 1 Step 2
                       dialog.Controls(boxesAndTexts(i)).Text = boxesAndTexts(i + 1)
                   Next
                   CType(dialog.Controls(button), Button).PerformClick()
               End Sub
    End Function

    Private Sub Connect(Optional ByVal pass As String = Password)
        Click("ConnectBtn", Answer("OKBtn", "HostEdit", Host, "UsernameEdit", User, "PasswordEdit", pass))
    End Sub

    Private Sub Execute(ByVal query As String)
        Click("ExecBtn", Answer("Button1", "StringEdit", query))
    End Sub

    Private Sub SelectDB(ByVal name As String)
        Click("SelectDBBtn", Answer("Button1", "StringEdit", name))
    End Sub

    <Fact>
    Public Sub ConnectLogsSuccessOrTheServersText()
        Connect("wrong")
        Assert.Contains("MySQLMobile exception: Access denied for user 'testapp'@'localhost'", Log)
        ' A port that is not a number keeps the dialog open, to be put right.
        Click("ConnectBtn", Sub(dialog)
                                Answer("OKBtn", "HostEdit", Host, "PortEdit", "abc", "UsernameEdit", User, "PasswordEdit", Password)(dialog)
                                Answer("OKBtn", "PortEdit", "3306")(dialog)
                            End Sub)
        Assert.EndsWith("Connect() successful" & vbCrLf, Log)
    End Sub

    <Fact>
    Public Sub SelectDBLogsSuccessOrTheServersText()
        Connect()
        Execute("CREATE DATABASE IF NOT EXISTS apptest")
        SelectDB("apptest")
        Assert.EndsWith("SelectDB() successful" & vbCrLf, Log)
        SelectDB("no_such_db")
        Assert.EndsWith("Unknown database 'no_such_db'" & vbCrLf, Log)
    End Sub

    <Fact>
    Public Sub ExecuteQueryReachesTheServerAndKeepsTheLastQuery()
        Connect()
        Execute("CREATE DATABASE IF NOT EXISTS apptest")
        Execute("DROP TABLE IF EXISTS apptest.executed")
        Assert.EndsWith("ExecuteQuery() successful" & vbCrLf, Log)

        Dim kept As String = Nothing
        Click("ExecBtn", Sub(dialog)
                             kept = dialog.Controls("StringEdit").Text
                             Answer("Button1", "StringEdit", "CREATE TABLE apptest.executed (id INT)")(dialog)
                         End Sub)
        Assert.Equal("DROP TABLE IF EXISTS apptest.executed", kept)
        Execute("SHOW TABLES FROM apptest LIKE 'executed'")
        Click("ShowBtn")
        Assert.Contains("record: executed" & vbTab & vbTab & vbCrLf, Log)
    End Sub

    <Fact>
    Public Sub ShowResultsLogsTheFieldsAndEachRecord()
        Connect()
        Execute("SELECT 1 AS id, 'alpha' AS name UNION ALL SELECT 2, 'beta'")
        Click("ShowBtn")
        Dim separator As String = New String("-"c, 50) & vbCrLf
        Assert.EndsWith(separator &
                        "fields: id" & vbTab & vbTab & "name" & vbTab & vbTab & vbCrLf &
                        "record: 1" & vbTab & vbTab & "alpha" & vbTab & vbTab & vbCrLf &
                        "record: 2" & vbTab & vbTab & "beta" & vbTab & vbTab & vbCrLf &
                        separator, Log)
    End Sub

    <Fact>
    Public Sub DisconnectLogsSuccess()
        Connect()
        Click("DisconnectBtn")
        Assert.EndsWith("Disconnect() successful" & vbCrLf, Log)
    End Sub

    <Fact>
    Public Sub ExitClosesTheProgram()
        ' The program runs on a thread of its own, as it starts, and clicks Exit once it shows.
        Dim program As New Threading.Thread(
            Sub()
                Dim timer As New Timer With {.Interval = 50, .Enabled = True}
                AddHandler timer.Tick,
                    Sub()
                        timer.Stop()
                        Dim main As Form = Application.OpenForms.OfType(Of Form1)().First(Function(f) f IsNot form)
                        CType(main.Controls("ExitBtn"), Button).PerformClick()
                    End Sub
                Form1.Main()
            End Sub)
        program.IsBackground = True
        program.Start()
        Assert.True(program.Join(10000))
    End Sub

    <Fact>
    Public Sub DialogsThatGiveNothingToDoLogNothing()
        Click("ConnectBtn", Answer("OKBtn", "HostEdit", "", "UsernameEdit", User, "PasswordEdit", Password))
        Click("ConnectBtn", Answer("CancelBtn", "HostEdit", Host, "UsernameEdit", User, "PasswordEdit", Password))
        Assert.Equal("", Log)
    End Sub

    <Fact>
    Public Sub EmptyStringFormTextLogsTheLibrarysMessage()
        SelectDB("")
        Assert.Equal("databaseName should be non-null and non-empty." & vbCrLf, Log)
    End Sub
End Class
