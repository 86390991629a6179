' Information dialog that closes on its button, moves when dragged anywhere in its client area,
' and opens a fixed URL, showing an error box if that fails.
Imports ContCtrlLIB.ContTool

Public Class PharVerInfoMes

    'クローズボタンCBtn_Close
    Private Sub CBtn_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBtn_Close.Click
        Me.Close()
    End Sub

    'タイトルバーのダブルクリックを無効化し、クライアント領域のドラッグで移動
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' &HA3 is the non-client double-click, and returning here skips the base handler.
        If m.Msg = &HA3 Then Return
        MyBase.WndProc(m)
        ' &H84 is hit-testing, so a client answer (1) becomes a caption answer (2) and Windows
        ' drags the window.
        If m.Msg = &H84 And m.Result.ToInt32 = 1 Then m.Result = New IntPtr(2)
    End Sub

    '最新の学録ダウンロードはこちら（クリック）
    Private Sub jaltanex_link_LinkClicked(
                            ByVal sender As System.Object,
                            ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs
                         ) Handles jaltanex_link.LinkClicked

        Try
            Process.Start(PharUploaderCommon.URL_INFOVELLETIX)
            ' This is reached only if Process.Start did not throw.
            jaltanex_link.LinkVisited = True
        Catch

            'ブラウザが起動出来ない場合はメッセージ表示
            C_MSGBOX("ブラウザが起動しませんでした。" & vbCrLf _
                    & "(URL) " & PharUploaderCommon.URL_INFOVELLETIX & vbCrLf _
                    & Err.Description, "E", 0, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
