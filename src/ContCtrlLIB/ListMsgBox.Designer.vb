<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListMsgBox
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Lbl_Setumei As System.Windows.Forms.Label
    Friend WithEvents CB_Yes As CButton
    Friend WithEvents CB_No As CButton
    Friend WithEvents RTxt_Kakunin As System.Windows.Forms.RichTextBox
    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Lbl_Setumei = New System.Windows.Forms.Label
        Me.CB_Yes = New CButton
        Me.CB_No = New CButton
        Me.RTxt_Kakunin = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'Lbl_Setumei
        '
        Me.Lbl_Setumei.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Setumei.Location = New System.Drawing.Point(6, 8)
        Me.Lbl_Setumei.Name = "Lbl_Setumei"
        Me.Lbl_Setumei.Size = New System.Drawing.Size(450, 15)
        Me.Lbl_Setumei.TabIndex = 3
        Me.Lbl_Setumei.Text = "説明文です"
        '
        'CB_Yes
        '
        Me.CB_Yes.ColorLabelSize = 4
        Me.CB_Yes.ColorLabelVisible = True
        Me.CB_Yes.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.CB_Yes.LabelBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CB_Yes.LabelBlinkColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CB_Yes.LabelBlinkInterval = 100
        Me.CB_Yes.Location = New System.Drawing.Point(8, 320)
        Me.CB_Yes.Name = "CB_Yes"
        Me.CB_Yes.Size = New System.Drawing.Size(96, 34)
        Me.CB_Yes.TabIndex = 0
        Me.CB_Yes.Text = "は　い(&Y)"
        Me.CB_Yes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CB_No
        '
        Me.CB_No.ColorLabelSize = 4
        Me.CB_No.ColorLabelVisible = True
        Me.CB_No.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.CB_No.LabelBackColor = System.Drawing.Color.Red
        Me.CB_No.LabelBlinkColor = System.Drawing.Color.Red
        Me.CB_No.LabelBlinkInterval = 100
        Me.CB_No.Location = New System.Drawing.Point(429, 320)
        Me.CB_No.Name = "CB_No"
        Me.CB_No.Size = New System.Drawing.Size(96, 34)
        Me.CB_No.TabIndex = 1
        Me.CB_No.Text = "いいえ(N)"
        Me.CB_No.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RTxt_Kakunin
        '
        Me.RTxt_Kakunin.BackColor = System.Drawing.Color.White
        Me.RTxt_Kakunin.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.RTxt_Kakunin.Location = New System.Drawing.Point(8, 32)
        Me.RTxt_Kakunin.Name = "RTxt_Kakunin"
        Me.RTxt_Kakunin.ReadOnly = True
        Me.RTxt_Kakunin.Size = New System.Drawing.Size(517, 282)
        Me.RTxt_Kakunin.TabIndex = 4
        Me.RTxt_Kakunin.Text = ""
        Me.RTxt_Kakunin.WordWrap = False
        '
        'ListMsgBox
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(533, 360)
        Me.Controls.Add(Me.RTxt_Kakunin)
        Me.Controls.Add(Me.CB_No)
        Me.Controls.Add(Me.CB_Yes)
        Me.Controls.Add(Me.Lbl_Setumei)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ListMsgBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub

End Class
