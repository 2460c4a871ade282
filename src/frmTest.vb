Imports System.Threading
Imports System.Data.SqlClient

Public Class frmTest
    Delegate Sub SetTextCallback(ByVal mText As String)

    Private Sub btClose_Click(sender As Object, e As EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub SetText(ByVal mText As String)
        Me.tbMessage.Text &= mText
    End Sub

    ' Invokes on tbMessage, whose InvokeRequired the worker checked: Load runs before the form's own
    ' handle is complete, so under Mono Me.Invoke could run SetText on the worker itself.
    ' Once the form is closed its window handle is gone and Invoke throws on this worker thread,
    ' which would end the program: the text then has no one to show it to and is dropped.
    Private Sub InvokeSetText(ByVal d As SetTextCallback, ByVal mText As String)
        Try
            tbMessage.Invoke(d, mText)
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Sub CheckConnection()
        ' Forms controls are not thread safe. So, don’t access others thread directly. Invoke method please.
        Dim d As New SetTextCallback(AddressOf SetText)
        If tbMessage.InvokeRequired Then
            Using db As New SqlConnection(tbConnectionString.Text.Trim)
                Try
                    Cursor.Current = Cursors.WaitCursor
                    InvokeSetText(d, "接続中 ..." & Environment.NewLine)
                    db.Open()
                    InvokeSetText(d, "接続成功" & Environment.NewLine)

                Catch ex As Exception
                    InvokeSetText(d, "接続失敗" & Environment.NewLine & Environment.NewLine & "[エラーメッセージ]" & Environment.NewLine & ex.Message)
                Finally
                    db.Close()
                    Cursor.Current = Cursors.Default
                End Try
            End Using
        Else
            Using db As New SqlConnection(tbConnectionString.Text.Trim)
                Try
                    Cursor.Current = Cursors.WaitCursor
                    Me.tbMessage.Text = "接続中 ..." & Environment.NewLine
                    db.Open()
                    Me.tbMessage.Text &= "接続成功"

                Catch ex As Exception
                    Me.tbMessage.Text &= "接続失敗" & Environment.NewLine & Environment.NewLine & "[エラーメッセージ]" & Environment.NewLine & ex.Message
                Finally
                    db.Close()
                    Cursor.Current = Cursors.Default
                End Try
            End Using
        End If
    End Sub

    Private Sub frmTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim thd As New Thread(New ThreadStart(AddressOf Me.CheckConnection))
        thd.Start()
    End Sub
End Class
