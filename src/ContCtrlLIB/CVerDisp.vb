' Shows one of two images in a PictureBox and animates it by drawing the image into a rectangle
' that a timer grows, shrinks and shifts. SetPicture picks the normal or hidden image from the
' mode flag and sizes both the box and this control to the image plus a margin. Resizing the box
' resets the drawn rectangle, and the Paint handler draws the image into it. Each timer tick
' applies one of 28 movement steps chosen by bit_mode, which advances every 16 ticks. Three
' double-clicks within one such phase flip between the normal and hidden image and raise
' ModeChange.
Imports System.ComponentModel
<DefaultEvent("ModeChange")> Public Class CVerDisp
    ''' <summary>
    ''' Pixels added to the box's height and width beyond the image size in SetPicture, and
    ''' subtracted again when Picture_Image_Resize sets the drawn rectangle, so at rest the image is
    ''' drawn at its own size.
    ''' </summary>
    Private Const yohaku As Integer = 4
    Private m_Picture As Image
    Private m_HidePicture As Image
    Private m_Interval As Long

    ''' <summary>
    ''' Ticks spent in the current bit_mode; when it reaches 16, the next tick moves on to the next
    ''' mode.
    ''' </summary>
    Private edit_count As Integer
    ''' <summary>
    ''' Rectangle, in box coordinates, that the Paint handler draws the image into; the timer moves
    ''' it and Picture_Image_Resize resets it to the image area.
    ''' </summary>
    Private bit_top As Integer
    Private bit_left As Integer
    Private bit_Height As Integer
    Private bit_Width As Integer
    ''' <summary>
    ''' Current movement step, 0 to 27; steps 0 and 14 leave the rectangle unchanged.
    ''' </summary>
    Private bit_mode As Integer
    ''' <summary>
    ''' Double-clicks counted toward a mode switch; cleared whenever bit_mode advances and after
    ''' each switch.
    ''' </summary>
    Private Int_Sec_Flag As Integer

    ''' <summary>
    ''' True shows Picture and False shows HidePicture; SetPicture forces it back to True when no
    ''' hidden image is set.
    ''' </summary>
    Private Boo_pic_mode As Boolean = True
    Private Int_abs As Integer
    Private Int_Interval As Integer

    ''' <summary>
    ''' Raised after the third double-click, carrying the display flag as it stands after SetPicture
    ''' has run.
    ''' </summary>
    Event ModeChange(ByVal mode As Boolean)

    ''' <summary>
    ''' 通常モードで表示する画像
    ''' </summary>
    <Description("画像のイメージ指定です。")> _
    <DefaultValue(GetType(System.Drawing.Image), Nothing)> _
    Public Property Picture() As Image
        Get
            Picture = m_Picture
        End Get
        Set(ByVal value As Image)
            If value Is Nothing Then
                m_Picture = Nothing
            Else
                m_Picture = value
            End If
            ' SetPicture runs even while the hidden image is showing; in that case it reapplies
            ' the hidden image and its size.
            SetPicture()
        End Set
    End Property

    <DefaultValue(GetType(System.Drawing.Image), Nothing)> _
    <Description("隠し画像のイメージ指定です。")> _
    Public Property HidePicture() As Image
        Get
            HidePicture = m_HidePicture
        End Get
        Set(ByVal value As Image)
            If value Is Nothing Then
                m_HidePicture = Nothing
            Else
                m_HidePicture = value
            End If
            ' Setting Nothing while hidden mode is on makes SetPicture fall back to normal mode.
            SetPicture()
        End Set
    End Property

    ''' <summary>
    ''' 画像の表示状態を設定します。
    ''' </summary>
    ''' <value>True=通常 False=隠しモード</value>
    <Description("画像の表示状態。True=通常 False=隠しモード")> _
    Public WriteOnly Property PictureMode() As Boolean
        Set(ByVal value As Boolean)
            ' There is no getter, and setting this does not raise ModeChange, so the current state
            ' is reported only by the double-click path.
            Boo_pic_mode = value
            SetPicture()
        End Set
    End Property

    <Description("画像の動画処理速度(msec)指定です。")> _
    Public Property Interval() As Integer
        Get
            Interval = Int_Interval
        End Get
        Set(ByVal value As Integer)
            ' Only stored here; CVerDisp_Load copies it to the timer once, so a change after the
            ' control has loaded does not alter the animation speed.
            Int_Interval = value
        End Set
    End Property

    '画像の表示非表示を制御します
    Private Sub SetPicture()
        If Boo_pic_mode = True Then
            Picture_Image.Image = m_Picture
            ' AutoSize first makes the box take the image's size, so the margin below is added to
            ' the image size rather than to the old box size.
            Picture_Image.SizeMode = PictureBoxSizeMode.AutoSize
          
            Picture_Image.Top = 0
            Picture_Image.Left = 0
            Picture_Image.Height = Picture_Image.Height + yohaku
            Picture_Image.Width = Picture_Image.Width + yohaku
        Else
            If m_HidePicture Is Nothing Then
                ' Falling back to normal mode resets only the flag and the box size here; the
                ' image already in the box is left in place.
                Boo_pic_mode = True
                '隠しモードなのに画像が設定されていない時は
                '通常の画面表示に戻す
                Picture_Image.Top = 0
                Picture_Image.Left = 0
                ' Without a normal image the box keeps its current size.
                If m_Picture IsNot Nothing Then
                    Picture_Image.Height = m_Picture.Height + yohaku
                    Picture_Image.Width = m_Picture.Width + yohaku
                End If
            Else
                Picture_Image.Image = m_HidePicture
                Picture_Image.SizeMode = PictureBoxSizeMode.AutoSize

                Picture_Image.Top = 0
                Picture_Image.Left = 0
                Picture_Image.Height = Picture_Image.Height + yohaku
                Picture_Image.Width = Picture_Image.Width + yohaku
            End If
        End If
        ' After the switch to Normal the box no longer sizes itself to the image, so the size set
        ' above stays as set.
        Picture_Image.SizeMode = PictureBoxSizeMode.Normal

        ' The control is kept exactly the size of the box; CVerDisp_Resize enforces the same.
        Me.Height = Picture_Image.Height
        Me.Width = Picture_Image.Width
    End Sub

    '動画制御処理
    Private Sub Ver_Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ver_Timer.Tick
        ' Step sizes are one twentieth of the box size, rounded to nearest: a 104-pixel-wide box
        ' gives 104 / 20 = 5.2, so 5 pixels per tick, while a 9-pixel box gives 0.45, rounded to 0
        ' and then raised to 1 below.
        Dim change_width As Integer
        Dim change_height As Integer

        '移動量を計算する
        change_width = CType(Picture_Image.Width / 20, Integer)
        change_height = CType(Picture_Image.Height / 20, Integer)
        If change_width <= 0 Then
            change_width = 1
        End If
        If change_height <= 0 Then
            change_height = 1
        End If

        ' Each mode lasts 16 ticks: the reset leaves edit_count at 1 after this tick, and it
        ' climbs to 16 again before the next change. After mode 27 the cycle restarts at 0.
        ' Clearing Int_Sec_Flag here means the three double-clicks must fall within one phase.
        If edit_count >= 16 Then
            edit_count = 0
            bit_mode = bit_mode + 1
            If bit_mode > 27 Then
                bit_mode = 0
            End If
            Int_Sec_Flag = 0
        End If
        edit_count = edit_count + 1

        ' The modes come in groups whose moves cancel out over 16 ticks each, so a full 28-mode
        ' cycle returns the rectangle to its start while the step sizes stay the same. For
        ' example, mode 1 changes top by -16 steps and height by +32, mode 2 by +32 and -64, and
        ' mode 3 by -16 and +32, leaving both as they were.
        Select Case bit_mode
            Case 0
                '何もしない
            Case 1                              ' 左上に広がる
                bit_top = bit_top - change_height
                bit_left = bit_left - change_width
                bit_Height = bit_Height + change_height * 2
                bit_Width = bit_Width + change_width * 2
            Case 2                              ' 右下を消す
                bit_top = bit_top + change_height * 2
                bit_left = bit_left + change_width * 2
                bit_Height = bit_Height - change_height * 4
                bit_Width = bit_Width - change_width * 4
            Case 3                              ' 左上に広がる
                bit_top = bit_top - change_height
                bit_left = bit_left - change_width
                bit_Height = bit_Height + change_height * 2
                bit_Width = bit_Width + change_width * 2
            Case 4                              ' 左に広がる
                bit_left = bit_left - change_width
            Case 5                              ' 右端を増やす
                bit_Width = bit_Width + change_width
            Case 6                              ' 右端を消す
                bit_left = bit_left + change_width
                bit_Width = bit_Width - change_width
            Case 7                              ' 右に動く
                bit_left = bit_left + change_width
                bit_Width = bit_Width - change_width * 2
            Case 8                              ' 左に動く
                bit_left = bit_left - change_width
                bit_Width = bit_Width + change_width * 2
            Case 9                              ' 上を消す
                bit_top = bit_top + change_height
                bit_Height = bit_Height - change_height * 2
            Case 10                              ' 上に動く
                bit_top = bit_top - change_height
                bit_Height = bit_Height + change_height * 2
            Case 11                              ' 上を上げる
                bit_top = bit_top - change_height
            Case 12                              ' 下を上げる
                bit_Height = bit_Height + change_height
            Case 13                              ' 下を消す
                bit_top = bit_top + change_height
                bit_Height = bit_Height - change_height
            Case 14                              ' 元に戻る
            Case 15                             ' 左上を消す
                bit_top = bit_top + change_height
                bit_left = bit_left + change_width
                bit_Height = bit_Height - change_height * 2
                bit_Width = bit_Width - change_width * 2
            Case 16                              ' 左上に広がる
                bit_top = bit_top - change_height * 2
                bit_left = bit_left - change_width * 2
                bit_Height = bit_Height + change_height * 4
                bit_Width = bit_Width + change_width * 4
            Case 17                              ' 左上を消す
                bit_top = bit_top + change_height
                bit_left = bit_left + change_width
                bit_Height = bit_Height - change_height * 2
                bit_Width = bit_Width - change_width * 2
            Case 18                              ' 左端を消す
                bit_left = bit_left + change_width
            Case 19                              ' 左端を広げる
                bit_left = bit_left - change_width
                bit_Width = bit_Width + change_width
            Case 20                              ' 右端を消す
                bit_Width = bit_Width - change_width
            Case 21                              ' 下を消す
                bit_top = bit_top + change_height
                bit_Height = bit_Height - change_height * 2
            Case 22                              ' 下を広げる
                bit_top = bit_top - change_height
                bit_Height = bit_Height + change_height * 2
            Case 23                              ' 右端を小さくする
                bit_left = bit_left + change_width
                bit_Width = bit_Width - change_width * 2
            Case 24                              ' 右端を広げる
                bit_left = bit_left - change_width
                bit_Width = bit_Width + change_width * 2
            Case 25                              ' 下げる
                bit_top = bit_top + change_height
            Case 26                              ' 上まであげる
                bit_top = bit_top - change_height
                bit_Height = bit_Height + change_height
            Case 27                              ' 下を消す
                bit_Height = bit_Height - change_height
        End Select
        ' Refresh forces an immediate repaint, so Paint draws the new rectangle on every tick.
        Picture_Image.Refresh()
    End Sub

    Private Sub Picture_Image_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture_Image.Paint
        Dim png As Image
        png = Picture_Image.Image
        ' Clearing first removes what a previous, larger rectangle left behind.
        e.Graphics.Clear(Me.BackColor)
        ' Any error from DrawImage, such as when the box holds no image, ends the handler with
        ' only the background drawn.
        On Error GoTo L0
        e.Graphics.DrawImage(png, bit_left, bit_top, bit_Width, bit_Height)
        Exit Sub
L0:
    End Sub
    Public Sub Picture_Image_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture_Image.DoubleClick
        Dim boo_old_mode As Boolean
        boo_old_mode = Boo_pic_mode     '一応モードが変わったかを記録する

        ' Only every third double-click toggles, and the first two only count. The timer also
        ' clears the count whenever bit_mode advances.
        Int_Sec_Flag = Int_Sec_Flag + 1
        If Int_Sec_Flag < 3 Then
            Exit Sub
        End If

        '二度を越えていたら表示を切り替える
        If Boo_pic_mode = True Then
            Boo_pic_mode = False
        Else
            Boo_pic_mode = True
        End If
        If boo_old_mode <> Boo_pic_mode Then
            '表示が異なる場合には変更処理を行う
            SetPicture()
        End If
        Int_Sec_Flag = 0

        ' Raised only when a toggle took place. When no hidden image is set, SetPicture has
        ' already put the flag back to True, so the event then reports True.
        RaiseEvent ModeChange(Boo_pic_mode) 'イベント発生

    End Sub

    Private Sub Picture_Image_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture_Image.Resize
        ' Any resize of the box, such as the one SetPicture makes, restarts the animation at mode
        ' 0 with the image drawn at its own size in the top-left corner.
        bit_mode = 0
        edit_count = 0
        bit_top = 0
        bit_left = 0
        bit_Height = Picture_Image.Height - yohaku
        bit_Width = Picture_Image.Width - yohaku
    End Sub

    Private Sub CVerDisp_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Undoes any outside resize of the control by matching it to the box again.
        Me.Height = Picture_Image.Height
        Me.Width = Picture_Image.Width
    End Sub

    Private Sub CVerDisp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An Interval of 0 leaves the animation off, and in design mode the timer stays off as
        ' well.
        If Int_Interval = 0 Then
            Ver_Timer.Enabled = False
        Else
            Ver_Timer.Interval = Int_Interval
            If Me.DesignMode = True Then
                Ver_Timer.Enabled = False
            Else
                Ver_Timer.Enabled = True
            End If
        End If
    End Sub

    Private Sub Picture_Image_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture_Image.Click

    End Sub
End Class
