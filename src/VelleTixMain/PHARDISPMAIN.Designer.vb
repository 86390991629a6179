<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PHARDISPMAIN
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PHARDISPMAIN))
        Me.Dlg_OpenFile = New System.Windows.Forms.OpenFileDialog
        Me.Dlg_OpenFolder = New System.Windows.Forms.FolderBrowserDialog
        Me.Lbl_VerDisp = New System.Windows.Forms.Label
        Me.Lbl_DispInfoArea = New System.Windows.Forms.Label
        Me.Lbl_DispStartArea = New System.Windows.Forms.Label
        Me.Lbl_Capt_MaxTime = New System.Windows.Forms.Label
        Me.CCmb_Capt_Size = New ContCtrlLIB.CCmb
        Me.CCmb_Capt_Quality = New ContCtrlLIB.CCmb
        Me.CTxt_FLVFile_Output = New ContCtrlLIB.CTxt
        Me.CTxt_File_Output = New ContCtrlLIB.CTxt
        Me.CTxt_File_Input = New ContCtrlLIB.CTxt
        Me.Lbl_Otamesi = New System.Windows.Forms.Label
        Me.Btn_Manaraku_Go = New System.Windows.Forms.Button
        Me.Pic_FileSelAutoStart = New System.Windows.Forms.PictureBox
        Me.Pic_FileSelAutoStart_Enable = New System.Windows.Forms.PictureBox
        Me.CBtn_Avi_Play = New System.Windows.Forms.Button
        Me.Pic_Mouse = New System.Windows.Forms.PictureBox
        Me.Pic_AVIWatermark = New System.Windows.Forms.PictureBox
        Me.CBtn_SetupDisp = New System.Windows.Forms.Button
        Me.CBtn_Exec_ffmpeg_merge = New System.Windows.Forms.Button
        Me.Pic_Disp_mode2 = New System.Windows.Forms.PictureBox
        Me.Pic_Disp_mode1 = New System.Windows.Forms.PictureBox
        Me.CBtn_Close = New System.Windows.Forms.Button
        Me.CBtn_Min = New System.Windows.Forms.Button
        Me.CBtn_Sel_FLVFile_Output = New System.Windows.Forms.Button
        Me.CBtn_Slide_FileSelAutoStart = New System.Windows.Forms.Button
        Me.CBtn_Exec_ffmpeg = New System.Windows.Forms.Button
        Me.CBtn_Sel_File_Output = New System.Windows.Forms.Button
        Me.CBtn_Sel_File_Input = New System.Windows.Forms.Button
        Me.CBtn_Slide_Capt_Start = New System.Windows.Forms.Button
        Me.splash_use = New System.Windows.Forms.PictureBox
        Me.Pic_TitleBar = New System.Windows.Forms.PictureBox
        CType(Me.Pic_FileSelAutoStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_FileSelAutoStart_Enable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Mouse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_AVIWatermark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Disp_mode2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Disp_mode1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splash_use, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lbl_VerDisp
        '
        Me.Lbl_VerDisp.BackColor = System.Drawing.Color.Black
        Me.Lbl_VerDisp.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_VerDisp.ForeColor = System.Drawing.Color.White
        Me.Lbl_VerDisp.Location = New System.Drawing.Point(10, 357)
        Me.Lbl_VerDisp.Name = "Lbl_VerDisp"
        Me.Lbl_VerDisp.Size = New System.Drawing.Size(391, 15)
        Me.Lbl_VerDisp.TabIndex = 19
        Me.Lbl_VerDisp.Text = "Version "
        Me.Lbl_VerDisp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_DispInfoArea
        '
        Me.Lbl_DispInfoArea.Location = New System.Drawing.Point(0, 83)
        Me.Lbl_DispInfoArea.Name = "Lbl_DispInfoArea"
        Me.Lbl_DispInfoArea.Size = New System.Drawing.Size(412, 293)
        Me.Lbl_DispInfoArea.TabIndex = 17
        Me.Lbl_DispInfoArea.Visible = False
        '
        'Lbl_DispStartArea
        '
        Me.Lbl_DispStartArea.Location = New System.Drawing.Point(0, 0)
        Me.Lbl_DispStartArea.Name = "Lbl_DispStartArea"
        Me.Lbl_DispStartArea.Size = New System.Drawing.Size(412, 83)
        Me.Lbl_DispStartArea.TabIndex = 18
        Me.Lbl_DispStartArea.Visible = False
        '
        'Lbl_Capt_MaxTime
        '
        Me.Lbl_Capt_MaxTime.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Capt_MaxTime.ForeColor = System.Drawing.Color.White
        Me.Lbl_Capt_MaxTime.Location = New System.Drawing.Point(233, 184)
        Me.Lbl_Capt_MaxTime.Name = "Lbl_Capt_MaxTime"
        Me.Lbl_Capt_MaxTime.Size = New System.Drawing.Size(155, 27)
        Me.Lbl_Capt_MaxTime.TabIndex = 20
        Me.Lbl_Capt_MaxTime.Text = "最大録画時間：３０分"
        Me.Lbl_Capt_MaxTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CCmb_Capt_Size
        '
        Me.CCmb_Capt_Size.BackColor = System.Drawing.Color.White
        Me.CCmb_Capt_Size.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CCmb_Capt_Size.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CCmb_Capt_Size.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CCmb_Capt_Size.ForeColor = System.Drawing.Color.Black
        Me.CCmb_Capt_Size.FormattingEnabled = True
        Me.CCmb_Capt_Size.Items.AddRange(New Object() {"録画対象サイズ：800x600程度", "録画対象サイズ：1280x1024程度", "録画対象サイズ：1680x1050程度"})
        Me.CCmb_Capt_Size.Location = New System.Drawing.Point(25, 156)
        Me.CCmb_Capt_Size.Name = "CCmb_Capt_Size"
        Me.CCmb_Capt_Size.NextTab = True
        Me.CCmb_Capt_Size.Size = New System.Drawing.Size(363, 20)
        Me.CCmb_Capt_Size.TabIndex = 4
        '
        'CCmb_Capt_Quality
        '
        Me.CCmb_Capt_Quality.BackColor = System.Drawing.Color.White
        Me.CCmb_Capt_Quality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CCmb_Capt_Quality.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CCmb_Capt_Quality.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CCmb_Capt_Quality.ForeColor = System.Drawing.Color.Black
        Me.CCmb_Capt_Quality.FormattingEnabled = True
        Me.CCmb_Capt_Quality.Items.AddRange(New Object() {"動画クオリティ：高速録画（秒間１５枚撮影）", "動画クオリティ：普通録画（秒間１０枚撮影）", "動画クオリティ：低速録画（秒間　５枚撮影）"})
        Me.CCmb_Capt_Quality.Location = New System.Drawing.Point(25, 128)
        Me.CCmb_Capt_Quality.Name = "CCmb_Capt_Quality"
        Me.CCmb_Capt_Quality.NextTab = True
        Me.CCmb_Capt_Quality.Size = New System.Drawing.Size(363, 20)
        Me.CCmb_Capt_Quality.TabIndex = 3
        '
        'CTxt_FLVFile_Output
        '
        Me.CTxt_FLVFile_Output.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CTxt_FLVFile_Output.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CTxt_FLVFile_Output.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_FLVFile_Output.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.CTxt_FLVFile_Output.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_FLVFile_Output.Location = New System.Drawing.Point(129, 279)
        Me.CTxt_FLVFile_Output.LostFocusFormat = Nothing
        Me.CTxt_FLVFile_Output.LostFocusMaxByte = 0
        Me.CTxt_FLVFile_Output.MaxLength = 256
        Me.CTxt_FLVFile_Output.Name = "CTxt_FLVFile_Output"
        Me.CTxt_FLVFile_Output.NextTab = True
        Me.CTxt_FLVFile_Output.SelectedTextFlg = False
        Me.CTxt_FLVFile_Output.SetFocusBackColor = System.Drawing.Color.White
        Me.CTxt_FLVFile_Output.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_FLVFile_Output.SetFocusFormat = Nothing
        Me.CTxt_FLVFile_Output.SetFocusMaxByte = 0
        Me.CTxt_FLVFile_Output.Size = New System.Drawing.Size(217, 25)
        Me.CTxt_FLVFile_Output.TabIndex = 10
        '
        'CTxt_File_Output
        '
        Me.CTxt_File_Output.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CTxt_File_Output.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CTxt_File_Output.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_File_Output.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.CTxt_File_Output.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_File_Output.Location = New System.Drawing.Point(129, 252)
        Me.CTxt_File_Output.LostFocusFormat = Nothing
        Me.CTxt_File_Output.LostFocusMaxByte = 0
        Me.CTxt_File_Output.MaxLength = 256
        Me.CTxt_File_Output.Name = "CTxt_File_Output"
        Me.CTxt_File_Output.NextTab = True
        Me.CTxt_File_Output.SelectedTextFlg = False
        Me.CTxt_File_Output.SetFocusBackColor = System.Drawing.Color.White
        Me.CTxt_File_Output.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_File_Output.SetFocusFormat = Nothing
        Me.CTxt_File_Output.SetFocusMaxByte = 0
        Me.CTxt_File_Output.Size = New System.Drawing.Size(217, 25)
        Me.CTxt_File_Output.TabIndex = 8
        '
        'CTxt_File_Input
        '
        Me.CTxt_File_Input.BackColor = System.Drawing.Color.White
        Me.CTxt_File_Input.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CTxt_File_Input.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CTxt_File_Input.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_File_Input.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.CTxt_File_Input.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_File_Input.Location = New System.Drawing.Point(129, 225)
        Me.CTxt_File_Input.LostFocusFormat = Nothing
        Me.CTxt_File_Input.LostFocusMaxByte = 0
        Me.CTxt_File_Input.MaxLength = 256
        Me.CTxt_File_Input.Name = "CTxt_File_Input"
        Me.CTxt_File_Input.NextTab = True
        Me.CTxt_File_Input.SelectedTextFlg = False
        Me.CTxt_File_Input.SetFocusBackColor = System.Drawing.Color.White
        Me.CTxt_File_Input.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_File_Input.SetFocusFormat = Nothing
        Me.CTxt_File_Input.SetFocusMaxByte = 0
        Me.CTxt_File_Input.Size = New System.Drawing.Size(217, 25)
        Me.CTxt_File_Input.TabIndex = 6
        '
        'Lbl_Otamesi
        '
        Me.Lbl_Otamesi.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(56, Byte), Integer))
        Me.Lbl_Otamesi.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Otamesi.ForeColor = System.Drawing.Color.White
        Me.Lbl_Otamesi.Location = New System.Drawing.Point(325, 32)
        Me.Lbl_Otamesi.Name = "Lbl_Otamesi"
        Me.Lbl_Otamesi.Size = New System.Drawing.Size(74, 24)
        Me.Lbl_Otamesi.TabIndex = 39
        Me.Lbl_Otamesi.Text = "お試し版"
        Me.Lbl_Otamesi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Lbl_Otamesi.Visible = False
        '
        'Btn_Manaraku_Go
        '
        Me.Btn_Manaraku_Go.BackColor = System.Drawing.Color.Lavender
        Me.Btn_Manaraku_Go.BackgroundImage = My.Resources.Resources.Manaraku_Go
        Me.Btn_Manaraku_Go.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Manaraku_Go.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Manaraku_Go.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Manaraku_Go.Location = New System.Drawing.Point(322, 30)
        Me.Btn_Manaraku_Go.Name = "Btn_Manaraku_Go"
        Me.Btn_Manaraku_Go.Size = New System.Drawing.Size(80, 28)
        Me.Btn_Manaraku_Go.TabIndex = 1
        Me.Btn_Manaraku_Go.UseVisualStyleBackColor = False
        '
        'Pic_FileSelAutoStart
        '
        Me.Pic_FileSelAutoStart.Image = My.Resources.Resources.Slide_FileSelAutoStart
        Me.Pic_FileSelAutoStart.Location = New System.Drawing.Point(426, 320)
        Me.Pic_FileSelAutoStart.Name = "Pic_FileSelAutoStart"
        Me.Pic_FileSelAutoStart.Size = New System.Drawing.Size(306, 47)
        Me.Pic_FileSelAutoStart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Pic_FileSelAutoStart.TabIndex = 38
        Me.Pic_FileSelAutoStart.TabStop = False
        Me.Pic_FileSelAutoStart.Visible = False
        '
        'Pic_FileSelAutoStart_Enable
        '
        Me.Pic_FileSelAutoStart_Enable.Image = My.Resources.Resources.Slide_FileSelAutoStart_Enable
        Me.Pic_FileSelAutoStart_Enable.Location = New System.Drawing.Point(426, 252)
        Me.Pic_FileSelAutoStart_Enable.Name = "Pic_FileSelAutoStart_Enable"
        Me.Pic_FileSelAutoStart_Enable.Size = New System.Drawing.Size(306, 47)
        Me.Pic_FileSelAutoStart_Enable.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Pic_FileSelAutoStart_Enable.TabIndex = 37
        Me.Pic_FileSelAutoStart_Enable.TabStop = False
        Me.Pic_FileSelAutoStart_Enable.Visible = False
        '
        'CBtn_Avi_Play
        '
        Me.CBtn_Avi_Play.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Avi_Play.BackgroundImage = My.Resources.Resources.AviPlay
        Me.CBtn_Avi_Play.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Avi_Play.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Avi_Play.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Avi_Play.Location = New System.Drawing.Point(25, 185)
        Me.CBtn_Avi_Play.Name = "CBtn_Avi_Play"
        Me.CBtn_Avi_Play.Size = New System.Drawing.Size(202, 26)
        Me.CBtn_Avi_Play.TabIndex = 5
        Me.CBtn_Avi_Play.UseVisualStyleBackColor = False
        '
        'Pic_Mouse
        '
        Me.Pic_Mouse.Image = My.Resources.Resources.MouseCursol
        Me.Pic_Mouse.Location = New System.Drawing.Point(426, 195)
        Me.Pic_Mouse.Name = "Pic_Mouse"
        Me.Pic_Mouse.Size = New System.Drawing.Size(13, 24)
        Me.Pic_Mouse.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Pic_Mouse.TabIndex = 36
        Me.Pic_Mouse.TabStop = False
        Me.Pic_Mouse.Visible = False
        '
        'Pic_AVIWatermark
        '
        Me.Pic_AVIWatermark.Image = My.Resources.Resources.AVIWatermark
        Me.Pic_AVIWatermark.Location = New System.Drawing.Point(426, 163)
        Me.Pic_AVIWatermark.Name = "Pic_AVIWatermark"
        Me.Pic_AVIWatermark.Size = New System.Drawing.Size(32, 20)
        Me.Pic_AVIWatermark.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Pic_AVIWatermark.TabIndex = 35
        Me.Pic_AVIWatermark.TabStop = False
        Me.Pic_AVIWatermark.Visible = False
        '
        'CBtn_SetupDisp
        '
        Me.CBtn_SetupDisp.AutoSize = True
        Me.CBtn_SetupDisp.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_SetupDisp.BackgroundImage = My.Resources.Resources.SetupDisp_1
        Me.CBtn_SetupDisp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_SetupDisp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_SetupDisp.Font = New System.Drawing.Font("MS UI Gothic", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_SetupDisp.Location = New System.Drawing.Point(322, 57)
        Me.CBtn_SetupDisp.Name = "CBtn_SetupDisp"
        Me.CBtn_SetupDisp.Size = New System.Drawing.Size(80, 24)
        Me.CBtn_SetupDisp.TabIndex = 2
        Me.CBtn_SetupDisp.UseVisualStyleBackColor = False
        '
        'CBtn_Exec_ffmpeg_merge
        '
        Me.CBtn_Exec_ffmpeg_merge.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Exec_ffmpeg_merge.BackgroundImage = My.Resources.Resources.AviMergeWave
        Me.CBtn_Exec_ffmpeg_merge.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Exec_ffmpeg_merge.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Exec_ffmpeg_merge.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Exec_ffmpeg_merge.Location = New System.Drawing.Point(166, 313)
        Me.CBtn_Exec_ffmpeg_merge.Name = "CBtn_Exec_ffmpeg_merge"
        Me.CBtn_Exec_ffmpeg_merge.Size = New System.Drawing.Size(108, 33)
        Me.CBtn_Exec_ffmpeg_merge.TabIndex = 13
        Me.CBtn_Exec_ffmpeg_merge.UseVisualStyleBackColor = False
        '
        'Pic_Disp_mode2
        '
        Me.Pic_Disp_mode2.Image = My.Resources.Resources.SetupDisp_2
        Me.Pic_Disp_mode2.Location = New System.Drawing.Point(426, 93)
        Me.Pic_Disp_mode2.Name = "Pic_Disp_mode2"
        Me.Pic_Disp_mode2.Size = New System.Drawing.Size(78, 22)
        Me.Pic_Disp_mode2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Pic_Disp_mode2.TabIndex = 31
        Me.Pic_Disp_mode2.TabStop = False
        Me.Pic_Disp_mode2.Visible = False
        '
        'Pic_Disp_mode1
        '
        Me.Pic_Disp_mode1.Image = My.Resources.Resources.SetupDisp_1
        Me.Pic_Disp_mode1.Location = New System.Drawing.Point(426, 60)
        Me.Pic_Disp_mode1.Name = "Pic_Disp_mode1"
        Me.Pic_Disp_mode1.Size = New System.Drawing.Size(78, 22)
        Me.Pic_Disp_mode1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Pic_Disp_mode1.TabIndex = 30
        Me.Pic_Disp_mode1.TabStop = False
        Me.Pic_Disp_mode1.Visible = False
        '
        'CBtn_Close
        '
        Me.CBtn_Close.BackColor = System.Drawing.Color.Transparent
        Me.CBtn_Close.BackgroundImage = My.Resources.Resources.Window_Close
        Me.CBtn_Close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Close.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Close.Location = New System.Drawing.Point(387, 5)
        Me.CBtn_Close.Margin = New System.Windows.Forms.Padding(0)
        Me.CBtn_Close.Name = "CBtn_Close"
        Me.CBtn_Close.Size = New System.Drawing.Size(20, 18)
        Me.CBtn_Close.TabIndex = 16
        Me.CBtn_Close.TabStop = False
        Me.CBtn_Close.UseVisualStyleBackColor = False
        '
        'CBtn_Min
        '
        Me.CBtn_Min.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Min.BackgroundImage = My.Resources.Resources.Window_Min
        Me.CBtn_Min.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Min.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Min.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Min.Location = New System.Drawing.Point(366, 5)
        Me.CBtn_Min.Name = "CBtn_Min"
        Me.CBtn_Min.Size = New System.Drawing.Size(20, 18)
        Me.CBtn_Min.TabIndex = 15
        Me.CBtn_Min.TabStop = False
        Me.CBtn_Min.UseVisualStyleBackColor = False
        '
        'CBtn_Sel_FLVFile_Output
        '
        Me.CBtn_Sel_FLVFile_Output.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Sel_FLVFile_Output.BackgroundImage = My.Resources.Resources._Select
        Me.CBtn_Sel_FLVFile_Output.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Sel_FLVFile_Output.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Sel_FLVFile_Output.Location = New System.Drawing.Point(347, 279)
        Me.CBtn_Sel_FLVFile_Output.Name = "CBtn_Sel_FLVFile_Output"
        Me.CBtn_Sel_FLVFile_Output.Size = New System.Drawing.Size(42, 25)
        Me.CBtn_Sel_FLVFile_Output.TabIndex = 11
        Me.CBtn_Sel_FLVFile_Output.UseVisualStyleBackColor = False
        '
        'CBtn_Slide_FileSelAutoStart
        '
        Me.CBtn_Slide_FileSelAutoStart.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Slide_FileSelAutoStart.BackgroundImage = My.Resources.Resources.Slide_FileSelAutoStart
        Me.CBtn_Slide_FileSelAutoStart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Slide_FileSelAutoStart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Slide_FileSelAutoStart.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Slide_FileSelAutoStart.Location = New System.Drawing.Point(11, 30)
        Me.CBtn_Slide_FileSelAutoStart.Name = "CBtn_Slide_FileSelAutoStart"
        Me.CBtn_Slide_FileSelAutoStart.Size = New System.Drawing.Size(308, 49)
        Me.CBtn_Slide_FileSelAutoStart.TabIndex = 0
        Me.CBtn_Slide_FileSelAutoStart.UseVisualStyleBackColor = False
        '
        'CBtn_Exec_ffmpeg
        '
        Me.CBtn_Exec_ffmpeg.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Exec_ffmpeg.BackgroundImage = My.Resources.Resources.AviToFlv
        Me.CBtn_Exec_ffmpeg.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Exec_ffmpeg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Exec_ffmpeg.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Exec_ffmpeg.Location = New System.Drawing.Point(279, 313)
        Me.CBtn_Exec_ffmpeg.Name = "CBtn_Exec_ffmpeg"
        Me.CBtn_Exec_ffmpeg.Size = New System.Drawing.Size(108, 33)
        Me.CBtn_Exec_ffmpeg.TabIndex = 14
        Me.CBtn_Exec_ffmpeg.UseVisualStyleBackColor = False
        '
        'CBtn_Sel_File_Output
        '
        Me.CBtn_Sel_File_Output.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Sel_File_Output.BackgroundImage = My.Resources.Resources._Select
        Me.CBtn_Sel_File_Output.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Sel_File_Output.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Sel_File_Output.Location = New System.Drawing.Point(347, 252)
        Me.CBtn_Sel_File_Output.Name = "CBtn_Sel_File_Output"
        Me.CBtn_Sel_File_Output.Size = New System.Drawing.Size(42, 25)
        Me.CBtn_Sel_File_Output.TabIndex = 9
        Me.CBtn_Sel_File_Output.UseVisualStyleBackColor = False
        '
        'CBtn_Sel_File_Input
        '
        Me.CBtn_Sel_File_Input.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Sel_File_Input.BackgroundImage = My.Resources.Resources._Select
        Me.CBtn_Sel_File_Input.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Sel_File_Input.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Sel_File_Input.Location = New System.Drawing.Point(347, 225)
        Me.CBtn_Sel_File_Input.Name = "CBtn_Sel_File_Input"
        Me.CBtn_Sel_File_Input.Size = New System.Drawing.Size(42, 25)
        Me.CBtn_Sel_File_Input.TabIndex = 7
        Me.CBtn_Sel_File_Input.UseVisualStyleBackColor = False
        '
        'CBtn_Slide_Capt_Start
        '
        Me.CBtn_Slide_Capt_Start.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Slide_Capt_Start.BackgroundImage = My.Resources.Resources.RecordingStart
        Me.CBtn_Slide_Capt_Start.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Slide_Capt_Start.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Slide_Capt_Start.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Slide_Capt_Start.Location = New System.Drawing.Point(23, 313)
        Me.CBtn_Slide_Capt_Start.Name = "CBtn_Slide_Capt_Start"
        Me.CBtn_Slide_Capt_Start.Size = New System.Drawing.Size(138, 33)
        Me.CBtn_Slide_Capt_Start.TabIndex = 12
        Me.CBtn_Slide_Capt_Start.UseVisualStyleBackColor = False
        '
        'splash_use
        '
        Me.splash_use.Image = My.Resources.Resources.TopSplash
        Me.splash_use.Location = New System.Drawing.Point(426, 12)
        Me.splash_use.Name = "splash_use"
        Me.splash_use.Size = New System.Drawing.Size(27, 21)
        Me.splash_use.TabIndex = 8
        Me.splash_use.TabStop = False
        Me.splash_use.Visible = False
        '
        'Pic_TitleBar
        '
        Me.Pic_TitleBar.Enabled = False
        Me.Pic_TitleBar.Image = My.Resources.Resources.topwindow
        Me.Pic_TitleBar.Location = New System.Drawing.Point(0, 0)
        Me.Pic_TitleBar.Name = "Pic_TitleBar"
        Me.Pic_TitleBar.Size = New System.Drawing.Size(412, 375)
        Me.Pic_TitleBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_TitleBar.TabIndex = 27
        Me.Pic_TitleBar.TabStop = False
        '
        'PHARDISPMAIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(67, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(415, 85)
        Me.ControlBox = False
        Me.Controls.Add(Me.Btn_Manaraku_Go)
        Me.Controls.Add(Me.Lbl_Otamesi)
        Me.Controls.Add(Me.Pic_FileSelAutoStart)
        Me.Controls.Add(Me.Pic_FileSelAutoStart_Enable)
        Me.Controls.Add(Me.CBtn_Avi_Play)
        Me.Controls.Add(Me.Lbl_Capt_MaxTime)
        Me.Controls.Add(Me.CCmb_Capt_Size)
        Me.Controls.Add(Me.CCmb_Capt_Quality)
        Me.Controls.Add(Me.Pic_Mouse)
        Me.Controls.Add(Me.Pic_AVIWatermark)
        Me.Controls.Add(Me.CBtn_SetupDisp)
        Me.Controls.Add(Me.CBtn_Exec_ffmpeg_merge)
        Me.Controls.Add(Me.Pic_Disp_mode2)
        Me.Controls.Add(Me.Pic_Disp_mode1)
        Me.Controls.Add(Me.CBtn_Close)
        Me.Controls.Add(Me.CBtn_Min)
        Me.Controls.Add(Me.CBtn_Sel_FLVFile_Output)
        Me.Controls.Add(Me.CTxt_FLVFile_Output)
        Me.Controls.Add(Me.CBtn_Slide_FileSelAutoStart)
        Me.Controls.Add(Me.CBtn_Exec_ffmpeg)
        Me.Controls.Add(Me.CBtn_Sel_File_Output)
        Me.Controls.Add(Me.CBtn_Sel_File_Input)
        Me.Controls.Add(Me.CBtn_Slide_Capt_Start)
        Me.Controls.Add(Me.splash_use)
        Me.Controls.Add(Me.CTxt_File_Output)
        Me.Controls.Add(Me.CTxt_File_Input)
        Me.Controls.Add(Me.Lbl_VerDisp)
        Me.Controls.Add(Me.Pic_TitleBar)
        Me.Controls.Add(Me.Lbl_DispInfoArea)
        Me.Controls.Add(Me.Lbl_DispStartArea)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PHARDISPMAIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "学録(velletix)"
        CType(Me.Pic_FileSelAutoStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_FileSelAutoStart_Enable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Mouse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_AVIWatermark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Disp_mode2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Disp_mode1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.splash_use, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CTxt_File_Input As ContCtrlLIB.CTxt
    Friend WithEvents CTxt_File_Output As ContCtrlLIB.CTxt
    Friend WithEvents splash_use As System.Windows.Forms.PictureBox
    Friend WithEvents Dlg_OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Dlg_OpenFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents CBtn_Slide_Capt_Start As System.Windows.Forms.Button
    Friend WithEvents CBtn_Sel_File_Input As System.Windows.Forms.Button
    Friend WithEvents CBtn_Sel_File_Output As System.Windows.Forms.Button
    Friend WithEvents CBtn_Exec_ffmpeg As System.Windows.Forms.Button
    Friend WithEvents CBtn_SetupDisp As System.Windows.Forms.Button
    Friend WithEvents CBtn_Slide_FileSelAutoStart As System.Windows.Forms.Button
    Friend WithEvents Lbl_VerDisp As System.Windows.Forms.Label
    Friend WithEvents Btn_Manaraku_Go As System.Windows.Forms.Button
    Friend WithEvents CBtn_Sel_FLVFile_Output As System.Windows.Forms.Button
    Friend WithEvents CTxt_FLVFile_Output As ContCtrlLIB.CTxt
    Friend WithEvents Pic_TitleBar As System.Windows.Forms.PictureBox
    Friend WithEvents CBtn_Min As System.Windows.Forms.Button
    Friend WithEvents CBtn_Close As System.Windows.Forms.Button
    Friend WithEvents Pic_Disp_mode1 As System.Windows.Forms.PictureBox
    Friend WithEvents Pic_Disp_mode2 As System.Windows.Forms.PictureBox
    Friend WithEvents CBtn_Exec_ffmpeg_merge As System.Windows.Forms.Button
    Friend WithEvents Lbl_DispInfoArea As System.Windows.Forms.Label
    Friend WithEvents Lbl_DispStartArea As System.Windows.Forms.Label
    Friend WithEvents Pic_AVIWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents Pic_Mouse As System.Windows.Forms.PictureBox
    Friend WithEvents CCmb_Capt_Quality As ContCtrlLIB.CCmb
    Friend WithEvents CCmb_Capt_Size As ContCtrlLIB.CCmb
    Friend WithEvents Lbl_Capt_MaxTime As System.Windows.Forms.Label
    Friend WithEvents CBtn_Avi_Play As System.Windows.Forms.Button
    Friend WithEvents Pic_FileSelAutoStart_Enable As System.Windows.Forms.PictureBox
    Friend WithEvents Pic_FileSelAutoStart As System.Windows.Forms.PictureBox
    Friend WithEvents Lbl_Otamesi As System.Windows.Forms.Label

End Class
