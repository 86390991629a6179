''' <summary>
''' Shows a working dialog whose Cancel button, after a confirmation prompt, sets a flag that
''' callers read through Now_Cancel_Flag.
''' </summary>
Public Class NowWorkingDlgForm

    ''' <summary>
    ''' Each instance stays in ContTool.C_Forms until Dispose removes it.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ContTool.C_Forms.Add(Me)
    End Sub

    '//キャンセルを押されたか判断フラグ
    Private Boo_Now_Cancel_Flag As Boolean = False
    Public Property Now_Cancel_Flag() As Boolean
        Get
            Return Boo_Now_Cancel_Flag
        End Get
        Set(ByVal Value As Boolean)
            Boo_Now_Cancel_Flag = Value
        End Set
    End Property

    Private Sub CB_Cancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Cancel.Click
        'キャンセル二回押し防止
        If Now_Cancel_Flag = True Then
            Exit Sub
        End If

        Dim pRet As MsgBoxResult
        pRet = ContTool.C_MSGBOX("キャンセルしてよろしいですか？", "C", 2, MsgBoxStyle.OkOnly)
        ' Only a Yes result sets the flag; any other result leaves it False, so Cancel can be
        ' tried again.
        If pRet = MsgBoxResult.Yes Then
            Now_Cancel_Flag = True
        End If
    End Sub
End Class
