' Implements a topmost dialog that lets the user choose a window on screen by hovering and
' clicking, and reports the result through public fields that the caller reads after the form
' closes. Clicking the select button hides the form and runs a polling loop. The loop outlines the
' window under the cursor in red on the screen device context until the left button is pressed. It
' then shows the chosen handle and title. A timer and an adjust button use the shared SelectRect
' to measure m_startselwnd and resize ppt_startselwnd so that m_startselwnd becomes 800x600.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Public Class PharDispWindowSel
    '----------------------CopyWindow用API
    Const SRCCOPY As Integer = &HCC0020
    Const SRCPAINT As Integer = &HEE0086
    Const SRCAND As Integer = &H8800C6
    Const SRCINVERT As Integer = &H660046
    Const SRCERASE As Integer = &H440328
    Const NOTSRCCOPY As Integer = &H330008
    Const NOTSRCERASE As Integer = &H1100A6
    Const MERGECOPY As Integer = &HC000CA
    Const MERGEPAINT As Integer = &HBB0226
    Const PATCOPY As Integer = &HF00021
    Const PATPAINT As Integer = &HFB0A09
    Const PATINVERT As Integer = &H5A0049
    Const DSTINVERT As Integer = &H550009
    Const BLACKNESS As Integer = &H42
    Const WHITENESS As Integer = &HFF0062

    ''' <summary>
    ''' Virtual-key codes for the left and right mouse buttons, passed to GetAsyncKeyState.
    ''' </summary>
    Const MOUSE_LEFT As Integer = 1
    Const MOUSE_RIGHT As Integer = 2


    ''' <summary>
    ''' Dialog result that the caller reads. It stays No unless a button handler sets Yes or Ok.
    ''' </summary>
    Public m_return_flag As MsgBoxResult = MsgBoxResult.No
    ''' <summary>
    ''' Handle picked by Select_Wnd; 0 means no window was selected.
    ''' </summary>
    Public m_return_hwnd As Integer
    ''' <summary>
    ''' A value of 1 switches the dialog to a single OK button; any other value keeps Yes/No.
    ''' </summary>
    Public m_mode As Integer = 0
    Public m_startselwnd As Integer = 0  'アクティベート表示の際に選択した録画対象ウィンドウ指定 連携録画実行中　起動したアプリケーションで使用
    ''' <summary>
    ''' Set after the first successful activation so the show sequence in Activated runs only once.
    ''' </summary>
    Private m_one_disp As Boolean = False
    ''' <summary>
    ''' Scratch rectangle in screen coordinates. The selection loop, the timer and the adjust button
    ''' all overwrite it, and CaptureWindow_BoxDraw draws from it.
    ''' </summary>
    Private SelectRect As RECT
    ''' <summary>
    ''' Rectangle of the window currently outlined; used to repaint that area when the outline is
    ''' removed.
    ''' </summary>
    Private OldSelectRect As RECT
    ''' <summary>
    ''' Handle of the window currently outlined, or 0 when nothing is drawn.
    ''' </summary>
    Private old_Selecthwnd As Integer = 0
    ''' <summary>
    ''' Window that CBtn_WinAdjust moves and resizes so that m_startselwnd reaches 800x600.
    ''' </summary>
    Public ppt_startselwnd As Integer = 0

    Private Structure RECT
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer
    End Structure

    Private Structure APIPOINT
        Dim X As Integer
        Dim Y As Integer
    End Structure

    '座標変更できるようにする
    Private Declare Function MoveWindow Lib "user32" (ByVal hwnd As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer

    Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hWnd As Integer, ByVal lpString As String, ByVal nMaxCount As Integer) As Long

    Private Declare Function GetDC Lib "user32" (ByVal hWnd As IntPtr) As Integer

    Private Declare Function GetWindowDC Lib "user32" (ByVal hWnd As IntPtr) As Integer

    Private Declare Function BitBlt Lib "gdi32" _
                    (ByVal hDestDC As Long, _
                     ByVal x As Long, _
                     ByVal y As Long, _
                     ByVal nWidth As Long, _
                     ByVal nHeight As Long, _
                     ByVal hSrcDC As Long, _
                     ByVal xSrc As Long, _
                     ByVal ySrc As Long, _
                     ByVal dwRop As Long) As Long

    Private Declare Function StretchBlt Lib "gdi32" _
                    (ByVal hdc As Long, _
                     ByVal x As Long, _
                     ByVal y As Long, _
                     ByVal nWidth As Long, _
                     ByVal nHeight As Long, _
                     ByVal hSrcDC As Long, _
                     ByVal xSrc As Long, _
                     ByVal ySrc As Long, _
                     ByVal nSrcWidth As Long, _
                     ByVal nSrcHeight As Long, _
                     ByVal dwRop As Long) As Long

    'API関数宣言
    Private Declare Function ReleaseDC Lib "user32" _
                    (ByVal hwnd As Integer, _
                     ByVal hdc As Long) As Long

    Private Declare Function GetWindowRect Lib "user32" _
                    (ByVal hWnd As Integer, _
                     ByRef lpRect As RECT) As Long

    Private Declare Function GetClientRect Lib "user32" _
                    (ByVal hWnd As Integer, _
                     ByRef lpRect As RECT) As Long

    Private Declare Function FindWindow Lib "user32" _
                    (ByVal lpClassName As String, _
                     ByVal lpWindowName As String) As Long

    Private Declare Function WindowFromPoint Lib "user32" (ByVal xPoint As Integer, ByVal yPoint As Integer) As Integer

    Private Declare Function GetCursorPos Lib "user32" _
                    (ByRef lpPoint As APIPOINT) As Long

    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Short

    Private Declare Function UpdateWindow Lib "user32" (ByVal hwnd As IntPtr) As Long

    Private Declare Function LineTo Lib "gdi32" (ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer) As Integer
    Private Declare Function CreatePen Lib "gdi32" (ByVal nPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As Integer
    Private Declare Function SelectObject Lib "gdi32" (ByVal hdc As Integer, ByVal hObject As Integer) As Integer
    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer

    Private Declare Function InvalidateRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT, ByVal bErase As Boolean) As Boolean

    Private Declare Function DrawFocusRect Lib "user32" (ByVal hdc As Integer, ByRef lpRect As RECT) As Long


    Private Sub WindowSelMsgBox_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' 2重呼び出しの時は出力しない
        If m_one_disp Then Return

        ' Minimizing and restoring, then forcing Visible, brings back the form that Load hid.
        Me.WindowState = FormWindowState.Minimized
        Me.WindowState = FormWindowState.Normal
        ' 無事に表示されたらフラグセット
        Me.Visible = True
        m_one_disp = True
    End Sub
    Private Sub WindowSelMsgBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Starts hidden; Activated makes it visible once it is activated.
        Me.Visible = False
        'YES ON　モード
        If m_mode = 1 Then
            ' In OK mode the Yes button takes the No button's position and No is hidden, so one
            ' centred-looking button remains.
            Me.CBtn_Yes.Left = Me.CBtn_No.Left
            Me.CBtn_No.Visible = False
            Me.CBtn_Yes.Text = "O K"
        End If

        Me.Lbl_SelWindowName.Text = "非選択"
        Me.TopMost = True
    End Sub

    Private Sub CBtn_Yes_Click(sender As System.Object, e As System.EventArgs) Handles CBtn_Yes.Click
        If m_mode = 1 Then
            m_return_flag = MsgBoxResult.Ok
        Else
            m_return_flag = MsgBoxResult.Yes
        End If
        Me.Close()
    End Sub
    Private Sub CBtn_No_Click(sender As System.Object, e As System.EventArgs) Handles CBtn_No.Click
        ' Outside OK mode, No leaves m_return_flag at its current value, which is No by default.
        If m_mode = 1 Then
            m_return_flag = MsgBoxResult.Ok
        Else
        End If
        Me.Close()
    End Sub
    Private Sub CBtn_RectSel_Click(sender As System.Object, e As System.EventArgs) Handles CBtn_RectSel.Click
        ' The form is hidden during selection so it cannot be hovered or outlined itself.
        Me.Visible = False
        m_return_hwnd = Select_Wnd()
        If m_return_hwnd = 0 Then
            Me.Lbl_SelWindowName.Text = "非選択"
        Else
            Me.Lbl_SelWindowName.Text = "[選択ｳｲﾝﾄﾞｳ]" & CStr(m_return_hwnd) & ":" & GetWindow_Title(m_return_hwnd)
        End If
        Me.Visible = True
    End Sub
    Private Function Select_Wnd() As Integer
        Dim i As Integer
        Dim DeskWindowhwnd As Integer = 0


        Dim SelectGp As Graphics
        Dim StandardPoint As APIPOINT = New APIPOINT

        SelectRect = New RECT
        OldSelectRect = New RECT

        ' After the short pause, the first loop spins until GetAsyncKeyState reports the left
        ' button as not down. This stops the click on the select button from ending the selection
        ' at once.
        System.Threading.Thread.Sleep(100)
        'フォーカスを取得したときに選択されたため修正
        Do
            System.Windows.Forms.Application.DoEvents()
        Loop While Not Me.GetAsyncKeyState(MOUSE_LEFT) = 0


        DeskWindowhwnd = 0
        i = 0

        Do
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(100)
            ' A left press ends the loop. DeskWindowhwnd then still holds the handle found on the
            ' previous poll, or 0 if that poll failed. It is also cleared when the last measured
            ' rectangle has a zero right or bottom.
            If Not Me.GetAsyncKeyState(MOUSE_LEFT) = 0 Then
                If SelectRect.bottom = 0 Or SelectRect.right = 0 Then
                    DeskWindowhwnd = 0
                End If
                Exit Do
            End If

            DeskWindowhwnd = 0

            ' GetCursorPos returns 0 on failure; in that case any outline is removed and the poll
            ' is skipped.
            If Me.GetCursorPos(StandardPoint) = 0 Then
                'WindowFromPointに失敗すると、気持ち悪いので
                If Not old_Selecthwnd = 0 Then
                    CaptureWindow_BoxDraw(old_Selecthwnd, False)
                    old_Selecthwnd = 0
                End If
                Continue Do
            End If

            DeskWindowhwnd = Me.WindowFromPoint(StandardPoint.X, StandardPoint.Y)


            If DeskWindowhwnd = 0 Then
                If Not old_Selecthwnd = 0 Then
                    CaptureWindow_BoxDraw(old_Selecthwnd, False)
                    old_Selecthwnd = 0
                End If
                Continue Do
            End If

            Me.GetWindowRect(DeskWindowhwnd, SelectRect)

            'ちらつかない処理
            If Not old_Selecthwnd = DeskWindowhwnd Then
                If Not old_Selecthwnd = 0 Then
                    CaptureWindow_BoxDraw(old_Selecthwnd, False)
                    old_Selecthwnd = 0
                End If
                CaptureWindow_BoxDraw(DeskWindowhwnd, True)
                old_Selecthwnd = DeskWindowhwnd
                OldSelectRect = SelectRect
                i = 5
            Else
                If i > 5 Then
                    CaptureWindow_BoxDraw(DeskWindowhwnd, True)
                    old_Selecthwnd = DeskWindowhwnd
                    i = 0
                End If

                i = i + 1
            End If
        Loop

        ' Removes the final outline and repaints its area with erase so no red pixels remain on
        ' other windows.
        If Not old_Selecthwnd = 0 Then
            CaptureWindow_BoxDraw(old_Selecthwnd, False)
            old_Selecthwnd = 0
            Me.InvalidateRect(IntPtr.Zero, OldSelectRect, True)
        End If

        Select_Wnd = DeskWindowhwnd
    End Function

    ''' <summary>
    ''' Draws a 2-pixel red rectangle at SelectRect directly on the screen device context from
    ''' GetDC(0). With drawmode False it instead invalidates OldSelectRect on all windows so they
    ''' repaint over the old box. The DC is released on both paths.
    ''' </summary>
    Public Sub CaptureWindow_BoxDraw(ByVal Selecthwnd As Integer, ByVal drawmode As Boolean)
        Dim DestDC As Integer
        Dim g As System.Drawing.Graphics
        Dim p As New System.Drawing.Pen(System.Drawing.Color.Red, 2)

        Dim r1 As New RECT
        Dim r0 As New RECT
        Dim rC As New RECT

        DestDC = GetDC(IntPtr.Zero)

        If drawmode Then
            ' Width and height come from the rectangle edges, e.g. left 100, right 500 gives a
            ' width of 400.
            r1 = SelectRect
        Else
            r1 = OldSelectRect
            Me.InvalidateRect(IntPtr.Zero, OldSelectRect, False)
            ReleaseDC(0, DestDC)
            p.Dispose()
            Return
        End If

        g = System.Drawing.Graphics.FromHdc(DestDC)

        '描画
        g.DrawRectangle(p, r1.left, r1.top, r1.right - r1.left, r1.bottom - r1.top)

        g.Dispose()
        ReleaseDC(0, DestDC)
        p.Dispose()
    End Sub
    ''' <summary>
    ''' Fills a 255-character buffer of spaces through GetWindowTextA and trims the surrounding
    ''' padding from the result.
    ''' </summary>
    Public Function GetWindow_Title(ByVal Selecthwnd As Integer) As String
        Dim s As String
        Dim rc As Long
        Dim mw As Long
        mw = 255
        s = Space(mw)
        rc = GetWindowText(Selecthwnd, s, mw)
        GetWindow_Title = Trim(s)
    End Function

    Private Sub CBtn_Close_Click(sender As System.Object, e As System.EventArgs) Handles CBtn_Close.Click
        ' Close always reports No, regardless of mode.
        m_return_flag = MsgBoxResult.No
        Me.Close()
    End Sub

    ''' <summary>
    ''' Ignores double-clicks on the non-client area, so the title bar cannot maximize or restore
    ''' the form.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_NCLBUTTONDBLCLK As Integer = &HA3

        ' 非クライアント領域のダブルクリックは処理しない
        If m.Msg = WM_NCLBUTTONDBLCLK Then
            Return
        End If

        MyBase.WndProc(m)

        ' 0x84 is WM_NCHITTEST. When the default handling reports the client area (1), the result
        ' is changed to the caption (2), so dragging anywhere on the form moves it.
        If m.Msg = &H84 And m.Result.ToInt32 = 1 Then
            'タイトルバー以外でウインドウを移動可能にする(仮)
            m.Result = CType(2, IntPtr)
        End If
    End Sub

    ''' <summary>
    ''' Shows the current outer size of m_startselwnd as "WxH", e.g. left 0 and right 800 give a
    ''' width of 800. The label is blank when no window is set or the call throws.
    ''' </summary>
    Private Sub Tim_pptsize_Tick(sender As System.Object, e As System.EventArgs) Handles Tim_pptsize.Tick
        Dim ppt_w_size As Integer
        Dim ppt_h_size As Integer
        Try
            If Not m_startselwnd = 0 Then
                GetWindowRect(Me.m_startselwnd, Me.SelectRect)
                ppt_w_size = Me.SelectRect.right - Me.SelectRect.left
                ppt_h_size = Me.SelectRect.bottom - Me.SelectRect.top
                Me.Lbl_ppt_size.Text = ppt_w_size.ToString & "x" & ppt_h_size.ToString
            Else
                Me.Lbl_ppt_size.Text = ""
            End If
        Catch ex As Exception
            Me.Lbl_ppt_size.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Measures how far m_startselwnd is from 800x600 and grows or shrinks ppt_startselwnd by that
    ''' amount, moving it to the screen origin. For example, an inner window of 780x560 gives
    ''' +20,+40, so an outer window of 1000x700 becomes 1020x740.
    ''' </summary>
    Private Sub CBtn_WinAdjust_Click(sender As System.Object, e As System.EventArgs) Handles CBtn_WinAdjust.Click
        Dim ppt_w_size As Integer
        Dim ppt_h_size As Integer
        Dim win_w_ad As Integer
        Dim win_h_ad As Integer
        Try
            GetWindowRect(Me.m_startselwnd, Me.SelectRect)
            ppt_w_size = Me.SelectRect.right - Me.SelectRect.left
            ppt_h_size = Me.SelectRect.bottom - Me.SelectRect.top
            win_w_ad = 800 - ppt_w_size
            win_h_ad = 600 - ppt_h_size

            GetWindowRect(Me.ppt_startselwnd, Me.SelectRect)
            ppt_w_size = Me.SelectRect.right - Me.SelectRect.left
            ppt_h_size = Me.SelectRect.bottom - Me.SelectRect.top
            MoveWindow(Me.ppt_startselwnd, 0, 0, ppt_w_size + win_w_ad, ppt_h_size + win_h_ad, 1)
            '確認
            GetWindowRect(Me.m_startselwnd, Me.SelectRect)
            ppt_w_size = Me.SelectRect.right - Me.SelectRect.left
            ppt_h_size = Me.SelectRect.bottom - Me.SelectRect.top
            win_w_ad = 800 - ppt_w_size
            win_h_ad = 600 - ppt_h_size

            If win_w_ad = 0 And win_h_ad = 0 Then
            Else
                GetWindowRect(Me.ppt_startselwnd, Me.SelectRect)
                ppt_w_size = Me.SelectRect.right - Me.SelectRect.left
                ppt_h_size = Me.SelectRect.bottom - Me.SelectRect.top
                MoveWindow(Me.ppt_startselwnd, 0, 0, ppt_w_size + win_w_ad, ppt_h_size + win_h_ad, 1)
            End If

        Catch ex As Exception
        End Try
    End Sub
End Class
