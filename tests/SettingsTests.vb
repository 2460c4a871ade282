Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' xUnit builds a new instance for each test and then calls Dispose, which removes the test key
''' tree under HKEY_LOCAL_MACHINE; with False, a key that was never written raises nothing, so no
''' test sees another's values.
''' </summary>
Public Class SettingsTests
    Implements IDisposable

    Private Const Overwrite As String = "レジストリキーが存在します。上書きしますか？"
    Private Const Written As String = "レジストリ書き込み成功"
    Private Const Required As String = "SQL Server Port以外必須項目です。"
    Private ReadOnly KeyPath As String = DBInfo.PrefixRegKey & TestKey

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.LocalMachine.DeleteSubKeyTree(KeyPath, False)
    End Sub

    ''' <summary>
    ''' Returns the line that follows "[heading]"; if the heading is absent, IndexOf gives -1, so
    ''' the first line comes back instead.
    ''' </summary>
    Private Shared Function Section(ByVal confirm As Form, ByVal heading As String) As String
        Dim lines As String() = DirectCast(confirm, frmConfirm).tbMessage.Lines
        Return lines(Array.IndexOf(lines, "[" & heading & "]") + 1)
    End Function

    Private Function StoredPassword() As String
        ' Decrypts the stored password with the seed key stored beside it under the same key.
        Return Crypt.DecryptTripleDES(DBInfo.getRegValue(KeyPath, "DBEncryptedSeedKey"), DBInfo.getRegValue(KeyPath, "DBEncryptedPassword"))
    End Function

    <Fact>
    Public Sub Proceed_ListsTheSettingsWithThePasswordEncrypted()
        ' Runs once with a port and once with the port left blank.
        For Each port As String In {"1433", ""}
            Using main As frmMain = Filled(port, "pa55word")
                ' Cancel closes the confirm window without writing anything.
                Dim confirm As Form = ClickAndAnswer(main.btProceed, Function(f) DialogResult.Cancel).Single()
                Assert.Equal("HKEY_LOCAL_MACHINE\" & KeyPath, Section(confirm, "Registry Key"))
                Assert.Equal(If(port = "", "127.0.0.1", "127.0.0.1,1433"), Section(confirm, "SQL Server"))
                Assert.Equal("salesdb", Section(confirm, "DB Name"))
                Assert.Equal("appuser", Section(confirm, "SQL Server User Name"))
                ' The password appears only encrypted; it is decrypted with the seed key shown in
                ' the same window.
                Assert.Equal("pa55word", Crypt.DecryptTripleDES(Section(confirm, "Encrypted DB Password Seed Key"), Section(confirm, "Encrypted SQL Server User Password")))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub WriteToRegistry_StoresTheValuesUnderThePathTheConfirmWindowShows()
        ' A value that is absent reads as an empty string, so this shows the key holds no server
        ' yet.
        Assert.Equal("", DBInfo.getRegValue(KeyPath, "DBServer"))
        Using main As frmMain = Filled("1433", "pa55word")
            Dim shown As String = Nothing
            Dim boxes As List(Of Form) = Nothing
            ClickAndAnswer(main.btProceed,
                Function(confirm)
                    shown = Section(confirm, "Registry Key")
                    ' The outer timer is stopped while this answer runs, so only the inner
                    ' ClickAndAnswer handles the message box that opens over the confirm window.
                    boxes = ClickAndAnswer(DirectCast(confirm, frmConfirm).btWriteToRedistry, Function(box) DialogResult.OK)
                    Return DialogResult.Cancel
                End Function)
            Assert.Equal(Written, MessageOf(boxes.Single()))
            ' The label shows the shown path in parentheses, without TestKey and the one character
            ' before it.
            Assert.Equal("(" & shown.Substring(0, shown.Length - TestKey.Length - 1) & ")", main.lbRegistry.Text)
            Dim path As String = shown.Substring("HKEY_LOCAL_MACHINE\".Length)
            Assert.Equal({"127.0.0.1", "1433", "salesdb", "appuser"}, {"DBServer", "DBPort", "DBName", "DBUser"}.Select(Function(name) DBInfo.getRegValue(path, name)))
            Assert.Equal("pa55word", StoredPassword())
            Assert.Equal("", DBInfo.getRegValue(KeyPath, "DBMissing"))
        End Using
    End Sub

    <Fact>
    Public Sub WriteToRegistry_OverAnExistingKey_CancelWritesNothingAndOkOverwrites()
        ' An existing key is seeded with the password "first", so the write must ask before
        ' overwriting it.
        Call New DBInfo(TestKey, "127.0.0.1", "", "salesdb", "appuser", "first").Save()
        Using main As frmMain = Filled("", "second")
            ClickAndAnswer(main.btProceed,
                Function(confirm)
                    Dim write As Button = DirectCast(confirm, frmConfirm).btWriteToRedistry
                    ' After Cancel on the overwrite prompt, the confirm window stays open and the
                    ' stored password is still the old one.
                    Assert.Equal(Overwrite, MessageOf(ClickAndAnswer(write, Function(box) DialogResult.Cancel).Single()))
                    Assert.True(confirm.Visible)
                    Assert.Equal("first", StoredPassword())
                    ' With OK, two boxes open in turn: the overwrite prompt, then the success
                    ' message.
                    Assert.Equal({Overwrite, Written}, ClickAndAnswer(write, Function(box) DialogResult.OK).Select(AddressOf MessageOf))
                    Return DialogResult.Cancel
                End Function)
        End Using
        Assert.Equal("second", StoredPassword())
    End Sub

    <Fact>
    Public Sub EachRequiredField_LeftBlank_ShowsTheMessageAndOpensNoDialog()
        Using main As frmMain = Filled("", "pa55word")
            ' Blanks each required field in turn with spaces alone; the port is left out because
            ' it is optional.
            For Each field As TextBox In {main.tbRegstryKey, main.tbServerName, main.tbDBName, main.tbUserName, main.tbPassword}
                Dim kept As String = field.Text
                field.Text = "   "
                For Each button As Button In {main.btConnectionTest, main.btProceed}
                    ' For either button, one message box opens and no other window does.
                    Assert.Equal(Required, MessageOf(ClickAndAnswer(button, Function(box) DialogResult.OK).Single()))
                Next
                ' Restoring the field keeps exactly one field blank at a time.
                field.Text = kept
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CloseOnMainAndCancelOnConfirm_CloseTheirWindows()
        ' No Using block here, because the Close button itself is expected to dispose the window.
        Dim main As frmMain = Filled("", "pa55word")
        Dim confirm As Form = ClickAndAnswer(main.btProceed,
            Function(shown)
                ' The Cancel button closes the confirm window by itself, so the answer returns
                ' None.
                DirectCast(shown, frmConfirm).btCancel.PerformClick()
                Return DialogResult.None
            End Function).Single()
        Assert.False(confirm.Visible)
        main.btClose.PerformClick()
        Assert.True(main.IsDisposed)
    End Sub
End Class
