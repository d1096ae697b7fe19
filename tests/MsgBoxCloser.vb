''' <summary>
''' テスト用：操作中に出たメッセージボックスを閉じ、その本文を返す（Mono の MessageBoxForm）
''' </summary>
Module MsgBoxCloser

    Function pb_strCloseMsgBox(ByVal prm_action As Action) As String
        Dim wstrText As String = Nothing
        ' A Windows Forms timer ticks on the UI thread through the message loop, so it still fires
        ' while the modal box opened by prm_action blocks the call below.
        Dim wtimer As New Timer With {.Interval = 100}
        AddHandler wtimer.Tick,
            Sub()
                For Each wfrm As Form In Application.OpenForms
                    If wfrm.GetType().Name = "MessageBoxForm" Then
                        wstrText = CStr(wfrm.GetType().GetField("msgbox_text",
                            Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(wfrm))
                        ' Stopping before closing keeps a later tick from closing some other box.
                        wtimer.Stop()
                        wfrm.Close()
                        Exit For
                    End If
                Next
            End Sub
        wtimer.Start()
        prm_action()
        wtimer.Dispose()
        ' Stays Nothing if no MessageBoxForm appeared during the action.
        Return wstrText
    End Function

End Module
