''' <summary>
''' Holds a small slide-control window whose buttons and navigation keys set public Boolean flags
''' for the code that owns the form to read. Before showing the form, that code sets m_WinTop and
''' m_WinLeft, which Load uses to place the window. Load also clears the stop, back and next flags.
''' The form refuses to close until Stop has been clicked. WndProc lets the user drag the window by
''' its client area and ignores double-clicks on its frame.
''' </summary>
Public Class PharDispSlideCtrl

    Public m_WinTop As Double
    Public m_WinLeft As Double
    Public m_WinHeight As Double
    Public m_WinWidth As Double
    Public m_SlideStop As Boolean
    Public m_SlideBack As Boolean
    Public m_SlideNext As Boolean
    Public m_SlidePause As Boolean
    ''' <summary>
    ''' Only set by the Stop click; while False, FormClosing cancels every close request.
    ''' </summary>
    Private bFinished As Boolean

    Private Sub PharDispSlideCtrl_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If bFinished = True Then
            e.Cancel = False
        Else
            e.Cancel = True
        End If

    End Sub
    Private Sub PharDispSlideCtrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bFinished = False

        ' m_SlidePause is not reset here, so it keeps whatever value it had before the form
        ' loaded.
        m_SlideStop = False
        m_SlideBack = False
        m_SlideNext = False

        ' CInt rounds to the nearest even integer on a tie, so 10.5 gives 10 and 11.5 gives 12.
        Me.Top = CInt(m_WinTop)
        Me.Left = CInt(m_WinLeft)

    End Sub
    Private Sub CBtn_Pause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Pause.Click

        m_SlidePause = True

    End Sub
    Private Sub CBtn_Pause_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles CBtn_Pause.PreviewKeyDown

        ' Setting IsInputKey makes the button keep the arrow keys instead of moving focus to
        ' another button. Page Up, Left and Up mean back; Page Down, Enter, Right and Down mean
        ' next.
        Select Case e.KeyCode
            Case Keys.Prior, Keys.Left, Keys.Up
                m_SlideBack = True
                e.IsInputKey = True
            Case Keys.Next, Keys.Enter, Keys.Right, Keys.Down
                m_SlideNext = True
                e.IsInputKey = True
            ' Any other key leaves all flags unchanged.
            Case Else
        End Select

    End Sub
    Private Sub CBtn_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Stop.Click

        bFinished = True
        m_SlideStop = True

    End Sub
    Private Sub CBtn_Stop_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles CBtn_Stop.PreviewKeyDown

        ' Same key mapping as the other three buttons, so a change to the keys must be made in all
        ' four handlers.
        Select Case e.KeyCode
            Case Keys.Prior, Keys.Left, Keys.Up
                m_SlideBack = True
                e.IsInputKey = True
            Case Keys.Next, Keys.Enter, Keys.Right, Keys.Down
                m_SlideNext = True
                e.IsInputKey = True
            Case Else
        End Select

    End Sub
    Private Sub CBtn_Slide_Back_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Slide_Back.Click

        m_SlideBack = True

    End Sub
    Private Sub CBtn_Slide_Back_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles CBtn_Slide_Back.PreviewKeyDown

        Select Case e.KeyCode
            Case Keys.Prior, Keys.Left, Keys.Up
                m_SlideBack = True
                e.IsInputKey = True
            Case Keys.Next, Keys.Enter, Keys.Right, Keys.Down
                m_SlideNext = True
                e.IsInputKey = True
            Case Else
        End Select

    End Sub

    Private Sub CBtn_Slide_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Slide_Next.Click

        m_SlideNext = True

    End Sub
    Private Sub CBtn_Slide_Next_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles CBtn_Slide_Next.PreviewKeyDown

        Select Case e.KeyCode
            Case Keys.Prior, Keys.Left, Keys.Up
                m_SlideBack = True
                e.IsInputKey = True
            Case Keys.Next, Keys.Enter, Keys.Right, Keys.Down
                m_SlideNext = True
                e.IsInputKey = True
            Case Else
        End Select

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_NCLBUTTONDBLCLK As Integer = &HA3
        Const WM_NCHITTEST As Integer = &H84
        Const HTCLIENT As Integer = 1
        Const HTCAPTION As Integer = 2
        ' A double-click on the frame or caption is dropped before default handling, so it cannot
        ' maximize or restore the window.
        If m.Msg = WM_NCLBUTTONDBLCLK Then
            Return
        End If
        ' The default hit test runs first, and a client-area result is then reported as caption.
        ' Dragging on the form's own surface therefore moves the window.
        MyBase.WndProc(m)
        If m.Msg = WM_NCHITTEST And _
           m.Result.ToInt32 = HTCLIENT Then
            m.Result = New IntPtr(HTCAPTION)
        End If
    End Sub
End Class
