' Draws an optional picture and lines of text onto the inner Picture_Image box and moves them
' right-to-left or bottom-to-top. The scroll offsets m_h_x and m_h_y are shared state: the timer
' tick lowers them by MoveDots, mouse drags and the scroll bars set them, and the Paint handler
' draws at them. Paint is also the only place that measures the content into m_xsize and m_ysize.
' The tick and the drag use those sizes to wrap or clamp, so nothing moves until a first paint has
' run. Load pushes the designed Interval back through its setter to start the timer, and
' OneLoopEnd fires the first time the content has fully scrolled past.
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

<DefaultEvent("OneLoopEnd")> _
Public Class CScrollLabel

#Region " Win Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#End Region


#Region " STRUCT "

    ''' <summary>
    ''' Chooses where text starts relative to the picture; Paint reads it only when a picture is
    ''' set.
    ''' </summary>
    Public Enum TextPos
        ImageRight = 0      '右端に配置
        ImageUnder = 1      '下部配置
        ImageRide = 2       '1Dotずらして重ねて配置
    End Enum

    ''' <summary>
    ''' RightToLeft moves content with m_h_x against the control width. DownToUP moves it with m_h_y
    ''' against the height. The other offset is forced to 0 in the tick and the drag.
    ''' </summary>
    Public Enum ScrollModes As Integer
        RightToLeft = 0
        DownToUP = 1
    End Enum

    ''' <summary>
    ''' Any value other than Normal makes Paint offset the text copies by 1 pixel and add 2 pixels
    ''' to each measured line size.
    ''' </summary>
    Public Enum TextDecorations As Integer
        Normal = 0
        Concave = 1
        Convex = 2
        Shadow = 3
    End Enum

#End Region

    Private m_Picture As Image
    Private m_obj As Object
    ''' <summary>
    ''' Timer period in milliseconds. 0 means no automatic scrolling.
    ''' </summary>
    Private m_Interval As Integer = 0
    Private m_MoveDots As Integer = 5
    Private m_texts As String()
    Private m_ScrollBar As Boolean = False
    Private m_ScrollBarSize As Integer = 10
    ''' <summary>
    ''' A fixed offset set by the user. It is added to every draw position but never changed by
    ''' scrolling, and it is not part of the measured size.
    ''' </summary>
    Private m_user_h_x As Integer = 0
    Private m_user_h_y As Integer = 0
    ''' <summary>
    ''' The scroll offsets. A value of Width (or Height) puts the content just past the right (or
    ''' bottom) edge, and -m_xsize (or -m_ysize) puts it just past the left (or top) edge.
    ''' </summary>
    Private m_h_x As Integer
    Private m_h_y As Integer
    Private m_scmode As ScrollModes = ScrollModes.RightToLeft
    Private m_textpos As TextPos = TextPos.ImageRight
    ''' <summary>
    ''' The text origin relative to the picture, set in each Paint from TextImagePos.
    ''' </summary>
    Private m_top As Integer = 0
    Private m_left As Integer = 0
    ''' <summary>
    ''' The content extent measured in Paint. It stays 0 until the first paint, and while both are 0
    ''' the timer tick does nothing.
    ''' </summary>
    Private m_xsize As Integer = 0
    Private m_ysize As Integer = 0
    ''' <summary>
    ''' Latches after OneLoopEnd is raised so the event fires once. The Interval and Hand_Scrool
    ''' setters clear it.
    ''' </summary>
    Private m_oneloopend As Boolean = False
    ''' <summary>
    ''' The last pointer position during a drag, used to turn each MouseMove into a delta.
    ''' </summary>
    Private m_mouse_x As Integer = -1
    Private m_mouse_y As Integer = -1
    Private m_mouse_down As Boolean = False
    Private m_mouse_enter As Boolean = False
    Private m_handscroll As Boolean = True
    Private m_textdecoration As TextDecorations = TextDecorations.Normal
    Private m_gyoukan As Integer = 0

    <Description("画像のイメージ指定です。指定すると先頭に必ずそのイメージが出ます。")> _
    <DefaultValue(GetType(Image), Nothing)> _
    Public Property Picture() As Image
        Get
            Return m_Picture
        End Get
        Set(ByVal Value As Image)
            ' Every setter that changes what is drawn calls Refresh, so Paint re-measures the
            ' content at once.
            If Value Is Nothing Then
                m_Picture = Nothing
            Else
                m_Picture = Value
            End If
            Picture_Image.Refresh()
        End Set
    End Property

    <Description("表示する文字です。複数行入力可です。")> _
    Public Property Texts() As String()
        Get
            Return m_texts
        End Get
        Set(ByVal Value As String())
            m_texts = Value
            Picture_Image.Refresh()
        End Set
    End Property

    <Description("文字の行間隔です。複数行の文字列指定が無い場合は無効です。")> _
    Public Property Text_Gyoukan() As Integer
        Get
            Return m_gyoukan
        End Get
        Set(ByVal Value As Integer)
            m_gyoukan = Value
            Picture_Image.Refresh()
        End Set
    End Property

    <Description("表示する内容の位置補正です。自動センタリングは無いので指定で調整して下さい。")> _
    Public Property User_HoseiTop() As Integer
        Get
            Return m_user_h_y
        End Get
        Set(ByVal Value As Integer)
            m_user_h_y = Value
            Picture_Image.Refresh()
        End Set
    End Property

    <Description("表示する内容の位置補正です。自動センタリングは無いので指定で調整して下さい。")> _
    Public Property User_HoseiLeft() As Integer
        Get
            Return m_user_h_x
        End Get
        Set(ByVal Value As Integer)
            m_user_h_x = Value
            Picture_Image.Refresh()
        End Set
    End Property

    <Description("文字装飾です。(Normal=通常 Concave=凹 Convex=凸 Shadow=影付き)")> _
    Public Property TextDecoration() As TextDecorations
        Get
            Return m_textdecoration
        End Get
        Set(ByVal Value As TextDecorations)
            m_textdecoration = Value
            Picture_Image.Refresh()
        End Set
    End Property

    <Description("スクロールの処理速度(msec)指定です。 ※0は自動スクロールしませんがマウスドラッグでスクロール移動出来ます。")> _
    Public Property Interval() As Integer
        Get
            Return m_Interval
        End Get
        Set(ByVal Value As Integer)
            m_Interval = Value
            ' Negative periods are stored as 0, which leaves the timer stopped.
            If m_Interval < 0 Then m_Interval = 0
            ' At design time only the stored value changes. The timer, cursor and tooltip are set
            ' up when running, and Load calls this setter again.
            If Me.DesignMode = False Then
                ' The tooltip and hand cursor appear only when dragging is allowed. The two
                ' tooltip texts differ only in whether dragging is the sole way to scroll or an
                ' extra way.
                If m_Interval = 0 Then
                    If Me.Hand_Scrool = False Then
                        Me.ToolTip1.SetToolTip(Me.Picture_Image, "")
                        Me.Picture_Image.Cursor = Cursors.Default
                    Else
                        Me.ToolTip1.SetToolTip(Me.Picture_Image, "ﾏｳｽﾄﾞﾗｯｸﾞによりｽｸﾛｰﾙ出来ます。")
                        Me.Picture_Image.Cursor = System.Windows.Forms.Cursors.Hand
                    End If
                    Scroll_Timer.Enabled = False
                Else
                    Scroll_Timer.Interval = m_Interval
                    Scroll_Timer.Enabled = True
                    If Me.Hand_Scrool = False Then
                        Me.ToolTip1.SetToolTip(Me.Picture_Image, "")
                        Me.Picture_Image.Cursor = Cursors.Default
                    Else
                        Me.ToolTip1.SetToolTip(Me.Picture_Image, "ﾏｳｽﾄﾞﾗｯｸﾞによるｽｸﾛｰﾙも出来ます。")
                        Me.Picture_Image.Cursor = System.Windows.Forms.Cursors.Hand
                    End If
                End If
            End If
            ' Each assignment, even of the same value, restarts the content at the top-left origin
            ' and re-arms OneLoopEnd.
            m_oneloopend = False
            m_h_x = 0
            m_h_y = 0
        End Set
    End Property

    <Description("スクロールの処理時間単位の移動値です。範囲(0～10)初期値=5 ※0だと自動スクロールしませんがマウスドラッグでスクロール移動出来ます。")> _
    Public Property MoveDots() As Integer
        Get
            Return m_MoveDots
        End Get
        Set(ByVal Value As Integer)
            m_MoveDots = Value
            ' Clamped to 0..10. At 0 the timer still ticks and repaints, but the offset never
            ' changes.
            If m_MoveDots < 0 Then m_MoveDots = 0
            If m_MoveDots > 10 Then m_MoveDots = 10
        End Set
    End Property

    <Description("スクロールバーの表示指定。True=表示 False=非表示")> _
    Public Property ViewScrollBar() As Boolean
        Get
            Return m_ScrollBar
        End Get
        Set(ByVal Value As Boolean)
            m_ScrollBar = Value
            Picture_Image.Refresh()
        End Set
    End Property

    <Description("スクロールバーの幅指定。範囲(10～50)")> _
    Public Property ScrollBarSize() As Integer
        Get
            Return m_ScrollBarSize
        End Get
        Set(ByVal Value As Integer)
            m_ScrollBarSize = Value
            ' Clamped to 10..50, then both bars are laid out again along the bottom and right
            ' edges at full width and height.
            If m_ScrollBarSize < 10 Then m_ScrollBarSize = 10
            If m_ScrollBarSize > 50 Then m_ScrollBarSize = 50
            Me.HSc_Image.Height = m_ScrollBarSize
            Me.VSc_Image.Width = m_ScrollBarSize
            Me.HSc_Image.Top = Me.Height - Me.HSc_Image.Height
            Me.HSc_Image.Width = Me.Width
            Me.VSc_Image.Left = Me.Width - VSc_Image.Width
            Me.VSc_Image.Height = Me.Height
            Picture_Image.Refresh()
        End Set
    End Property

    <Description("マウスドラッグによる手動スクロール指定。True=可能 False=不可")> _
    Public Property Hand_Scrool() As Boolean
        Get
            Return m_handscroll
        End Get
        Set(ByVal Value As Boolean)
            m_handscroll = Value
            ' Resets the scroll position and re-arms OneLoopEnd the same way the Interval setter
            ' does. It does not change the cursor or tooltip that the Interval setter applied.
            m_oneloopend = False
            m_h_x = 0
            m_h_y = 0
        End Set
    End Property

    <Description("スクロールの方向です。")> _
    Public Property Scroll() As ScrollModes
        Get
            Return m_scmode
        End Get
        Set(ByVal Value As ScrollModes)
            m_scmode = Value
            Picture_Image.Refresh()
        End Set
    End Property

    <Description("画像イメージがある場合文字をイメージのどちらに表示するかの指定です。")> _
    Public Property TextImagePos() As TextPos
        Get
            Return m_textpos
        End Get
        Set(ByVal Value As TextPos)
            m_textpos = Value
            Picture_Image.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' The handlers receive True each time the event is raised.
    ''' </summary>
    Public Delegate Sub OneLoopEndEventHandler(ByVal mode As Boolean)
    <Description("表示して一度でも全体スクロール終了すればTrueでｲﾍﾞﾝﾄ発生します。Intervalをセットすると(値を変えなくとも)再度ｲﾍﾞﾝﾄ発行される様になります。")> _
    Public Event OneLoopEnd As OneLoopEndEventHandler

    ''' <summary>
    ''' Both bars are hidden here. The Refresh at the end runs Paint, which shows the right bar
    ''' again when ViewScrollBar is on.
    ''' </summary>
    Private Sub CScrollLabel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Picture_Image.Height = Me.Height
        Picture_Image.Width = Me.Width
        Me.HSc_Image.Top = Me.Height - Me.HSc_Image.Height
        Me.HSc_Image.Width = Me.Width
        Me.VSc_Image.Left = Me.Width - VSc_Image.Width
        Me.VSc_Image.Height = Me.Height
        Me.HSc_Image.Visible = False
        Me.VSc_Image.Visible = False
        Picture_Image.Refresh()
    End Sub

    Private Sub Picture_Image_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Image.Paint

        If m_Picture Is Nothing = False Then
            ' The picture is skipped only once it has moved wholly above the top edge. Horizontal
            ' position is not checked.
            If m_user_h_y + m_h_y + m_Picture.Size.Height > 0 Then
                e.Graphics.DrawImage(m_Picture, m_user_h_x + m_h_x, m_user_h_y + m_h_y)
            End If
            ' ImageUnder starts text below the picture and ImageRight starts it after the
            ' picture's width. ImageRide overlays it at the same origin. The measured size starts
            ' from the picture's own size.
            Select Case m_textpos
                Case TextPos.ImageUnder
                    m_top = m_Picture.Size.Height
                    m_left = 0
                Case TextPos.ImageRight
                    m_top = 0
                    m_left = m_Picture.Size.Width
                Case Else
                    m_top = 0
                    m_left = 0
            End Select
            m_ysize = m_Picture.Size.Height
            m_xsize = m_Picture.Size.Width
        Else
            m_top = 0
            m_left = 0
            m_ysize = 0
            m_xsize = 0
        End If

        If m_texts Is Nothing = False Then
            Dim disos As Boolean
            Dim i As Integer
            Dim nowstr As String = ""
            Dim temp_xsize As Integer
            Dim temp_ysize As Integer
            ' fb draws the text in ForeColor. fcon is a darker copy with 128 taken from each
            ' channel, floored at 0. fconv is a lighter copy with 64 added, capped at 255. For
            ' example, ForeColor (200,100,50) gives fcon (72,0,0) and fconv (255,164,114).
            Dim fb As New SolidBrush(Me.ForeColor)
            Dim r As Integer = Me.ForeColor.R - 128
            Dim g As Integer = Me.ForeColor.G - 128
            Dim b As Integer = Me.ForeColor.B - 128
            If r < 0 Then r = 0
            If g < 0 Then g = 0
            If b < 0 Then b = 0
            ' FromWin32 turns the packed value back into a Color.
            Dim fcon As New SolidBrush(ColorTranslator.FromWin32(RGB(r, g, b)))
            r = Me.ForeColor.R + 64
            g = Me.ForeColor.G + 64
            b = Me.ForeColor.B + 64
            If r > 255 Then r = 255
            If g > 255 Then g = 255
            If b > 255 Then b = 255
            Dim fconv As New SolidBrush(ColorTranslator.FromWin32(RGB(r, g, b)))
            Dim fi As Integer
            ' fi is the 1-pixel offset used for the decoration copies. Normal text uses 0, so it
            ' draws in place and adds nothing to the size.
            If m_textdecoration = TextDecorations.Normal Then
                fi = 0
            Else
                fi = 1
            End If
            For i = 1 To m_texts.Length
                disos = False
                If m_user_h_y + m_h_y + m_top + (i * (Me.Font.Height + m_gyoukan)) < 0 Or m_user_h_y + m_h_y + m_top + ((i - 1) * (Me.Font.Height + m_gyoukan)) > Picture_Image.Height Then
                    disos = True
                End If
                Select Case m_textdecoration
                    Case TextDecorations.Normal
                        If disos = False Then
                            e.Graphics.DrawString(Me.Texts(i - 1), Me.Font, fb, m_user_h_x + m_h_x + m_left, m_user_h_y + m_h_y + m_top + ((i - 1) * (Me.Font.Height + m_gyoukan)))
                        End If
                        temp_xsize = CInt(m_left + e.Graphics.MeasureString(Texts(i - 1), Me.Font).Width)
                    Case TextDecorations.Convex
                        If disos = False Then
                            ' Convex draws the light copy one pixel up at x and the dark copy one
                            ' pixel down at x+2. The foreground goes on top at x+1, so the text
                            ' looks raised.
                            e.Graphics.DrawString(Me.Texts(i - 1), Me.Font, fconv, m_user_h_x + m_h_x + m_left, m_user_h_y + m_h_y + m_top + (((i - 1) * (Me.Font.Height + m_gyoukan)) - fi))
                            e.Graphics.DrawString(Me.Texts(i - 1), Me.Font, fcon, m_user_h_x + m_h_x + m_left + (fi * 2), m_user_h_y + m_h_y + m_top + (((i - 1) * (Me.Font.Height + m_gyoukan)) + fi))
                            e.Graphics.DrawString(Me.Texts(i - 1), Me.Font, fb, m_user_h_x + m_h_x + m_left + fi, m_user_h_y + m_h_y + m_top + ((i - 1) * (Me.Font.Height + m_gyoukan)))
                        End If
                        temp_xsize = CInt(m_left + e.Graphics.MeasureString(Texts(i - 1), Me.Font).Width)
                        temp_xsize = temp_xsize + (fi * 2)
                    Case TextDecorations.Concave
                        If disos = False Then
                            ' Concave reverses the light and dark copies: light at x+2 one pixel
                            ' down, dark at x one pixel up, with the foreground at x+1, so the
                            ' text looks sunken.
                            e.Graphics.DrawString(Me.Texts(i - 1), Me.Font, fconv, m_user_h_x + m_h_x + m_left + (fi * 2), m_user_h_y + m_h_y + m_top + (((i - 1) * (Me.Font.Height + m_gyoukan)) + fi))
                            e.Graphics.DrawString(Me.Texts(i - 1), Me.Font, fcon, m_user_h_x + m_h_x + m_left, m_user_h_y + m_h_y + m_top + (((i - 1) * (Me.Font.Height + m_gyoukan)) - fi))
                            e.Graphics.DrawString(Me.Texts(i - 1), Me.Font, fb, m_user_h_x + m_h_x + m_left + fi, m_user_h_y + m_h_y + m_top + ((i - 1) * (Me.Font.Height + m_gyoukan)))
                        End If
                        temp_xsize = CInt(m_left + e.Graphics.MeasureString(Texts(i - 1), Me.Font).Width)
                        temp_xsize = temp_xsize + (fi * 2)
                    Case TextDecorations.Shadow
                        If disos = False Then
                            ' Shadow draws only the dark copy, down and to the right at x+2, y+1,
                            ' under the foreground at x+1.
                            e.Graphics.DrawString(Me.Texts(i - 1), Me.Font, fcon, m_user_h_x + m_h_x + m_left + (fi * 2), m_user_h_y + m_h_y + m_top + (((i - 1) * (Me.Font.Height + m_gyoukan)) + fi))
                            e.Graphics.DrawString(Me.Texts(i - 1), Me.Font, fb, m_user_h_x + m_h_x + m_left + fi, m_user_h_y + m_h_y + m_top + ((i - 1) * (Me.Font.Height + m_gyoukan)))
                        End If
                        temp_xsize = CInt(m_left + e.Graphics.MeasureString(Texts(i - 1), Me.Font).Width)
                        temp_xsize = temp_xsize + (fi * 2)
                End Select
                ' m_xsize becomes the widest of the picture width and every line's m_left plus its
                ' measured width.
                If m_xsize <= temp_xsize Then m_xsize = temp_xsize
            Next
            ' For example, 3 lines with font height 12, spacing 2 and a decoration give m_top +
            ' 3*(12+2+2) = m_top + 48. An empty array gives just m_top. The taller of this and
            ' the picture is the height.
            temp_ysize = m_top + (m_texts.Length * (Me.Font.Height + m_gyoukan + fi * 2))
            If m_ysize <= temp_ysize Then m_ysize = temp_ysize
            fb.Dispose()
            fcon.Dispose()
            fconv.Dispose()
        End If

        ' The bar's Value is Height minus m_h_y. For example, with Height 50: m_h_y = 50 (content
        ' just below the edge) gives Value 0, and m_h_y = -m_ysize gives Value m_ysize+50, which
        ' is the Maximum set here. The offset range therefore maps straight onto 0..Maximum.
        If m_ScrollBar = True Then
            If m_scmode = ScrollModes.DownToUP Then
                If HSc_Image.Visible = True Then HSc_Image.Visible = False
                If VSc_Image.Visible = False Then VSc_Image.Visible = True
                VSc_Image.Maximum = m_ysize + Me.Height
                ' Content that shrank while scrolled puts the offset back in the drag's range.
                If m_ysize + m_h_y < 0 Then m_h_y = m_ysize * -1
                ' Drags clamp to the same upper bound, and the tick wraps to it.
                If m_h_y > Me.Height Then m_h_y = Me.Height
                ' Setting Value raises ValueChanged. That handler sees the offset already matches
                ' and returns without another Refresh.
                VSc_Image.Value = (m_h_y - Me.Height) * -1

            Else
                If HSc_Image.Visible = False Then HSc_Image.Visible = True
                If VSc_Image.Visible = True Then VSc_Image.Visible = False
                ' The horizontal form of the same mapping uses Width and m_xsize.
                HSc_Image.Maximum = m_xsize + Me.Width
                If m_xsize + m_h_x < 0 Then m_h_x = m_xsize * -1
                If m_h_x > Me.Width Then m_h_x = Me.Width
                HSc_Image.Value = (m_h_x - Me.Width) * -1
            End If
        Else
            If HSc_Image.Visible = True Then HSc_Image.Visible = False
            If VSc_Image.Visible = True Then VSc_Image.Visible = False
        End If

    End Sub

    Private Sub CScrollLabel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets up the timer, then assigns Interval to itself so the setter applies the cursor, the
        ' tooltip and the reset offsets at run time.
        If m_Interval = 0 Then
            Scroll_Timer.Enabled = False
        Else
            Scroll_Timer.Interval = m_Interval
            If Me.DesignMode = True Then
                Scroll_Timer.Enabled = False
            Else
                Scroll_Timer.Enabled = True
            End If
        End If
        Interval = m_Interval
    End Sub

    Private Sub Scroll_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Scroll_Timer.Tick
        ' Both sizes are still 0 before the first paint, or when there is neither a picture nor
        ' any text, so there is nothing to move.
        If m_ysize = 0 And m_xsize = 0 Then
            Exit Sub
        End If
        If m_scmode = ScrollModes.DownToUP Then
            m_h_x = 0
            m_h_y = m_h_y - m_MoveDots
            ' Once the content has scrolled fully off the top, it restarts from the bottom edge.
            ' The horizontal branch does the same with Width.
            If m_ysize + m_h_y <= 0 Then
                m_h_y = Me.Height
                If m_oneloopend = False Then
                    m_oneloopend = True
                    RaiseEvent OneLoopEnd(True)
                End If
            End If
        Else
            m_h_y = 0
            m_h_x = m_h_x - m_MoveDots
            ' For example, with Width 100, m_xsize 300 and MoveDots 5, the offset reaches -300
            ' after 60 ticks and jumps to 100, so the content re-enters from the right. OneLoopEnd
            ' is raised only on the first such wrap.
            If m_xsize + m_h_x <= 0 Then
                m_h_x = Me.Width
                If m_oneloopend = False Then
                    m_oneloopend = True
                    RaiseEvent OneLoopEnd(True)
                End If
            End If
        End If
        Picture_Image.Refresh()
    End Sub

    Private Sub Picture_Image_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture_Image.MouseMove
        ' Dragging works only while the timer is stopped, which means Interval is 0 or MouseDown
        ' has paused it.
        If Scroll_Timer.Enabled = True Then
            Exit Sub
        End If
        If m_mouse_down = False Then
            Exit Sub
        End If
        ' The delta is the previous position minus the current one. Moving the pointer 10 pixels
        ' left gives sx = 10, so m_h_x drops by 10 and the content follows the pointer.
        Dim sx As Integer = m_mouse_x - e.X
        Dim sy As Integer = m_mouse_y - e.Y
        m_mouse_x = e.X
        m_mouse_y = e.Y

        If m_scmode = ScrollModes.DownToUP Then
            m_h_x = 0
            m_h_y = m_h_y - sy
            ' Unlike the tick, a drag does not wrap. It stops between -m_ysize and Height, the
            ' same range the scroll bar maps.
            If m_ysize + m_h_y <= 0 Then
                m_h_y = m_ysize * -1
            End If
            If m_h_y >= Me.Height Then
                m_h_y = Me.Height
            End If
        End If
        If m_scmode = ScrollModes.RightToLeft Then
            m_h_y = 0
            m_h_x = m_h_x - sx
            If m_xsize + m_h_x <= 0 Then
                m_h_x = m_xsize * -1
            End If
            If m_h_x >= Me.Width Then
                m_h_x = Me.Width
            End If
        End If
        Picture_Image.Refresh()
    End Sub

    Private Sub Picture_Image_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture_Image.MouseDown
        ' m_mouse_down is only set when hand scrolling is on and the control is running, so these
        ' checks also gate MouseMove.
        If m_handscroll = False Then
            Exit Sub
        End If
        If Me.DesignMode = True Then
            Exit Sub
        End If
        If m_scmode = ScrollModes.DownToUP Then
            Picture_Image.Cursor = System.Windows.Forms.Cursors.HSplit
        Else
            Picture_Image.Cursor = System.Windows.Forms.Cursors.VSplit
        End If
        m_mouse_down = True
        m_mouse_x = e.X
        m_mouse_y = e.Y
        ' Automatic scrolling is paused during the drag, and MouseUp resumes it.
        If m_Interval <> 0 Then
            Scroll_Timer.Enabled = False
        End If
    End Sub

    Private Sub Picture_Image_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture_Image.MouseUp
        If m_handscroll = False Then
            Exit Sub
        End If
        If Me.DesignMode = True Then
            Exit Sub
        End If
        ' The hand cursor is restored even when Interval is 0.
        Picture_Image.Cursor = System.Windows.Forms.Cursors.Hand
        m_mouse_down = False
        If m_Interval <> 0 Then
            Scroll_Timer.Enabled = True
        End If
    End Sub

    Private Sub HSc_Image_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSc_Image.MouseEnter
        If m_handscroll = False Then
            Exit Sub
        End If
        If Me.DesignMode = True Then
            Exit Sub
        End If
        ' Automatic scrolling pauses while the pointer is over the bar, so the thumb can be
        ' dragged without the timer moving it.
        If m_Interval <> 0 Then
            Scroll_Timer.Enabled = False
        End If
    End Sub

    Private Sub HSc_Image_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSc_Image.MouseLeave
        If m_handscroll = False Then
            Exit Sub
        End If
        If Me.DesignMode = True Then
            Exit Sub
        End If
        ' The timer resumes only when no mouse button is held as the pointer leaves the bar.
        If sender.MouseButtons = Windows.Forms.MouseButtons.None Then
            If m_Interval <> 0 Then
                Scroll_Timer.Enabled = True
            End If
        End If
    End Sub

    Private Sub HSc_Image_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSc_Image.ValueChanged
        If m_handscroll = False Then
            Exit Sub
        End If
        If Me.DesignMode = True Then
            Exit Sub
        End If
        ' This is the inverse of the Value mapping in Paint. The early return stops the Value that
        ' Paint writes from triggering a second Refresh.
        If m_h_x = (HSc_Image.Value - Me.Width) * -1 Then Exit Sub
        m_h_x = (HSc_Image.Value - Me.Width) * -1
        Picture_Image.Refresh()
    End Sub


    Private Sub VSc_Image_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles VSc_Image.MouseEnter
        If m_handscroll = False Then
            Exit Sub
        End If
        If Me.DesignMode = True Then
            Exit Sub
        End If
        ' Pauses automatic scrolling while the pointer is over the vertical bar, the same way as
        ' the horizontal bar.
        If m_Interval <> 0 Then
            Scroll_Timer.Enabled = False
        End If
    End Sub

    Private Sub VSc_Image_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles VSc_Image.MouseLeave
        If m_handscroll = False Then
            Exit Sub
        End If
        If Me.DesignMode = True Then
            Exit Sub
        End If
        ' The timer restarts only if no mouse button is held, so a thumb drag that leaves the bar
        ' keeps scrolling paused.
        If sender.MouseButtons = Windows.Forms.MouseButtons.None Then
            If m_Interval <> 0 Then
                Scroll_Timer.Enabled = True
            End If
        End If
    End Sub

    Private Sub VSc_Image_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VSc_Image.ValueChanged
        If m_handscroll = False Then
            Exit Sub
        End If
        If Me.DesignMode = True Then
            Exit Sub
        End If
        ' Turns the bar position back into m_h_y as Height minus Value. The equality check skips
        ' the Refresh when Paint itself set the Value.
        If m_h_y = (VSc_Image.Value - Me.Height) * -1 Then Exit Sub
        m_h_y = (VSc_Image.Value - Me.Height) * -1
        Picture_Image.Refresh()
    End Sub


End Class
