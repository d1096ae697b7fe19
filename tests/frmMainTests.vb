''' <summary>
''' xUnit builds a new instance for each test, so the constructor and Dispose bracket every test.
''' Before each test, the global pb_strAffiXmlDataPath is pointed at User.xml in a fresh temporary
''' folder and a new frmMain is shown. Afterwards the form is disposed, the path is restored and the
''' folder is deleted. The tests press the form's buttons and its link through pb_strCloseMsgBox.
''' They assert on the text of the message box that appears and on what was written to the data
''' file.
''' </summary>
Public Class frmMainTests
    Implements IDisposable

    Private ReadOnly mfrm As New frmMain
    Private ReadOnly mstrSavedPath As String = pb_strAffiXmlDataPath
    Private ReadOnly mstrFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(mstrFolder)
        pb_strAffiXmlDataPath = Path.Combine(mstrFolder, "User.xml")
        mfrm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mfrm.Dispose()
        pb_strAffiXmlDataPath = mstrSavedPath
        Directory.Delete(mstrFolder, True)
    End Sub

    <Fact>
    Public Sub Start_ShowsAffiliateUrl()
        Assert.Equal(pb_strAffiUrl, mfrm.lblUrl.Text)
    End Sub

    <Fact>
    Public Sub Execute_WritesEncryptedFileWithIdInUrl()
        Dim wstrUrl As String = "http://www.infotop.jp/click.php?aid=12345&iid=34844"
        mfrm.txtID.Text = "12345"

        Assert.Equal("アフィリエイト情報ファイルを作成しました。",
                     pb_strCloseMsgBox(AddressOf mfrm.btnExcute.PerformClick))
        Assert.Equal(wstrUrl, mfrm.lblUrl.Text)

        Dim wds As New Data.DataSet
        wds.ReadXml(New StringReader(pb_strDecryptFile(pb_strAffiXmlDataPath)))
        ' The Url cell is decrypted a second time after the whole file was decrypted, so the URL
        ' is stored encrypted inside an encrypted file.
        Assert.Equal(wstrUrl, pb_strDecrypt(CStr(wds.Tables("AfiliInfo").Rows(0)("Url"))))
    End Sub

    <Fact>
    Public Sub Execute_WithoutId_WarnsAndWritesNothing()
        mfrm.txtID.Text = ""

        Assert.Equal("インフォトップＩＤを設定してください。",
                     pb_strCloseMsgBox(AddressOf mfrm.btnExcute.PerformClick))
        Assert.False(File.Exists(pb_strAffiXmlDataPath))
    End Sub

    <Fact>
    Public Sub LinkClick_ShowsMessageNamingUrl()
        ' OnLinkClicked is protected on LinkLabel, so reflection raises the link click with the
        ' label's first link and needs no real mouse input.
        Dim wmethod = GetType(LinkLabel).GetMethod("OnLinkClicked",
            Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        Assert.Equal(pb_strAffiUrl & vbCrLf & "をブラウザで表示します。",
                     pb_strCloseMsgBox(Sub() wmethod.Invoke(mfrm.lblUrl,
                         {New LinkLabelLinkClickedEventArgs(mfrm.lblUrl.Links(0))})))
    End Sub

    <Fact>
    Public Sub Close_ClosesForm()
        mfrm.btnClose.PerformClick()
        Assert.True(mfrm.IsDisposed)
    End Sub

End Class
