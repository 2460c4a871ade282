''' <summary>
''' Collects SQL Server connection settings from text boxes and, after a shared check that every
''' field but the port is non-blank, either builds a connection string for the test dialog or passes
''' the trimmed values as a DBInfo to the confirmation dialog.
''' </summary>
Public Class frmMain

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub btConnectionTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btConnectionTest.Click

        If Not ValidateParameters() Then
            MsgBox("SQL Server Port以外必須項目です。", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim testForm = New frmTest()

        ' The port is added after a comma only when entered: server "db01" with port "1433" gives
        ' "Data Source=db01,1433", with no port just "Data Source=db01".
        testForm.tbConnectionString.Text = "Data Source=" + tbServerName.Text.Trim() + CStr(IIf(tbPort.Text.Trim() = "", "", "," + tbPort.Text.Trim())) + _
                                           ";Initial Catalog=" + tbDBName.Text.Trim() + _
                                           ";User ID=" + tbUserName.Text.Trim() + _
                                           ";Password=" + tbPassword.Text.Trim() + ";Connect Timeout=5;"

        testForm.ShowDialog()

    End Sub

    Private Function ValidateParameters() As Boolean
        ' Each field is trimmed before checking, so whitespace-only input counts as empty; the
        ' port is not checked.
        If tbRegstryKey.Text.Trim() = "" Then Return False
        If tbServerName.Text.Trim() = "" Then Return False
        If tbDBName.Text.Trim() = "" Then Return False
        If tbUserName.Text.Trim() = "" Then Return False
        If tbPassword.Text.Trim() = "" Then Return False
        Return True

    End Function

    Private Sub btProceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btProceed.Click

        If Not ValidateParameters() Then
            MsgBox("SQL Server Port以外必須項目です。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Values are trimmed again here because ValidateParameters only checks them and stores
        ' nothing.
        Dim info As DBInfo = New DBInfo(tbRegstryKey.Text.Trim(), _
                    tbServerName.Text.Trim(), _
                    tbPort.Text.Trim(), _
                    tbDBName.Text.Trim(), _
                    tbUserName.Text.Trim(), _
                    tbPassword.Text.Trim() _
                    )

        Dim confirmForm As frmConfirm = New frmConfirm()
        confirmForm.SetDBInfo(info)
        ' Passing Me makes this form the dialog's owner.
        confirmForm.ShowDialog(Me)

    End Sub
End Class
