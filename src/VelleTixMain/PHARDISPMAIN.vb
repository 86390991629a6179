' Records a PowerPoint slideshow to an AVI file from a Windows Forms window. It checks the
' presentation and output names, starts PowerPoint through COM interop, runs the slideshow, and
' drives the PharCaptMain.PSCapt capture engine until the show ends, is stopped, runs out of disk
' or reaches the time limit. PptCapture does the recording; the two start buttons set Exec_mode
' before calling it and turn its integer result into a message and an optional playback. The
' quality and size combo indexes feed Disp_Max_CaptTime, which sets the frame rate and minute
' limit that PptCapture reads. Other buttons convert the AVI to FLV with an ffmpeg executable
' beside the program, merge a leftover WAV back into the AVI, and pass the AVI, FLV and thumbnail
' paths to an uploader dialog, while paths and settings persist through SaveSetting and
' GetSetting.
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports ContCtrlLIB.ContTool
Imports Microsoft.Win32
Imports System.IO


Public Class PHARDISPMAIN
    ''' <summary>
    ''' Standard GDI raster-operation codes, in the form the dwRop argument of the BitBlt and
    ''' StretchBlt declarations below takes.
    ''' </summary>
    Private Const SRCCOPY As Integer = &HCC0020
    Private Const SRCPAINT As Integer = &HEE0086
    Private Const SRCAND As Integer = &H8800C6
    Private Const SRCINVERT As Integer = &H660046
    Private Const SRCERASE As Integer = &H440328
    Private Const NOTSRCCOPY As Integer = &H330008
    Private Const NOTSRCERASE As Integer = &H1100A6
    Private Const MERGECOPY As Integer = &HC000CA
    Private Const MERGEPAINT As Integer = &HBB0226
    Private Const PATCOPY As Integer = &HF00021
    Private Const PATPAINT As Integer = &HFB0A09
    Private Const PATINVERT As Integer = &H5A0049
    Private Const DSTINVERT As Integer = &H550009
    Private Const BLACKNESS As Integer = &H42
    Private Const WHITENESS As Integer = &HFF0062

    Private Const MOUSE_LEFT As Integer = 1
    Private Const MOUSE_RIGHT As Integer = 2

    ''' <summary>
    ''' Window handle returned by the window-selection dialog in C_PHAR_STUDIO_MSGBOX. PptCapture
    ''' clears it to 0 before the dialog and, when it is non-zero afterwards, records that window
    ''' instead of the one it found itself.
    ''' </summary>
    Private m_SEL_HWND As Long

    ''' <summary>
    ''' Same layout as the Win32 POINT (two 32-bit integers), so GetCursorPos can fill it by
    ''' reference.
    ''' </summary>
    Private Structure APIPOINT
        Public X As Integer
        Public Y As Integer
    End Structure

    ''' <summary>
    ''' Same field order as the Win32 RECT (left, top, right, bottom); PptCapture fills one with
    ''' GetWindowRect to find the centre of the slideshow window.
    ''' </summary>
    Private Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    ''' <summary>
    ''' user32 and gdi32 entry points; PptCapture uses SetActiveWindow, GetDesktopWindow,
    ''' GetWindowRect and WindowFromPoint to choose and focus the window that is recorded.
    ''' </summary>
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Integer) As Boolean
    Private Declare Function SetActiveWindow Lib "user32" (ByVal hWnd As Integer) As Integer


    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hWnd As Integer, ByVal lpString As String, ByVal nMaxCount As Integer) As Long
    Private Declare Function GetDesktopWindow Lib "user32" () As Integer
    Private Declare Function GetDC Lib "user32" (ByVal hWnd As System.IntPtr) As Integer
    Private Declare Function GetWindowDC Lib "user32" (ByVal hWnd As System.IntPtr) As Integer


    Private Declare Function BitBlt Lib "gdi32" (ByVal hDestDC As Long, ByVal x As Long, ByVal y As Long, ByVal nWidth As Long, ByVal nHeight As Long, ByVal hSrcDC As Long, ByVal xSrc As Long, ByVal ySrc As Long, ByVal dwRop As Long) As Long
    Private Declare Function StretchBlt Lib "gdi32" (ByVal hdc As Long, ByVal x As Long, ByVal y As Long, ByVal nWidth As Long, ByVal nHeight As Long, ByVal hSrcDC As Long, ByVal xSrc As Long, ByVal ySrc As Long, ByVal nSrcWidth As Long, ByVal nSrcHeight As Long, ByVal dwRop As Long) As Long
    Private Declare Function ReleaseDC Lib "user32" (ByVal hwnd As Integer, ByVal hdc As Long) As Long
    Private Declare Function GetWindowRect Lib "user32" (ByVal hWnd As Integer, ByRef lpRect As RECT) As Long
    Private Declare Function GetClientRect Lib "user32" (ByVal hWnd As Integer, ByRef lpRect As RECT) As Long
    Private Declare Function FindWindow Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As Long

    Private Declare Function WindowFromPoint Lib "user32" (ByVal xPoint As Integer, _
                      ByVal yPoint As Integer) As Integer

    Private Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As APIPOINT) As Long
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Long

    Private Declare Function UpdateWindow Lib "user32" (ByVal hwnd As System.IntPtr) As Long
    Private Declare Function LineTo Lib "gdi32" (ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
    Private Declare Function CreatePen Lib "gdi32" (ByVal nPenStyle As Integer, _
                     ByVal nWidth As Integer, _
                     ByVal crColor As Integer) As Integer
    Private Declare Function SelectObject Lib "gdi32" (ByVal hdc As Integer, _
          ByVal hObject As Integer) As Integer
    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer
    Private Declare Function InvalidateRect Lib "user32" (ByVal hWnd As System.IntPtr, ByRef lpRect As RECT, ByVal bErase As Boolean) As Boolean
    Private Declare Function DrawFocusRect Lib "user32" (ByVal hdc As Integer, ByRef lpRect As RECT) As Long


    ''' <summary>
    ''' Selects which layout CBtn_SetupDisp_Click applies next: True takes the compact branch and
    ''' sets the flag to False, False takes the full branch and sets it back to True.
    ''' </summary>
    Private B_SetupDsp As Boolean
    ''' <summary>
    ''' Seconds recorded so far, refreshed by every SC_CaptInfo call in PptCapture's loops and shown
    ''' by Disp_Capture_Time; the time limit compares it with Rec_timemax * 60.
    ''' </summary>
    Private capt_time_sec As Integer
    ''' <summary>
    ''' Capture rectangle edges handed to SC_CaptMain. Once the capture is ready, PptCapture places
    ''' the slide control just below captwindow_rect_bottom and flush with captwindow_rect_right;
    ''' this class assigns them nowhere else.
    ''' </summary>
    Private captwindow_rect_top As Integer
    Private captwindow_rect_left As Integer
    Private captwindow_rect_bottom As Integer
    Private captwindow_rect_right As Integer
    ''' <summary>
    ''' Slide control window, created only when PPTWindow_mode is 2. PptCapture's recording loop
    ''' polls and resets its m_SlidePause, m_SlideStop, m_SlideBack and m_SlideNext flags, and
    ''' Disp_Capture_Time writes its time label.
    ''' </summary>
    Private SlideCtrl As PharDispSlideCtrl
    ''' <summary>
    ''' 2 when recording starts from the filled-in form, 1 when it starts through the auto-start
    ''' picker. In mode 2 failed checks show a message and focus the text box at fault; in mode 1
    ''' some file failures are reported only through ErrorMessages and a -1 result.
    ''' </summary>
    Private Exec_mode As Integer

    'PPT表示モード
    Private PPTWindow_mode As Integer
    ''' <summary>
    ''' Index of the quality combo (0 to 2). Together with Capt_MaxSize it selects the frame rate
    ''' and minute limit in Disp_Max_CaptTime, and it is written to the registry when a recording is
    ''' confirmed.
    ''' </summary>
    Private Capt_Quality As Integer
    ''' <summary>
    ''' Index of the size combo (0 to 2), the second key of the Disp_Max_CaptTime table.
    ''' </summary>
    Private Capt_MaxSize As Integer
    ''' <summary>
    ''' Whether the mouse pointer is recorded. It is passed to the confirmation dialog, taken back
    ''' from it, saved as "1" or "0" and given to SC_CaptMain together with Pic_Mouse.Image.
    ''' </summary>
    Private Capt_MouseMode As Boolean


    Private ErrorMessages As String   'エラー時のメッセージエリア

    ''' <summary>
    ''' Receives disp_capt_time, the last second count shown during recording, at PptCapture's
    ''' cleanup label.
    ''' </summary>
    Private last_Record_Time_Sec As Long
    Private Rec_timemax As Long = 60     'レコーダーで設定する録画最大時間
    Private Output_FrameRate As Integer                 'ビデオレート
    ''' <summary>
    ''' Keyframe interval in frames, which Disp_Max_CaptTime sets to 30 times the frame rate.
    ''' </summary>
    Private Output_KeyframeEvery As Integer
    ''' <summary>
    ''' Movie size limits passed to SC_CaptMain; Disp_Max_CaptTime sets both to 4000.
    ''' </summary>
    Private Output_MovieSize_X As Integer
    Private Output_MovieSize_Y As Integer

    Public startup_path As String   '起動パス保持

    ''' <summary>
    ''' When True, Disp_Max_CaptTime overrides its table and caps every recording at 2 minutes. It
    ''' is set only by the demo branch of the startup login and never stored, so each start begins
    ''' with False.
    ''' </summary>
    Private DemoModeFlag As Boolean = False

    ''' <summary>
    ''' Registry names for SaveSetting and GetSetting: the application key, one section for file
    ''' paths, one for recording settings, and the value names. OneSetupCheck and OneSetupKey hold
    ''' the pair written after a successful login and tested at startup.
    ''' </summary>
    Private Const CREG_APPNAME As String = "PHARDISPMAIN"
    Private Const CREG_S_FILEINFO As String = "FILEINFO"
    Private Const CREG_PPTFILENAME As String = "PPTFileName"
    Private Const CREG_AVIFILENAME As String = "AVIFileName"
    Private Const CREG_FLVFILENAME As String = "FLVFileName"
    Private Const CREG_S_RECSETTING As String = "RECSETTING"
    Private Const CREG_CAPTMODE_QUALITY As String = "CAPTMODE_QUALITY"
    Private Const CREG_CAPTMODE_MAXSIZE As String = "CAPTMODE_MAXSIZE"
    Private Const CREG_MOUSECAPTMODE As String = "MouseCaptMode"
    Private Const CREG_ONE_SETUP As String = "OneSetupCheck"
    Private Const CREG_ONE_SETUPID As String = "OneSetupKey"
    Private Const CONE_SETUPDEFKEY As String = "VELLETIX_ONE"
    Private Const CONE_SETUPDEFOK As String = "YesManarakuUse"

    ''' <summary>
    ''' Runs one whole recording and returns a code for the caller's Select Case. 0 means the show
    ''' reached its end, 1 means it was stopped from the slide control or its window failed, 2 means
    ''' nothing was recorded, 3 means the engine reported status 2, 4 means the time limit passed,
    ''' and -1 means an error described in ErrorMessages. After the presentation has opened, every
    ''' exit passes through PptsyuCloseProc, so the COM objects are released and the form is shown
    ''' again.
    ''' </summary>
    Public Function PptCapture() As Integer
        Dim f_num As Integer
        Dim capt_stat As Integer
        Dim disp_capt_time As Integer = 0
        Dim base_rec_top As Integer
        Dim base_rec_left As Integer
        Dim ppt_result As Integer

        Dim PptFileName As String
        Dim AviFileName As String
        Dim WavFileName As String
        Dim AviFileTitle As String
        Dim AviFileBody As String
        Dim AviFileDir As String
        Dim JpgFileName As String
        Dim JpgFilePath As String

        Dim work_longstr As String
        Dim base_aviwatermarklink_top As Integer = 0
        Dim base_aviwatermarklink_left As Integer = 0

        Dim ExecRecFlg As Boolean

        Dim PPT_Application As Microsoft.Office.Interop.PowerPoint.Application
        Dim PPT_Presentation As Microsoft.Office.Interop.PowerPoint.PresentationClass
        Dim PPT_Presentations As Microsoft.Office.Interop.PowerPoint.Presentations
        Dim work_long As Long
        Dim disk_free_space As Long = 0
        Dim avi_file_size As Long = 0
        Dim pt As APIPOINT
        Dim rc As RECT
        Dim base_mousecapt_mode As Boolean = False

        pt = New APIPOINT()
        rc = New RECT()

        ' 2 is the "nothing happened" result, and every caller's Case 2 does nothing. Validation
        ' failures leave it unchanged, except in auto mode, where a WAV or JPG that can't be
        ' deleted or an AVI that can't be created gives -1.
        ppt_result = 2

        ExecRecFlg = False

        ' Refreshes Output_FrameRate, Output_KeyframeEvery and Rec_timemax from the current combo
        ' indexes and the demo flag, so the capture below uses the values shown on screen.
        Disp_Max_CaptTime()

        ' CheckPptStart has already shown its own message when it returns 1, so this exit only
        ' returns 2.
        If CheckPptStart() = 1 Then
            GoTo PptCaptureBot
        End If

        'ファイル名指定チェック
        PptFileName = Trim(CTxt_File_Input.Text)
        ' An empty or blank input name stops here with result 2. The message appears in both
        ' modes; only mode 2 moves the focus.
        If PptFileName = "" Then
            C_MSGBOX("PowerPointファイル名を指定してください。", "E", 0, MsgBoxStyle.OkOnly)
            If Exec_mode = 2 Then
                '自動録画でない場合

                CTxt_File_Input.Focus()
                'キー移動
            End If
            GoTo PptCaptureBot
        End If

        'PowerPointファイル存在チェック
        If Not (C_FileCheck(PptFileName)) Then
            C_MSGBOX("PowerPointファイルが存在しません。" & vbCrLf & PptFileName, "E", 0, MsgBoxStyle.OkOnly)
            If Exec_mode = 2 Then
                '自動録画でない場合

                CTxt_File_Input.Focus()
                'キー移動
            End If
            GoTo PptCaptureBot
        End If

        '録画(AVI)ファイルチェック
        AviFileName = Trim(CTxt_File_Output.Text)

        ' GetDirectoryName returns Nothing for a drive root such as "C:\", so GetPathRoot supplies
        ' "C:\" instead. An exception from a malformed path leaves the folder empty, and the check
        ' below rejects that. For "C:\rec\talk.avi" the folder is "C:\rec", the title is
        ' "talk.avi" and the extension is ".avi"; AviFileBody is whatever C_Get_ItemBefore returns
        ' for the title and ".".
        Try
            AviFileDir = System.IO.Path.GetDirectoryName(AviFileName)
            If AviFileDir = Nothing Then
                AviFileDir = System.IO.Path.GetPathRoot(AviFileName)
            End If
        Catch
            AviFileDir = ""
        End Try
        AviFileTitle = System.IO.Path.GetFileName(AviFileName)
        AviFileBody = C_Get_ItemBefore(AviFileTitle, ".")

        work_longstr = System.IO.Path.GetExtension(AviFileName)

        If AviFileDir = "" Then
            C_MSGBOX("録画(AVI)ファイル名の格納フォルダ指定は省略出来ません。", "E", 0, MsgBoxStyle.OkOnly)
            If Exec_mode = 2 Then
                '自動録画でない場合

                CTxt_File_Output.Focus()
                'キー移動
            End If
            GoTo PptCaptureBot
        End If
        ' This is reached only with a non-empty folder. A folder that C_FolderExists does not find
        ' stops the run, because the WAV and JPG paths are built from it and ChDir later switches
        ' to it.
        If AviFileDir <> "" = True And Not (C_FolderExists(AviFileDir)) Then
            C_MSGBOX("録画(AVI)ファイルの格納フォルダが存在しません。", "E", 0, MsgBoxStyle.OkOnly)
            If Exec_mode = 2 Then
                '自動録画でない場合

                CTxt_File_Output.Focus()
                'キー移動
            End If
            GoTo PptCaptureBot
        End If
        If AviFileTitle = "" Then
            C_MSGBOX("出力録画(AVI)ファイル名を指定してください。", "E", 0, MsgBoxStyle.OkOnly)
            If Exec_mode = 2 Then
                '自動録画でない場合

                CTxt_File_Output.Focus()
                'キー移動
            End If
            GoTo PptCaptureBot
        End If

        ' The extension test ignores case, so ".AVI" and ".Avi" pass; any other extension,
        ' including none, leads to the prompt below.
        If StrConv(work_longstr, vbUpperCase) <> ".AVI" Then
            If C_MSGBOX("録画(AVI)ファイルの拡張子は .avi で無いと出力出来ません。" & vbCrLf & _
                        "変更しますか？", "C", 0, MsgBoxStyle.OkOnly) = vbNo Then
                If Exec_mode = 2 Then
                    '自動録画でない場合

                    CTxt_File_Output.Focus()
                    'キー移動
                End If
                GoTo PptCaptureBot
            Else
                ' Any answer other than No rewrites the output name with a .avi extension and
                ' writes it back to the text box. The WAV and JPG names below reuse AviFileBody.
                work_longstr = ".avi"
                AviFileTitle = AviFileBody & work_longstr
                AviFileName = AviFileDir & "\" & AviFileTitle
                If Mid(AviFileDir, 1, Len(AviFileDir)) <> "\" Then
                    AviFileName = AviFileDir & "\" & AviFileTitle
                Else
                    AviFileName = AviFileDir & AviFileTitle
                End If
                CTxt_File_Output.Text = AviFileName
            End If
        End If

        ' An existing AVI must be removed before recording. Declining the delete, or a failed
        ' delete, ends the run with result 2 in either mode.
        If C_FileCheck(AviFileName) Then
            If C_MSGBOX("録画(AVI)ファイルが既に存在します。" & vbCrLf & AviFileName & vbCrLf & _
                        "削除してよろしいですか？", "C", 0, MsgBoxStyle.OkOnly) = vbNo Then
                If Exec_mode = 2 Then
                    '自動録画でない場合

                    CTxt_File_Output.Focus()
                    'キー移動
                End If
                GoTo PptCaptureBot
            End If
            If Not (C_FileDelete(AviFileName)) Then
                C_MSGBOX("録画(AVI)ファイルの削除が行えません。" & vbCrLf & _
                         AviFileName & vbCrLf & _
                         "他のアプリケーションが使用していないか確認してください。", "E", 0, MsgBoxStyle.OkOnly)
                If Exec_mode = 2 Then
                    '自動録画でない場合

                    CTxt_File_Output.Focus()
                    'キー移動
                End If
                GoTo PptCaptureBot
            End If
        End If

        '音声ファイル名を指定
        WavFileName = AviFileBody & ".wav"

        ' This WAV path exists only for the check below; SC_CaptMain later receives the bare
        ' WavFileName. For folder "C:\rec" and body "talk" the path is "C:\rec\talk.wav".
        If Mid(AviFileDir, 1, Len(AviFileDir)) <> "\" Then
            '最後の文字が\ではない時に\を付加して追加
            work_longstr = AviFileDir & "\" & WavFileName
        Else
            '最後の文字が\の時に追加
            work_longstr = AviFileDir & WavFileName
        End If

        ' In mode 2 the user must confirm the delete, and a No or a failed delete returns 2. In
        ' mode 1 the leftover file is deleted without a prompt.
        If C_FileCheck(work_longstr) Then
            If Exec_mode = 2 Then
                If C_MSGBOX("音声(WAVE)ファイルが既に存在します。" & vbCrLf & work_longstr & vbCrLf & _
                            "削除してよろしいですか？", "C", 0, MsgBoxStyle.OkOnly) = vbNo Then
                    CTxt_File_Output.Focus()
                    GoTo PptCaptureBot
                End If
                If Not (C_FileDelete(work_longstr)) Then
                    C_MSGBOX("音声(WAVE)ファイルの削除が行えませんでした。" & vbCrLf & _
                             work_longstr & vbCrLf & _
                             "他のアプリケーションが使用していないか確認してください。", "E", 0, MsgBoxStyle.OkOnly)
                    CTxt_File_Output.Focus()
                    GoTo PptCaptureBot
                End If
            Else
                If Not (C_FileDelete(work_longstr)) Then
                    ErrorMessages = "音声(WAVE)ファイルの削除が行えませんでした。" & vbCrLf & _
                                    work_longstr & vbCrLf & _
                                    "他のアプリケーションが使用していないか確認してください。"
                    ppt_result = -1
                    GoTo PptCaptureBot
                End If
            End If
        End If

        '画像(JPG)ファイルの削除
        JpgFileName = AviFileBody & ".jpg"

        If Mid(AviFileDir, 1, Len(AviFileDir)) <> "\" Then
            '最後の文字が\ではない時に\を付加して追加
            JpgFilePath = AviFileDir & "\" & JpgFileName
        Else
            '最後の文字が\の時に追加
            JpgFilePath = AviFileDir & JpgFileName
        End If

        ' The thumbnail JPG follows the same rules as the WAV above. Manaraku_Go_Click later
        ' rebuilds the same folder-plus-body .jpg path to hand it to the uploader.
        If C_FileCheck(JpgFilePath) Then
            If Exec_mode = 2 Then
                If C_MSGBOX("サムネイル(JPG)ファイルが既に存在します。" & vbCrLf & _
                             JpgFilePath & vbCrLf & _
                            "削除してよろしいですか？", "C", 0, MsgBoxStyle.OkOnly) = vbNo Then
                    CTxt_File_Output.Focus()
                    GoTo PptCaptureBot
                End If
                If Not (C_FileDelete(JpgFilePath)) Then
                    C_MSGBOX("サムネイル(JPG)ファイルが既に存在します。" & vbCrLf & _
                             JpgFilePath & vbCrLf & _
                             "他のアプリケーションが使用していないか確認してください。", "E", 0, MsgBoxStyle.OkOnly)
                    CTxt_File_Output.Focus()
                    GoTo PptCaptureBot
                End If
            Else
                If Not (C_FileDelete(JpgFilePath)) Then
                    ErrorMessages = "サムネイル(JPG)ファイルが既に存在します。" & vbCrLf & _
                                     JpgFilePath & vbCrLf & _
                                     "他のアプリケーションが使用していないか確認してください。"
                    ppt_result = -1
                    GoTo PptCaptureBot
                End If
            End If
        End If

        'PowerPoint録画(AVI)ファイル作成可能か確認
        f_num = FOpen(AviFileName, ContCtrlLIB.ContTool.FOpenMode.FWriteOnly)
        ' FOpen signals failure with a negative number. A successful open shows that the file can
        ' be created; it is closed and deleted at once so the recording starts with no AVI
        ' present.
        If f_num < 0 Then
            If Exec_mode = 2 Then
                C_MSGBOX("録画(AVI)ファイルが作成できません。" & vbCrLf & _
                         AviFileName & vbCrLf & _
                         "作成フォルダへの権限を確認してください。", "E", 0, MsgBoxStyle.OkOnly)
                CTxt_File_Output.Focus()
                GoTo PptCaptureBot
            Else
                ErrorMessages = "録画(AVI)ファイルが作成できません。" & vbCrLf & _
                                 AviFileName & vbCrLf & _
                                 "作成フォルダへの権限を確認してください。"
                ppt_result = -1
                GoTo PptCaptureBot
            End If
        End If
        FClose(f_num)
        C_FileDelete(AviFileName)

        ' When no microphone is found the user may continue without sound, and a No ends with
        ' result 2. ExecRecFlg becomes True only on this path, and that value is what SC_CaptMain
        ' receives.
        If PharCaptMain.PSRecMic.micCheckDevice() = False Then
            If C_MSGBOX("マイクを認識できません。" & vbCrLf & vbCrLf & _
                        "マイク入力無しで録画を行いますか？", "C", 0, MsgBoxStyle.OkOnly) = vbNo Then
                GoTo PptCaptureBot
            Else
                ExecRecFlg = True
            End If
        End If

        '選択ウインドウを記録して消す為待避
        base_rec_top = Top
        ' The position is saved before the form hides. Every exit from here makes the form visible
        ' again, and the exits after the confirmation dialog also restore Top and Left.
        base_rec_left = Left
        Visible = False
        '設定確認
        If C_PharDispCaptChk_Show(PptFileName, AviFileName, Me) = False Then
            ' The confirmation dialog has already copied PPTWindow_mode and Capt_MouseMode from
            ' its own fields, even on cancel. A cancel only shows the form again and returns 2.
            Visible = True
            GoTo PptCaptureBot
        Else
            ' SC_CaptMain receives only bare file names (AviFileTitle, WavFileName, JpgFileName),
            ' not full paths. They resolve against the current directory set here, which must stay
            ' the output folder until the capture starts.
            ChDir(AviFileDir)

            ' Quality, size and mouse settings are stored only after the user confirms, so a
            ' cancelled run leaves the registry as it was. Capt_MouseMode is saved as the
            ' confirmation dialog left it.
            SaveSetting(CREG_APPNAME, CREG_S_RECSETTING, CREG_CAPTMODE_QUALITY, Capt_Quality.ToString)
            SaveSetting(CREG_APPNAME, CREG_S_RECSETTING, CREG_CAPTMODE_MAXSIZE, Capt_MaxSize.ToString)

            If Capt_MouseMode = True Then
                SaveSetting(CREG_APPNAME, CREG_S_RECSETTING, CREG_MOUSECAPTMODE, "1")
            Else
                SaveSetting(CREG_APPNAME, CREG_S_RECSETTING, CREG_MOUSECAPTMODE, "0")
            End If

            Try
                ' PowerPoint starts as a new COM instance and is made visible. Any failure returns
                ' -1 with a connection message and shows the form again at its saved position.
                PPT_Application = New Microsoft.Office.Interop.PowerPoint.ApplicationClass()
                PPT_Presentations = PPT_Application.Presentations
                PPT_Application.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                PPT_Application.WindowState = Microsoft.Office.Interop.PowerPoint.PpWindowState.ppWindowMinimized
                PPT_Application.WindowState = Microsoft.Office.Interop.PowerPoint.PpWindowState.ppWindowNormal
            Catch ex As Exception
                ErrorMessages = "PowerPointに接続ができません。" & vbCrLf & _
                                 "PowerPointがインストールされているか確認してください。"
                GC.Collect()
                ppt_result = -1
                Top = base_rec_top
                Left = base_rec_left
                Visible = True
                GoTo PptCaptureBot
            End Try

            ' Open the presentation.
            Try
                ' The arguments after the name are ReadOnly, Untitled and WithWindow, so the file
                ' opens editable, under its own name and with a window. A failure is caught and
                ' becomes a Nothing presentation, which the test below handles.
                PPT_Presentation = PPT_Presentations.Open(PptFileName, _
                    Microsoft.Office.Core.MsoTriState.msoFalse, _
                    Microsoft.Office.Core.MsoTriState.msoFalse, _
                    Microsoft.Office.Core.MsoTriState.msoTrue)
            Catch ex As Exception
                PPT_Presentation = Nothing
            End Try

            ' On this path PowerPoint is quit and released right here, because PptsyuCloseProc is
            ' not reached from it; the result is -1.
            If Err.Number <> 0 Or PPT_Presentation Is Nothing Then
                ErrorMessages = "PowerPointファイルがオープンできませんでした。" & vbCrLf & _
                                PptFileName & vbCrLf & _
                                "ファイルがオープン出来る状態か確認してください。"
                '例：パスワードが掛かっている、共通キーが返されていない物は開く事が出来ません。
                Try
                    PPT_Application.Quit()
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(PPT_Application)
                    PPT_Application = Nothing
                Catch ex As Exception
                End Try
                GC.Collect()
                ppt_result = -1
                Top = base_rec_top
                Left = base_rec_left
                Visible = True
                GoTo PptCaptureBot
            End If

            ' PPTWindow_mode comes from the confirmation dialog: 1 runs the show as the speaker
            ' type and any other value runs it in a window. With manual advance and no looping,
            ' the show reaches the done state only after its last slide, and the recording loop
            ' treats that as normal completion.
            If PPTWindow_mode = 1 Then
                PPT_Presentation.SlideShowSettings.ShowType = Microsoft.Office.Interop.PowerPoint.PpSlideShowType.ppShowTypeSpeaker
            Else
                'ブラウズ標準設定 
                PPT_Presentation.SlideShowSettings.ShowType = Microsoft.Office.Interop.PowerPoint.PpSlideShowType.ppShowTypeWindow
            End If
            PPT_Presentation.SlideShowSettings.LoopUntilStopped = Microsoft.Office.Core.MsoTriState.msoFalse
            PPT_Presentation.SlideShowSettings.AdvanceMode = Microsoft.Office.Interop.PowerPoint.PpSlideShowAdvanceMode.ppSlideShowManualAdvance

            PPT_Presentation.SlideShowSettings.Run()

            Try
                ' work_long becomes the handle of the window to record: the desktop in mode 1,
                ' otherwise the window under the centre of the rectangle of the handle read
                ' through SlideShowWindows(1). For left 100, right 900, top 50 and bottom 650 the
                ' point is (500, 350). An exception here, such as a show that is already closed,
                ' exits through PptsyuCloseProc.
                m_SEL_HWND = 0
                If PPTWindow_mode = 1 Then
                    work_long = GetDesktopWindow()
                Else
                    GetWindowRect(PPT_Application.SlideShowWindows(1).View.Slide.Application.HWND, rc)
                    pt.X = rc.left + ((rc.right - rc.left) / 2)
                    pt.Y = rc.top + ((rc.bottom - rc.top) / 2)
                    work_long = WindowFromPoint(pt.X, pt.Y)
                End If
            Catch ex As Exception
                ErrorMessages = "PowerPointスライドショーを録画開始前に終了されました。" & vbCrLf & _
                                 "録画は行われませんでした。"
                GoTo PptsyuCloseProc
            End Try

            ' In mode 2 the window-selection dialog starts from work_long and the slideshow
            ' handle. Any answer other than Yes closes PowerPoint with the result still 2, so the
            ' caller shows nothing. The dialog also sets m_SEL_HWND, which is used just below.
            If PPTWindow_mode = 2 Then
                Dim pptWnd As Integer
                pptWnd = PPT_Application.SlideShowWindows(1).View.Slide.Application.HWND
                If C_PHAR_STUDIO_MSGBOX(Me, CInt(work_long), pptWnd, 0) = vbYes Then
                Else
                    Top = base_rec_top
                    Left = base_rec_left
                    Visible = True
                    GoTo PptsyuCloseProc
                End If

            Else
                ' In other modes a system-modal message holds the start; recording begins once it
                ' is dismissed.
                C_MSGBOX("録画の準備が出来ましたらＯＫを押すか、" & vbCrLf & _
                         "ウインドウを閉じてください。" & vbCrLf & _
                         "録画が開始されます。", "I", 0, MsgBoxStyle.SystemModal)
            End If
            ' From here on the result defaults to -1, so any exit that does not set another code
            ' is reported as an error.
            ppt_result = -1

            Try
                ' A window picked in the selection dialog replaces the computed handle. In mode 1
                ' m_SEL_HWND stays 0, so the desktop handle is kept.
                If m_SEL_HWND <> 0 Then
                    work_long = m_SEL_HWND
                End If
            Catch ex As Exception
                ErrorMessages = "PowerPointスライドショーを録画開始前に終了されました。" & vbCrLf & _
                                 "録画は行われませんでした。"
                GoTo PptsyuCloseProc
            End Try

            ' The slide control exists only in mode 2, and every later use of SlideCtrl sits
            ' behind the same mode test.
            If PPTWindow_mode = 2 Then
                SlideCtrl = New PharDispSlideCtrl
            End If
            Try
                ' If the slideshow has already closed, this throws; the run then ends with -1 and
                ' PowerPoint is closed.
                SetActiveWindow(PPT_Application.SlideShowWindows(1).View.Slide.Application.HWND)
            Catch ex As Exception
                ErrorMessages = "PowerPointスライドショーを録画開始前に終了されました。" & vbCrLf & _
                                 "録画は行われませんでした。"
                GoTo PptsyuCloseProc
            End Try

            '録画中
            capt_stat = PharCaptMain.PSCapt.SC_CaptMain(AviFileTitle, _
                                                        WavFileName, _
                                                        JpgFileName, _
                                                        work_long, _
                                                        ExecRecFlg, _
                                                        Output_FrameRate, _
                                                        Output_KeyframeEvery, _
                                                        Output_MovieSize_X, _
                                                        Output_MovieSize_Y, _
                                                        captwindow_rect_top, _
                                                        captwindow_rect_left, _
                                                        captwindow_rect_bottom, _
                                                        captwindow_rect_right, _
                                                        Pic_AVIWatermark.Image, _
                                                        Capt_MouseMode, _
                                                        Pic_Mouse.Image)

            ' A non-zero return from SC_CaptMain means no recording started. The engine's message
            ' goes into ErrorMessages, the result stays -1, and the unused slide control is
            ' closed.
            If capt_stat <> 0 Then
                ErrorMessages = PharCaptMain.PSCapt.SC_CaptErrorMes()
                If PPTWindow_mode = 2 Then
                    SlideCtrl.Close()
                    SlideCtrl.Dispose()
                    SlideCtrl = Nothing
                End If
            Else
                Dim beforeRecFlg As Integer
                '録画準備中
                Do
                    Try
                        If PharCaptMain.PSCapt.SC_Capt_Ready_Go() >= 1 Then
                            Exit Do
                        End If
                    Catch
                        Exit Do
                    End Try
                Loop

                If PPTWindow_mode = 2 Then
                    ' The slide control sits one pixel below the capture rectangle with the right
                    ' edges aligned. For bottom 600, right 1024 and a control 300 wide, it goes to
                    ' top 601 and left 724. It is shown modeless, owned by this form's owner, so
                    ' the loop below keeps running.
                    SlideCtrl.m_WinTop = captwindow_rect_bottom + 1
                    SlideCtrl.m_WinLeft = captwindow_rect_right - SlideCtrl.Width

                    base_aviwatermarklink_left = captwindow_rect_left
                    base_aviwatermarklink_top = captwindow_rect_top
                    SlideCtrl.Show(Me.Owner)
                End If

                Try
                    ' Focus returns to the slideshow in mode 1, or to the recorded window
                    ' otherwise, before capture starts. A failure is ignored because the loop
                    ' checks the show's state anyway.
                    If PPTWindow_mode = 1 Then
                        SetActiveWindow(PPT_Application.SlideShowWindows(1).View.Slide.Application.HWND)
                    Else
                        SetActiveWindow(CInt(work_long))
                    End If
                Catch ex As Exception

                End Try
                PharCaptMain.PSCapt.SC_Capt_Go()
                ' beforeRecFlg mirrors the pause state last seen from SC_CaptInfo: 0 while
                ' recording, 1 while paused (status 20). It decides which pause call the next
                ' click makes and when the button caption changes.
                beforeRecFlg = 0
                '録画中
                While (1)
                    ' Each pass pumps messages so the slide control's clicks can set its flags,
                    ' acts on each flag and clears it, checks for the end of the show, then sleeps
                    ' 100 ms before asking the engine for its status.
                    Application.DoEvents()
                    Try
                        If PPTWindow_mode = 2 Then
                            ' A pause click toggles: while marked paused it calls
                            ' SC_CaptPause_free, otherwise SC_CaptPause. Clearing the flag makes
                            ' one click act once.
                            If SlideCtrl.m_SlidePause = True Then
                                If beforeRecFlg = 1 Then
                                    'read_wav_freeがある場合はこの位置で無いと、この時間数が短くなり同期が合わなくなる
                                    PharCaptMain.PSCapt.SC_CaptPause_free()
                                Else
                                    PharCaptMain.PSCapt.SC_CaptPause()
                                End If
                                SlideCtrl.m_SlidePause = False
                            End If
                            ' Stop ends the recording with result 1; Back and Next move the
                            ' running show one step through its View.
                            If SlideCtrl.m_SlideStop = True Then
                                ppt_result = 1
                                Exit While
                            End If
                            If SlideCtrl.m_SlideBack = True Then
                                PPT_Application.SlideShowWindows(1).View.Previous()
                                SlideCtrl.m_SlideBack = False
                            End If
                            If SlideCtrl.m_SlideNext = True Then
                                PPT_Application.SlideShowWindows(1).View.Next()
                                SlideCtrl.m_SlideNext = False
                            End If
                        End If

                        ' The show counts as finished when its View reports the done state, which
                        ' gives result 0.
                        If PPT_Application.SlideShowWindows(1).View.State = Microsoft.Office.Interop.PowerPoint.PpSlideShowState.ppSlideShowDone Then
                            ppt_result = 0

                            '正常終了
                            Exit While
                        End If
                        Thread.Sleep(100)
                    Catch ex As Exception
                        ' Any exception except this one error number ends the recording with
                        ' result 1, for example when the slideshow window no longer exists. With
                        ' that number the loop simply goes on to the status check.
                        If Err.Number <> -2147418111 Then
                            ' 呼び出し元により拒否されました。
                            ppt_result = 1
                            Exit While
                        End If
                    End Try

                    '無限ループで抜け出さない場合はこの関数に入る
                    capt_stat = PharCaptMain.PSCapt.SC_CaptInfo(capt_time_sec, disk_free_space, avi_file_size)
                    ' The caption changes once per transition. Status 20 while not yet marked
                    ' paused shows the resume label and sets beforeRecFlg to 1; any other status
                    ' while marked paused restores the pause label and sets it back to 0.
                    Try
                        If PPTWindow_mode = 2 Then
                            If capt_stat = 20 Then
                                'ポーズ中
                                If beforeRecFlg = 0 Then
                                    SlideCtrl.CBtn_Pause.Text = "● 録画再開"
                                    beforeRecFlg = 1
                                End If
                            Else
                                If beforeRecFlg = 1 Then
                                    SlideCtrl.CBtn_Pause.Text = "|| 一時停止"
                                    beforeRecFlg = 0
                                End If
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                    ' Statuses 0 and 20 keep the loop running. Status 2 gives result 3, and any
                    ' other status ends the loop with the result still -1.
                    If (capt_stat <> 0) And (capt_stat <> 20) Then
                        If capt_stat = 2 Then
                            ppt_result = 3
                            Exit While
                        End If
                        Exit While
                    End If

                    ' The display refreshes whenever the second count changes, and on every pass
                    ' while disp_capt_time is still 0.
                    If (disp_capt_time <> capt_time_sec) Or disp_capt_time = 0 Then
                        If PPTWindow_mode = 2 Then
                            Disp_Capture_Time(disk_free_space, avi_file_size)
                        End If
                        disp_capt_time = capt_time_sec
                    End If

                    '時間監視
                    If capt_time_sec > (Rec_timemax * 60) Then
                        '最大時間オーバー
                        ppt_result = 4
                        ' The comparison is strictly greater: with a 60-minute limit the loop
                        ' stops on the first pass where capt_time_sec is 3601 or more.
                        Exit While
                    End If
                End While
                '音声(WAVE)録画停止
                PharCaptMain.PSCapt.SC_CaptStop()
                '録画ビデオ(AVI)保存中
                '（すぐに保存が終わる場合はすぐにexitしてしまい見えません）
                Do
                    ' After SC_CaptStop this loop waits for the engine. Status 0 polls again at
                    ' once; a negative status records the engine's message and -1; status 2 sets
                    ' 3. Status 10 means the WAV is being joined into the AVI, and the inner loop
                    ' waits it out; any other non-zero status ends the wait.
                    capt_stat = PharCaptMain.PSCapt.SC_CaptInfo(capt_time_sec, disk_free_space, avi_file_size)
                    If capt_stat < 0 Then
                        ErrorMessages = PharCaptMain.PSCapt.SC_CaptErrorMes()
                        ppt_result = -1
                    End If
                    If capt_stat <> 0 Then
                        If capt_stat = 2 Then
                            ppt_result = 3
                        End If
                        If capt_stat <> 10 Then
                            Exit Do
                        End If
                        ' A progress window is shown during the join. work_long, no longer needed
                        ' as a handle, counts one-second polls for the elapsed time in its title,
                        ' formatted by GetSec_To_Time.
                        C_Now_Exec_Win_Show(0, Me, "録画(AVI)ファイルに音声(WAVE)をファイル結合しています。")
                        work_long = 0
                        Do While (1)
                            capt_stat = PharCaptMain.PSCapt.SC_CaptInfo(capt_time_sec, disk_free_space, avi_file_size)
                            If capt_stat <> 10 Then Exit Do
                            If C_Now_Exec_Win_Visible() = True Then
                                C_Now_Exec_Win_Title_Change("録画(AVI)ファイルに音声(WAVE)ファイルを結合しています。 経過時間[" & GetSec_To_Time(CInt(work_long)) & "]")
                            End If
                            Thread.Sleep(1000)
                            work_long = work_long + 1
                        Loop
                        C_Now_Exec_Win_Unload()
                    End If
                Loop

                If PPTWindow_mode = 2 Then
                    ' The slide control closes only after the engine has finished, and its errors
                    ' are swallowed so cleanup still runs.
                    Try
                        SlideCtrl.Close()
                        SlideCtrl.Dispose()
                        SlideCtrl = Nothing
                    Catch ex As Exception

                    End Try

                End If
            End If

        End If

PptsyuCloseProc:
        last_Record_Time_Sec = disp_capt_time        '録画最終秒数保持（正常終了含む・エラー含む・録画停止含む）

        ' Each COM object is released in its own Try, so a failure on one does not skip the
        ' others; a failure only forces a garbage collection.
        Try
            ' PowerPointアプリケーションの終了
            System.Runtime.InteropServices.Marshal.ReleaseComObject(PPT_Presentations)
            PPT_Presentations = Nothing
        Catch
            GC.Collect()
        End Try
        Try
            PPT_Presentation.Close()
            System.Runtime.InteropServices.Marshal.ReleaseComObject(PPT_Presentation)
            PPT_Presentation = Nothing
        Catch
            GC.Collect()
        End Try
        Try
            PPT_Application.Quit()
            System.Runtime.InteropServices.Marshal.ReleaseComObject(PPT_Application)
            PPT_Application = Nothing
        Catch
            GC.Collect()
        End Try

        ' When something was attempted (result other than 2), the form is minimized before it
        ' reappears and then set back to normal. With result 2 it just reappears at its saved
        ' position.
        If ppt_result <> 2 Then
            WindowState = FormWindowState.Minimized
        End If
        Top = base_rec_top
        Left = base_rec_left
        Visible = True
        If ppt_result <> 2 Then
            WindowState = FormWindowState.Normal
        End If

        GC.Collect()

PptCaptureBot:
        Return ppt_result

    End Function

    ''' <summary>
    ''' Removes the form from C_Forms, undoing the Add in the Load handler.
    ''' </summary>
    Private Sub PHARDISPMAIN_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        C_Forms.Remove(Me)

    End Sub

    ''' <summary>
    ''' Every close, including those from CBtn_Close and CBtn_Quit, asks for confirmation, and only
    ''' a No answer cancels it.
    ''' </summary>
    Private Sub PharDispMain_FormClosing(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim fret As Integer
        'フォームを閉じようとしているよう
        fret = C_MSGBOX("終了します。よろしいですか？", "CE", 0, MsgBoxStyle.OkOnly)
        If fret = MsgBoxResult.No Then
            e.Cancel = True
        End If
    End Sub

    Private Sub PharDispMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Registers the form and shows the splash. It records the working folder in startup_path
        ' before PptCapture's ChDir can change it, applies the compact layout and restores the
        ' saved settings. Unless the stored login check passes, it then runs the login dialog.
        C_Forms.Add(Me)
        C_Splash_Show(splash_use.Image)
        startup_path = CurDir()
        ' With B_SetupDsp True the call below takes the compact branch, which leaves only the
        ' auto-start button enabled and sets the flag to False for the next click.
        B_SetupDsp = True
        CBtn_SetupDisp_Click(IntPtr.Zero, e)

        CTxt_File_Input.Text = GetSetting(CREG_APPNAME, CREG_S_FILEINFO, CREG_PPTFILENAME, "")
        CTxt_File_Output.Text = GetSetting(CREG_APPNAME, CREG_S_FILEINFO, CREG_AVIFILENAME, "")
        CTxt_FLVFile_Output.Text = GetSetting(CREG_APPNAME, CREG_S_FILEINFO, CREG_FLVFILENAME, "")
        ' Capt_Quality is set before SelectedIndex because an index change runs the combo's
        ' handler, which reads the field and calls Disp_Max_CaptTime while Capt_MaxSize may still
        ' hold 0. The call after both assignments recomputes with both values loaded. Stored
        ' values must be valid indexes of their combo boxes, and both default to "1".
        Capt_Quality = Val(GetSetting(CREG_APPNAME, CREG_S_RECSETTING, CREG_CAPTMODE_QUALITY, "1"))
        CCmb_Capt_Quality.SelectedIndex = Capt_Quality
        Capt_MaxSize = Val(GetSetting(CREG_APPNAME, CREG_S_RECSETTING, CREG_CAPTMODE_MAXSIZE, "1"))
        CCmb_Capt_Size.SelectedIndex = Capt_MaxSize
        Disp_Max_CaptTime()

        If GetSetting(CREG_APPNAME, CREG_S_RECSETTING, CREG_MOUSECAPTMODE, "0") = "1" Then
            Capt_MouseMode = True
        Else
            Capt_MouseMode = False
        End If

        ' The title and label show major.minor.build from the assembly version; the revision is
        ' left out.
        Me.Text = Me.Text & " Ver." & _
                            My.Application.Info.Version.Major & "." & _
                            My.Application.Info.Version.Minor & "." & _
                            My.Application.Info.Version.Build

        Lbl_VerDisp.Text = "velletix Ver." & _
                           My.Application.Info.Version.Major & "." & _
                           My.Application.Info.Version.Minor & "." & _
                           My.Application.Info.Version.Build & _
                           "  Copyright (C) Velribex Co.Ltd. All rights reserved."

        ' The splash stays up for at least half a second before it is removed.
        System.Threading.Thread.Sleep(500)
        C_Splash_Unload()

        Dim workval As String
        Dim workval2 As String
        Dim work_angou As String
        Dim ret_str As String
        ' The login is skipped only when the stored pair checks out. OneSetupKey goes through
        ' C_Angou_to_Text with CONE_SETUPDEFKEY, that result is the second argument for
        ' OneSetupCheck, and the final text must equal CONE_SETUPDEFOK. Missing values read as
        ' empty strings.
        workval = GetSetting(CREG_APPNAME, CREG_S_RECSETTING, CREG_ONE_SETUP, "")
        workval2 = GetSetting(CREG_APPNAME, CREG_S_RECSETTING, CREG_ONE_SETUPID, "")

        work_angou = C_Angou_to_Text(workval2, CONE_SETUPDEFKEY)
        ret_str = C_Angou_to_Text(workval, work_angou)

        If ret_str <> CONE_SETUPDEFOK Then
            Dim phof As PharUploader.PharUploadLogin

            phof = New PharUploader.PharUploadLogin
            phof.m_LoginChkMode = 0
            phof.ShowDialog(Me)
            Dim ret_name As String = ""
            Dim login_ok As Boolean = phof.checkLogin(ret_name)
            phof.Dispose()
            ' A failed login shows a message and ends the whole program with End.
            If login_ok = False Then
                C_MSGBOX("このソフトは「制作者会員」の方のみが利用できます。" & vbCrLf & _
                         "一旦「制作者確認」が出来ましたら、" & vbCrLf & _
                         "この起動時確認は行われません。" & vbCrLf & _
                         "ご利用される場合は必ず制作者会員登録をお願いします。", "I", 0, MsgBoxStyle.OkOnly)
                End
            End If
            ' Demo mode sets DemoModeFlag and recomputes the limit, so recordings are capped at 2
            ' minutes; the upload button is hidden and the demo label shown. Nothing is stored, so
            ' the next start asks again.
            If phof.m_demomode = True Then
                DemoModeFlag = True
                Disp_Max_CaptTime()
                Btn_Manaraku_Go.Visible = False
                Lbl_Otamesi.Visible = True
                C_MSGBOX("☆ようこそ学録へ☆" & vbCrLf & _
                         "「お試し版」起動されました。" & vbCrLf & _
                         "学録の一部の機能をご利用になれます。" & vbCrLf & _
                         "お試し版の制限内容は以下の２点です。" & vbCrLf & _
                         "１．録画最大時間が２分です。" & vbCrLf & _
                         "２．アップロード機能が利用できません。" & vbCrLf & _
                         "次回起動時に再度「制作者確認」が行われます。", "I", 0, MsgBoxStyle.OkOnly)
            Else
                ' A full login writes the pair tested above, both through C_Text_To_Angou:
                ' OneSetupKey from ret_name with CONE_SETUPDEFKEY, and OneSetupCheck from
                ' CONE_SETUPDEFOK with ret_name.
                workval = C_Text_To_Angou(ret_name, CONE_SETUPDEFKEY)
                workval2 = C_Text_To_Angou(CONE_SETUPDEFOK, ret_name)
                SaveSetting(CREG_APPNAME, CREG_S_RECSETTING, CREG_ONE_SETUPID, workval)
                SaveSetting(CREG_APPNAME, CREG_S_RECSETTING, CREG_ONE_SETUP, workval2)
                C_MSGBOX("☆ようこそ学録へ☆" & vbCrLf & _
                         "「制作者確認」されました。" & vbCrLf & _
                         "学録の全機能をご利用になれます。" & vbCrLf & _
                         "次回からこの起動時確認は行われません。", "I", 0, MsgBoxStyle.OkOnly)
            End If
        End If

    End Sub

    Private Sub CBtn_Quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Goes through FormClosing, which asks for confirmation before the form closes.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Records from the paths typed into the form. Exec_mode 2 makes PptCapture prompt and focus
    ''' fields on errors. The three paths are saved before the run, so they persist even if it
    ''' fails.
    ''' </summary>
    Private Sub CBtn_Slide_Capt_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Slide_Capt_Start.Click
        Dim ppt_mes As String
        Dim ppt_res As Integer
        Dim avifilename As String

        'スライドを設定した物さらに録画を行う処理

        Exec_mode = 2
        '実施モードは録画専用

        SaveSetting(CREG_APPNAME, CREG_S_FILEINFO, CREG_PPTFILENAME, CTxt_File_Input.Text)
        SaveSetting(CREG_APPNAME, CREG_S_FILEINFO, CREG_AVIFILENAME, CTxt_File_Output.Text)
        SaveSetting(CREG_APPNAME, CREG_S_FILEINFO, CREG_FLVFILENAME, CTxt_FLVFile_Output.Text)

        ppt_res = PptCapture()

        ' Results 0, 1, 3 and 4 offer to play the AVI named in the text box, which PptCapture may
        ' have rewritten with a .avi extension. Result 2 shows nothing, since its checks have
        ' shown their own messages or the user cancelled. Result -1 appends ErrorMessages to a
        ' general error text.
        Select Case ppt_res
            Case 0
                ppt_res = C_MSGBOX("スライドショー録画完了しました。" & vbCrLf & _
                                   "確認の為に録画(AVI)ファイルを再生しますか？", "C", 0, MsgBoxStyle.OkOnly)
                If ppt_res = MsgBoxResult.Yes Then
                    avifilename = Trim(CTxt_File_Output.Text)
                    StartAviMovie(avifilename)
                End If

            Case 1
                '録画を途中終了
                ppt_res = C_MSGBOX("スライドショーが途中終了/停止しましたので録画を終了しました。" & vbCrLf & _
                                   "終了時点までの内容で作成されています。" & vbCrLf & _
                                   "確認の為に録画(AVI)ファイルを再生しますか？", "C", 0, MsgBoxStyle.OkOnly)

                If ppt_res = MsgBoxResult.Yes Then
                    avifilename = Trim(CTxt_File_Output.Text)
                    StartAviMovie(avifilename)
                End If

            Case 2

            Case 3
                '録画時にオーバーした
                ppt_res = C_MSGBOX("ディスクの空き容量が少なくなった為、録画を終了しました。" & vbCrLf & _
                                   "又は、録画(AVI)ファイルと音声(WAVE)ファイルの結合時に" & vbCrLf & _
                                   "容量が不足していたため、結合が出来ませんでした。" & vbCrLf & _
                                   "この場合は、ファイル名は同じで拡張子(.wav)が残っています。" & vbCrLf & _
                                   "後から結合する場合は充分なディスク容量を確保した後に、" & vbCrLf & _
                                   "詳細設定にある音声ファイルの結合を行ってください。" & vbCrLf & _
                                   "結合には録画ファイル＋音声ファイル分の空きスペースが必要です。" & vbCrLf & _
                                   "録画ファイルは終了時点までの内容で作成されています。" & vbCrLf & _
                                   "確認の為に録画(AVI)ファイルを再生しますか？", "C", 0, MsgBoxStyle.OkOnly)

                If ppt_res = MsgBoxResult.Yes Then
                    avifilename = Trim(CTxt_File_Output.Text)
                    StartAviMovie(avifilename)
                End If

            Case 4
                '録画時間制限をオーバー
                ppt_res = C_MSGBOX("時間制限をオーバーした為、録画を終了しました。" & vbCrLf & _
                                 "録画(AVI)ファイルは終了時点までの内容で作成されています。" & vbCrLf & _
                                 "確認の為に録画(AVI)ファイルを再生しますか？", "C", 0, MsgBoxStyle.OkOnly)

                If ppt_res = MsgBoxResult.Yes Then
                    avifilename = Trim(CTxt_File_Output.Text)
                    StartAviMovie(avifilename)
                End If

            Case -1

                ppt_mes = "録画中にエラーが発生しました。" & vbCrLf & _
                          "録画ファイルは正常に作成されておりません。" & vbCrLf & _
                          "エラー内容:" & vbCrLf & _
                          ErrorMessages

                ppt_res = C_MSGBOX(ppt_mes, "E", 0, MsgBoxStyle.OkOnly)

        End Select
    End Sub

    ''' <summary>
    ''' Fills the input box from an open dialog limited to .ppt, .pptx and .pptm; a cancel leaves
    ''' the box unchanged.
    ''' </summary>
    Private Sub CBtn_Sel_File_Input_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Sel_File_Input.Click
        'PowerPointファイル選択
        Dim strFile As String
        Dim retValue As System.Windows.Forms.DialogResult

        Dlg_OpenFile.Filter = "PowerPointファイル  (*.ppt;*.pptx;*.pptm)|*.ppt;*.pptx;*.pptm"
        Dlg_OpenFile.FilterIndex = 1
        Dlg_OpenFile.Title = "PowerPointファイルを選択してください"
        retValue = Dlg_OpenFile.ShowDialog(Me)
        If retValue = Windows.Forms.DialogResult.OK Then
            strFile = Dlg_OpenFile.FileName
            CTxt_File_Input.Text = strFile
        End If

    End Sub

    ''' <summary>
    ''' Proposes an AVI name built from the input presentation: its folder, the body from
    ''' C_Get_ItemBefore and a .avi extension. For "D:\talks\deck.pptx" with body "deck" the dialog
    ''' opens in "D:\talks\" proposing deck.avi. A blank body keeps the fixed default name.
    ''' </summary>
    Private Sub CBtn_Sel_File_Output_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Sel_File_Output.Click
        Dim sfd_AviFile As New SaveFileDialog()

        'ファイル選択
        Dim strFile As String
        Dim strPath As String
        Dim strName As String
        Dim strExt As String
        Dim pptStr As String
        Dim strItemBefore As String

        '初期ファイル名の設定
        sfd_AviFile.FileName = "新しいファイル.avi"
        pptStr = Trim(CTxt_File_Input.Text)
        Try
            strPath = System.IO.Path.GetDirectoryName(pptStr)
            If strPath = Nothing Then
                strPath = System.IO.Path.GetPathRoot(pptStr)
            End If
        Catch
            strPath = ""
        End Try

        strName = System.IO.Path.GetFileName(pptStr)
        strItemBefore = C_Get_ItemBefore(strName, ".")

        strExt = System.IO.Path.GetExtension(pptStr)

        If RTrim(strItemBefore) <> "" Then
            sfd_AviFile.FileName = strItemBefore & ".avi"
        End If

        sfd_AviFile.InitialDirectory = strPath & "\"

        sfd_AviFile.Filter = "AVIファイル(*.avi)|*.avi"
        sfd_AviFile.FilterIndex = 1
        sfd_AviFile.Title = "作成録画ファイル(AVI)のファイルを選択してください"

        ' RestoreDirectory puts the process's current folder back after the dialog closes, and
        ' OverwritePrompt asks before an existing file is chosen.
        sfd_AviFile.RestoreDirectory = True
        sfd_AviFile.OverwritePrompt = True
        sfd_AviFile.CheckPathExists = True
        'ダイアログを表示する
        If sfd_AviFile.ShowDialog() = DialogResult.OK Then
            strFile = sfd_AviFile.FileName
            CTxt_File_Output.Text = strFile
        End If

    End Sub

    ''' <summary>
    ''' Works like the AVI picker, but derives a .flv name from the AVI box and fills the FLV box.
    ''' </summary>
    Private Sub CBtn_Sel_FLVFile_Output_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Sel_FLVFile_Output.Click
        Dim sfd_flvFile As New SaveFileDialog()
        Dim strFile As String
        Dim strPath As String
        Dim strName As String
        Dim strExt As String
        Dim aviStr As String
        Dim strItemBefore As String

        '初期ファイル名の設定
        sfd_flvFile.FileName = "新しいファイル.flv"
        aviStr = Trim(CTxt_File_Output.Text)

        Try
            strPath = System.IO.Path.GetDirectoryName(aviStr)
            If strPath = Nothing Then
                strPath = System.IO.Path.GetPathRoot(aviStr)
            End If
        Catch
            strPath = ""
        End Try

        strName = System.IO.Path.GetFileName(aviStr)
        strItemBefore = C_Get_ItemBefore(strName, ".")

        strExt = System.IO.Path.GetExtension(aviStr)

        If RTrim(strItemBefore) <> "" Then
            sfd_flvFile.FileName = strItemBefore & ".flv"
        End If

        sfd_flvFile.InitialDirectory = strPath & "\"

        sfd_flvFile.Filter = "FLVファイル(*.flv)|*.flv"
        sfd_flvFile.FilterIndex = 1
        sfd_flvFile.Title = "変換先動画ファイル(FLV)のファイルを選択してください"

        sfd_flvFile.RestoreDirectory = True

        sfd_flvFile.OverwritePrompt = True
        sfd_flvFile.CheckPathExists = True

        'ダイアログを表示する
        If sfd_flvFile.ShowDialog() = DialogResult.OK Then
            strFile = sfd_flvFile.FileName
            CTxt_FLVFile_Output.Text = strFile
        End If

    End Sub


    ''' <summary>
    ''' Shows the recording confirmation with both file names, the mouse setting and a summary of
    ''' the combo texts and the minute limit in full-width digits, so 60 appears as ６０. After the
    ''' modal dialog closes, it copies the screen mode into PPTWindow_mode and the mouse choice into
    ''' Capt_MouseMode whatever the answer, then returns the dialog's m_return_flag.
    ''' </summary>
    Public Function C_PharDispCaptChk_Show(ByVal PptFileName As String, ByVal AviFileName As String, ByVal owner As Form) As Boolean
        '指定した録画設定確認
        Dim fret As Boolean
        Dim fhof As PharDispCaptChk
        Dim info_mes As String

        fhof = New PharDispCaptChk
        fhof.m_PptFileName = PptFileName
        fhof.m_AviFileName = AviFileName
        fhof.m_MouseMode = Capt_MouseMode

        info_mes = vbCrLf & "【現在の録画詳細設定内容】"
        info_mes = info_mes & vbCrLf & vbCrLf & "   " & CCmb_Capt_Quality.Text
        info_mes = info_mes & vbCrLf & "   " & CCmb_Capt_Size.Text
        info_mes = info_mes & vbCrLf & "   最大録画時間 " & StrConv(CStr(Rec_timemax), VbStrConv.Wide) & "分"

        fhof.Lbl_info.Text = info_mes

        fhof.ShowDialog(owner)
        PPTWindow_mode = fhof.m_ScreenMode
        Capt_MouseMode = fhof.m_MouseMode
        fret = fhof.m_return_flag
        fhof.Dispose()
        fhof = Nothing
        Return fret
    End Function
    ''' <summary>
    ''' Runs the window-selection dialog starting from defWnd and the slideshow's handle. Besides
    ''' returning the dialog's answer, it stores the chosen handle in m_SEL_HWND for PptCapture to
    ''' read right after. m_return_hwnd is preset to 0, so a dialog that sets nothing yields 0.
    ''' </summary>
    Public Function C_PHAR_STUDIO_MSGBOX(ByVal owner As Form, ByVal defWnd As Integer, ByVal ppt_startselwnd As Integer, Optional ByVal dispmode As Integer = 0) As MsgBoxResult
        Dim fret As MsgBoxResult
        Dim fhof As PharDispWindowSel

        fhof = New PharDispWindowSel

        fhof.ppt_startselwnd = ppt_startselwnd
        fhof.m_return_hwnd = 0
        fhof.m_mode = dispmode

        fhof.m_startselwnd = defWnd
        fhof.ShowDialog(owner)
        fret = fhof.m_return_flag
        m_SEL_HWND = fhof.m_return_hwnd
        fhof.Dispose()
        fhof = Nothing
        Return fret
    End Function

    ''' <summary>
    ''' The True branch sizes the form to Lbl_DispStartArea and disables everything except the
    ''' auto-start button. The False branch adds Lbl_DispInfoArea's height, enables the file,
    ''' setting and tool controls and disables auto-start. Each branch flips B_SetupDsp and swaps
    ''' the button images.
    ''' </summary>
    Private Sub CBtn_SetupDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_SetupDisp.Click

        If B_SetupDsp = True Then
            '広げる

            Height = Lbl_DispStartArea.Height
            Width = Lbl_DispStartArea.Width

            CBtn_Slide_FileSelAutoStart.Enabled = True
            CBtn_Slide_FileSelAutoStart.BackgroundImage = Pic_FileSelAutoStart.Image

            CBtn_Exec_ffmpeg_merge.Enabled = False
            CBtn_Exec_ffmpeg.Enabled = False
            CBtn_Slide_Capt_Start.Enabled = False
            CBtn_Sel_File_Input.Enabled = False
            CBtn_Sel_File_Output.Enabled = False
            CBtn_Sel_FLVFile_Output.Enabled = False
            CTxt_File_Input.Enabled = False
            CTxt_File_Output.Enabled = False
            CTxt_FLVFile_Output.Enabled = False
            CCmb_Capt_Quality.Enabled = False
            CCmb_Capt_Size.Enabled = False
            CBtn_Avi_Play.Enabled = False
            CBtn_SetupDisp.BackgroundImage = Pic_Disp_mode1.Image
            B_SetupDsp = False

        Else
            '狭める

            Height = Lbl_DispStartArea.Height + Lbl_DispInfoArea.Height
            Width = Lbl_DispInfoArea.Width

            CBtn_Slide_FileSelAutoStart.Enabled = False
            CBtn_Slide_FileSelAutoStart.BackgroundImage = Pic_FileSelAutoStart_Enable.Image

            CBtn_Exec_ffmpeg_merge.Enabled = True
            CBtn_Exec_ffmpeg.Enabled = True
            CBtn_Slide_Capt_Start.Enabled = True
            CBtn_Sel_File_Input.Enabled = True
            CBtn_Sel_File_Output.Enabled = True
            CBtn_Sel_FLVFile_Output.Enabled = True
            CTxt_File_Input.Enabled = True
            CTxt_File_Output.Enabled = True
            CTxt_FLVFile_Output.Enabled = True
            CCmb_Capt_Quality.Enabled = True
            CCmb_Capt_Size.Enabled = True
            CBtn_Avi_Play.Enabled = True
            CBtn_SetupDisp.BackgroundImage = Pic_Disp_mode2.Image
            B_SetupDsp = True

        End If

    End Sub

    ''' <summary>
    ''' Converts the AVI named in the output box into the FLV named in the FLV box. Both names must
    ''' be non-empty with the right extension (case ignored), and the AVI must exist. After
    ''' confirmation, an existing FLV is deleted and a create-and-delete probe checks that the
    ''' target can be written before ffmpeg runs.
    ''' </summary>
    Private Sub CBtn_Exec_ffmpeg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Exec_ffmpeg.Click
        Dim avifilename As String
        Dim flvfilename As String
        Dim avifiledir As String
        Dim avifilebody As String
        Dim avifileExt As String
        Dim flvfiledir As String
        Dim flvfilebody As String
        Dim flvfileExt As String
        Dim work_longstr As String
        Dim wp As Integer
        Dim ff As Integer

        '録画(AVI)ファイル名指定チェック
        avifilename = Trim(CTxt_File_Output.Text)

        Try
            avifiledir = System.IO.Path.GetDirectoryName(avifilename)
            If avifiledir = Nothing Then
                avifiledir = System.IO.Path.GetPathRoot(avifilename)
            End If
        Catch
            avifiledir = ""
        End Try
        avifilebody = System.IO.Path.GetFileName(avifilename)
        work_longstr = C_Get_ItemBefore(avifilebody, ".")

        avifileExt = System.IO.Path.GetExtension(avifilename)

        ' Each failed check shows a message, focuses the box at fault and returns without touching
        ' any file.
        If avifilebody = "" Then
            C_MSGBOX("録画(AVI)ファイル名を指定してください。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_File_Output.Focus()
            'キー移動
            Return
        End If

        If StrConv(avifileExt, VbStrConv.Uppercase) <> ".AVI" Then
            C_MSGBOX("指定の録画(AVI)ファイル名はAVIファイルではありません。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_File_Output.Focus()
            'キー移動
            Return
        End If

        If Not C_FileCheck(avifilename) Then
            C_MSGBOX("録画(AVI)ファイルが存在しません。" & vbCrLf & _
                     avifilename, "E", 0, MsgBoxStyle.OkOnly)
            CTxt_File_Output.Focus()
            'キー移動
            Return
        End If

        '動画(FLV)ファイル名指定チェック
        flvfilename = Trim(CTxt_FLVFile_Output.Text)
        Try
            flvfiledir = System.IO.Path.GetDirectoryName(flvfilename)
            If flvfiledir = Nothing Then
                flvfiledir = System.IO.Path.GetPathRoot(flvfilename)
            End If
        Catch
            flvfiledir = ""
        End Try
        flvfilebody = System.IO.Path.GetFileName(flvfilename)
        work_longstr = C_Get_ItemBefore(flvfilebody, ".")

        flvfileExt = System.IO.Path.GetExtension(flvfilename)

        If flvfilebody = "" Then
            C_MSGBOX("動画(FLV)ファイル名を指定してください。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_FLVFile_Output.Focus()
            'キー移動
            Return
        End If

        If StrConv(flvfileExt, VbStrConv.Uppercase) <> ".FLV" Then
            C_MSGBOX("指定の動画(FLV)ファイル名はFLVファイルではありません。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_FLVFile_Output.Focus()
            'キー移動
            Return
        End If

        wp = C_MSGBOX("録画(AVI)→動画(FLV)変換処理を行いますか？", "C", 0, MsgBoxStyle.OkOnly)
        If wp <> MsgBoxResult.Yes Then
            Return
        End If


        ' Declining the overwrite, or a failed delete, ends quietly through the label at the end.
        If C_FileCheck(flvfilename) Then
            wp = C_MSGBOX("指定の動画(FLV)ファイルが既に存在します。" & vbCrLf & _
                          "削除してよろしいですか？", "C", 0, MsgBoxStyle.OkOnly)
            If wp = MsgBoxResult.No Then
                CTxt_FLVFile_Output.Focus()
                GoTo aviToFlvConvertMes2
            End If
            If Not C_FileDelete(flvfilename) Then
                C_MSGBOX("指定の動画(FLV)ファイルの削除が行えません。" & vbCrLf & _
                         "他のアプリケーションが使用していないか確認してください。", "E", 0, MsgBoxStyle.OkOnly)
                CTxt_FLVFile_Output.Focus()
                GoTo aviToFlvConvertMes2
            End If
        End If

        '動画(FLV)ファイル作成可能か確認
        ff = FOpen(flvfilename, ContCtrlLIB.ContTool.FOpenMode.FWriteOnly)
        ' A negative FOpen result means the FLV cannot be created. Otherwise the probe file is
        ' closed and deleted, so ffmpeg starts with no target present.
        If ff < 0 Then
            C_MSGBOX("指定の動画(FLV)ファイルが作成できません。" & vbCrLf & _
                     "作成フォルダへの権限を確認してください。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_File_Output.Focus()
            'キー移動
            GoTo aviToFlvConvertMes2
        End If
        FClose(ff)
        C_FileDelete(flvfilename)

        ' AviToFlvConvert returns 0, or 1 on cancel, or -1 with ErrorMessages set; each gets its
        ' own message.
        wp = AviToFlvConvert(avifilename, flvfilename)
        Select Case wp
            Case 0
                '正常終了
                C_MSGBOX("録画(AVI)→動画(FLV)変換処理が正常に終了しました。", "I", 0, MsgBoxStyle.OkOnly)
            Case 1
                '処理キャンセル

                C_MSGBOX("録画(AVI)→動画(FLV)変換処理はキャンセルされました。", "I", 0, MsgBoxStyle.OkOnly)
            Case -1
                C_MSGBOX(ErrorMessages, "E", 0, MsgBoxStyle.OkOnly)

        End Select

aviToFlvConvertMes2:

    End Sub


    ''' <summary>
    ''' Writes elapsed and maximum time plus AVI size and free disk space into the slide control, so
    ''' it must only run while SlideCtrl exists (mode 2). Size uses floating division with two
    ''' decimals and free space uses integer division: 5,767,168 bytes shows as 5.50 MB and
    ''' 10,500,000 free bytes as 10 MB.
    ''' </summary>
    Public Sub Disp_Capture_Time(ByVal disk_free_space As Long, ByVal avi_file_size As Long)
        '●録画時間経過（録画時間。00:00:00）
        '●ファイルサイズ（AVIファイル経過　00.00MB）

        SlideCtrl.Lbl_CaptTime.Text = "録画時間 " & GetSec_To_Time(capt_time_sec) & "[" & GetSec_To_Time(CInt(Rec_timemax * 60)) & "]" & vbCrLf & _
                                      "ﾌｧｲﾙｻｲｽﾞ " & Format((avi_file_size / (1024 * 1024)), "#,##0.00") & " MB " & _
                                      "[" & Format((disk_free_space \ (1024 * 1024)), "#,##0") & " MB]"

    End Sub
    ''' <summary>
    ''' Formats seconds as hh:mm:ss. Seconds are sec Mod 60, the hour count is Val of C_Kirisute
    ''' applied to the remaining seconds divided by 3600, and minutes are what is left, divided by
    ''' 60. For 3725 with an hour count of 1: seconds 5, minutes (3725 - 3600 - 5) / 60 = 2, giving
    ''' 01:02:05. Hours above 99 print with more digits.
    ''' </summary>
    Public Function GetSec_To_Time(ByVal sec As Integer) As String
        Dim wk As Integer
        Dim work_hour As Integer
        Dim work_min As Integer

        wk = sec Mod 60
        work_hour = Val(C_Kirisute((sec - wk) / 3600, 1))
        work_min = CInt((sec - (work_hour * 3600) - wk) / 60)
        Return Format(work_hour, "00") & ":" & Format(work_min, "00") & ":" & Format(wk, "00")

    End Function

    ''' <summary>
    ''' Runs ffmpeg to turn AviFileName into FlvFileName and waits for it to finish. It returns 0 on
    ''' exit code 0, and 1 when the progress window's cancel is seen and the process is killed. It
    ''' returns -1 with ErrorMessages set when ffmpeg.exe is missing, fails to start or exits
    ''' non-zero. The FLV name goes to the registry before anything else.
    ''' </summary>
    Public Function AviToFlvConvert(ByVal AviFileName As String, ByVal FlvFileName As String) As Integer
        Dim ffmpegName As String
        Dim pathname As String

        Dim ffcommand As String
        Dim ffmpeg As Process
        Dim ffidol_sec As Long

        SaveSetting(CREG_APPNAME, CREG_S_FILEINFO, CREG_FLVFILENAME, FlvFileName)

        '変換実行中ダイアログ表示
        C_Now_Exec_Win_Show(1, Me, "録画(AVI)ファイルをFLV形式に変換しています。")

        ' pathname is the folder of the running executable, so the existence check and the start
        ' both look there.
        pathname = System.IO.Path.GetDirectoryName(Application.ExecutablePath)
        ffmpegName = pathname & "\ffmpeg"

        If Not (C_FileCheck(ffmpegName & ".exe")) Then

            ErrorMessages = "録画(AVI)→動画(FLV)変換処理に失敗しました。" & vbCrLf & _
                            "FFMPEG.exe が見つかりません。"
            C_Now_Exec_Win_Unload()
            Return -1
        End If

        ' -y lets ffmpeg overwrite the target, -g and -keyint_min 30 fix keyframe spacing at 30
        ' frames, video is encoded as flv and audio with libmp3lame at 44100 Hz. Both paths are
        ' quoted so spaces survive; for "C:\a.avi" the arguments begin -i "C:\a.avi" -y.
        ffcommand = " -i " & Chr(34) & AviFileName & Chr(34) & " -y -sameq -keyint_min 30 -g 30 -vcodec flv " & _
                     " -acodec libmp3lame -ar 44100 " & _
                     Chr(34) & FlvFileName & Chr(34)

        Try
            ffmpeg = New System.Diagnostics.Process()

            If C_Now_Exec_Win_Visible() = True Then
                ffmpeg.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
            Else
                ffmpeg.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal
            End If

            ffmpeg.StartInfo.FileName = ffmpegName
            ffmpeg.StartInfo.Arguments = ffcommand
            ffmpeg.Start()

            ffmpeg.EnableRaisingEvents = True

        Catch
            ErrorMessages = "録画(AVI)→動画(FLV)変換処理に失敗しました。" & vbCrLf & Err.Description
            C_Now_Exec_Win_Unload()
            Return -1
        End Try

        '変換中

        ffidol_sec = 0
        ' Polls once a second until ffmpeg exits, while ffidol_sec counts the seconds shown in the
        ' progress title. A cancel kills the process, waits for it and returns 1; if Kill throws,
        ' the loop ends and the exit code decides the result.
        Do
            If ffmpeg.HasExited Then
                Exit Do
            End If

            If C_Now_Exec_Win_Visible() = True Then
                C_Now_Exec_Win_Title_Change("録画(AVI)ファイルを動画(FLV)に変換しています。 経過時間[" & GetSec_To_Time(CInt(ffidol_sec)) & "]")

                If C_Now_Exec_Win_Cancel() Then
                    'キャンセルされた
                    ErrorMessages = "録画(AVI)→動画(FLV)変換処理に失敗しました。" & vbCrLf & Err.Description
                    Try
                        ffmpeg.Kill()
                    Catch
                        Exit Do
                    End Try

                    ffmpeg.WaitForExit()
                    ffmpeg.Dispose()

                    C_Now_Exec_Win_Unload()
                    Return 1

                End If
            End If


            Thread.Sleep(1000)
            ffidol_sec = ffidol_sec + 1
        Loop
        C_Now_Exec_Win_Unload()

        '変換終了チェック
        If ffmpeg.ExitCode <> 0 Then
            ErrorMessages = "録画(AVI)→動画(FLV)変換処理に失敗しました。" & vbCrLf & Err.Description
            ffmpeg.Dispose()
            Return -1
        End If
        ffmpeg.Dispose()

        Return 0

    End Function

    ''' <summary>
    ''' Opens the uploader with three paths: the AVI from the output box, the FLV from its box, and
    ''' a JPG in the AVI's folder named from the same body, the thumbnail name PptCapture clears
    ''' before recording. The JPG path is empty when there is no AVI name or no body. This form
    ''' stays hidden while the modal uploader is open.
    ''' </summary>
    Private Sub Manaraku_Go_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Manaraku_Go.Click
        Dim jpg_FilePath As String
        Dim flv_FileName As String
        Dim jpg_body As String
        Dim flv_Ext As String
        Dim flv_body As String

        Dim avi_Dirpath As String
        Dim avi_FileName As String
        Dim file_body As String
        Dim avi_Ext As String


        Dim fhof As PharUploader.PharUploader
        fhof = New PharUploader.PharUploader

        avi_FileName = Trim(CTxt_File_Output.Text)
        Try
            avi_Dirpath = System.IO.Path.GetDirectoryName(avi_FileName)
            If avi_Dirpath = Nothing Then
                avi_Dirpath = System.IO.Path.GetPathRoot(avi_FileName)
            End If
        Catch
            avi_Dirpath = ""
        End Try
        If avi_FileName <> "" Then
            file_body = System.IO.Path.GetFileName(avi_FileName)
            jpg_body = C_Get_ItemBefore(file_body, ".")
            avi_Ext = System.IO.Path.GetExtension(avi_FileName)
            If jpg_body <> "" Then
                jpg_body = jpg_body & ".jpg"
                If Mid(avi_Dirpath, 1, Len(avi_Dirpath)) <> "\" Then
                    jpg_FilePath = avi_Dirpath & "\" & jpg_body
                Else
                    jpg_FilePath = avi_Dirpath & jpg_body
                End If
            Else
                jpg_FilePath = ""
            End If
        Else
            jpg_FilePath = ""
        End If

        flv_FileName = Trim(CTxt_FLVFile_Output.Text)
        file_body = System.IO.Path.GetFileName(flv_FileName)
        flv_body = C_Get_ItemBefore(file_body, ".")
        flv_Ext = System.IO.Path.GetExtension(flv_FileName)

        Me.Visible = False

        fhof.setPath(jpg_FilePath, avi_FileName, flv_FileName)
        fhof.ShowDialog(Me)
        Me.Visible = True

        fhof.Dispose()
        fhof = Nothing


    End Sub

    ''' <summary>
    ''' Records in one step: after a presentation is picked, it derives the AVI and FLV names beside
    ''' it, saves all three paths and runs PptCapture in mode 1. For "D:\talks\deck.pptx" with body
    ''' "deck" the outputs are D:\talks\deck.avi and D:\talks\deck.flv. Cancelling the picker does
    ''' nothing.
    ''' </summary>
    Private Sub CBtn_Slide_FileSelAutoStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Slide_FileSelAutoStart.Click
        Dim strFile As String
        Dim strPath As String
        Dim retValue As System.Windows.Forms.DialogResult
        Dim avifilename As String
        Dim avifilebody As String
        Dim avifileExt As String
        Dim flvfilename As String
        Dim work_longstr As String
        Dim ppt_res As Integer
        Dim ppt_mes As String

        'スライドを設定した物をすぐさま録画を行う処理

        Exec_mode = 1
        '実施モードは全自動

        Dlg_OpenFile.Filter = "PowerPointファイル  (*.ppt;*.pptx;*.pptm)|*.ppt;*.pptx;*.pptm"
        Dlg_OpenFile.FilterIndex = 1
        Dlg_OpenFile.Title = "PowerPointファイルを選択してください"
        retValue = Dlg_OpenFile.ShowDialog(Me)
        If retValue = Windows.Forms.DialogResult.OK Then
            strFile = Dlg_OpenFile.FileName
            CTxt_File_Input.Text = strFile

            strFile = Trim(CTxt_File_Input.Text)
            Try
                strPath = System.IO.Path.GetDirectoryName(strFile)
                If strPath = Nothing Then
                    strPath = System.IO.Path.GetPathRoot(strFile)
                End If
            Catch
                strPath = ""
            End Try

            work_longstr = System.IO.Path.GetFileName(strFile)
            avifilebody = C_Get_ItemBefore(work_longstr, ".")
            avifileExt = System.IO.Path.GetExtension(strFile)

            ' Mid with only a start position returns the last character, so a root folder such as
            ' "C:\" that already ends in a backslash gets none added.
            If Mid(strPath, Len(strPath)) = "\" Then
                avifilename = strPath & avifilebody & ".avi"
            Else
                avifilename = strPath & "\" & avifilebody & ".avi"
            End If

            If Mid(strPath, Len(strPath)) = "\" Then
                flvfilename = strPath & avifilebody & ".flv"
            Else
                flvfilename = strPath & "\" & avifilebody & ".flv"
            End If

            CTxt_File_Output.Text = avifilename
            CTxt_FLVFile_Output.Text = flvfilename

            SaveSetting(CREG_APPNAME, CREG_S_FILEINFO, CREG_PPTFILENAME, strFile)
            SaveSetting(CREG_APPNAME, CREG_S_FILEINFO, CREG_AVIFILENAME, avifilename)
            SaveSetting(CREG_APPNAME, CREG_S_FILEINFO, CREG_FLVFILENAME, flvfilename)

            ppt_res = PptCapture()
            ' Handles results like the manual start, except that playback uses the derived
            ' avifilename; case 4 alone re-reads the text box.
            Select Case ppt_res

                Case 0
                    ppt_res = C_MSGBOX("スライドショー録画完了しました。" & vbCrLf & _
                                       "確認の為に録画(AVI)ファイルを再生しますか？", "C", 0, MsgBoxStyle.OkOnly)
                    If ppt_res = MsgBoxResult.Yes Then
                        StartAviMovie(avifilename)
                    End If
                Case 1
                    '録画を途中終了
                    ppt_res = C_MSGBOX("スライドショーが途中終了/停止しましたので録画を終了しました。" & vbCrLf & _
                                       "終了時点までの内容で作成されています。" & vbCrLf & _
                                       "確認の為に録画(AVI)ファイルを再生しますか？", "C", 0, MsgBoxStyle.OkOnly)

                    If ppt_res = MsgBoxResult.Yes Then
                        StartAviMovie(avifilename)
                    End If
                Case 2

                Case 3
                    '録画時にオーバーした
                    ppt_res = C_MSGBOX("ディスクの空き容量が少なくなった為、録画を終了しました。" & vbCrLf & _
                                       "又は、録画(AVI)ファイルと音声(WAVE)ファイルの結合時に" & vbCrLf & _
                                       "容量が不足していたため、結合が出来ませんでした。" & vbCrLf & _
                                       "この場合は、ファイル名は同じで拡張子(.wav)が残っています。" & vbCrLf & _
                                       "後から結合する場合は充分なディスク容量を確保した後に、" & vbCrLf & _
                                       "詳細設定にある音声ファイルの結合を行ってください。" & vbCrLf & _
                                       "結合には録画ファイル＋音声ファイル分の空きスペースが必要です。" & vbCrLf & _
                                       "録画ファイルは終了時点までの内容で作成されています。" & vbCrLf & _
                                       "確認の為に録画(AVI)ファイルを再生しますか？", "C", 0, MsgBoxStyle.OkOnly)

                    If ppt_res = MsgBoxResult.Yes Then
                        StartAviMovie(avifilename)
                    End If
                Case 4
                    '録画時間制限をオーバー
                    ppt_res = C_MSGBOX("時間制限をオーバーした為、録画を終了しました。" & vbCrLf & _
                                     "録画(AVI)ファイルは終了時点までの内容で作成されています。" & vbCrLf & _
                                     "確認の為に録画(AVI)ファイルを再生しますか？", "C", 0, MsgBoxStyle.OkOnly)

                    If ppt_res = MsgBoxResult.Yes Then
                        avifilename = Trim(CTxt_File_Output.Text)
                        StartAviMovie(avifilename)
                    End If
                Case -1

                    ppt_mes = "録画中にエラーが発生しました。" & vbCrLf & _
                              "録画ファイルは正常に作成されておりません。" & vbCrLf & _
                              "エラー内容:" & vbCrLf & _
                              ErrorMessages

                    ppt_res = C_MSGBOX(ppt_mes, "E", 0, MsgBoxStyle.OkOnly)

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Messages with code &amp;HA3 are dropped before the base class sees them. For &amp;H84, after
    ''' the base class answers, a result of 1 is changed to 2; all other messages pass through
    ''' unchanged.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = &HA3 Then Return
        MyBase.WndProc(m)

        If m.Msg = &H84 And m.Result.ToInt32 = 1 Then
            m.Result = New IntPtr(2)
        End If
    End Sub

    Private Sub CBtn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Close.Click
        Me.Close()
    End Sub

    Private Sub CBtn_Min_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Min.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Returns 1 after a message when a POWERPNT process is already running, or when a PowerPoint
    ''' instance created only for this check cannot be created or read, or reports a Version below
    ''' 11; it returns 0 otherwise. Errors while listing processes are ignored, so the version check
    ''' still runs. The probe instance is quit and released before returning.
    ''' </summary>
    Private Function CheckPptStart() As Integer
        Dim w_mojiretu As String
        Dim w_Number As Decimal
        Dim w_CONFORM_OK As Boolean


        Try
            If System.Diagnostics.Process.GetProcessesByName("POWERPNT").Length > 0 Then
                C_MSGBOX("PowerPointが既に起動されています。" & vbCrLf & _
                         "起動中のPowerPointを終了後、録画を開始してください。", "I", 0, MsgBoxStyle.OkOnly)
                Return 1
            End If
        Catch ex As Exception
        End Try

        Try
            Dim pp As Object                         ' Microsoft PowerPointのオブジェクト
            pp = CreateObject("PowerPoint.Application")             ' アプリケーション名を指定
            w_mojiretu = pp.Version.ToString                         ' バージョン
            ' The version string is parsed with CDec, and a value that cannot be parsed throws and
            ' counts as unsupported. Versions 12 and 11 and higher pass; 10, 9 and lower fail.
            w_Number = CDec(w_mojiretu)
            If w_Number >= 12 Then
                w_CONFORM_OK = True
            ElseIf w_Number >= 11 Then
                w_CONFORM_OK = True
            ElseIf w_Number >= 10 Then
                w_CONFORM_OK = False
            ElseIf w_Number >= 9 Then
                w_CONFORM_OK = False
            Else
                w_CONFORM_OK = False
            End If
            Try
                pp.Quit()                                           ' アプリケーション終了
                System.Runtime.InteropServices.Marshal.ReleaseComObject(pp)
                pp = Nothing
            Catch ex As Exception
            End Try
        Catch ex As Exception
            w_CONFORM_OK = False
        End Try

        If w_CONFORM_OK = False Then
            C_MSGBOX("録画を行う為には、Office2003以上のPowerPointが必要です。" & vbCrLf & _
                     "録画は行えませんが、別撮り等の録画(AVI)ファイルを" & _
                     "学楽へアップロードする機能は利用できます。", "I", 0, MsgBoxStyle.OkOnly)
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns True as soon as the player or xdg-open has started; it does not wait for playback.
    ''' </summary>
    Private Function StartAviMovie(ByVal FileName As String) As Boolean

        Try
            ' The file is opened with its associated player; a failure shows a message and returns
            ' False. Mono's Process.Start(file) does not hand a file to the desktop's opener, so on
            ' Unix xdg-open is called for it, with the path in "/" form, once the file opens.
            If Environment.OSVersion.Platform <> PlatformID.Unix Then
                System.Diagnostics.Process.Start(FileName)
            Else
                System.IO.File.OpenRead(FileName).Close()
                System.Diagnostics.Process.Start("xdg-open", Chr(34) & FileName.Replace("\", "/") & Chr(34))
            End If
        Catch
            C_MSGBOX("録画(AVI)ファイルの再生に失敗しました。" & vbCrLf & Err.Description, "E", 0, MsgBoxStyle.OkOnly)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Joins the WAV left beside an AVI (same folder and body, .wav extension) back into it. The
    ''' AVI is first renamed to a work file, so the merge reads the work file and writes the
    ''' original name. With body "talk", C:\rec\talk.avi becomes C:\rec\PSAviWork_talk.avi and
    ''' C:\rec\talk.wav supplies the sound.
    ''' </summary>
    Private Sub CBtn_Exec_ffmpeg_merge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Exec_ffmpeg_merge.Click
        Dim avifilename As String
        Dim avifiledir As String
        Dim avifilebody As String
        Dim avifileExt As String
        Dim work_longstr As String
        Dim wp As Integer
        Dim wavfilename As String
        Dim tempfilename As String

        '録画(AVI)ファイル名指定チェック
        avifilename = Trim(CTxt_File_Output.Text)

        Try
            avifiledir = System.IO.Path.GetDirectoryName(avifilename)
            If avifiledir = Nothing Then
                avifiledir = System.IO.Path.GetPathRoot(avifilename)
            End If
        Catch
            avifiledir = ""
        End Try
        avifilebody = System.IO.Path.GetFileName(avifilename)
        work_longstr = C_Get_ItemBefore(avifilebody, ".")

        avifileExt = System.IO.Path.GetExtension(avifilename)

        If avifilebody = "" Then
            C_MSGBOX("録画(AVI)ファイル名を指定してください。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_File_Output.Focus()
            'キー移動
            Return
        End If

        If StrConv(avifileExt, VbStrConv.Uppercase) <> ".AVI" Then
            C_MSGBOX("指定の録画(AVI)ファイル名はAVIファイルではありません。", "E", 0, MsgBoxStyle.OkOnly)
            CTxt_File_Output.Focus()
            'キー移動
            Return
        End If

        If Not C_FileCheck(avifilename) Then
            C_MSGBOX("録画(AVI)ファイルが存在しません。" & vbCrLf & _
                     avifilename, "E", 0, MsgBoxStyle.OkOnly)
            CTxt_File_Output.Focus()
            'キー移動
            Return
        End If

        '音声(WAVE)ファイル名指定チェック
        wavfilename = avifiledir & "\" & work_longstr & ".wav"

        ' A missing WAV ends without a prompt; nothing has been renamed yet.
        If Not C_FileCheck(wavfilename) Then
            C_MSGBOX("音声(WAVE)ファイルが存在しません。" & vbCrLf & _
                     wavfilename, "E", 0, MsgBoxStyle.OkOnly)
            Return
        End If

        wp = C_MSGBOX("録画(AVI)ファイルに音声(WAVE)ファイルを結合しますか？", "C", 0, MsgBoxStyle.OkOnly)
        If wp <> MsgBoxResult.Yes Then
            Return
        End If

        tempfilename = avifiledir & "\" & "PSAviWork_" & avifilebody
        ' If the rename fails, the original AVI is untouched and nothing else is tried.
        If Not C_FileRename(avifilename, tempfilename) Then
            C_MSGBOX("録画(AVI)ファイルを作業ファイル名に変更できません。" & vbCrLf & _
                     tempfilename, "E", 0, MsgBoxStyle.OkOnly)
            Return
        End If

        wp = AviMargeWaveConvert(tempfilename, wavfilename, avifilename)
        ' On success the work file and the WAV are deleted, leaving only the merged AVI. On cancel
        ' or error the partial output is deleted and the work file is renamed back, restoring the
        ' AVI as it was before.
        Select Case wp
            Case 0
                '正常終了
                C_MSGBOX("音声ファイル結合が正常に終了しました。", "I", 0, MsgBoxStyle.OkOnly)
                C_FileDelete(tempfilename)
                C_FileDelete(wavfilename)
            Case 1
                '処理キャンセル
                C_MSGBOX("音声ファイル結合はキャンセルされました。", "I", 0, MsgBoxStyle.OkOnly)
                C_FileDelete(avifilename)
                C_FileRename(tempfilename, avifilename)
            Case -1
                C_MSGBOX(ErrorMessages, "E", 0, MsgBoxStyle.OkOnly)
                C_FileDelete(avifilename)
                C_FileRename(tempfilename, avifilename)
        End Select
    End Sub

    ''' <summary>
    ''' Shows the progress window and calls MergeAviWaveFile to write OutAviFileName from the two
    ''' inputs. It returns 0, or -1 with ErrorMessages set when the merge returns non-zero, and
    ''' removes the progress window on both paths.
    ''' </summary>
    Public Function AviMargeWaveConvert(ByVal AviFileName As String, ByVal WaveFileName As String, ByVal OutAviFileName As String) As Integer
        Dim fret As Integer
        C_Now_Exec_Win_Show(1, Me, "録画(AVI)ファイルに音声(WAVE)をファイル結合しています。")
        fret = PharCaptMain.PSCapt.MergeAviWaveFile(AviFileName, WaveFileName, OutAviFileName)
        If fret <> 0 Then
            ErrorMessages = "音声ファイル結合処理に失敗しました。" & vbCrLf & _
                            "FFMPEG.exe が見つかりません。"
            C_Now_Exec_Win_Unload()
            Return -1
        End If
        C_Now_Exec_Win_Unload()
        Return 0
    End Function

    ''' <summary>
    ''' Stores the new index and recomputes frame rate and minute limit at once, so the label and
    ''' the next recording follow the choice.
    ''' </summary>
    Private Sub CCmb_Capt_Quality_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCmb_Capt_Quality.SelectedIndexChanged
        Capt_Quality = CCmb_Capt_Quality.SelectedIndex
        Disp_Max_CaptTime()
    End Sub

    Private Sub CCmb_Capt_Size_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CCmb_Capt_Size.SelectedIndexChanged
        Capt_MaxSize = CCmb_Capt_Size.SelectedIndex
        Disp_Max_CaptTime()
    End Sub

    ''' <summary>
    ''' Quality 0 gives 15 fps with 40, 15 or 10 minutes for size 0, 1 or 2; quality 1 gives 10 fps
    ''' with 120, 60 or 30; quality 2 gives 5 fps with 150, 120 or 60. An index outside 0 to 2 keeps
    ''' the previous values, and demo mode then forces 2 minutes. Quality 1 with size 1 gives 10
    ''' fps, a keyframe every 300 frames and a 60-minute limit.
    ''' </summary>
    Private Sub Disp_Max_CaptTime()
        'オープニング時と、SelectedIndexChangedで起動
        '最大録画時間ラベル表示
        Select Case Capt_Quality
            Case 0
                '高速録画
                Output_FrameRate = 15
                Select Case Capt_MaxSize
                    Case 0
                        Rec_timemax = 40
                    Case 1
                        Rec_timemax = 15
                    Case 2
                        Rec_timemax = 10
                End Select
            Case 1
                '普通録画
                Output_FrameRate = 10
                Select Case Capt_MaxSize
                    Case 0
                        Rec_timemax = 120
                    Case 1
                        Rec_timemax = 60
                    Case 2
                        Rec_timemax = 30
                End Select
            Case 2
                '低速録画
                Output_FrameRate = 5

                Select Case Capt_MaxSize
                    Case 0
                        Rec_timemax = 150
                    Case 1
                        Rec_timemax = 120
                    Case 2
                        Rec_timemax = 60
                End Select
        End Select
        If DemoModeFlag = True Then
            Rec_timemax = 2
        End If

        Lbl_Capt_MaxTime.Text = "最大録画時間 " & StrConv(CStr(Rec_timemax), VbStrConv.Wide) & "分"
        Output_KeyframeEvery = Output_FrameRate * 30
        Output_MovieSize_X = 4000
        Output_MovieSize_Y = 4000

    End Sub

    ''' <summary>
    ''' Plays whatever the output box names; StartAviMovie reports a missing or unplayable file
    ''' itself.
    ''' </summary>
    Private Sub CBtn_Avi_Play_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Avi_Play.Click
        Dim avifilename As String

        '録画(AVI)ファイル名指定チェック
        avifilename = Trim(CTxt_File_Output.Text)

        StartAviMovie(avifilename)

    End Sub

End Class
