' Collects the capture settings before recording starts, and shows the free space on the drive
' where the video file will be written. The caller sets m_MouseMode, m_PptFileName and
' m_AviFileName before showing the form, then reads the public fields after it closes.
' m_return_flag is True only when the start button closed the form, and only then do m_ScreenMode
' and m_MouseMode hold the user's choices.
Imports ContCtrlLIB.ContTool

Public Class PharDispCaptChk

    Public m_ScreenMode As Integer
    Public m_MouseMode As Boolean
    Public m_PptFileName As String
    Public m_AviFileName As String
    Public m_return_flag As Boolean

    Private Sub PharDispCaptChk_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Radio_ScreenMode_2.Checked = True
        m_ScreenMode = Val(Radio_ScreenMode_1.Tag)
        Chk_Mouse_ON.Checked = m_MouseMode

        Lbl_PptFileName.Text = System.IO.Path.GetFileName(m_PptFileName)

        'ディスクサイズ取得パス取得
        Dim PARTID As String
        Dim PARTID_hensyu As String
        PARTID = System.IO.Path.GetPathRoot(m_AviFileName)
        ' Drops a trailing backslash, so "C:\" becomes "C:". A path with no root, such as an empty
        ' or relative file name, leaves this empty and falls back to the current directory's
        ' drive.
        If Len(PARTID) > 0 AndAlso Mid(PARTID, Len(PARTID), 1) = "\" Then PARTID_hensyu = Mid(PARTID, 1, Len(PARTID) - 1) Else PARTID_hensyu = PARTID
        If PARTID_hensyu = "" Then
            PARTID = System.IO.Path.GetPathRoot(CurDir())
            If Mid(PARTID, Len(PARTID), 1) = "\" Then PARTID_hensyu = Mid(PARTID, 1, Len(PARTID) - 1) Else PARTID_hensyu = PARTID
        End If

        'ディスクサイズ取得
        Dim C_DiskALLSpace As Long
        Dim C_DiskFreeSpace As Long
        C_DiskALLSpace = ContCtrlLIB.ContTool.C_DiskALLSpace(PARTID_hensyu)
        C_DiskFreeSpace = ContCtrlLIB.ContTool.C_DiskFreeSpace(PARTID_hensyu)

        '残容量表示
        Lbl_FreeSpace.Text = PARTID_hensyu & " " & Format(C_DiskFreeSpace \ (1024 * 1024), "#,##0") & " MB"

    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_NCLBUTTONDBLCLK As Integer = &HA3
        Const WM_NCHITTEST As Integer = &H84
        Const HTCAPTION As Integer = 2

        ' Swallows double-clicks on the title area, so the window cannot be maximized or restored
        ' that way.
        If (m.Msg = WM_NCLBUTTONDBLCLK) Then Return
        MyBase.WndProc(m) '上記以外のメッセージのデフォルト動作を行う
        ' After default handling, a client-area hit (1) is reported as a caption hit, so dragging
        ' anywhere on the form moves it.
        If (m.Msg = WM_NCHITTEST And m.Result.ToInt32 = 1) Then
            'クライアント
            m.Result = New System.IntPtr(HTCAPTION)
        End If
    End Sub

    Private Sub CBtn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Close.Click
        '閉じるボタン処理
        m_return_flag = False
        Me.Close()
    End Sub

    Private Sub CBtn_Slide_Capt_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Slide_Capt_Start.Click
        '録画開始ボタン処理

        If Radio_ScreenMode_1.Checked Then
            m_ScreenMode = Val(Radio_ScreenMode_1.Tag)
        Else
            m_ScreenMode = Val(Radio_ScreenMode_2.Tag)
        End If

        m_MouseMode = Chk_Mouse_ON.Checked

        m_return_flag = True
        Me.Close()
    End Sub

    Private Sub CBtn_MicRecordCtrlCall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_MicRecordCtrlCall.Click
        'ミキシングボタン処理

        Dim baseOsVer As String
        Dim v As OperatingSystem
        v = System.Environment.OSVersion
        baseOsVer = "Other"
        ' Only NT 5.1 and 6.0/6.1 are recognized; any other version stays "Other" and gets the
        ' error message.
        If v.Platform = PlatformID.Win32NT Then
            Select Case v.Version.Major
                Case 5
                    If v.Version.Minor = 1 Then baseOsVer = "XP"
                Case 6
                    If v.Version.Minor = 0 Then
                        baseOsVer = "Vista"
                    ElseIf v.Version.Minor = 1 Then
                        baseOsVer = "Win7"
                    End If
            End Select
        End If

        Try
            If baseOsVer = "Vista" Or baseOsVer = "Win7" Then
                System.Diagnostics.Process.Start("mmsys.cpl")
            ElseIf baseOsVer = "XP" Then
                System.Diagnostics.Process.Start("mmsys.cpl")
            Else
                C_MSGBOX("サウンド調整画面の呼び出しが行えません。", "E", 0, MsgBoxStyle.OkOnly)
            End If
        Catch
            C_MSGBOX("サウンド調整画面の呼び出しに失敗しました。" + vbNewLine + Err.Description, "E", 0, MsgBoxStyle.OkOnly)
        End Try
    End Sub

End Class
