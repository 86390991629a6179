<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PharVerInfoMes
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PharVerInfoMes))
        Me.Lbl_Message = New System.Windows.Forms.Label()
        Me.CBtn_Close = New System.Windows.Forms.Button()
        Me.Pic_TitleBar = New System.Windows.Forms.PictureBox()
        Me.jaltanex_link = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lbl_Message
        '
        Me.Lbl_Message.BackColor = System.Drawing.Color.Black
        Me.Lbl_Message.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Message.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Message.ForeColor = System.Drawing.Color.White
        Me.Lbl_Message.Location = New System.Drawing.Point(17, 38)
        Me.Lbl_Message.Name = "Lbl_Message"
        Me.Lbl_Message.Size = New System.Drawing.Size(514, 118)
        Me.Lbl_Message.TabIndex = 4
        Me.Lbl_Message.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBtn_Close
        '
        Me.CBtn_Close.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Close.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Close.Image = Global.PharUploader.My.Resources.Resources.Window_Close
        Me.CBtn_Close.Location = New System.Drawing.Point(525, 4)
        Me.CBtn_Close.Name = "CBtn_Close"
        Me.CBtn_Close.Size = New System.Drawing.Size(20, 18)
        Me.CBtn_Close.TabIndex = 3
        Me.CBtn_Close.TabStop = False
        Me.CBtn_Close.UseVisualStyleBackColor = False
        '
        'Pic_TitleBar
        '
        Me.Pic_TitleBar.Enabled = False
        Me.Pic_TitleBar.Image = Global.PharUploader.My.Resources.Resources.uploadmessageBox
        Me.Pic_TitleBar.Location = New System.Drawing.Point(0, 0)
        Me.Pic_TitleBar.Name = "Pic_TitleBar"
        Me.Pic_TitleBar.Size = New System.Drawing.Size(550, 250)
        Me.Pic_TitleBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_TitleBar.TabIndex = 30
        Me.Pic_TitleBar.TabStop = False
        '
        'jaltanex_link
        '
        Me.jaltanex_link.ActiveLinkColor = System.Drawing.Color.Fuchsia
        Me.jaltanex_link.AutoSize = True
        Me.jaltanex_link.BackColor = System.Drawing.Color.FromArgb(CType(CType(67, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.jaltanex_link.Font = New System.Drawing.Font("ＭＳ 明朝", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.jaltanex_link.LinkColor = System.Drawing.Color.Yellow
        Me.jaltanex_link.Location = New System.Drawing.Point(123, 161)
        Me.jaltanex_link.Name = "jaltanex_link"
        Me.jaltanex_link.Size = New System.Drawing.Size(309, 19)
        Me.jaltanex_link.TabIndex = 35
        Me.jaltanex_link.TabStop = True
        Me.jaltanex_link.Text = "最新の学録ダウンロードはこちら"
        Me.jaltanex_link.VisitedLinkColor = System.Drawing.Color.Fuchsia
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(67, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(17, 182)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(514, 52)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "最新の学録をダウンロードしてインストールする場合は、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "学録を「終了」させてから、" & _
            "インストールを行ってください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ダウンロードを行わない場合はこのウインドウを閉じてください。"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PharVerInfoMes
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(550, 250)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.jaltanex_link)
        Me.Controls.Add(Me.Lbl_Message)
        Me.Controls.Add(Me.CBtn_Close)
        Me.Controls.Add(Me.Pic_TitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PharVerInfoMes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "学録 - バージョン情報表示"
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CBtn_Close As System.Windows.Forms.Button
    Friend WithEvents Pic_TitleBar As System.Windows.Forms.PictureBox
    Friend WithEvents Lbl_Message As System.Windows.Forms.Label
    Friend WithEvents jaltanex_link As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
