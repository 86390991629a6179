<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PharUploadLogin
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PharUploadLogin))
        Me.lbl_Id = New System.Windows.Forms.Label()
        Me.lbl_Passwd = New System.Windows.Forms.Label()
        Me.lbl_Message1 = New System.Windows.Forms.Label()
        Me.lbl_Message2 = New System.Windows.Forms.Label()
        Me.CBtn_Close = New System.Windows.Forms.Button()
        Me.CBtn_Min = New System.Windows.Forms.Button()
        Me.btn_Login = New System.Windows.Forms.Button()
        Me.Pic_TitleBar = New System.Windows.Forms.PictureBox()
        Me.manaraku_link = New System.Windows.Forms.LinkLabel()
        Me.btn_Demo = New System.Windows.Forms.Button()
        Me.CTxt_Passwd = New ContCtrlLIB.CTxt()
        Me.CTxt_Id = New ContCtrlLIB.CTxt()
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Id
        '
        Me.lbl_Id.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lbl_Id.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Id.ForeColor = System.Drawing.Color.White
        Me.lbl_Id.Location = New System.Drawing.Point(17, 97)
        Me.lbl_Id.Name = "lbl_Id"
        Me.lbl_Id.Size = New System.Drawing.Size(103, 21)
        Me.lbl_Id.TabIndex = 14
        Me.lbl_Id.Text = "メールアドレス"
        Me.lbl_Id.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Passwd
        '
        Me.lbl_Passwd.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lbl_Passwd.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Passwd.ForeColor = System.Drawing.Color.White
        Me.lbl_Passwd.Location = New System.Drawing.Point(17, 124)
        Me.lbl_Passwd.Name = "lbl_Passwd"
        Me.lbl_Passwd.Size = New System.Drawing.Size(103, 21)
        Me.lbl_Passwd.TabIndex = 16
        Me.lbl_Passwd.Text = "パスワード"
        Me.lbl_Passwd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Message1
        '
        Me.lbl_Message1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Message1.ForeColor = System.Drawing.Color.White
        Me.lbl_Message1.Location = New System.Drawing.Point(14, 56)
        Me.lbl_Message1.Name = "lbl_Message1"
        Me.lbl_Message1.Size = New System.Drawing.Size(381, 15)
        Me.lbl_Message1.TabIndex = 32
        Me.lbl_Message1.Text = "メッセージ１"
        '
        'lbl_Message2
        '
        Me.lbl_Message2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Message2.ForeColor = System.Drawing.Color.White
        Me.lbl_Message2.Location = New System.Drawing.Point(14, 77)
        Me.lbl_Message2.Name = "lbl_Message2"
        Me.lbl_Message2.Size = New System.Drawing.Size(381, 17)
        Me.lbl_Message2.TabIndex = 33
        Me.lbl_Message2.Text = "メッセージ２"
        '
        'CBtn_Close
        '
        Me.CBtn_Close.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Close.BackgroundImage = Global.PharUploader.My.Resources.Resources.Window_Close
        Me.CBtn_Close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Close.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Close.Location = New System.Drawing.Point(386, 3)
        Me.CBtn_Close.Name = "CBtn_Close"
        Me.CBtn_Close.Size = New System.Drawing.Size(20, 18)
        Me.CBtn_Close.TabIndex = 31
        Me.CBtn_Close.TabStop = False
        Me.CBtn_Close.UseVisualStyleBackColor = False
        '
        'CBtn_Min
        '
        Me.CBtn_Min.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Min.BackgroundImage = Global.PharUploader.My.Resources.Resources.Window_Min
        Me.CBtn_Min.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Min.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Min.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Min.Location = New System.Drawing.Point(364, 3)
        Me.CBtn_Min.Name = "CBtn_Min"
        Me.CBtn_Min.Size = New System.Drawing.Size(20, 18)
        Me.CBtn_Min.TabIndex = 30
        Me.CBtn_Min.TabStop = False
        Me.CBtn_Min.UseVisualStyleBackColor = False
        '
        'btn_Login
        '
        Me.btn_Login.BackColor = System.Drawing.Color.Lavender
        Me.btn_Login.BackgroundImage = Global.PharUploader.My.Resources.Resources.Login
        Me.btn_Login.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_Login.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Login.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Login.Location = New System.Drawing.Point(16, 149)
        Me.btn_Login.Name = "btn_Login"
        Me.btn_Login.Size = New System.Drawing.Size(377, 34)
        Me.btn_Login.TabIndex = 2
        Me.btn_Login.UseVisualStyleBackColor = True
        '
        'Pic_TitleBar
        '
        Me.Pic_TitleBar.Enabled = False
        Me.Pic_TitleBar.Image = Global.PharUploader.My.Resources.Resources.UploadLoginwindow
        Me.Pic_TitleBar.Location = New System.Drawing.Point(-1, -1)
        Me.Pic_TitleBar.Name = "Pic_TitleBar"
        Me.Pic_TitleBar.Size = New System.Drawing.Size(412, 200)
        Me.Pic_TitleBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_TitleBar.TabIndex = 28
        Me.Pic_TitleBar.TabStop = False
        '
        'manaraku_link
        '
        Me.manaraku_link.AutoSize = True
        Me.manaraku_link.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.manaraku_link.LinkColor = System.Drawing.Color.White
        Me.manaraku_link.Location = New System.Drawing.Point(216, 37)
        Me.manaraku_link.Name = "manaraku_link"
        Me.manaraku_link.Size = New System.Drawing.Size(173, 11)
        Me.manaraku_link.TabIndex = 34
        Me.manaraku_link.TabStop = True
        Me.manaraku_link.Text = "学録の説明及び手続きはこちら"
        Me.manaraku_link.VisitedLinkColor = System.Drawing.Color.Fuchsia
        '
        'btn_Demo
        '
        Me.btn_Demo.BackColor = System.Drawing.Color.Lavender
        Me.btn_Demo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Demo.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Demo.Location = New System.Drawing.Point(16, 32)
        Me.btn_Demo.Name = "btn_Demo"
        Me.btn_Demo.Size = New System.Drawing.Size(190, 21)
        Me.btn_Demo.TabIndex = 35
        Me.btn_Demo.Text = "ログインせずに起動（お試し版）"
        Me.btn_Demo.UseVisualStyleBackColor = True
        '
        'CTxt_Passwd
        '
        Me.CTxt_Passwd.BackColor = System.Drawing.Color.White
        Me.CTxt_Passwd.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CTxt_Passwd.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_Passwd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.CTxt_Passwd.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_Passwd.Location = New System.Drawing.Point(125, 124)
        Me.CTxt_Passwd.LostFocusFormat = Nothing
        Me.CTxt_Passwd.LostFocusMaxByte = 0
        Me.CTxt_Passwd.MaxLength = 0
        Me.CTxt_Passwd.Name = "CTxt_Passwd"
        Me.CTxt_Passwd.NextTab = False
        Me.CTxt_Passwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.CTxt_Passwd.SelectedTextFlg = False
        Me.CTxt_Passwd.SetFocusBackColor = System.Drawing.SystemColors.Window
        Me.CTxt_Passwd.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_Passwd.SetFocusFormat = Nothing
        Me.CTxt_Passwd.SetFocusMaxByte = 0
        Me.CTxt_Passwd.Size = New System.Drawing.Size(267, 21)
        Me.CTxt_Passwd.TabIndex = 1
        '
        'CTxt_Id
        '
        Me.CTxt_Id.BackColor = System.Drawing.Color.White
        Me.CTxt_Id.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CTxt_Id.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_Id.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.CTxt_Id.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_Id.Location = New System.Drawing.Point(125, 97)
        Me.CTxt_Id.LostFocusFormat = Nothing
        Me.CTxt_Id.LostFocusMaxByte = 0
        Me.CTxt_Id.MaxLength = 0
        Me.CTxt_Id.Name = "CTxt_Id"
        Me.CTxt_Id.NextTab = True
        Me.CTxt_Id.SelectedTextFlg = False
        Me.CTxt_Id.SetFocusBackColor = System.Drawing.SystemColors.Window
        Me.CTxt_Id.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_Id.SetFocusFormat = Nothing
        Me.CTxt_Id.SetFocusMaxByte = 0
        Me.CTxt_Id.Size = New System.Drawing.Size(267, 21)
        Me.CTxt_Id.TabIndex = 0
        '
        'PharUploadLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(67, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(412, 200)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_Demo)
        Me.Controls.Add(Me.manaraku_link)
        Me.Controls.Add(Me.lbl_Message2)
        Me.Controls.Add(Me.lbl_Message1)
        Me.Controls.Add(Me.CBtn_Close)
        Me.Controls.Add(Me.CBtn_Min)
        Me.Controls.Add(Me.lbl_Passwd)
        Me.Controls.Add(Me.CTxt_Passwd)
        Me.Controls.Add(Me.lbl_Id)
        Me.Controls.Add(Me.CTxt_Id)
        Me.Controls.Add(Me.btn_Login)
        Me.Controls.Add(Me.Pic_TitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PharUploadLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "学録 - ログイン"
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_Login As System.Windows.Forms.Button
    Friend WithEvents lbl_Id As System.Windows.Forms.Label
    Friend WithEvents CTxt_Id As ContCtrlLIB.CTxt
    Friend WithEvents lbl_Passwd As System.Windows.Forms.Label
    Friend WithEvents CTxt_Passwd As ContCtrlLIB.CTxt
    Friend WithEvents Pic_TitleBar As System.Windows.Forms.PictureBox
    Friend WithEvents CBtn_Close As System.Windows.Forms.Button
    Friend WithEvents CBtn_Min As System.Windows.Forms.Button
    Friend WithEvents lbl_Message1 As System.Windows.Forms.Label
    Friend WithEvents lbl_Message2 As System.Windows.Forms.Label
    Friend WithEvents manaraku_link As System.Windows.Forms.LinkLabel
    Friend WithEvents btn_Demo As System.Windows.Forms.Button
End Class
