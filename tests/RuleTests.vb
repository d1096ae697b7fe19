''' <summary>
''' Checks the shared encryption helpers and the null check. Encrypting must change the text, and
''' decrypting must bring it back, both for Japanese text with a URL and for keys shorter and longer
''' than eight bytes. Decrypting text that is not Base64 must return it unchanged, and decrypting a
''' missing file must give an empty string. pb_bolChkNull must be true for Nothing and "" but false
''' for "1".
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub Encrypt_RoundTripsJapaneseText()
        Dim wstrPlain As String = "アフィリエイト http://example.com/?a=1"
        Dim wstrCipher As String = pb_strEncrypt(wstrPlain)

        Assert.NotEqual(wstrPlain, wstrCipher)
        Assert.Equal(wstrPlain, pb_strDecrypt(wstrCipher))
    End Sub

    <Fact>
    Public Sub Decrypt_OfTextNotBase64_ReturnsItUnchanged()
        Assert.Equal("not base64!", pb_strDecrypt("not base64!"))
    End Sub

    <Fact>
    Public Sub DecryptFile_OfMissingFile_ReturnsEmpty()
        Assert.Equal("", pb_strDecryptFile(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())))
    End Sub

    <Theory>
    <InlineData("key")>
    <InlineData("a much longer key than eight bytes")>
    Public Sub Encrypt_WithShortOrLongKey_RoundTrips(ByVal prm_strKey As String)
        Dim wstrSavedKey As String = pb_strCodeKey
        Try
            pb_strCodeKey = prm_strKey
            Dim wstrCipher As String = pb_strEncrypt("12345")

            Assert.NotEqual("12345", wstrCipher)
            Assert.Equal("12345", pb_strDecrypt(wstrCipher))
        Finally
            ' pb_strCodeKey is shared global state, so it is restored even when an assertion fails
            ' and later tests keep the original key.
            pb_strCodeKey = wstrSavedKey
        End Try
    End Sub

    <Fact>
    Public Sub ChkNull_IsTrueForNothingAndEmptyOnly()
        Assert.True(pb_bolChkNull(Nothing))
        Assert.True(pb_bolChkNull(""))
        Assert.False(pb_bolChkNull("1"))
    End Sub

End Class
