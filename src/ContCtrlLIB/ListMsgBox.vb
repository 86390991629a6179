''' <summary>
''' Shows a dialog with a title, an explanatory text and a list of items, and reports the pressed
''' button through m_return_flag. The caller sets the public fields before the form loads. Load then
''' sizes the label by counting line feeds in the text, grows the form and moves the list and
''' buttons down by that amount, and joins the collection into the text box. In mode 1 the No button
''' is hidden and the Yes button becomes OK, so both handlers return Ok.
''' </summary>
Public Class ListMsgBox
    Public m_return_flag As MsgBoxResult = MsgBoxResult.No '//結果戻り値
    Public m_title As String '//タイトル
    Public m_setumei_text As String '//説明文
    Public m_list As Collection '//リストデータ
    Public m_mode As Integer = 0 '//0:通常
    '//[-Yes-][-No-]
    '//1        :OKＯＫのみ

    Private Sub CB_Yes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_Yes.Click
        If m_mode = 1 Then
            m_return_flag = MsgBoxResult.Ok
        Else
            m_return_flag = MsgBoxResult.Yes
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' In mode 0 the flag is left at its initial No, which is also what the caller reads if the
    ''' window is closed without a button.
    ''' </summary>
    Private Sub CB_No_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB_No.Click
        If m_mode = 1 Then
            m_return_flag = MsgBoxResult.Ok
        End If
        Me.Close()
    End Sub

    Private Sub ListMsgBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sFrm_Height As Integer

        ' The label's designer height is taken as the height of one text line.
        sFrm_Height = Lbl_Setumei.Height

        If m_mode = 1 Then
            CB_Yes.Left = CB_No.Left
            CB_No.Visible = False
            CB_Yes.Text = "O K"
        End If

        '//表示するタイトルを設定
        Me.Text = m_title

        '//説明文
        Lbl_Setumei.Text = m_setumei_text

        '//明細は改行が何行で入っているか？
        Lbl_Setumei.Height = sFrm_Height * (ContTool.C_Get_Item_SeparateCount(m_setumei_text, vbLf) + 1)

        Dim intY As Integer
        ' With two line feeds in the text the label becomes three lines tall, so intY is two line
        ' heights. Each control below the label moves by that amount.
        intY = Lbl_Setumei.Height - sFrm_Height

        '//リストのフォームの変化倍率
        Me.Height = Me.Height + intY

        RTxt_Kakunin.Top = RTxt_Kakunin.Top + intY

        '//Okボタンも移動
        CB_Yes.Top = CB_Yes.Top + intY
        '//Noボタンも移動
        CB_No.Top = CB_No.Top + intY

        '//リストの表示をする
        Dim pStr_List As String = ""
        ' Collection is 1-based, so items run from 1 to Count; a line feed goes between items but
        ' not after the last.
        For i As Integer = 1 To m_list.Count
            If i > 1 Then
                pStr_List = pStr_List & vbLf
            End If
            pStr_List = pStr_List & m_list.Item(i)
        Next
        RTxt_Kakunin.Text = pStr_List
    End Sub
End Class
