Imports System.Security.Cryptography
Imports System.Text


''' <summary>
''' Both public methods derive the key the same way, so a string encrypted with one passphrase
''' decrypts only when DecryptTripleDES gets that same passphrase.
''' </summary>
Public Class Crypt

    ' 与えたパスフレの値をシードキーにしてTripleDESする
    Public Shared Function EncryptTripleDES(ByVal sKey As String, ByVal sIn As String) As String
        ' TripleDESオブジェクトの作成 
        Dim des As New TripleDESCryptoServiceProvider()

        ' 共有キーを作成するためにMD5を使用する 
        Dim md5 As New MD5CryptoServiceProvider()
        ' The key is the 16-byte MD5 digest of the passphrase's ASCII bytes, so a passphrase of
        ' any length yields a key of the size TripleDES accepts; non-ASCII characters become '?'
        ' first.
        des.Key = md5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(sKey))

        ' モードはECB設定
        ' 初期化ベクトルは未設定（ECBモード時は不要） 
        des.Mode = CipherMode.ECB

        ' 暗号化オブジェクトを作成する 
        Dim encryptor As ICryptoTransform = des.CreateEncryptor()

        ' byte型配列に変換    
        Dim inBuf As Byte() = UTF8Encoding.UTF8.GetBytes(sIn)

        ' 暗号化した値を取得する 
        Dim outBuf As Byte() = encryptor.TransformFinalBlock(inBuf, 0, inBuf.Length)

        ' 暗号化した文字列を返す         
        Return Convert.ToBase64String(outBuf)
    End Function

    ' 与えたパスフレの値をシードキーにしてTripleDESで復号する
    Public Shared Function DecryptTripleDES(ByVal sKey As String, ByVal sOut As String) As String
        ' TripleDESオブジェクトの作成 
        Dim des As New TripleDESCryptoServiceProvider()

        ' 共有キーを作成するためにMD5を使用する 
        Dim md5 As New MD5CryptoServiceProvider()
        ' This must match the key derivation in EncryptTripleDES exactly, or the final block's
        ' padding will not check out and decryption fails.
        des.Key = md5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(sKey))

        ' モードはECB設定
        ' 初期化ベクトルは未設定（ECBモード時は不要） 
        des.Mode = CipherMode.ECB

        ' 復号オブジェクトを作成する 
        Dim decryptor As ICryptoTransform = des.CreateDecryptor()

        ' byte型配列に変換    
        Dim inBuf As Byte() = Convert.FromBase64String(sOut)

        ' 復号した値を取得する 
        Dim outBuf As Byte() = decryptor.TransformFinalBlock(inBuf, 0, inBuf.Length)

        ' 復号した文字列を返す         
        Return UTF8Encoding.UTF8.GetString(outBuf)
    End Function

    Public Shared Function CreateKey(ByVal bytes As Integer) As String
        Dim generator As New RNGCryptoServiceProvider()
        ' A VB array bound is the upper index, so bytes - 1 gives exactly bytes elements; 256
        ' gives 256 random bytes.
        Dim cryptoKey As Byte() = New Byte(bytes - 1) {}

        generator.GetBytes(cryptoKey)
        ' The hex text is twice the byte count, so CreateKey(256) returns 512 characters.
        Return BytesToHexString(cryptoKey)
    End Function

    Private Shared Function BytesToHexString(ByVal bytes As Byte()) As String
        ' 64 is only the starting capacity; the builder grows for longer input.
        Dim builder As New StringBuilder(64)

        For i As Integer = 0 To bytes.Length - 1
            ' Each byte becomes two uppercase hex digits, e.g. 10 gives "0A", so the output length
            ' is fixed by the byte count.
            builder.Append(String.Format("{0:X2}", bytes(i)))
        Next
    
        Return builder.ToString
    End Function
End Class
