Module mdlCommon


#Region "グローバル変数"
    ''' <summary>
    ''' データフォルダパス
    ''' </summary>
    ''' <remarks></remarks>
    Public pb_strDataFolderPath As String = Application.StartupPath & "\Data\"

    ''' <summary>
    ''' アフィリエイト情報ファイルパス
    ''' </summary>
    ''' <remarks></remarks>
    Public pb_strAffiXmlDataPath As String = pb_strDataFolderPath & "User.xml"

    ''' <summary>
    ''' アフィリエイトURL
    ''' </summary>
    ''' <remarks></remarks>
    Public pb_strAffiUrl As String = _
        "http://www.infotop.jp/click.php?aid=【あなたのID】&iid=34844"

#End Region


#Region "パブリックメソッド"
    ''' <summary>
    ''' NULLチェック処理
    ''' </summary>
    ''' <param name="prm_strValue">チェック対象値</param>
    ''' <returns>既定値　true:NULL/FALSE:NOT NULL</returns>
    ''' <remarks></remarks>
    Public Function pb_bolChkNull(ByVal prm_strValue As String) As Boolean
        pb_bolChkNull = True

        Try
            If String.IsNullOrEmpty(prm_strValue) = False Then
                'NOT NULL
                pb_bolChkNull = False
            Else
                'NULL
                pb_bolChkNull = True
            End If

        Catch ex As Exception
            pb_bolChkNull = True
        End Try

    End Function

#End Region

End Module
