Imports System.Security.Cryptography
Imports System.IO

''' <summary>
''' EncryptString and DecryptString derive the DES key and IV from the password in the same way
''' through ResizeBytesArray. Text therefore round-trips only when both sides use the same password.
''' Ciphertext is carried as Base64 text and plaintext as UTF-8.
''' </summary>
Module Encrypt

    ''' <summary>
    ''' DES共通鍵暗号方式を使って文字列を暗号化する
    ''' </summary>
    ''' <param name="str">暗号化する文字列</param>
    ''' <param name="key">共通鍵となるパスワード</param>
    ''' <returns>暗号化された文字列</returns>
    Public Function EncryptString(ByVal str As String, ByVal key As String) As String
        '文字列をByte型配列に変換する
        Dim bytesStr As Byte() = System.Text.Encoding.UTF8.GetBytes(str)

        'DESCryptoServiceProviderオブジェクトの作成
        Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()

        '共通鍵を設定する
        Dim bytesKey As Byte() = System.Text.Encoding.UTF8.GetBytes(key)

        'キーの長さをオブジェクトのKeyの長さにする
        des.Key = ResizeBytesArray(bytesKey, des.Key.Length)
        '初期化ベクタをオブジェクトのIVの長さにする
        des.IV = ResizeBytesArray(bytesKey, des.IV.Length)

        '暗号化する
        Dim encStream As New System.IO.MemoryStream
        ' The encryptor captures the Key and IV assigned above, so both must be set before this
        ' call.
        Dim desEncrypt As System.Security.Cryptography.ICryptoTransform = des.CreateEncryptor
        Dim cryptStream As New System.Security.Cryptography.CryptoStream( _
            encStream, desEncrypt, System.Security.Cryptography.CryptoStreamMode.Write)
        cryptStream.Write(bytesStr, 0, bytesStr.Length)
        ' FlushFinalBlock writes the last padded block; without it the final block would be
        ' missing from encStream and decryption would fail. For example, 5 UTF-8 bytes come out as
        ' one 8-byte DES block.
        cryptStream.FlushFinalBlock()

        'バイト型配列に変換
        Dim tmp As Byte() = encStream.ToArray
        cryptStream.Close()
        encStream.Close()

        'Base64で文字列に変換して結果を返す
        Return System.Convert.ToBase64String(tmp)
    End Function


    ''' <summary>
    ''' DES共通鍵暗号方式を使って文字列を復号する
    ''' </summary>
    ''' <param name="str">復号する文字列</param>
    ''' <param name="key">共通鍵となるパスワード</param>
    ''' <returns>復号された文字列</returns>
    Public Function DecryptString( _
        ByVal str As String, ByVal key As String) As String

        'DESCryptoServiceProviderオブジェクトの作成
        Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()

        '共通鍵を設定する
        Dim bytesKey As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
        'キーの長さをオブジェクトのKeyの長さにする
        des.Key = ResizeBytesArray(bytesKey, des.Key.Length)
        '初期化ベクタをオブジェクトのIVの長さにする
        des.IV = ResizeBytesArray(bytesKey, des.IV.Length)

        '復号化する
        Dim bytesStr As Byte() = System.Convert.FromBase64String(str)

        ' FromBase64String has already thrown FormatException for text that is not valid Base64,
        ' so this stream only ever holds decoded ciphertext.
        Dim encStream As New System.IO.MemoryStream(bytesStr)

        Dim desDecrypt As System.Security.Cryptography.ICryptoTransform = _
            des.CreateDecryptor()
        Dim cryptStream As New System.Security.Cryptography.CryptoStream( _
            encStream, desDecrypt, System.Security.Cryptography.CryptoStreamMode.Read)
        ' ReadToEnd decodes the decrypted bytes as UTF-8, matching EncryptString. A wrong password
        ' or altered ciphertext usually fails the padding check here with a
        ' CryptographicException, and otherwise yields garbled text.
        Dim strmReader As New System.IO.StreamReader( _
            cryptStream, System.Text.Encoding.UTF8)
        'Byte型の配列を文字列にして返す
        Dim resultStr As String = strmReader.ReadToEnd()
        strmReader.Close()
        cryptStream.Close()
        encStream.Close()

        Return resultStr
    End Function

    ''' <summary>
    ''' Byte型配列の長さを変更する
    ''' </summary>
    ''' <param name="bytes">変更する配列</param>
    ''' <param name="newSize">新しい配列の長さ</param>
    ''' <returns>新しい長さの配列</returns>
    Private Function ResizeBytesArray( _
        ByVal bytes As Byte(), ByVal newSize As Integer) As Byte()
        ' Returns a new zero-filled array of exactly newSize bytes and leaves the input array
        ' unchanged.
        Dim newBytes As Byte() = New Byte(newSize - 1) {}
        ' Shorter input is copied to the front and the tail stays zero. A 5-byte password for the
        ' 8-byte DES key gives the 5 password bytes followed by 3 zeros.
        If bytes.Length <= newSize Then
            'もとの配列のほうが短い時
            For i As Integer = 0 To bytes.Length - 1
                newBytes(i) = bytes(i)
            Next
        Else
            'もとの配列のほうが長い時
            '新しい配列の長さで除した時の余りの位置に排他的論理和で入れる
            Dim j As Integer = 0
            Dim i As Integer
            ' Longer input is folded in: byte i is XORed into position i Mod newSize. A 10-byte
            ' password for 8 bytes therefore XORs bytes 8 and 9 into positions 0 and 1.
            For i = 0 To bytes.Length - 1
                newBytes(j) = newBytes(j) Xor bytes(i)
                j += 1
                If j >= newBytes.Length Then j = 0
            Next
        End If

        Return newBytes
    End Function

End Module
