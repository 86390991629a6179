''' <summary>
''' Wraps an inner button, Item_Button, inside a label, Item_label, that shows as a colored frame
''' around it, and passes the button's text, alignment and flat style through as its own properties.
''' User_Control_Resize lays the two out from ColorLabelVisible and ColorLabelSize. It runs on every
''' resize, on changes to those two properties and once at construction. While the inner button has
''' focus, the ColorLabel timer steps the frame through a darkening color cycle, and losing focus
''' stops it and restores LabelBackColor. Enter raises this control's own Click, and the arrow keys
''' move focus by simulating Tab or Shift+Tab.
''' </summary>
<System.ComponentModel.DefaultEvent("Click")> _
Public Class CButton
    Inherits System.Windows.Forms.UserControl
    'キーボードイベーント
    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, _
       ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)

    '以下、Shift+Tab
    Private Const VK_SHIFT As Byte = &H10
    Private Const VK_TAB As Byte = &H9
    ''' <summary>
    ''' Values for keybd_event's dwFlags: 0 presses a key and 2 releases it, so each simulated key
    ''' needs both calls.
    ''' </summary>
    Private Const KEYEVENTF_KEYDOWN As Byte = &H0
    Private Const KEYEVENTF_KEYUP As Byte = &H2

    'プロパティフィールド
    Private m_text As String
    Private m_ColorLabelVisible As Boolean
    Private m_ColorLabelSize As Int16
    Private m_LabelBackColor As Color
    Private m_LabelBlinkColor As Color
    Private m_LabelBlinkInterval As Int16
    ''' <summary>
    ''' True only while Item_Button has focus; ColorLabel_Tick checks it, so a tick that arrives
    ''' after focus is lost changes nothing.
    ''' </summary>
    Private m_timer_onflg As Boolean
    Private m_TextAlign As System.Drawing.ContentAlignment
    Private m_FlatStyle As FlatStyle

    Private m_press_eventcancel As Boolean

    ''' <summary>
    ''' These attributes put Text back in the designer's property grid and generated code; the value
    ''' is kept in m_text and pushed to Item_Button on every set.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible), _
      System.ComponentModel.Browsable(True)> _
    Public Overrides Property Text() As String
        Get
            Return m_text
        End Get
        Set(ByVal value As String)
            m_text = value
            Item_Button.Text = m_text
        End Set
    End Property

    <System.ComponentModel.Description("ボタンの周りに色付きラベル枠を表示するかを設定します。")> _
    Public Property ColorLabelVisible() As Boolean
        Get
            Return m_ColorLabelVisible
        End Get
        Set(ByVal value As Boolean)
            m_ColorLabelVisible = value
            User_Control_Resize()
        End Set
    End Property

    <System.ComponentModel.Description("色付きラベル枠の幅を設定します。")> _
    Public Property ColorLabelSize() As Int16
        Get
            Return m_ColorLabelSize
        End Get
        Set(ByVal value As Int16)
            m_ColorLabelSize = value
            User_Control_Resize()
        End Set
    End Property

    <System.ComponentModel.Description("色付きラベル枠のフォーカス時の点滅速度を指定します。０だと点滅しません。")> _
    Public Property LabelBlinkInterval() As Int16
        Get
            Return m_LabelBlinkInterval
        End Get
        Set(ByVal value As Int16)
            ' Only read when the button gains focus, so a new interval takes effect on the next
            ' focus.
            m_LabelBlinkInterval = value
        End Set
    End Property

    <System.ComponentModel.Description("色付きラベル枠の色を指定します。")> _
    Public Property LabelBackColor() As Color
        Get
            Return m_LabelBackColor
        End Get
        Set(ByVal value As Color)
            m_LabelBackColor = value
            Item_label.BackColor = value
        End Set
    End Property

    <System.ComponentModel.Description("色付きラベル枠のフォーカス時の色を指定します。")> _
    Public Property LabelBlinkColor() As Color
        Get
            Return m_LabelBlinkColor
        End Get
        Set(ByVal value As Color)
            m_LabelBlinkColor = value
        End Set
    End Property

    <System.ComponentModel.Description("ボタンの表面に表示される文字列の配置方法を指定します。")> _
    Public Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal value As System.Drawing.ContentAlignment)
            m_TextAlign = value
            Item_Button.TextAlign = m_TextAlign
        End Set
    End Property

    <System.ComponentModel.Description("ユーザーがマウスポインタをコントロールの上に乗せた場合のボタンの表現方法を指定します。")> _
    Public Property FlatStyle() As FlatStyle
        Get
            Return m_FlatStyle
        End Get
        Set(ByVal value As FlatStyle)
            m_FlatStyle = value
            Item_Button.FlatStyle = m_FlatStyle
        End Set
    End Property

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_timer_onflg = False
        m_ColorLabelVisible = True
        m_ColorLabelSize = 4
        m_LabelBlinkInterval = 100
        m_LabelBackColor = Item_label.BackColor
        m_LabelBlinkColor = Item_label.BackColor
        m_TextAlign = Item_Button.TextAlign
        m_FlatStyle = Item_Button.FlatStyle
        User_Control_Resize()
    End Sub

    Private Sub CButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        User_Control_Resize()
    End Sub

    Private Sub User_Control_Resize()
        ' An error while sizing jumps to L0, skipping the remaining steps but still refreshing the
        ' button.
        On Error GoTo L0
        If m_ColorLabelVisible Then
            Item_label.Visible = True
            Item_label.Top = 0
            Item_label.Left = 0
            Item_label.Height = Me.Height
            Item_label.Width = Me.Width

            ' The button is inset by the frame width on every side: a 100x30 control with
            ' ColorLabelSize 4 gives a button at (4,4) sized 92x22, leaving a 4-pixel band of
            ' label around it.
            Item_Button.Top = m_ColorLabelSize
            Item_Button.Left = m_ColorLabelSize
            Item_Button.Height = Me.Height - (m_ColorLabelSize * 2)
            Item_Button.Width = Me.Width - (m_ColorLabelSize * 2)
        Else
            Item_label.Visible = False
            Item_Button.Top = 0
            Item_Button.Left = 0
            Item_Button.Height = Me.Height
            Item_Button.Width = Me.Width
        End If
L0:
        On Error GoTo 0
        Item_Button.Refresh()
    End Sub

    Private Sub Item_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Item_Button.Click
        ' Pending window messages are processed before focus moves to the button and the control's
        ' own Click is raised, which is the event that code using CButton handles.
        Application.DoEvents()
        Item_Button.Focus()
        Me.OnClick(e)
    End Sub

    ''' <summary>
    ''' Step counter for the blink cycle; ColorLabel_Tick advances it from 0 to 7 and wraps it to 0.
    ''' It is not reset on focus changes, so a new blink resumes mid-cycle.
    ''' </summary>
    Dim w As Long

    Private Sub ColorLabel_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColorLabel.Tick
        If m_timer_onflg = False Then
            Exit Sub
        End If
        Dim r, g, b As Integer
        r = m_LabelBlinkColor.R
        g = m_LabelBlinkColor.G
        b = m_LabelBlinkColor.B

        ' Every channel darkens by 10 per step: a channel of 200 gives 200, 190, and so on down to
        ' 130 for steps 0 to 7, then jumps back to 200. Results below zero are floored at 0, and
        ' alpha is kept from LabelBlinkColor.
        r = r - (w * 10)
        g = g - (w * 10)
        b = b - (w * 10)

        If r <= 0 Then r = 0
        If g <= 0 Then g = 0
        If b <= 0 Then b = 0

        If r >= 255 Then r = 255
        If g >= 255 Then g = 255
        If b >= 255 Then b = 255

        Item_label.BackColor = Color.FromArgb(m_LabelBlinkColor.A, r, g, b)

        w = w + 1

        If w > 7 Then
            w = 0
        End If
    End Sub

    Private Sub Item_Button_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Item_Button.GotFocus
        m_timer_onflg = True

        ' An interval of zero or less disables blinking; the timer also stays off while the frame
        ' is hidden, though m_timer_onflg is still set.
        If m_LabelBlinkInterval <= 0 Then
            ColorLabel.Enabled = False
        Else
            If m_ColorLabelVisible Then
                ColorLabel.Enabled = True
                ColorLabel.Interval = m_LabelBlinkInterval
            End If
        End If
    End Sub

    Private Sub Item_Button_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Item_Button.LostFocus
        m_timer_onflg = False
        ' The base color is restored only if the timer was running, so a frame that never blinked
        ' keeps its current color.
        If ColorLabel.Enabled Then
            ColorLabel.Enabled = False
            Item_label.BackColor = m_LabelBackColor
        End If
    End Sub

    ''' <summary>
    ''' Returning True consumes the key so the form does not act on it as well. Up and Left simulate
    ''' Shift+Tab, and Down and Right simulate Tab, so the tab order decides which control receives
    ''' focus.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                Item_Button.Focus()
                Dim ee As EventArgs = Nothing
                Me.OnClick(ee)
                Return True
            Case Keys.Up
                ' Shift is pressed before Tab and released after it so the system sees the pair as
                ' Shift+Tab.
                keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYDOWN, 0)
                keybd_event(VK_TAB, 0, KEYEVENTF_KEYDOWN, 0)
                keybd_event(VK_TAB, 0, KEYEVENTF_KEYUP, 0)
                keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYUP, 0)
            Case Keys.Left
                keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYDOWN, 0)
                keybd_event(VK_TAB, 0, KEYEVENTF_KEYDOWN, 0)
                keybd_event(VK_TAB, 0, KEYEVENTF_KEYUP, 0)
                keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYUP, 0)
            Case Keys.Down
                keybd_event(VK_TAB, 0, KEYEVENTF_KEYDOWN, 0)
                keybd_event(VK_TAB, 0, KEYEVENTF_KEYUP, 0)
            Case Keys.Right
                keybd_event(VK_TAB, 0, KEYEVENTF_KEYDOWN, 0)
                keybd_event(VK_TAB, 0, KEYEVENTF_KEYUP, 0)
            Case Else
                Return MyBase.ProcessDialogKey(keyData)
        End Select
        Return True
    End Function

End Class
