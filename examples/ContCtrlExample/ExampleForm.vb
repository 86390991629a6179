''' <summary>
''' The one short example of ContCtrlLIB: each control and dialog used as a caller would.
''' </summary>
Public Class ExampleForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to these controls; InitializeComponent
    ''' creates the instances.
    ''' </summary>
    Friend WithEvents CTxt_Kingaku As CTxt
    Friend WithEvents CCmb_Nendo As CCmb
    Friend WithEvents CBtn_Msg As CButton
    Friend WithEvents CScr_Label As CScrollLabel
    Friend WithEvents CVer_Disp As CVerDisp
    Friend WithEvents Grid_Meisai As DataGridViewPlus
    Friend WithEvents Col_Meisai As CTextColumn
    Friend WithEvents Btn_List As Button
    Friend WithEvents Btn_Progress As Button
    Friend WithEvents Lbl_Result As Label

    ''' <summary>
    ''' Entry point: visual styles are enabled before any window exists, then the form's message
    ''' loop runs until the form closes.
    ''' </summary>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New ExampleForm)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim art As Image = Image.FromFile(IO.Path.Combine(Application.StartupPath, "placeholder.png"))
        Me.CTxt_Kingaku = New CTxt
        Me.CCmb_Nendo = New CCmb
        Me.CBtn_Msg = New CButton
        Me.CScr_Label = New CScrollLabel
        Me.CVer_Disp = New CVerDisp
        Me.Grid_Meisai = New DataGridViewPlus
        Me.Col_Meisai = New CTextColumn
        Me.Btn_List = New Button
        Me.Btn_Progress = New Button
        Me.Lbl_Result = New Label
        Me.SuspendLayout()
        '
        'CTxt_Kingaku
        '
        Me.CTxt_Kingaku.Location = New Point(12, 12)
        Me.CTxt_Kingaku.Size = New Size(120, 19)
        Me.CTxt_Kingaku.InputMode = CTxt.InputModes.数値のみ符号あり
        Me.CTxt_Kingaku.FormatValueType = CTxt.FormatValueTypes.数値
        Me.CTxt_Kingaku.LostFocusFormat = "#,##0"
        Me.CTxt_Kingaku.SelectedTextFlg = True
        Me.CTxt_Kingaku.SetFocusBackColor = Color.LightYellow
        Me.CTxt_Kingaku.SetFocusForeColor = Color.Blue
        Me.CTxt_Kingaku.TabIndex = 0
        '
        'CCmb_Nendo
        '
        Me.CCmb_Nendo.Location = New Point(144, 12)
        Me.CCmb_Nendo.Size = New Size(80, 20)
        Me.CCmb_Nendo.TabIndex = 1
        '
        'CBtn_Msg
        '
        Me.CBtn_Msg.Text = "ボタン"
        Me.CBtn_Msg.Location = New Point(236, 8)
        Me.CBtn_Msg.Size = New Size(110, 30)
        Me.CBtn_Msg.LabelBackColor = Color.SkyBlue
        Me.CBtn_Msg.LabelBlinkColor = Color.RoyalBlue
        Me.CBtn_Msg.TabIndex = 2
        '
        'CScr_Label
        '
        Me.CScr_Label.Location = New Point(12, 48)
        Me.CScr_Label.Size = New Size(334, 40)
        Me.CScr_Label.Picture = art
        Me.CScr_Label.Texts = New String() {"スクロールラベルの表示です。", "ドラッグでも動かせます。"}
        Me.CScr_Label.ViewScrollBar = True
        Me.CScr_Label.Interval = 50
        Me.CScr_Label.TabIndex = 3
        '
        'CVer_Disp
        '
        Me.CVer_Disp.Location = New Point(358, 8)
        Me.CVer_Disp.Picture = New Bitmap(art, 64, 32)
        Me.CVer_Disp.HidePicture = New Bitmap(art, 96, 48)
        Me.CVer_Disp.Interval = 30
        Me.CVer_Disp.TabIndex = 4
        '
        'Col_Meisai
        '
        Me.Col_Meisai.HeaderText = "明細"
        Me.Col_Meisai.InputMode = CTextColumn.InputModes.全角カナ
        Me.Col_Meisai.LostFocusMaxByte = 10
        Me.Col_Meisai.Width = 200
        '
        'Grid_Meisai
        '
        Me.Grid_Meisai.Location = New Point(12, 100)
        Me.Grid_Meisai.Size = New Size(334, 120)
        Me.Grid_Meisai.Columns.Add(Me.Col_Meisai)
        Me.Grid_Meisai.Columns.Add("Col_Biko", "備考")
        Me.Grid_Meisai.PasteMode = DataGridViewPlus.PasteModes.あり
        Me.Grid_Meisai.TabIndex = 5
        '
        'Btn_List
        '
        Me.Btn_List.Location = New Point(358, 100)
        Me.Btn_List.Size = New Size(110, 28)
        Me.Btn_List.Text = "一覧確認"
        Me.Btn_List.TabIndex = 6
        '
        'Btn_Progress
        '
        Me.Btn_Progress.Location = New Point(358, 136)
        Me.Btn_Progress.Size = New Size(110, 28)
        Me.Btn_Progress.Text = "処理中表示"
        Me.Btn_Progress.TabIndex = 7
        '
        'Lbl_Result
        '
        Me.Lbl_Result.Location = New Point(358, 176)
        Me.Lbl_Result.Size = New Size(120, 40)
        '
        'ExampleForm
        '
        Me.ClientSize = New Size(490, 232)
        Me.Controls.AddRange(New Control() {Me.CTxt_Kingaku, Me.CCmb_Nendo, Me.CBtn_Msg, Me.CScr_Label, Me.CVer_Disp, Me.Grid_Meisai, Me.Btn_List, Me.Btn_Progress, Me.Lbl_Result})
        Me.Text = "ContCtrlLIB 見本"
        Me.ResumeLayout(False)
    End Sub

    Private Sub ExampleForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Registering the form in ContTool.C_Forms lets C_Now_Exec_Win_Show disable it while the
        ' progress dialog is up; FormClosed removes it again.
        ContTool.C_Forms.Add(Me)
        CCmb_Nendo.NendoListMake(True, 2000)
        ' Three blank rows are added so the grid has cells to type or paste into.
        Grid_Meisai.Rows.Add(3)
    End Sub

    Private Sub ExampleForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        ContTool.C_Forms.Remove(Me)
    End Sub

    Private Sub CBtn_Msg_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CBtn_Msg.Click
        ' "I" selects the information title, OK button and information icon in C_MSGBOX.
        ContTool.C_MSGBOX("金額：" & CTxt_Kingaku.Text & vbCrLf & "年度：" & CCmb_Nendo.Text, "I")
    End Sub

    Private Sub CScr_Label_OneLoopEnd(ByVal mode As Boolean) Handles CScr_Label.OneLoopEnd
        Lbl_Result.Text = "一周しました"
    End Sub

    Private Sub CVer_Disp_ModeChange(ByVal mode As Boolean) Handles CVer_Disp.ModeChange
        ' mode True shows the normal-display text, False the hidden-picture text.
        Lbl_Result.Text = IIf(mode, "通常表示", "隠し画像")
    End Sub

    Private Sub Btn_List_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_List.Click
        Dim lists As New Collection
        For Each row As DataGridViewRow In Grid_Meisai.Rows
            ' The new-row placeholder at the bottom is skipped, and entries are numbered from 1:
            ' row index 0 gives "1：" followed by its first cell's value.
            If Not row.IsNewRow Then lists.Add(row.Index + 1 & "：" & row.Cells(0).Value)
        Next
        ' The MsgBoxResult stored by the list dialog is shown by its enum name.
        Lbl_Result.Text = ContTool.C_LIST_MSGBOX("明細を登録します。" & vbLf & "よろしいですか？", "確認", lists, Me).ToString()
    End Sub

    Private Sub Btn_Progress_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Progress.Click
        ' Mode 3 shows both the progress bar and the cancel button, and Me is the owner that
        ' Unload reactivates.
        ContTool.C_Now_Exec_Win_Show(3, Me, "処理中")
        ContTool.C_Now_Exec_Win_Progress_MaxSet(100)
        Dim i As Integer
        For i = 1 To 100
            ' Cancel is polled before each step; Progress_Change calls DoEvents, which lets the
            ' dialog handle input while this loop runs on the UI thread.
            If ContTool.C_Now_Exec_Win_Cancel() Then Exit For
            ContTool.C_Now_Exec_Win_Progress_Change(i, "処理中 " & i & "/100")
            Threading.Thread.Sleep(50)
        Next
        ' The flag is read while the dialog still exists, because Unload disposes it.
        Dim cancelled As Boolean = ContTool.C_Now_Exec_Win_Cancel()
        ContTool.C_Now_Exec_Win_Unload()
        ' i is the step at which the loop stopped, e.g. "キャンセル 37" when cancel was seen before
        ' step 37.
        Lbl_Result.Text = IIf(cancelled, "キャンセル " & i, "完了")
    End Sub
End Class
