Imports System.Text
Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' The string and file routines derive their key and IV in the same way, from pb_strCodeKey through
''' pr_byteResizeBytesArray, so data is read back by the matching decrypt routine with the same
''' pb_strCodeKey value.
''' </summary>
Module mdlEncrypt

#Region "DES暗号化（鍵×１つ）"

    '暗号化コード

    Public pb_strCodeKey As String = "CODE_KEY_PLACEHOLDER"

    ''' <summary>
    ''' Des暗号化処理（String）
    ''' </summary>
    ''' <param name="prm_strMoji">文字列</param>
    ''' <returns>暗号文</returns>
    ''' <remarks></remarks>
    Public Function pb_strEncrypt(ByVal prm_strMoji As String) As String
        ' Assigning the input first means that any exception returns the original text unchanged
        ' instead of throwing.
        pb_strEncrypt = prm_strMoji

        Try
            '文字列をバイト型配列に変換
            'DESを作成する
            '共有鍵と初期化ベクタを生成する
            'MDを64Bitにする
            Dim wbytIn As Byte() = Encoding.UTF8.GetBytes(prm_strMoji)
            Dim wdes As DESCryptoServiceProvider
            Dim wbytKey As Byte()
            Dim wbytOut As Byte()
            Dim wmdStream As CryptoStream
            wdes = New DESCryptoServiceProvider
            wbytKey = Encoding.UTF8.GetBytes(pb_strCodeKey)
            ' wdes.Key.Length comes from the key the provider generated on construction, 8 bytes
            ' for DES, so the text key is fitted to exactly that size before it is assigned.
            wdes.Key = pr_byteResizeBytesArray(wbytKey, wdes.Key.Length)
            wdes.IV = pr_byteResizeBytesArray(wbytKey, wdes.IV.Length)

            '暗号化する
            'メモリストリームと暗号化オブジェクトの作成
            'CryptoStreamの作成
            'CryptoStreamに書き込み
            'FlushFinalBlock
            'MemoryStreamを取り出す
            'CryptoStreamを閉じる
            'MemoryStreamを閉じる
            'Base64形式の文字列に変換
            Dim wms As MemoryStream
            Dim wtransform As ICryptoTransform
            wms = New MemoryStream
            wtransform = wdes.CreateEncryptor
            wmdStream = New CryptoStream(wms, wtransform, CryptoStreamMode.Write)
            wmdStream.Write(wbytIn, 0, wbytIn.Length)
            ' FlushFinalBlock writes the padded last block; with the default PKCS7 padding, a
            ' 5-byte input becomes 8 bytes of ciphertext and an 8-byte input becomes 16.
            wmdStream.FlushFinalBlock()
            wbytOut = wms.ToArray
            wmdStream.Close()
            wms.Close()
            ' Base64 lets the binary ciphertext be stored as text, such as the XML Url column; 8
            ' bytes become a 12-character string.
            pb_strEncrypt = Convert.ToBase64String(wbytOut)
        Catch ex As Exception
            '何もしない
        End Try
    End Function


    ''' <summary>
    ''' Des復号化処理（String）
    ''' </summary>
    ''' <param name="prm_strMoji">暗号文字</param>
    ''' <returns>復号文字列</returns>
    ''' <remarks></remarks>
    Public Function pb_strDecrypt(ByVal prm_strMoji As String) As String
        ' As in pb_strEncrypt, any failure returns the input unchanged, including text that is not
        ' valid Base64 and decryption that throws.
        pb_strDecrypt = prm_strMoji

        Try
            'DESを作成する
            '共有鍵と初期化ベクタを作成する
            'MDを64Bitにする
            'Base64で文字列をバイト型配列に変換する
            Dim wdes As DESCryptoServiceProvider
            Dim wbytKey As Byte()
            Dim wbytIn As Byte()
            Dim wmdStream As CryptoStream
            wdes = New DESCryptoServiceProvider
            wbytKey = System.Text.Encoding.UTF8.GetBytes(pb_strCodeKey)

            '共有鍵と初期化ベクタを設定する
            wdes.Key = pr_byteResizeBytesArray(wbytKey, wdes.Key.Length)
            wdes.IV = pr_byteResizeBytesArray(wbytKey, wdes.IV.Length)
            wbytIn = Convert.FromBase64String(prm_strMoji)

            '復号化する
            'メモリストリームと復号化オブジェクトの作成
            'CryptoStreamの作成
            'StreamReaderの作成
            '復号する
            'StreamReaderを閉じる
            '後始末
            Dim wms As MemoryStream
            Dim wtransform As ICryptoTransform
            Dim wsr As StreamReader
            Dim wstrOut As String
            wms = New MemoryStream(wbytIn)
            wtransform = wdes.CreateDecryptor
            wmdStream = New CryptoStream(wms, wtransform, CryptoStreamMode.Read)
            ' The plaintext is read as UTF-8, the same encoding pb_strEncrypt used to produce the
            ' bytes.
            wsr = New StreamReader(wmdStream, Encoding.UTF8)
            wstrOut = wsr.ReadToEnd()
            wsr.Close()
            wmdStream.Close()
            wms.Close()
            pb_strDecrypt = wstrOut
        Catch ex As Exception
            '何もしない
        End Try

    End Function

    ''' <summary>
    ''' Fits the key bytes to newSize. Shorter input is copied and the rest stays zero; longer input
    ''' is folded by XOR-ing byte j into position j mod newSize. For newSize 8 and input bytes
    ''' b0..b9, the result is b0 Xor b8, b1 Xor b9, then b2 through b7.
    ''' </summary>
    Private Function pr_byteResizeBytesArray(ByVal bytes As Byte(), ByVal newSize As Integer) As Byte()
        Dim newBytes(newSize - 1) As Byte
        Try
            If bytes.Length <= newSize Then
                'bytes の方が newBytes より短ければ、
                'そのままコピーする
                Dim i As Integer
                For i = 0 To bytes.Length - 1
                    newBytes(i) = bytes(i)
                Next
            Else
                '新しい配列の長さを超える部分については、繰り返し排他的論理和をとる
                Dim j As Integer
                Dim iPos As Integer = 0
                For j = 0 To bytes.Length - 1
                    ' newBytes starts zeroed, so the first pass copies the bytes and later passes
                    ' XOR into them.
                    newBytes(iPos) = newBytes(iPos) Xor bytes(j)
                    iPos += 1
                    If iPos >= newBytes.Length Then
                        iPos = 0
                    End If
                Next
            End If
        Catch ex As Exception
            '何もしない
        End Try

        Return newBytes
    End Function
#End Region

#Region "DES暗号化ファイル"
    ''' <summary>
    ''' Des暗号化処理（ファイル）
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub pb_EncryptFile(ByVal prm_strFileName As String, ByVal prm_strOutFileName As String)
        ' Reads the whole input before opening the output, so both paths may be the same, as
        ' frmMain uses it; unlike the string routines, errors are rethrown to the caller.
        Try
            'DESを作成する
            '共有鍵と初期化ベクタを生成する
            'MDを64Bitにする
            Dim wfiStream As FileStream
            Dim wFiBytes As Byte()
            Dim wBytKey As Byte()
            Dim wmdStream As CryptoStream
            Dim wdes As DESCryptoServiceProvider
            Dim wfiOutStream As FileStream
            Dim wmdTransform As ICryptoTransform
            wfiStream = New FileStream(prm_strFileName, FileMode.Open, FileAccess.Read)
            ' The buffer is sized to the file length; CInt throws OverflowException for lengths
            ' beyond the Integer range.
            ReDim wFiBytes(CInt(wfiStream.Length - 1))
            wfiStream.Read(wFiBytes, 0, wFiBytes.Length)
            wfiStream.Close()
            wdes = New DESCryptoServiceProvider
            wBytKey = System.Text.Encoding.UTF8.GetBytes(pb_strCodeKey)
            wdes.Key = pr_byteResizeBytesArray(wBytKey, wdes.Key.Length)
            wdes.IV = pr_byteResizeBytesArray(wBytKey, wdes.IV.Length)

            '暗号化する
            'FileStreamの作成（入力用、出力用）
            'CryptoStreamの作成
            'CryptoStreamに書き込み
            'CryptoStream、Streamを閉じる
            wfiOutStream = New FileStream(prm_strOutFileName, FileMode.OpenOrCreate, FileAccess.Write)
            wmdTransform = wdes.CreateEncryptor()
            wmdStream = New CryptoStream(wfiOutStream, wmdTransform, CryptoStreamMode.Write)
            ' The output was opened with OpenOrCreate, which does not truncate; padding makes the
            ' ciphertext 1 to 8 bytes longer than the input, so writing back over the same file
            ' leaves no old bytes.
            wmdStream.Write(wFiBytes, 0, wFiBytes.Length)
            ' Closing the CryptoStream writes the final padded block; without it the last block
            ' would be missing.
            wmdStream.Close()
            wfiOutStream.Close()
        Catch ex As Exception
            '呼出し元へ通知する
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Des復号化処理（ファイル）
    ''' </summary>
    ''' <param name="prm_strFileName">暗号ファイル名</param>
    ''' <returns>復号文字列</returns>
    ''' <remarks>正常時復号文字列、異常時空文字</remarks>
    Public Function pb_strDecryptFile(ByVal prm_strFileName As String) As String
        ' Returns an empty string on any failure, such as a missing file or a decryption error,
        ' rather than throwing.
        pb_strDecryptFile = ""
        ' Declared outside the Try as Nothing so that the Finally closes the file only if it was
        ' opened.
        Dim wfiInStream As FileStream = Nothing
        Try
            'DESを作成する
            '共有鍵と初期化ベクタを作成する
            'MDを64Bitにする
            Dim wdes As DESCryptoServiceProvider
            Dim wbytKey As Byte()
            Dim wisStream As CryptoStream

            '共有鍵と初期化ベクタを設定する
            wdes = New DESCryptoServiceProvider
            wbytKey = System.Text.Encoding.UTF8.GetBytes(pb_strCodeKey)
            wdes.Key = pr_byteResizeBytesArray(wbytKey, wdes.Key.Length)
            wdes.IV = pr_byteResizeBytesArray(wbytKey, wdes.IV.Length)

            '復号化する
            'FileStreamの作成
            'CryptoStreamの作成
            'CryptoStreamからテキストを読み取る
            'CryptoStream、Streamを閉じる
            Dim wmdTransform As ICryptoTransform
            Dim wsrTextStream As StreamReader
            wfiInStream = New FileStream(prm_strFileName, FileMode.Open, FileAccess.Read)
            wmdTransform = wdes.CreateDecryptor()
            wisStream = New CryptoStream(wfiInStream, wmdTransform, CryptoStreamMode.Read)
            ' Decrypted bytes are decoded with the encoding registered under the name sjis, so the
            ' file contents must be in that encoding to read back correctly.
            wsrTextStream = New StreamReader(wisStream, System.Text.Encoding.GetEncoding("sjis"))
            pb_strDecryptFile = wsrTextStream.ReadToEnd()
            wsrTextStream.Close()
            wisStream.Close()
            ' The Finally closes the file again; a repeated Close on a FileStream does nothing,
            ' and the Finally also covers the case where reading throws.
            wfiInStream.Close()
        Catch ex As Exception
            pb_strDecryptFile = ""
        Finally
            '異常時もファイルを閉じる
            If wfiInStream IsNot Nothing Then wfiInStream.Close()
        End Try


    End Function
#End Region

End Module
