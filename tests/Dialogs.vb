Imports System.Reflection
Imports Xunit

' Forms on several threads crash the test host under Mono.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives the program's windows as its user would: a timer started before a click ticks inside the
' modal loop that the click opens.
Public Module Dialogs
    Public Const TestKey As String = "DBConfigManagerTests"

    ' frmMain filled in and shown, as the user leaves it before a click.
    Public Function Filled(ByVal port As String, ByVal password As String) As frmMain
        Dim main As New frmMain()
        main.tbRegstryKey.Text = TestKey
        main.tbServerName.Text = "127.0.0.1"
        main.tbPort.Text = port
        main.tbDBName.Text = "salesdb"
        main.tbUserName.Text = "appuser"
        main.tbPassword.Text = password
        main.Show()
        Return main
    End Function

    ' Clicks button and hands each window that opens meanwhile to answer, tick after tick, until answer
    ' returns a DialogResult other than None, which closes the window. Returns the windows in the order
    ' they opened. A failure in answer, or a window still open after 30 seconds, fails the test once
    ' the click has returned.
    Public Function ClickAndAnswer(ByVal button As Button, ByVal answer As Func(Of Form, DialogResult)) As List(Of Form)
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim opened As New List(Of Form)
        Dim failure As Exception = Nothing
        Dim deadline As DateTime = DateTime.Now.AddSeconds(30)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim shown As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not before.Contains(f))
                If shown Is Nothing Then Return
                If Not opened.Contains(shown) Then opened.Add(shown)
                timer.Stop()
                Dim result As DialogResult = DialogResult.Abort
                Try
                    If DateTime.Now > deadline Then Throw New TimeoutException(shown.Text & " is still open")
                    result = answer(shown)
                Catch ex As Exception
                    If failure Is Nothing Then failure = ex
                End Try
                If result <> DialogResult.None AndAlso shown.Visible Then shown.DialogResult = result
                timer.Start()
            End Sub
        timer.Start()
        button.PerformClick()
        timer.Dispose()
        If failure IsNot Nothing Then Throw New Exception("While a window was open: " & failure.Message, failure)
        Return opened
    End Function

    ' The text of a MsgBox window; Mono's MessageBoxForm keeps it in msgbox_text.
    Public Function MessageOf(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function
End Module
