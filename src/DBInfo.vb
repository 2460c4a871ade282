Imports Microsoft.Win32
''' <summary>
''' Holds connection settings as named strings and writes each one as a value under the HKLM key
''' built from PrefixRegKey and RegKey.
''' </summary>
Public Class DBInfo
    Public Const PrefixRegKey As String = "SOFTWARE\priralin.jp\"
    Public ReadOnly RegKey As String
    Public ReadOnly Values As Hashtable

    ''' <summary>
    ''' The password is put in Values only in encrypted form. Each instance makes a new random seed
    ''' key, encrypts with it, and stores both, so reading it back needs DBEncryptedPassword and
    ''' DBEncryptedSeedKey passed to Crypt.DecryptTripleDES.
    ''' </summary>
    Public Sub New(ByVal RegKey As String, ByVal DBServer As String, ByVal DBPort As String, ByVal DBInitialCatalog As String, ByVal DBUserID As String, ByVal DBPassword As String)
        Me.RegKey = RegKey
        Me.Values = New Hashtable
        Me.Values.Add("DBServer", DBServer)
        Me.Values.Add("DBPort", DBPort)
        Me.Values.Add("DBName", DBInitialCatalog)
        Me.Values.Add("DBUser", DBUserID)
        ' 256 random bytes give a 512-character hex passphrase, which EncryptTripleDES then hashes
        ' into the key.
        Dim seedkey As String = Crypt.CreateKey(256)
        Dim encDbPass As String = Crypt.EncryptTripleDES(seedkey, DBPassword)
        Me.Values.Add("DBEncryptedPassword", encDbPass)
        Me.Values.Add("DBEncryptedSeedKey", seedkey)
    End Sub

    Public Function existKey() As Boolean
        Return Me.existRegKey(PrefixRegKey & RegKey)
    End Function

    Public Sub Save()
        Dim sKey As String
        ' Hashtable order is unspecified, and each value is written by its own open/set/close.
        For Each sKey In Me.Values.Keys
            Me.setRegValue(PrefixRegKey & RegKey, sKey, CStr(Me.Values(sKey)))
        Next
    End Sub

    ''' <summary>
    ''' Returns "" when either the key or the value is missing, so an absent setting and an empty
    ''' one look the same.
    ''' </summary>
    Public Shared Function getRegValue(ByVal RegKeyPath As String, ByVal Value As String) As String
        Dim reg As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKeyPath, False)
        If reg Is Nothing Then
            Return ""
        Else
            Return reg.GetValue(Value, "").ToString()
        End If
    End Function

    Private Sub setRegValue(ByVal RegKeyPath As String, ByVal SubKey As String, ByVal Value As String)
        Dim reg As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKeyPath, True)
        If reg Is Nothing Then
            ' A missing key is created, so Save works on a first run.
            reg = Registry.LocalMachine.CreateSubKey(RegKeyPath)
        End If
        reg.SetValue(SubKey, Value)
        reg.Close()
    End Sub

    Private Function existRegKey(ByVal RegKeyPath As String) As Boolean
        ' Existence is tested only by whether opening gives Nothing; the handle is closed at once.
        Dim reg As RegistryKey = Registry.LocalMachine.OpenSubKey(RegKeyPath, True)
        If reg Is Nothing Then
            Return False
        Else
            reg.Close()
            Return True
        End If
    End Function
End Class
