<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PharDispCaptChk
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PharDispCaptChk))
        Me.Lbl_PptFileName = New System.Windows.Forms.Label
        Me.Panel_window_select = New System.Windows.Forms.Panel
        Me.Radio_ScreenMode_2 = New System.Windows.Forms.RadioButton
        Me.Radio_ScreenMode_1 = New System.Windows.Forms.RadioButton
        Me.Lbl_FreeSpace = New System.Windows.Forms.Label
        Me.Chk_Mouse_ON = New System.Windows.Forms.CheckBox
        Me.CBtn_MicRecordCtrlCall = New System.Windows.Forms.Button
        Me.CBtn_Slide_Capt_Start = New System.Windows.Forms.Button
        Me.CBtn_Close = New System.Windows.Forms.Button
        Me.Pic_TitleBar = New System.Windows.Forms.PictureBox
        Me.Lbl_info = New System.Windows.Forms.Label
        Me.Panel_window_select.SuspendLayout()
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lbl_PptFileName
        '
        Me.Lbl_PptFileName.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_PptFileName.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Lbl_PptFileName.ForeColor = System.Drawing.Color.White
        Me.Lbl_PptFileName.Location = New System.Drawing.Point(141, 93)
        Me.Lbl_PptFileName.Name = "Lbl_PptFileName"
        Me.Lbl_PptFileName.Size = New System.Drawing.Size(252, 25)
        Me.Lbl_PptFileName.TabIndex = 5
        Me.Lbl_PptFileName.Text = "FILENAME"
        Me.Lbl_PptFileName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel_window_select
        '
        Me.Panel_window_select.BackColor = System.Drawing.Color.Transparent
        Me.Panel_window_select.Controls.Add(Me.Radio_ScreenMode_2)
        Me.Panel_window_select.Controls.Add(Me.Radio_ScreenMode_1)
        Me.Panel_window_select.Location = New System.Drawing.Point(130, 36)
        Me.Panel_window_select.Name = "Panel_window_select"
        Me.Panel_window_select.Size = New System.Drawing.Size(158, 50)
        Me.Panel_window_select.TabIndex = 0
        '
        'Radio_ScreenMode_2
        '
        Me.Radio_ScreenMode_2.AutoSize = True
        Me.Radio_ScreenMode_2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Radio_ScreenMode_2.ForeColor = System.Drawing.Color.White
        Me.Radio_ScreenMode_2.Location = New System.Drawing.Point(6, 29)
        Me.Radio_ScreenMode_2.Name = "Radio_ScreenMode_2"
        Me.Radio_ScreenMode_2.Size = New System.Drawing.Size(107, 16)
        Me.Radio_ScreenMode_2.TabIndex = 1
        Me.Radio_ScreenMode_2.Tag = "2"
        Me.Radio_ScreenMode_2.Text = "ウィンドウ表示"
        Me.Radio_ScreenMode_2.UseVisualStyleBackColor = True
        '
        'Radio_ScreenMode_1
        '
        Me.Radio_ScreenMode_1.AutoSize = True
        Me.Radio_ScreenMode_1.Checked = True
        Me.Radio_ScreenMode_1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Radio_ScreenMode_1.ForeColor = System.Drawing.Color.White
        Me.Radio_ScreenMode_1.Location = New System.Drawing.Point(6, 5)
        Me.Radio_ScreenMode_1.Name = "Radio_ScreenMode_1"
        Me.Radio_ScreenMode_1.Size = New System.Drawing.Size(131, 16)
        Me.Radio_ScreenMode_1.TabIndex = 0
        Me.Radio_ScreenMode_1.TabStop = True
        Me.Radio_ScreenMode_1.Tag = "1"
        Me.Radio_ScreenMode_1.Text = "フルスクリーン表示"
        Me.Radio_ScreenMode_1.UseVisualStyleBackColor = True
        '
        'Lbl_FreeSpace
        '
        Me.Lbl_FreeSpace.BackColor = System.Drawing.Color.Transparent
        Me.Lbl_FreeSpace.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lbl_FreeSpace.ForeColor = System.Drawing.Color.White
        Me.Lbl_FreeSpace.Location = New System.Drawing.Point(141, 125)
        Me.Lbl_FreeSpace.Name = "Lbl_FreeSpace"
        Me.Lbl_FreeSpace.Size = New System.Drawing.Size(166, 15)
        Me.Lbl_FreeSpace.TabIndex = 6
        Me.Lbl_FreeSpace.Text = "999"
        Me.Lbl_FreeSpace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Chk_Mouse_ON
        '
        Me.Chk_Mouse_ON.AutoSize = True
        Me.Chk_Mouse_ON.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Chk_Mouse_ON.ForeColor = System.Drawing.Color.White
        Me.Chk_Mouse_ON.Location = New System.Drawing.Point(313, 125)
        Me.Chk_Mouse_ON.Name = "Chk_Mouse_ON"
        Me.Chk_Mouse_ON.Size = New System.Drawing.Size(84, 16)
        Me.Chk_Mouse_ON.TabIndex = 2
        Me.Chk_Mouse_ON.Text = "マウス録画"
        Me.Chk_Mouse_ON.UseVisualStyleBackColor = True
        '
        'CBtn_MicRecordCtrlCall
        '
        Me.CBtn_MicRecordCtrlCall.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_MicRecordCtrlCall.BackgroundImage = My.Resources.Resources.SoundAdjust
        Me.CBtn_MicRecordCtrlCall.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_MicRecordCtrlCall.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_MicRecordCtrlCall.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_MicRecordCtrlCall.Location = New System.Drawing.Point(306, 36)
        Me.CBtn_MicRecordCtrlCall.Name = "CBtn_MicRecordCtrlCall"
        Me.CBtn_MicRecordCtrlCall.Size = New System.Drawing.Size(91, 46)
        Me.CBtn_MicRecordCtrlCall.TabIndex = 1
        Me.CBtn_MicRecordCtrlCall.UseVisualStyleBackColor = False
        '
        'CBtn_Slide_Capt_Start
        '
        Me.CBtn_Slide_Capt_Start.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Slide_Capt_Start.BackgroundImage = My.Resources.Resources.SlideCaptStart
        Me.CBtn_Slide_Capt_Start.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Slide_Capt_Start.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Slide_Capt_Start.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Slide_Capt_Start.Location = New System.Drawing.Point(11, 261)
        Me.CBtn_Slide_Capt_Start.Name = "CBtn_Slide_Capt_Start"
        Me.CBtn_Slide_Capt_Start.Size = New System.Drawing.Size(389, 27)
        Me.CBtn_Slide_Capt_Start.TabIndex = 3
        Me.CBtn_Slide_Capt_Start.UseVisualStyleBackColor = False
        '
        'CBtn_Close
        '
        Me.CBtn_Close.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Close.BackgroundImage = My.Resources.Resources.Window_Close
        Me.CBtn_Close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Close.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Close.Location = New System.Drawing.Point(388, 4)
        Me.CBtn_Close.Name = "CBtn_Close"
        Me.CBtn_Close.Size = New System.Drawing.Size(20, 18)
        Me.CBtn_Close.TabIndex = 4
        Me.CBtn_Close.TabStop = False
        Me.CBtn_Close.UseVisualStyleBackColor = False
        '
        'Pic_TitleBar
        '
        Me.Pic_TitleBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(67, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.Pic_TitleBar.Enabled = False
        Me.Pic_TitleBar.Image = My.Resources.Resources.DispCaptChkwindow
        Me.Pic_TitleBar.Location = New System.Drawing.Point(0, 0)
        Me.Pic_TitleBar.Name = "Pic_TitleBar"
        Me.Pic_TitleBar.Size = New System.Drawing.Size(412, 300)
        Me.Pic_TitleBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_TitleBar.TabIndex = 28
        Me.Pic_TitleBar.TabStop = False
        '
        'Lbl_info
        '
        Me.Lbl_info.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.Lbl_info.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_info.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_info.ForeColor = System.Drawing.Color.White
        Me.Lbl_info.Location = New System.Drawing.Point(20, 152)
        Me.Lbl_info.Name = "Lbl_info"
        Me.Lbl_info.Size = New System.Drawing.Size(371, 94)
        Me.Lbl_info.TabIndex = 32
        '
        'PharDispCaptChk
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(67, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(412, 301)
        Me.ControlBox = False
        Me.Controls.Add(Me.Lbl_info)
        Me.Controls.Add(Me.Chk_Mouse_ON)
        Me.Controls.Add(Me.CBtn_MicRecordCtrlCall)
        Me.Controls.Add(Me.Lbl_FreeSpace)
        Me.Controls.Add(Me.CBtn_Slide_Capt_Start)
        Me.Controls.Add(Me.Panel_window_select)
        Me.Controls.Add(Me.Lbl_PptFileName)
        Me.Controls.Add(Me.CBtn_Close)
        Me.Controls.Add(Me.Pic_TitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PharDispCaptChk"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "学録 - 表示サイズ選択"
        Me.Panel_window_select.ResumeLayout(False)
        Me.Panel_window_select.PerformLayout()
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Pic_TitleBar As System.Windows.Forms.PictureBox
    Friend WithEvents CBtn_Close As System.Windows.Forms.Button
    Friend WithEvents Lbl_PptFileName As System.Windows.Forms.Label
    Friend WithEvents Panel_window_select As System.Windows.Forms.Panel
    Friend WithEvents Radio_ScreenMode_2 As System.Windows.Forms.RadioButton
    Friend WithEvents Radio_ScreenMode_1 As System.Windows.Forms.RadioButton
    Friend WithEvents CBtn_Slide_Capt_Start As System.Windows.Forms.Button
    Friend WithEvents Lbl_FreeSpace As System.Windows.Forms.Label
    Friend WithEvents CBtn_MicRecordCtrlCall As System.Windows.Forms.Button
    Friend WithEvents Chk_Mouse_ON As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_info As System.Windows.Forms.Label
End Class
