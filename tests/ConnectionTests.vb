Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports Xunit

' Run Connection Test against the SQL Server stand-in in stubs/, started here on a free loopback port.
Public Class ConnectionTests
    ''' <summary>
    ''' Every test in this class shares one stub server, started the first time the class is used;
    ''' the stub accepts only salesdb, appuser and pa55word, which match what Filled types in, so
    ''' only the password and the port vary between tests.
    ''' </summary>
    Private Shared ReadOnly Port As String = StartServer()

    Private Shared Function StartServer() As String
        ' Port 0 lets the system pick a free loopback port; the probe is stopped at once so that
        ' the stub can listen on that same port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim free As String = CStr(CType(probe.LocalEndpoint, IPEndPoint).Port)
        probe.Stop()
        Dim server As New Thread(Sub() SqlServerStub.SqlServerStub.Main({free, "salesdb", "appuser", "pa55word"}))
        server.IsBackground = True
        server.Start()
        ' Polls at most 100 times, 50 ms apart (about 5 seconds), until the stub accepts a
        ' connection; each probe connection closes at once, so the stub reads no message and drops
        ' it.
        For attempt As Integer = 1 To 100
            Try
                Using client As New TcpClient("127.0.0.1", CInt(free))
                End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(50)
            End Try
        Next
        Return free
    End Function

    ' Clicks Run Connection Test and closes the test window once it tells the outcome.
    Private Shared Function RunConnectionTest(ByVal port As String, ByVal password As String) As frmTest
        Using main As frmMain = Filled(port, password)
            ' Single requires that exactly one window, the test window, opened; the answer keeps
            ' it open on each tick until the message shows success or failure, then closes it with
            ' Cancel.
            Return DirectCast(ClickAndAnswer(main.btConnectionTest,
                Function(shown)
                    Dim text As String = DirectCast(shown, frmTest).tbMessage.Text
                    Return If(text.Contains("接続成功") OrElse text.Contains("接続失敗"), DialogResult.Cancel, DialogResult.None)
                End Function).Single(), frmTest)
        End Using
    End Function

    <Fact>
    Public Sub RightLogin_ShowsConnectingThenSuccess()
        Dim test As frmTest = RunConnectionTest(Port, "pa55word")
        ' The port follows the server after a comma, and the 5-second timeout bounds how long a
        ' login can hang.
        Assert.Equal("Data Source=127.0.0.1," & Port & ";Initial Catalog=salesdb;User ID=appuser;Password=pa55word;Connect Timeout=5;", test.tbConnectionString.Text)
        Assert.Equal("接続中 ..." & Environment.NewLine & "接続成功" & Environment.NewLine, test.tbMessage.Text)
    End Sub

    <Fact>
    Public Sub WrongPassword_ShowsFailureWithTheLoginFailedMessage()
        ' The stub answers a wrong password with error 18456, whose message names the user it was
        ' sent.
        Dim text As String = RunConnectionTest(Port, "wrong").tbMessage.Text
        Assert.StartsWith("接続中 ..." & Environment.NewLine & "接続失敗", text)
        Assert.Contains("Login failed for user 'appuser'.", text)
    End Sub

    <Fact>
    Public Sub BlankPort_LeavesTheCommaOutOfTheDataSource()
        ' With a blank port the data source is the server alone.
        Assert.StartsWith("Data Source=127.0.0.1;Initial Catalog=salesdb;", RunConnectionTest("", "pa55word").tbConnectionString.Text)
    End Sub

    ' The test host lets a worker thread's exception pass unseen, where the program ends on it, so the
    ' window's own CheckConnection runs once more here on a thread that keeps what it throws.
    <Fact>
    Public Sub ClosingTheWindowWhileConnecting_ThrowsNothingOnTheWorkerThread()
        Dim silent As New TcpListener(IPAddress.Loopback, 0) ' takes connections and never answers
        silent.Start()
        Dim connecting As String = "接続中 ..." & Environment.NewLine
        Dim worker As Thread = Nothing
        Dim thrown As Exception = Nothing
        ' The silent listener never reads what a client sends, so the login waits for an answer
        ' that never comes and the attempt stays in its connecting state.
        Using main As frmMain = Filled(CStr(CType(silent.LocalEndpoint, IPEndPoint).Port), "pa55word")
            ClickAndAnswer(main.btConnectionTest,
                Function(shown)
                    ' The answer runs on every tick, but the second CheckConnection is started
                    ' only on the first one.
                    If worker Is Nothing Then
                        worker = New Thread(
                            Sub()
                                Try
                                    GetType(frmTest).GetMethod("CheckConnection", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(shown, Nothing)
                                Catch ex As TargetInvocationException
                                    thrown = ex.InnerException
                                End Try
                            End Sub)
                        worker.Start()
                    End If
                    ' The window is closed only once both runs, its own and the worker's, have
                    ' written the connecting line, so the worker is still connecting when the
                    ' window goes.
                    Return If(DirectCast(shown, frmTest).tbMessage.Text = connecting & connecting, DialogResult.Cancel, DialogResult.None)
                End Function)
        End Using
        ' Connect Timeout=5 should end the worker's attempt well within the 30 seconds allowed
        ' here.
        Assert.True(worker.Join(30000))
        silent.Stop()
        Assert.Null(thrown)
    End Sub
End Class
