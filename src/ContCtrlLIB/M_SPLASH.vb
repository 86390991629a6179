''' <summary>
''' Splash form whose image plays a short animation while the form closes. Load shrinks the form to
''' the image, centers it, and copies the picture bounds into the bit_* fields, which act as the
''' drawing rectangle. Closing picks a random animation mode, starts the timer and pumps messages
''' until exit_count reaches 10. Each tick changes the rectangle, or the form itself, and Paint
''' stretches the image into the current rectangle. Modes 0 to 4 enlarge the image; modes 5 and 6
''' slide it while shrinking the form.
''' </summary>
Public Class M_SPLASH
    Private exit_count As Integer       'タイマー用カウンター用
    Private bit_top As Integer          'SPLASH_Picture.Top
    Private bit_left As Integer         'SPLASH_Picture.Left
    Private bit_Height As Integer       'SPLASH_Picture.Height
    Private bit_Width As Integer        'SPLASH_Picture.Width

    Private bit_mode As Integer         'アニメーションの種類

    Private Sub M_SPLASH_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'SPLASH_Pictureの位置をPicture_Imageに-
        'あわせておく                         -
        exit_count = 0
        SPLASH_Picture.Top = Picture_Image.Top
        SPLASH_Picture.Left = Picture_Image.Left
        SPLASH_Picture.Width = Picture_Image.Width
        SPLASH_Picture.Height = Picture_Image.Height
        SPLASH_Picture.Image = Picture_Image.Image
        '画面中央に                        -
        Me.Top = Me.Top + ((Me.Height - SPLASH_Picture.Height) / 2)
        Me.Left = Me.Left + ((Me.Width - SPLASH_Picture.Width) / 2)
        Me.Height = SPLASH_Picture.Height
        Me.Width = SPLASH_Picture.Width
        'タイマー用カウンター用にM_SPLASH.---
        'Topを保存しておく                   -
        bit_top = SPLASH_Picture.Top
        bit_left = SPLASH_Picture.Left
        bit_Height = SPLASH_Picture.Height
        bit_Width = SPLASH_Picture.Width
        ' Lets pending paint messages run before the form is shown.
        Application.DoEvents()
    End Sub

    Private Sub SPLASH_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SPLASH_Timer.Tick
        Dim long_work As Long
        'タイマー演算部                            -
        'タイマーを効かせている間に                -
        'M_SPLASH_Closedで、SPLASH_Pictureの場所を-
        '移動させています。                        -
        exit_count = exit_count + 1
        ' The tenth tick only raises the counter that ends the Closing loop, so ticks 1 to 9
        ' animate.
        If exit_count >= 10 Then
            Exit Sub
        End If
        Select Case bit_mode
            Case 0      '放射状　拡大
                ' Moving the origin up and left by 20 while growing by 40 expands the image evenly
                ' on all sides, 180 pixels larger after nine ticks.
                bit_top = bit_top - 20
                bit_left = bit_left - 20
                bit_Height = bit_Height + 40
                bit_Width = bit_Width + 40
            Case 1      '下より 　拡大
                ' The origin stays fixed, so the image grows only to the right and down.
                bit_Height = bit_Height + 20
                bit_Width = bit_Width + 20
            Case 2      '斜め　　拡大
                bit_top = bit_top - 20
                bit_left = bit_left - 20
                bit_Height = bit_Height + 20
                bit_Width = bit_Width + 20
            Case 3      '上より　拡大
                bit_top = bit_top - 20
                bit_Height = bit_Height + 20
                bit_Width = bit_Width + 20
            Case 4      '斜め　　拡大
                bit_top = bit_top - 20
                bit_left = bit_left - 20
                bit_Height = bit_Height + 20
                bit_Width = bit_Width + 20
            Case Else   'フェードアウト
                ' The form moves down 20 and its height drops 40, floored at 1 so it never becomes
                ' zero or negative. Exit Sub skips the Refresh.
                SPLASH_Picture.Top = SPLASH_Picture.Top - 40
                Me.Top = Me.Top + 20
                long_work = Me.Height
                long_work = long_work - 40
                If long_work < 1 Then
                    long_work = 1
                End If
                Me.Height = long_work
                Exit Sub
        End Select
        SPLASH_Picture.Refresh()
    End Sub

    Private Sub M_SPLASH_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Randomize()
        ' Rnd returns a value from 0 up to but not including 1, so the mode is 0 to 6.
        bit_mode = Int((7 * Rnd()) + 0)

        SPLASH_Timer.Interval = 1
        SPLASH_Timer.Enabled = True
        ' The form stays open until the timer has ticked ten times. DoEvents lets Tick run on this
        ' thread; without it the counter could never change.
        Do While exit_count < 10

            Application.DoEvents()
        Loop
    End Sub

    Private Sub SPLASH_Picture_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SPLASH_Picture.Paint
        Dim SPLASH_image As Image
        SPLASH_image = Picture_Image.Image
        ' Parts of the rectangle outside the picture box, such as a negative origin, are clipped.
        e.Graphics.DrawImage(SPLASH_image, bit_left, bit_top, bit_Width, bit_Height)

    End Sub

End Class
