<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PharCategory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PharCategory))
        Me.TreCategory = New System.Windows.Forms.TreeView
        Me.Lbl_Money_mes = New System.Windows.Forms.Label
        Me.CBtn_Close = New System.Windows.Forms.Button
        Me.Pic_TitleBar = New System.Windows.Forms.PictureBox
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TreCategory
        '
        Me.TreCategory.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TreCategory.Location = New System.Drawing.Point(19, 62)
        Me.TreCategory.Name = "TreCategory"
        Me.TreCategory.Size = New System.Drawing.Size(484, 354)
        Me.TreCategory.TabIndex = 0
        '
        'Lbl_Money_mes
        '
        Me.Lbl_Money_mes.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Money_mes.ForeColor = System.Drawing.Color.White
        Me.Lbl_Money_mes.Location = New System.Drawing.Point(20, 38)
        Me.Lbl_Money_mes.Name = "Lbl_Money_mes"
        Me.Lbl_Money_mes.Size = New System.Drawing.Size(483, 19)
        Me.Lbl_Money_mes.TabIndex = 27
        Me.Lbl_Money_mes.Text = "カテゴリを選択してください。キャンセルする場合はウインドウを閉じてください。"
        Me.Lbl_Money_mes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBtn_Close
        '
        Me.CBtn_Close.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Close.BackgroundImage = My.Resources.Resources.Window_Close
        Me.CBtn_Close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Close.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Close.Location = New System.Drawing.Point(501, 3)
        Me.CBtn_Close.Name = "CBtn_Close"
        Me.CBtn_Close.Size = New System.Drawing.Size(20, 18)
        Me.CBtn_Close.TabIndex = 30
        Me.CBtn_Close.TabStop = False
        Me.CBtn_Close.UseVisualStyleBackColor = False
        '
        'Pic_TitleBar
        '
        Me.Pic_TitleBar.Enabled = False
        Me.Pic_TitleBar.Image = My.Resources.Resources.PharCategory
        Me.Pic_TitleBar.Location = New System.Drawing.Point(-1, -1)
        Me.Pic_TitleBar.Name = "Pic_TitleBar"
        Me.Pic_TitleBar.Size = New System.Drawing.Size(525, 435)
        Me.Pic_TitleBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_TitleBar.TabIndex = 29
        Me.Pic_TitleBar.TabStop = False
        '
        'PharCategory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(67, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(524, 434)
        Me.ControlBox = False
        Me.Controls.Add(Me.CBtn_Close)
        Me.Controls.Add(Me.Lbl_Money_mes)
        Me.Controls.Add(Me.TreCategory)
        Me.Controls.Add(Me.Pic_TitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PharCategory"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreCategory As System.Windows.Forms.TreeView
    Friend WithEvents Lbl_Money_mes As System.Windows.Forms.Label
    Friend WithEvents Pic_TitleBar As System.Windows.Forms.PictureBox
    Friend WithEvents CBtn_Close As System.Windows.Forms.Button
End Class
