<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PharDispWindowSel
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PharDispWindowSel))
        Me.Lbl_SelWindowName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Lbl_ppt_size = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Tim_pptsize = New System.Windows.Forms.Timer(Me.components)
        Me.CBtn_WinAdjust = New System.Windows.Forms.Button()
        Me.CBtn_No = New System.Windows.Forms.Button()
        Me.CBtn_Close = New System.Windows.Forms.Button()
        Me.CBtn_RectSel = New System.Windows.Forms.Button()
        Me.CBtn_Yes = New System.Windows.Forms.Button()
        Me.Pic_TitleBar = New System.Windows.Forms.PictureBox()
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lbl_SelWindowName
        '
        Me.Lbl_SelWindowName.BackColor = System.Drawing.Color.FromArgb(CType(CType(67, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.Lbl_SelWindowName.Enabled = False
        Me.Lbl_SelWindowName.Font = New System.Drawing.Font("MS UI Gothic", 9.0!)
        Me.Lbl_SelWindowName.ForeColor = System.Drawing.Color.White
        Me.Lbl_SelWindowName.Location = New System.Drawing.Point(102, 258)
        Me.Lbl_SelWindowName.Name = "Lbl_SelWindowName"
        Me.Lbl_SelWindowName.Size = New System.Drawing.Size(279, 28)
        Me.Lbl_SelWindowName.TabIndex = 8
        Me.Lbl_SelWindowName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Lbl_SelWindowName.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(18, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(514, 163)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Lbl_ppt_size
        '
        Me.Lbl_ppt_size.BackColor = System.Drawing.Color.FromArgb(CType(CType(67, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.Lbl_ppt_size.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_ppt_size.ForeColor = System.Drawing.Color.PaleGreen
        Me.Lbl_ppt_size.Location = New System.Drawing.Point(164, 203)
        Me.Lbl_ppt_size.Name = "Lbl_ppt_size"
        Me.Lbl_ppt_size.Size = New System.Drawing.Size(98, 28)
        Me.Lbl_ppt_size.TabIndex = 6
        Me.Lbl_ppt_size.Text = "9999ｘ9999"
        Me.Lbl_ppt_size.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(67, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(16, 203)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(154, 28)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "表示中録画対象のサイズ："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tim_pptsize
        '
        Me.Tim_pptsize.Enabled = True
        Me.Tim_pptsize.Interval = 200
        '
        'CBtn_WinAdjust
        '
        Me.CBtn_WinAdjust.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_WinAdjust.BackgroundImage = My.Resources.Resources.ppt_sizechange
        Me.CBtn_WinAdjust.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_WinAdjust.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_WinAdjust.Location = New System.Drawing.Point(258, 201)
        Me.CBtn_WinAdjust.Name = "CBtn_WinAdjust"
        Me.CBtn_WinAdjust.Size = New System.Drawing.Size(112, 30)
        Me.CBtn_WinAdjust.TabIndex = 0
        Me.CBtn_WinAdjust.UseVisualStyleBackColor = False
        '
        'CBtn_No
        '
        Me.CBtn_No.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_No.BackgroundImage = My.Resources.Resources.No
        Me.CBtn_No.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_No.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_No.Location = New System.Drawing.Point(455, 201)
        Me.CBtn_No.Name = "CBtn_No"
        Me.CBtn_No.Size = New System.Drawing.Size(79, 30)
        Me.CBtn_No.TabIndex = 2
        Me.CBtn_No.UseVisualStyleBackColor = False
        '
        'CBtn_Close
        '
        Me.CBtn_Close.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Close.BackgroundImage = My.Resources.Resources.Window_Close
        Me.CBtn_Close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Close.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Close.Location = New System.Drawing.Point(525, 4)
        Me.CBtn_Close.Name = "CBtn_Close"
        Me.CBtn_Close.Size = New System.Drawing.Size(20, 18)
        Me.CBtn_Close.TabIndex = 3
        Me.CBtn_Close.TabStop = False
        Me.CBtn_Close.UseVisualStyleBackColor = False
        '
        'CBtn_RectSel
        '
        Me.CBtn_RectSel.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_RectSel.BackgroundImage = My.Resources.Resources.AreaSelect
        Me.CBtn_RectSel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_RectSel.Enabled = False
        Me.CBtn_RectSel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_RectSel.Location = New System.Drawing.Point(17, 256)
        Me.CBtn_RectSel.Name = "CBtn_RectSel"
        Me.CBtn_RectSel.Size = New System.Drawing.Size(79, 30)
        Me.CBtn_RectSel.TabIndex = 7
        Me.CBtn_RectSel.UseVisualStyleBackColor = False
        Me.CBtn_RectSel.Visible = False
        '
        'CBtn_Yes
        '
        Me.CBtn_Yes.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Yes.BackgroundImage = My.Resources.Resources.Yes
        Me.CBtn_Yes.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Yes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Yes.Location = New System.Drawing.Point(374, 201)
        Me.CBtn_Yes.Name = "CBtn_Yes"
        Me.CBtn_Yes.Size = New System.Drawing.Size(79, 30)
        Me.CBtn_Yes.TabIndex = 1
        Me.CBtn_Yes.UseVisualStyleBackColor = False
        '
        'Pic_TitleBar
        '
        Me.Pic_TitleBar.Enabled = False
        Me.Pic_TitleBar.Image = My.Resources.Resources.DispWindowSelwindow
        Me.Pic_TitleBar.Location = New System.Drawing.Point(0, 0)
        Me.Pic_TitleBar.Name = "Pic_TitleBar"
        Me.Pic_TitleBar.Size = New System.Drawing.Size(550, 250)
        Me.Pic_TitleBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_TitleBar.TabIndex = 30
        Me.Pic_TitleBar.TabStop = False
        '
        'PharDispWindowSel
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(550, 250)
        Me.Controls.Add(Me.CBtn_WinAdjust)
        Me.Controls.Add(Me.CBtn_No)
        Me.Controls.Add(Me.Lbl_ppt_size)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CBtn_Close)
        Me.Controls.Add(Me.Lbl_SelWindowName)
        Me.Controls.Add(Me.CBtn_RectSel)
        Me.Controls.Add(Me.CBtn_Yes)
        Me.Controls.Add(Me.Pic_TitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PharDispWindowSel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "学録 -  録画開始確認"
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CBtn_Yes As System.Windows.Forms.Button
    Friend WithEvents CBtn_No As System.Windows.Forms.Button
    Friend WithEvents CBtn_RectSel As System.Windows.Forms.Button
    Friend WithEvents Lbl_SelWindowName As System.Windows.Forms.Label
    Friend WithEvents CBtn_Close As System.Windows.Forms.Button
    Friend WithEvents Pic_TitleBar As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_ppt_size As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Tim_pptsize As System.Windows.Forms.Timer
    Friend WithEvents CBtn_WinAdjust As System.Windows.Forms.Button
End Class
