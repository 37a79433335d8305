Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Encrypts strings to Base64 text and decrypts them back with DES, using one built-in constant as
''' both the key and the IV. EncryptByDES turns the text into UTF-16 bytes, pushes them through a
''' write-mode CryptoStream into a MemoryStream, and Base64-encodes the result. DecryptByDES runs
''' the same steps in reverse and rebuilds the string with the same UTF-16 encoding. Both methods
''' show a message box and return Nothing when the stream work fails.
''' </summary>
Public Class DES

    ''' <summary>
    ''' Its ASCII bytes must be exactly 8 long, because DES rejects any other key or IV size, and
    ''' these assignments sit outside the Try.
    ''' </summary>
    Private Const ENCRYPTION_KEY As String = "CHANGEME"

    Public Shared Function EncryptByDES(ByVal sSrc As String) As String

        ' 文字列をバイト型配列に変換する
        Dim key As Byte() = ASCIIEncoding.ASCII.GetBytes(ENCRYPTION_KEY)
        ' UTF-16 gives two bytes per character, so "ab" becomes 4 bytes, is padded to one 8-byte
        ' block, and ends up as 12 Base64 characters.
        Dim strBytes As Byte() = UnicodeEncoding.Unicode.GetBytes(sSrc)

        'DESCryptoServiceProviderオブジェクトの作成
        Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()

        '共有鍵を設定
        des.Key = key
        '初期ベクタを設定
        des.IV = key

        '暗号化する
        Dim encryptedData() As Byte
        Dim ms As New System.IO.MemoryStream()
        Dim cs As New System.Security.Cryptography.CryptoStream( _
            ms, des.CreateEncryptor(), _
            System.Security.Cryptography.CryptoStreamMode.Write)

        Try
            cs.Write(strBytes, 0, strBytes.Length)
            ' Close flushes the final padded block, so ToArray must come after it or the last
            ' block would be lost.
            cs.Close()
            encryptedData = ms.ToArray()
            ms.Close()
            Return System.Convert.ToBase64String(encryptedData)
        Catch ex As Exception
            ' Callers have to handle a Nothing result.
            MessageBox.Show(ex.Message, "暗号化失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Base64文字列をDESを使用して復号化する
    ''' </summary>
    ''' <param name="sSrc">復号化するBase64文字列</param>
    ''' <returns>復号化された文字列</returns>
    Public Shared Function DecryptByDES(ByVal sSrc As String) As String
        '復号化時に使用するキーと初期化ベクタを渡す
        Dim key As Byte() = ASCIIEncoding.ASCII.GetBytes(ENCRYPTION_KEY)
        'Base64で文字列をbyte型配列に変換する
        Dim strBytes As Byte() = System.Convert.FromBase64String(sSrc)

        'DESCryptoServiceProviderオブジェクトの作成
        Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()

        '共有鍵を設定
        des.Key = key
        '初期ベクタを設定
        des.IV = key

        '復号化する
        '復号化されたデータを受け取るためのMemoryStreamオブジェクトを作成する
        Dim msDecrypt As New System.IO.MemoryStream()
        ' Padding is checked when the stream is closed, so a wrong key or damaged data fails at
        ' Close and lands in the Catch.
        Dim csDecrypt As New System.Security.Cryptography.CryptoStream( _
            msDecrypt, des.CreateDecryptor(), _
            System.Security.Cryptography.CryptoStreamMode.Write)

        ' Malformed Base64 throws earlier, outside this Try, and so is not caught here.
        Try

            '復号化するデータを書き込む
            csDecrypt.Write(strBytes, 0, strBytes.Length)
            '閉じる
            '（閉じる前にフラッシュしなくても、Closeメソッドが自動的にフラッシュする）
            csDecrypt.Close()

            '復号化されたデータを取得する
            Dim decryptedData() As Byte = msDecrypt.ToArray()
            msDecrypt.Close()
            '復号化された文字列を返す
            Return UnicodeEncoding.Unicode.GetString(decryptedData)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "複合化失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
End Class
