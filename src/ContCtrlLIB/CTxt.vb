' A Windows Forms TextBox that filters input by character class, reformats its text on focus
' changes and moves focus on Enter and the Up/Down arrows. Typed keys go KeyDown, then KeyPress
' (character check, then byte-length check), then TextChanged, where the whole text is re-filtered
' to catch pasted or otherwise inserted text. GotFocus and LostFocus swap the colors, reshape Text
' through Format$ and a byte-length cut, and bracket that work with m_GotFocus_Flg so the
' TextChanged filter stays out of the way. A second flag carries a "swallow this key" decision
' from KeyDown to the KeyPress of the same key.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Settings come from the designer-visible properties; every behavior is applied in the event
''' handlers below.
''' </summary>
Public Class CTxt
    Inherits System.Windows.Forms.TextBox

    Public Enum InputModes
        すべて
        数値のみ符号無し整数
        英字のみ
        英数字のみ
        大文字英字のみ
        小文字英字のみ
        半角カナ
        全角カナ
        数値のみ符号あり
        日付
        時刻
        ユーザー定義 = 99
    End Enum

    Public Enum FormatValueTypes As Integer
        文字
        数値
    End Enum

    ''' <summary>
    ''' Win32 call that injects key presses into the system input queue; used to fake Tab and
    ''' Shift+Tab so the form's normal tab order decides the next control.
    ''' </summary>
    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)

    Const VK_SHIFT As Byte = &H10
    Const VK_TAB As Byte = &H9
    ''' <summary>
    ''' Flag values for keybd_event's dwFlags: zero marks a press, the key-up bit marks a release.
    ''' </summary>
    Const KEYEVENTF_KEYDOWN As Long = &H0
    Const KEYEVENTF_KEYUP As Long = &H2
    Const EM_UNDO As Byte = 199
    Const EM_CANUNDO As Byte = 198
    Const EM_SETMODIFY As Byte = 185
    Const EM_GETMODIFY As Byte = 184
    Const OBJ_FONT As Byte = 6

    ''' <summary>
    ''' While True, CTxt_TextChanged skips the re-filter. It starts True and is set True again on
    ''' LostFocus, so text assigned while the control is not focused is never filtered; it is False
    ''' only between the end of GotFocus and the next LostFocus.
    ''' </summary>
    Private m_GotFocus_Flg As Boolean = True

    Private m_InputMode As InputModes
    Private m_NextTab As Boolean
    Private m_SelectedTextFlg As Boolean
    Private m_SetFocusMaxByte As Integer
    Private m_LostFocusMaxByte As Integer
    Private m_FormatValueType As FormatValueTypes
    Private m_SetFocusFormat As String
    Private m_LostFocusFormat As String
    Private m_SetFocusBackColor As Color
    Private m_SetFocusForeColor As Color
    '変換前の色
    Private m_BackColor As Color
    Private m_ForeColor As Color


    <Description("フォーカスを得た時に文字列を選択状態にするかを設定します。")> _
    Public Property SelectedTextFlg() As Boolean
        'オリジナルプロパティ SelectedTextFlg
        Get
            SelectedTextFlg = m_SelectedTextFlg
        End Get
        Set(ByVal Value As Boolean)
            m_SelectedTextFlg = Value
        End Set
    End Property

    <Description("改行・矢印キー上下でフォーカス移動出来る様にするか設定します。")> _
    Public Property NextTab() As Boolean
        'オリジナルプロパティ NextTab
        Get
            NextTab = m_NextTab
        End Get
        Set(ByVal Value As Boolean)
            m_NextTab = Value
        End Set
    End Property

    <Description("Formatする時の変換対象が数値として扱うのか文字のままなのかを指定します。")> _
    Public Property FormatValueType() As FormatValueTypes
        'オリジナルプロパティ FormatValueType

        Get
            FormatValueType = m_FormatValueType
        End Get
        Set(ByVal Value As FormatValueTypes)
            m_FormatValueType = Value
        End Set
    End Property

    ''' <summary>
    ''' Only values above zero cut the text; zero or a negative value leaves it whole.
    ''' </summary>
    <Description("フォーカスを得た時の文字列の最大BYTE長(超過分はカット)を指定します。 0は指定無しとみなされます。※formatとの組み合わせ時にカットしたい場合に使用してください。")> _
    Public Property SetFocusMaxByte() As Integer
        'オリジナルプロパティ SetFocusMaxByte
        Get
            SetFocusMaxByte = m_SetFocusMaxByte
        End Get
        Set(ByVal Value As Integer)
            m_SetFocusMaxByte = Value
        End Set
    End Property

    <Description("フォーカスを得た時の文字列をFormat関数により編集します。省略時は動作しません。")> _
    Public Property SetFocusFormat() As String
        'オリジナルプロパティ SetFocusFormat
        Get
            SetFocusFormat = m_SetFocusFormat
        End Get
        Set(ByVal Value As String)
            m_SetFocusFormat = Value
        End Set
    End Property

    ''' <summary>
    ''' Besides the LostFocus cut (values above zero), any nonzero value also turns on the
    ''' per-keystroke limit in 最大文字チェック.
    ''' </summary>
    <Description("ロストフォーカス時の文字列最大BYTE長(超過分はカット)を指定します。 0は指定無しとみなされます。取得できる文字列の最大BYTE長となります。")> _
    Public Property LostFocusMaxByte() As Integer
        'オリジナルプロパティ LostFocusMaxByte
        Get
            LostFocusMaxByte = m_LostFocusMaxByte
        End Get
        Set(ByVal Value As Integer)
            m_LostFocusMaxByte = Value
        End Set
    End Property

    <Description("ロストフォーカス時の文字列をFormat関数により編集します。省略時は動作しません。")> _
    Public Property LostFocusFormat() As String
        'オリジナルプロパティ LostFocusFormat
        Get
            LostFocusFormat = m_LostFocusFormat
        End Get
        Set(ByVal Value As String)
            m_LostFocusFormat = Value
        End Set
    End Property

    <Description("入力文字種を指定します。")> _
    Public Property InputMode() As InputModes
        'オリジナルプロパティ InputMode
        Get
            InputMode = m_InputMode
        End Get
        Set(ByVal Value As InputModes)
            m_InputMode = Value
        End Set
    End Property

    <Description("フォーカス時のコントロールのバックカラー指定です。")> _
    Public Property SetFocusBackColor() As Color
        'オリジナルプロパティ SetFocusBackColor
        Get
            SetFocusBackColor = m_SetFocusBackColor
        End Get
        Set(ByVal Value As Color)
            m_SetFocusBackColor = Value
        End Set
    End Property

    <Description("フォーカス時のコントロールのフォアカラー指定です。")> _
    Public Property SetFocusForeColor() As Color
        'オリジナルプロパティ SetFocusForeColor
        Get
            SetFocusForeColor = m_SetFocusForeColor
        End Get
        Set(ByVal Value As Color)
            m_SetFocusForeColor = Value
        End Set
    End Property


    ''' <summary>
    ''' NextTab defaults to True, so Enter and the arrows move focus unless a form turns it off; the
    ''' IME starts off for every instance.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        m_NextTab = True

        MyBase.ImeMode = ImeMode.Off
    End Sub

    ''' <summary>
    ''' Runs on entry: save and swap colors, normalize the text, then place the selection.
    ''' </summary>
    Private Sub CTxt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.GotFocus

        ' Keeps the TextChanged filter off while this handler rewrites Text.
        m_GotFocus_Flg = True

        m_BackColor = BackColor
        m_ForeColor = ForeColor

        BackColor = m_SetFocusBackColor
        ForeColor = m_SetFocusForeColor

        Dim i As Integer
        Dim Buf As String = Me.Text
        ' In 数値 mode only digits, '.' and '-' survive, so display formatting such as grouping
        ' separators is dropped before Val reads the text. Example: "-1,234.50" becomes
        ' "-1234.50".
        If m_FormatValueType = FormatValueTypes.数値 Then
            Dim tBuf As String = Buf
            Buf = ""
            For i = 1 To Len(tBuf)
                ' And binds tighter than Or, so this reads as a digit test or '.' or '-'.
                If Mid(tBuf, i, 1) >= "0" And Mid(tBuf, i, 1) <= "9" Or _
                    Mid(tBuf, i, 1) = "." Or _
                    Mid(tBuf, i, 1) = "-" Then

                    Buf = Buf & Mid(tBuf, i, 1)
                End If
            Next i
        End If

        If m_SetFocusFormat <> "" Then
            ' If Format$ raises an error, Resume Next continues after the failed assignment,
            ' leaving Buf unchanged and still applying the byte cut.
            On Error GoTo L0
            If m_FormatValueType = FormatValueTypes.数値 Then
                ' Val of an empty string is 0, so an empty box with a format such as "#,##0" shows
                ' "0" once focused.
                Buf = Format$(Val(Buf), m_SetFocusFormat)
            Else
                Buf = Format$(Buf, m_SetFocusFormat)
            End If
            On Error GoTo 0
        End If

        If m_SetFocusMaxByte > 0 Then

            Buf = ContTool.MidB(Buf, 1, m_SetFocusMaxByte)

        End If

        ' Comparing first avoids a needless assignment and its TextChanged event.
        If Me.Text <> Buf Then Me.Text = Buf

        ' Either select the whole text or put the caret after the last character with nothing
        ' selected.
        If m_SelectedTextFlg Then
            Me.SelectionStart = 0
            Me.SelectionLength = Len(Me.Text)
        Else
            Me.SelectionStart = Len(Me.Text)
            Me.SelectionLength = 0
        End If

        ' Only from here on does TextChanged re-filter edits.
        m_GotFocus_Flg = False

        Exit Sub
L0:
        Resume Next

    End Sub
    ''' <summary>
    ''' Runs on exit: restore colors, then format and cut the text; the result is the value other
    ''' code reads from Text.
    ''' </summary>
    Private Sub CTxt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus

        ' Turns the TextChanged filter off for the rest of the time the control is unfocused,
        ' including this handler's own Text assignment.
        m_GotFocus_Flg = True

        BackColor = m_BackColor
        ForeColor = m_ForeColor

        Dim Buf As String

        Buf = Me.Text

        ' There is no digit stripping here as in GotFocus; Val reads the text exactly as left in
        ' the box.
        If m_LostFocusFormat <> "" Then
            On Error GoTo L0
            If m_FormatValueType = FormatValueTypes.数値 Then
                Buf = Format$(Val(Buf), m_LostFocusFormat)
            Else
                Buf = Format$(Buf, m_LostFocusFormat)
            End If
            On Error GoTo 0
        End If

        ' Pasted text is not length-checked while typing, so this cut is what finally bounds Text
        ' to LostFocusMaxByte.
        If m_LostFocusMaxByte > 0 Then

            Buf = ContTool.MidB(Buf, 1, m_LostFocusMaxByte)

        End If

        If Me.Text <> Buf Then Me.Text = Buf

        Exit Sub
L0:
        Resume Next

    End Sub

    Private m_press_eventcancel As Boolean
    ''' <summary>
    ''' Turns Enter and Down into Tab and Up into Shift+Tab by injecting key events, so focus
    ''' follows the form's tab order.
    ''' </summary>
    Private Sub CTxt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Up and Down raise no KeyPress, so a flag they set must not reach a later key.
        m_press_eventcancel = False
        If m_NextTab Then
            ' A multiline box with Ctrl held keeps its normal key handling, for example so
            ' Ctrl+Enter can still reach the TextBox.
            If Me.Multiline = True And e.Control = True Then
                Exit Sub
            End If

            Select Case e.KeyCode
                Case Keys.Enter
                    ' A press followed by a release of Tab; Handled stops the TextBox from acting
                    ' on the original key.
                    keybd_event(VK_TAB, 0, KEYEVENTF_KEYDOWN, 0)
                    keybd_event(VK_TAB, 0, KEYEVENTF_KEYUP, 0)
                    e.Handled = True
                    ' Enter also produces a carriage-return KeyPress; this flag lets CTxt_KeyPress
                    ' drop it.
                    m_press_eventcancel = True

                Case Keys.Up
                    ' Shift is pressed before Tab and released after it, so the injected key is
                    ' read as Shift+Tab (previous control).
                    keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYDOWN, 0)
                    keybd_event(VK_TAB, 0, KEYEVENTF_KEYDOWN, 0)
                    keybd_event(VK_TAB, 0, KEYEVENTF_KEYUP, 0)
                    keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYUP, 0)
                    e.Handled = True
                    m_press_eventcancel = True

                Case Keys.Down
                    keybd_event(VK_TAB, 0, KEYEVENTF_KEYDOWN, 0)
                    keybd_event(VK_TAB, 0, KEYEVENTF_KEYUP, 0)
                    e.Handled = True
                    m_press_eventcancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Rejecting a key here by setting Handled keeps the character out of Text, so TextChanged
    ''' never sees it.
    ''' </summary>
    Private Sub CTxt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Consumes the flag set by KeyDown for the same keystroke and clears it.
        If m_press_eventcancel = True Then
            e.Handled = True
            m_press_eventcancel = False
            Exit Sub
        End If

        ' A character outside the current InputMode is discarded and any selection is collapsed.
        If Not 入力文字検査(Asc(e.KeyChar)) Then
            e.Handled = True
            Me.SelectionLength = 0
            Exit Sub
        End If

        ' Results 1 and 2 reject the key; 0 and 3 (exactly at the limit) let it through.
        Select Case 最大文字チェック(e.KeyChar)
            Case 0
            Case 1
                e.Handled = True
            Case 2
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Re-filters the whole text after any change while focused, which covers paste and other edits
    ''' that skip KeyPress.
    ''' </summary>
    Private Sub CTxt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged

        If Not m_GotFocus_Flg Then

            SText_ChangeCheck()

        End If
    End Sub

    ''' <summary>
    ''' Returns True when the character may be typed in the current InputMode. The control
    ''' characters in the first Case, together with Back and Cr, pass in every mode; ユーザー定義 and すべて
    ''' accept everything.
    ''' </summary>
    Private Function 入力文字検査(ByVal KeyAscii As Integer) As Boolean

        Dim b As Boolean = True
        Select Case Chr(KeyAscii)

            Case Chr(3), ControlChars.Back, ControlChars.Cr, Chr(22), Chr(24)
            Case Else
                Select Case m_InputMode
                    Case InputModes.すべて
                    Case InputModes.数値のみ符号無し整数
                        Select Case Chr(KeyAscii)
                            Case "0" To "9"
                            Case Else
                                b = False
                        End Select
                    Case InputModes.英字のみ
                        Select Case Chr(KeyAscii)
                            Case "A" To "Z"
                            Case "a" To "z"
                            Case Else
                                b = False
                        End Select
                    ' This mode also accepts '+', '-' and '.' besides letters and digits.
                    Case InputModes.英数字のみ
                        Select Case Chr(KeyAscii)
                            Case "0" To "9"
                            Case "A" To "Z"
                            Case "a" To "z"
                            Case "+"
                            Case "-"
                            Case "."

                            Case Else
                                b = False
                        End Select
                    Case InputModes.大文字英字のみ
                        Select Case Chr(KeyAscii)
                            Case "A" To "Z"
                            Case Else
                                b = False
                        End Select
                    Case InputModes.小文字英字のみ
                        Select Case Chr(KeyAscii)
                            Case "a" To "z"
                            Case Else
                                b = False
                        End Select
                    Case InputModes.半角カナ
                        Select Case Chr(KeyAscii)
                            'ﾟ（半濁点) ｰ（半角カナ長音）
                            Case "ｦ" To "ﾟ"
                            Case " "
                            Case "ｰ"
                            Case "-"
                            Case Else
                                b = False
                        End Select
                    Case InputModes.全角カナ
                        Select Case Chr(KeyAscii)
                                'ィヶーー' ー(長音)とー(全角マイナス)の違い ｰ(半角カナ長音)
                                '" "記号無しの全角SPA
                            Case "ァ" To "ヶ"
                            Case "　"
                            Case "ー"
                            Case "－"
                            Case Else
                                b = False
                        End Select
                    Case InputModes.数値のみ符号あり
                        Select Case Chr(KeyAscii)
                            Case "0" To "9"
                            Case "+"
                            Case "-"
                            Case "."
                            Case Else
                                b = False
                        End Select
                    Case InputModes.日付 '2005/02/28
                        Select Case Chr(KeyAscii)
                            Case "0" To "9"
                            Case "/"
                            Case Else
                                b = False
                        End Select
                    Case InputModes.時刻
                        Select Case Chr(KeyAscii)
                            Case "0" To "9"
                            Case ":"
                            Case Else
                                b = False
                        End Select
                    Case InputModes.ユーザー定義

                End Select
        End Select
        入力文字検査 = b
End Function

    ''' <summary>
    ''' Removes every character not allowed by InputMode, plus CR, LF and Tab (a CR+LF pair is kept
    ''' when Multiline). If anything was removed, it writes the text back and puts the caret at the
    ''' end. The write raises TextChanged again, but the second pass finds nothing to remove, so it
    ''' ends there. Returns False when text was changed.
    ''' </summary>
    Private Function SText_ChangeCheck() As Boolean

        Dim i As Long
        Dim Ret_Sw As Boolean

        Dim BufferStr As String
        BufferStr = Me.Text

        Dim jCnt As Long
        Dim BufferLen As Long
        BufferLen = Len(BufferStr)
        Ret_Sw = True

        jCnt = 0
        ' i counts positions of the original text, while jCnt indexes the shrinking BufferStr.
        ' Example, 数値のみ符号無し整数 with "12a3": at jCnt 3 the 'a' is cut, giving "123", and jCnt steps
        ' back to 2; the next pass reads jCnt 3, which is '3'.
        For i = 1 To BufferLen
            jCnt = jCnt + 1
            Select Case Mid$(BufferStr, jCnt, 1)
                Case Chr(13), Chr(10), Chr(9)
                    ' Both halves of the pair are skipped by advancing jCnt and i together.
                    If Me.Multiline And Mid$(BufferStr, jCnt, 2) = ControlChars.CrLf Then
                        jCnt = jCnt + 1
                        i = i + 1
                        GoTo ToCheck_Next

                    End If
                    Ret_Sw = False
                    ' Cuts the character at jCnt. BufferLen is the original length; when the
                    ' requested length runs past the end, Mid$ returns only the characters that
                    ' remain.
                    BufferStr = Mid$(BufferStr, 1, jCnt - 1) & Mid$(BufferStr, jCnt + 1, (BufferLen - jCnt))
                    ' Stepping back makes the next iteration read the character that moved into
                    ' this position.
                    jCnt = jCnt - 1
                    GoTo ToCheck_Next
            End Select
            Select Case InputMode
                Case InputModes.すべて
                Case InputModes.数値のみ符号無し整数
                    Select Case Mid$(BufferStr, jCnt, 1)
                        Case "0"
                        Case "1"
                        Case "2"
                        Case "3"
                        Case "4"
                        Case "5"
                        Case "6"
                        Case "7"
                        Case "8"
                        Case "9"
                        Case Else
                            Ret_Sw = False
                            BufferStr = Mid$(BufferStr, 1, jCnt - 1) & Mid$(BufferStr, jCnt + 1, (BufferLen - jCnt))
                            jCnt = jCnt - 1
                    End Select
                Case InputModes.英字のみ
                    Select Case Mid$(BufferStr, jCnt, 1)
                        Case "A" To "Z"
                        Case "a" To "z"
                        Case Else
                            Ret_Sw = False
                            BufferStr = Mid$(BufferStr, 1, jCnt - 1) & Mid$(BufferStr, jCnt + 1, (BufferLen - jCnt))
                            jCnt = jCnt - 1
                    End Select
                Case InputModes.英数字のみ
                    Select Case Mid$(BufferStr, jCnt, 1)
                        Case "0"
                        Case "1"
                        Case "2"
                        Case "3"
                        Case "4"
                        Case "5"
                        Case "6"
                        Case "7"
                        Case "8"
                        Case "9"
                        Case "."
                        Case "-"
                        Case "+"
                        Case "A" To "Z"
                        Case "a" To "z"
                        Case Else
                            Ret_Sw = False
                            BufferStr = Mid$(BufferStr, 1, jCnt - 1) & Mid$(BufferStr, jCnt + 1, (BufferLen - jCnt))
                            jCnt = jCnt - 1
                    End Select
                Case InputModes.大文字英字のみ
                    Select Case Mid$(BufferStr, jCnt, 1)
                        Case "A" To "Z"
                        Case Else
                            Ret_Sw = False
                            BufferStr = Mid$(BufferStr, 1, jCnt - 1) & Mid$(BufferStr, jCnt + 1, (BufferLen - jCnt))
                            jCnt = jCnt - 1
                    End Select
                Case InputModes.小文字英字のみ
                    Select Case Mid$(BufferStr, jCnt, 1)
                        Case "a" To "z"
                        Case Else
                            Ret_Sw = False
                            BufferStr = Mid$(BufferStr, 1, jCnt - 1) & Mid$(BufferStr, jCnt + 1, (BufferLen - jCnt))
                            jCnt = jCnt - 1
                    End Select
                Case InputModes.半角カナ
                    Select Case Mid$(BufferStr, jCnt, 1)
                        Case "ｦ" To "ﾟ"
                        Case " "
                        Case "ｰ"
                        Case "-"
                        Case Else
                            Ret_Sw = False
                            BufferStr = Mid$(BufferStr, 1, jCnt - 1) & Mid$(BufferStr, jCnt + 1, (BufferLen - jCnt))
                            jCnt = jCnt - 1
                    End Select
                Case InputModes.全角カナ
                    Select Case Mid$(BufferStr, jCnt, 1)
                        Case "ァ" To "ヶ"
                        Case "　"
                        Case "ー"
                        Case "－"
                        Case Else
                            Ret_Sw = False
                            BufferStr = Mid$(BufferStr, 1, jCnt - 1) & Mid$(BufferStr, jCnt + 1, (BufferLen - jCnt))
                            jCnt = jCnt - 1
                    End Select
                Case InputModes.数値のみ符号あり
                    Select Case Mid$(BufferStr, jCnt, 1)
                        Case "0"
                        Case "1"
                        Case "2"
                        Case "3"
                        Case "4"
                        Case "5"
                        Case "6"
                        Case "7"
                        Case "8"
                        Case "9"
                        Case "."
                        Case "-"
                        Case "+"
                        Case Else
                            Ret_Sw = False
                            BufferStr = Mid$(BufferStr, 1, jCnt - 1) & Mid$(BufferStr, jCnt + 1, (BufferLen - jCnt))
                            jCnt = jCnt - 1
                    End Select
                Case InputModes.日付
                    Select Case Mid$(BufferStr, jCnt, 1)
                        Case "0"
                        Case "1"
                        Case "2"
                        Case "3"
                        Case "4"
                        Case "5"
                        Case "6"
                        Case "7"
                        Case "8"
                        Case "9"
                        Case "/"
                        Case Else
                            Ret_Sw = False
                            BufferStr = Mid$(BufferStr, 1, jCnt - 1) & Mid$(BufferStr, jCnt + 1, (BufferLen - jCnt))
                            jCnt = jCnt - 1
                    End Select
                Case InputModes.時刻
                    Select Case Mid$(BufferStr, jCnt, 1)
                        Case "0"
                        Case "1"
                        Case "2"
                        Case "3"
                        Case "4"
                        Case "5"
                        Case "6"
                        Case "7"
                        Case "8"
                        Case "9"
                        Case ":"
                        Case Else
                            Ret_Sw = False
                            BufferStr = Mid$(BufferStr, 1, jCnt - 1) & Mid$(BufferStr, jCnt + 1, (BufferLen - jCnt))
                            jCnt = jCnt - 1
                    End Select
                ' Like すべて, ユーザー定義 removes nothing here; only control characters are stripped.
                Case InputModes.ユーザー定義

            End Select
ToCheck_Next:
        Next
        ' Writing Text only when something was removed avoids an extra TextChanged when the text
        ' is already valid.
        If Not Ret_Sw Then
            Me.Text = BufferStr
            Me.SelectionStart() = Len(Me.Text())
        End If
        SText_ChangeCheck = Ret_Sw
    End Function
    ''' <summary>
    ''' Predicts the byte length of Text after the pending key, measured by ContTool.LenB against
    ''' LostFocusMaxByte. Backspace, and any key when the limit is zero, return 0. Example with a
    ''' limit of 4: if Text already measures 4 and nothing is selected, the result is 1; if the
    ''' candidate string measures 5, it is 2; if it measures exactly 4, it is 3.
    ''' </summary>
    Private Function 最大文字チェック(ByVal InputChr As String) As Integer
        'return
        '0 チェックＯＫ
        '1 バイト数オーバー
        '2 バイト数オーバー(これ以上入力できない)
        '3 バイトフルMAX

        '選択範囲あり、又は文字未入力時で全選択の場合はFLG=0提供済

        Dim str As String
        最大文字チェック = 0
        If Me.m_LostFocusMaxByte <> 0 Then
            'MAXバイト数指定有り時

            Select Case InputChr
                Case ControlChars.Back
                Case Else
                    If Me.SelectionLength <> 0 Then
                        '選択範囲有り時は選択範囲を設定されているものとみなす。
                        str = Microsoft.VisualBasic.Mid(Me.Text, 1, Me.SelectionStart) & _
                          InputChr & _
                          Microsoft.VisualBasic.Mid(Me.Text, Me.SelectionStart + Me.SelectionLength + 1, Microsoft.VisualBasic.Len(Me.Text) - (Me.SelectionStart + Me.SelectionLength))
                    Else
                        '選択範囲無し時は後ろにくっ付けとく
                        str = Me.Text & InputChr

                    End If

                    ' A full box with a selection falls through to the candidate checks, because
                    ' typing over the selection may still fit.
                    If (m_LostFocusMaxByte = ContTool.LenB(Text)) And Me.SelectionLength = 0 Then
                        '２文字めを打った時にＭaxになりboeし(これ以降文字が打てなくなる)
                        '文字列の全選択でなければMaxフル時文字入力可能なので、次ではじく
                        最大文字チェック = 1
                    ElseIf (Me.m_LostFocusMaxByte < ContTool.LenB(str)) Then
                        '3文字めを打った時にＭaxになりboe
                        最大文字チェック = 2
                    ElseIf m_LostFocusMaxByte = ContTool.LenB(str) Then
                        '全選択されていなければまだ入力可能
                        最大文字チェック = 3
                    End If
            End Select

        End If


    End Function
End Class
