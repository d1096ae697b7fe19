''' <summary>
''' Lets the user turn a template affiliate URL into a personal one and save it as an encrypted
''' file. On load, the link label shows the template. On execute, the trimmed ID replaces the
''' 【あなたのID】 token and the result is shown in the label. That URL is then encrypted with
''' pb_strEncrypt, written as a one-row XML table to pb_strAffiXmlDataPath, and the whole file is
''' encrypted in place with pb_EncryptFile. Clicking the label opens whatever URL it currently
''' shows.
''' </summary>
Public Class frmMain

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            'ここでは何もしない
        End Try
    End Sub

    Private Sub btnExcute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcute.Click
        Dim wdrow As System.Data.DataRow
        Dim wdtbl As System.Data.DataTable
        Dim wstrUrl As String

        'ID入力チェック
        If pb_bolChkNull(Me.txtID.Text) = True Then
            MsgBox("インフォトップＩＤを設定してください。", MsgBoxStyle.Exclamation)
            Me.txtID.Focus()
            Exit Sub
        End If

        ' pb_strAffiUrl itself is never changed, so each run substitutes into the original
        ' template; Replace swaps every occurrence of the token.
        Try
            'ID置換え処理
            wstrUrl = pb_strAffiUrl.Replace("【あなたのID】", Me.txtID.Text.Trim)
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        Try
            Me.lblUrl.Text = wstrUrl
        Catch ex As Exception
            '何もしない
        End Try

        'アフィリエイト情報（Data/User.xml）作成処理
        wdtbl = New System.Data.DataTable("AfiliInfo")
        Try
            wdtbl.Columns.Add("Url")
            wdrow = wdtbl.NewRow
            ' The URL is stored as Base64 DES ciphertext inside the XML, and the file is then
            ' encrypted again as a whole, so reading it back takes two decryption steps.
            wdrow.Item("Url") = pb_strEncrypt(wstrUrl)
            wdtbl.Rows.Add(wdrow)

            ' False overwrites rather than appends, so each run replaces the previous file.
            Dim wobjWriter As New System.IO.StreamWriter(pb_strAffiXmlDataPath, False _
                                            , System.Text.Encoding.UTF8)
            'XMLファイル（User.xml）作成
            wdtbl.WriteXml(wobjWriter)
            wobjWriter.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        wdtbl.Dispose()

        'ファイル暗号化
        Try
            ' Input and output are the same path; this works because pb_EncryptFile reads the
            ' whole file and closes it before opening it for writing.
            pb_EncryptFile(pb_strAffiXmlDataPath, pb_strAffiXmlDataPath)

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        MsgBox("アフィリエイト情報ファイルを作成しました。", MsgBoxStyle.Information)

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.lblUrl.Text = pb_strAffiUrl
        Catch ex As Exception
            'ラベル編集エラー情報
        End Try
    End Sub

    Private Sub lblUrl_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblUrl.LinkClicked
        Try
            MsgBox(Me.lblUrl.Text & vbCrLf & "をブラウザで表示します。")
        Catch ex As Exception
            ''ここでは何もしない
        End Try

        Try
            ' Process.Start hands the text to the shell, which opens a URL in the default browser.
            System.Diagnostics.Process.Start(Me.lblUrl.Text)
        Catch ex As Exception
            ''ここでは何もしない
        End Try
    End Sub

End Class
