''' <summary>
''' Shows the registry key and SQL Server connection settings held in a DBInfo for review, then
''' writes them to the registry on request. SetDBInfo must be called before the form loads, because
''' Load reads the stored DBInfo; the write button asks before overwriting an existing key.
''' </summary>
Public Class frmConfirm
    Dim infoDB As DBInfo

    Public Sub SetDBInfo(ByVal DbInfo As DBInfo)
        infoDB = DbInfo
    End Sub

    Private Sub frmConfirm_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' The port is added after a comma only when it is not empty, so server "srv" with port
        ' "1433" shows "srv,1433", while an empty port shows "srv".
        Me.tbMessage.Text = "[Registry Key]" + vbNewLine + "HKEY_LOCAL_MACHINE\" + DBInfo.PrefixRegKey + infoDB.RegKey + vbNewLine + vbNewLine _
                            + "[SQL Server]" + vbNewLine + CStr(infoDB.Values("DBServer")) + CStr(IIf(CStr(infoDB.Values("DBPort")) = "", "", "," + CStr(infoDB.Values("DBPort")))) + vbNewLine + vbNewLine _
                            + "[DB Name]" + vbNewLine + CStr(infoDB.Values("DBName")) + vbNewLine + vbNewLine _
                            + "[SQL Server User Name]" + vbNewLine + CStr(infoDB.Values("DBUser")) + vbNewLine + vbNewLine _
                            + "[Encrypted SQL Server User Password]" + vbNewLine + CStr(infoDB.Values("DBEncryptedPassword")) + vbNewLine + vbNewLine _
                            + "[Encrypted DB Password Seed Key]" + vbNewLine + CStr(infoDB.Values("DBEncryptedSeedKey"))


    End Sub

    Private Sub btCancel_Click(sender As Object, e As EventArgs) Handles btCancel.Click
        Me.Close()
    End Sub

    Private Sub btWriteToRedistry_Click(sender As Object, e As EventArgs) Handles btWriteToRedistry.Click


        ' Cancelling the overwrite prompt exits before Save and keeps the form open.
        If infoDB.existKey() Then
            If MsgBox("レジストリキーが存在します。上書きしますか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If

        Try
            infoDB.Save()
            MsgBox("レジストリ書き込み成功")
        Catch ex As Exception
            MsgBox("レジストリ書き込み失敗" + vbNewLine + ex.Message)
        End Try

        ' The form closes after both a successful and a failed save.
        Me.Close()
    End Sub
End Class
