<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PharUploader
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PharUploader))
        Me.lbl_ContentsName = New System.Windows.Forms.Label
        Me.lbl_Contents = New System.Windows.Forms.Label
        Me.lbl_Lecturer_Name = New System.Windows.Forms.Label
        Me.lbl_Title = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Dlg_OpenFile = New System.Windows.Forms.OpenFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.Lbl_Group = New System.Windows.Forms.Label
        Me.Lbl_category = New System.Windows.Forms.Label
        Me.Lbl_Time = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ChkLst_Group = New System.Windows.Forms.CheckedListBox
        Me.DT_Start = New System.Windows.Forms.DateTimePicker
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Lbl_Cate_Oya = New System.Windows.Forms.Label
        Me.Lbl_Cate_Ko = New System.Windows.Forms.Label
        Me.CBtn_SelCategory = New System.Windows.Forms.Button
        Me.CBtn_Sel_FLVFile = New System.Windows.Forms.Button
        Me.CBtn_Sel_AVIFile = New System.Windows.Forms.Button
        Me.pctImg = New System.Windows.Forms.PictureBox
        Me.CBtn_Sel_Img = New System.Windows.Forms.Button
        Me.CBtn_Close = New System.Windows.Forms.Button
        Me.CBtn_Min = New System.Windows.Forms.Button
        Me.btn_Upload = New System.Windows.Forms.Button
        Me.Pic_TitleBar = New System.Windows.Forms.PictureBox
        Me.CTxt_FLVFile = New ContCtrlLIB.CTxt
        Me.CTxt_AVIFile = New ContCtrlLIB.CTxt
        Me.CTxt_Img = New ContCtrlLIB.CTxt
        Me.CTxt_Title = New ContCtrlLIB.CTxt
        Me.CTxt_Lecturer_Name = New ContCtrlLIB.CTxt
        Me.CTxt_Contents = New ContCtrlLIB.CTxt
        Me.CTxt_ContentsName = New ContCtrlLIB.CTxt
        Me.DT_time = New System.Windows.Forms.DateTimePicker
        Me.Chk_time = New System.Windows.Forms.CheckBox
        CType(Me.pctImg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_ContentsName
        '
        Me.lbl_ContentsName.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lbl_ContentsName.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_ContentsName.ForeColor = System.Drawing.Color.White
        Me.lbl_ContentsName.Location = New System.Drawing.Point(17, 164)
        Me.lbl_ContentsName.Name = "lbl_ContentsName"
        Me.lbl_ContentsName.Size = New System.Drawing.Size(101, 21)
        Me.lbl_ContentsName.TabIndex = 23
        Me.lbl_ContentsName.Text = "講座名"
        Me.lbl_ContentsName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Contents
        '
        Me.lbl_Contents.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lbl_Contents.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Contents.ForeColor = System.Drawing.Color.White
        Me.lbl_Contents.Location = New System.Drawing.Point(17, 191)
        Me.lbl_Contents.Name = "lbl_Contents"
        Me.lbl_Contents.Size = New System.Drawing.Size(101, 142)
        Me.lbl_Contents.TabIndex = 24
        Me.lbl_Contents.Text = "講座内容"
        Me.lbl_Contents.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Lecturer_Name
        '
        Me.lbl_Lecturer_Name.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lbl_Lecturer_Name.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Lecturer_Name.ForeColor = System.Drawing.Color.White
        Me.lbl_Lecturer_Name.Location = New System.Drawing.Point(17, 365)
        Me.lbl_Lecturer_Name.Name = "lbl_Lecturer_Name"
        Me.lbl_Lecturer_Name.Size = New System.Drawing.Size(101, 21)
        Me.lbl_Lecturer_Name.TabIndex = 28
        Me.lbl_Lecturer_Name.Text = "講師名"
        Me.lbl_Lecturer_Name.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Title
        '
        Me.lbl_Title.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.lbl_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Title.ForeColor = System.Drawing.Color.White
        Me.lbl_Title.Location = New System.Drawing.Point(17, 339)
        Me.lbl_Title.Name = "lbl_Title"
        Me.lbl_Title.Size = New System.Drawing.Size(101, 21)
        Me.lbl_Title.TabIndex = 27
        Me.lbl_Title.Text = "肩書／役職"
        Me.lbl_Title.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(19, 34)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(484, 24)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "講座情報を入力して、【学楽へアップロード】をクリックしてください。"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Dlg_OpenFile
        '
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(153, 521)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 24)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "サムネイル画像" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ファイル指定"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_Group
        '
        Me.Lbl_Group.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Lbl_Group.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Group.ForeColor = System.Drawing.Color.White
        Me.Lbl_Group.Location = New System.Drawing.Point(17, 61)
        Me.Lbl_Group.Name = "Lbl_Group"
        Me.Lbl_Group.Size = New System.Drawing.Size(101, 45)
        Me.Lbl_Group.TabIndex = 21
        Me.Lbl_Group.Text = "掲載グループ"
        Me.Lbl_Group.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_category
        '
        Me.Lbl_category.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Lbl_category.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_category.ForeColor = System.Drawing.Color.White
        Me.Lbl_category.Location = New System.Drawing.Point(17, 112)
        Me.Lbl_category.Name = "Lbl_category"
        Me.Lbl_category.Size = New System.Drawing.Size(101, 46)
        Me.Lbl_category.TabIndex = 22
        Me.Lbl_category.Text = "カテゴリ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（ジャンル）"
        Me.Lbl_category.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_Time
        '
        Me.Lbl_Time.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Lbl_Time.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Time.ForeColor = System.Drawing.Color.White
        Me.Lbl_Time.Location = New System.Drawing.Point(17, 393)
        Me.Lbl_Time.Name = "Lbl_Time"
        Me.Lbl_Time.Size = New System.Drawing.Size(101, 21)
        Me.Lbl_Time.TabIndex = 29
        Me.Lbl_Time.Text = "受講時間"
        Me.Lbl_Time.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(17, 419)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 21)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "公開希望日"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChkLst_Group
        '
        Me.ChkLst_Group.CheckOnClick = True
        Me.ChkLst_Group.FormattingEnabled = True
        Me.ChkLst_Group.Items.AddRange(New Object() {"一般", "テストグループ１", "テストグループ２", "テストグループ３", "テストグループ４"})
        Me.ChkLst_Group.Location = New System.Drawing.Point(120, 60)
        Me.ChkLst_Group.Name = "ChkLst_Group"
        Me.ChkLst_Group.Size = New System.Drawing.Size(452, 46)
        Me.ChkLst_Group.TabIndex = 0
        '
        'DT_Start
        '
        Me.DT_Start.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DT_Start.Location = New System.Drawing.Point(122, 419)
        Me.DT_Start.Name = "DT_Start"
        Me.DT_Start.Size = New System.Drawing.Size(126, 19)
        Me.DT_Start.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(152, 484)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 23)
        Me.Label6.TabIndex = 35
        Me.Label6.Text = "変換先動画(FLV)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ファイル指定"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(152, 445)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 25)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "録画(AVI)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ファイル指定"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lbl_Cate_Oya
        '
        Me.Lbl_Cate_Oya.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.Lbl_Cate_Oya.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Cate_Oya.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Cate_Oya.ForeColor = System.Drawing.Color.White
        Me.Lbl_Cate_Oya.Location = New System.Drawing.Point(122, 112)
        Me.Lbl_Cate_Oya.Name = "Lbl_Cate_Oya"
        Me.Lbl_Cate_Oya.Size = New System.Drawing.Size(405, 21)
        Me.Lbl_Cate_Oya.TabIndex = 40
        Me.Lbl_Cate_Oya.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Cate_Ko
        '
        Me.Lbl_Cate_Ko.BackColor = System.Drawing.Color.FromArgb(CType(CType(57, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.Lbl_Cate_Ko.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Lbl_Cate_Ko.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_Cate_Ko.ForeColor = System.Drawing.Color.White
        Me.Lbl_Cate_Ko.Location = New System.Drawing.Point(122, 136)
        Me.Lbl_Cate_Ko.Name = "Lbl_Cate_Ko"
        Me.Lbl_Cate_Ko.Size = New System.Drawing.Size(405, 21)
        Me.Lbl_Cate_Ko.TabIndex = 41
        Me.Lbl_Cate_Ko.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBtn_SelCategory
        '
        Me.CBtn_SelCategory.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_SelCategory.BackgroundImage = My.Resources.Resources._Select
        Me.CBtn_SelCategory.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_SelCategory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_SelCategory.Location = New System.Drawing.Point(530, 134)
        Me.CBtn_SelCategory.Name = "CBtn_SelCategory"
        Me.CBtn_SelCategory.Size = New System.Drawing.Size(42, 25)
        Me.CBtn_SelCategory.TabIndex = 1
        Me.CBtn_SelCategory.UseVisualStyleBackColor = False
        '
        'CBtn_Sel_FLVFile
        '
        Me.CBtn_Sel_FLVFile.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Sel_FLVFile.BackgroundImage = My.Resources.Resources._Select
        Me.CBtn_Sel_FLVFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Sel_FLVFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Sel_FLVFile.Location = New System.Drawing.Point(530, 483)
        Me.CBtn_Sel_FLVFile.Name = "CBtn_Sel_FLVFile"
        Me.CBtn_Sel_FLVFile.Size = New System.Drawing.Size(42, 25)
        Me.CBtn_Sel_FLVFile.TabIndex = 13
        Me.CBtn_Sel_FLVFile.UseVisualStyleBackColor = False
        '
        'CBtn_Sel_AVIFile
        '
        Me.CBtn_Sel_AVIFile.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Sel_AVIFile.BackgroundImage = My.Resources.Resources._Select
        Me.CBtn_Sel_AVIFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Sel_AVIFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Sel_AVIFile.Location = New System.Drawing.Point(530, 445)
        Me.CBtn_Sel_AVIFile.Name = "CBtn_Sel_AVIFile"
        Me.CBtn_Sel_AVIFile.Size = New System.Drawing.Size(42, 25)
        Me.CBtn_Sel_AVIFile.TabIndex = 11
        Me.CBtn_Sel_AVIFile.UseVisualStyleBackColor = False
        '
        'pctImg
        '
        Me.pctImg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctImg.Location = New System.Drawing.Point(16, 444)
        Me.pctImg.Name = "pctImg"
        Me.pctImg.Size = New System.Drawing.Size(130, 100)
        Me.pctImg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctImg.TabIndex = 38
        Me.pctImg.TabStop = False
        '
        'CBtn_Sel_Img
        '
        Me.CBtn_Sel_Img.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Sel_Img.BackgroundImage = My.Resources.Resources._Select
        Me.CBtn_Sel_Img.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Sel_Img.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Sel_Img.Location = New System.Drawing.Point(530, 521)
        Me.CBtn_Sel_Img.Name = "CBtn_Sel_Img"
        Me.CBtn_Sel_Img.Size = New System.Drawing.Size(42, 25)
        Me.CBtn_Sel_Img.TabIndex = 15
        Me.CBtn_Sel_Img.UseVisualStyleBackColor = False
        '
        'CBtn_Close
        '
        Me.CBtn_Close.BackColor = System.Drawing.Color.Lavender
        Me.CBtn_Close.BackgroundImage = My.Resources.Resources.Window_Close
        Me.CBtn_Close.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CBtn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CBtn_Close.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Close.Location = New System.Drawing.Point(565, 3)
        Me.CBtn_Close.Name = "CBtn_Close"
        Me.CBtn_Close.Size = New System.Drawing.Size(20, 18)
        Me.CBtn_Close.TabIndex = 18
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
        Me.CBtn_Min.Location = New System.Drawing.Point(544, 3)
        Me.CBtn_Min.Name = "CBtn_Min"
        Me.CBtn_Min.Size = New System.Drawing.Size(20, 18)
        Me.CBtn_Min.TabIndex = 17
        Me.CBtn_Min.TabStop = False
        Me.CBtn_Min.UseVisualStyleBackColor = False
        '
        'btn_Upload
        '
        Me.btn_Upload.BackColor = System.Drawing.Color.Lavender
        Me.btn_Upload.BackgroundImage = My.Resources.Resources.upload
        Me.btn_Upload.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_Upload.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Upload.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Upload.Location = New System.Drawing.Point(14, 550)
        Me.btn_Upload.Name = "btn_Upload"
        Me.btn_Upload.Size = New System.Drawing.Size(560, 33)
        Me.btn_Upload.TabIndex = 16
        Me.btn_Upload.UseVisualStyleBackColor = True
        '
        'Pic_TitleBar
        '
        Me.Pic_TitleBar.Enabled = False
        Me.Pic_TitleBar.Image = My.Resources.Resources.Uploaderwindow
        Me.Pic_TitleBar.Location = New System.Drawing.Point(-1, -1)
        Me.Pic_TitleBar.Name = "Pic_TitleBar"
        Me.Pic_TitleBar.Size = New System.Drawing.Size(590, 600)
        Me.Pic_TitleBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Pic_TitleBar.TabIndex = 28
        Me.Pic_TitleBar.TabStop = False
        '
        'CTxt_FLVFile
        '
        Me.CTxt_FLVFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CTxt_FLVFile.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CTxt_FLVFile.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_FLVFile.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.CTxt_FLVFile.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_FLVFile.Location = New System.Drawing.Point(259, 483)
        Me.CTxt_FLVFile.LostFocusFormat = Nothing
        Me.CTxt_FLVFile.LostFocusMaxByte = 0
        Me.CTxt_FLVFile.MaxLength = 256
        Me.CTxt_FLVFile.Name = "CTxt_FLVFile"
        Me.CTxt_FLVFile.NextTab = True
        Me.CTxt_FLVFile.SelectedTextFlg = False
        Me.CTxt_FLVFile.SetFocusBackColor = System.Drawing.Color.White
        Me.CTxt_FLVFile.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_FLVFile.SetFocusFormat = Nothing
        Me.CTxt_FLVFile.SetFocusMaxByte = 0
        Me.CTxt_FLVFile.Size = New System.Drawing.Size(269, 25)
        Me.CTxt_FLVFile.TabIndex = 12
        '
        'CTxt_AVIFile
        '
        Me.CTxt_AVIFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CTxt_AVIFile.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CTxt_AVIFile.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_AVIFile.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.CTxt_AVIFile.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_AVIFile.Location = New System.Drawing.Point(259, 445)
        Me.CTxt_AVIFile.LostFocusFormat = Nothing
        Me.CTxt_AVIFile.LostFocusMaxByte = 0
        Me.CTxt_AVIFile.MaxLength = 256
        Me.CTxt_AVIFile.Name = "CTxt_AVIFile"
        Me.CTxt_AVIFile.NextTab = True
        Me.CTxt_AVIFile.SelectedTextFlg = False
        Me.CTxt_AVIFile.SetFocusBackColor = System.Drawing.Color.White
        Me.CTxt_AVIFile.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_AVIFile.SetFocusFormat = Nothing
        Me.CTxt_AVIFile.SetFocusMaxByte = 0
        Me.CTxt_AVIFile.Size = New System.Drawing.Size(269, 25)
        Me.CTxt_AVIFile.TabIndex = 10
        '
        'CTxt_Img
        '
        Me.CTxt_Img.BackColor = System.Drawing.Color.White
        Me.CTxt_Img.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!)
        Me.CTxt_Img.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_Img.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CTxt_Img.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_Img.Location = New System.Drawing.Point(260, 521)
        Me.CTxt_Img.LostFocusFormat = Nothing
        Me.CTxt_Img.LostFocusMaxByte = 0
        Me.CTxt_Img.MaxLength = 30
        Me.CTxt_Img.Name = "CTxt_Img"
        Me.CTxt_Img.NextTab = True
        Me.CTxt_Img.SelectedTextFlg = False
        Me.CTxt_Img.SetFocusBackColor = System.Drawing.SystemColors.Window
        Me.CTxt_Img.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_Img.SetFocusFormat = Nothing
        Me.CTxt_Img.SetFocusMaxByte = 0
        Me.CTxt_Img.Size = New System.Drawing.Size(267, 24)
        Me.CTxt_Img.TabIndex = 14
        '
        'CTxt_Title
        '
        Me.CTxt_Title.BackColor = System.Drawing.Color.White
        Me.CTxt_Title.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CTxt_Title.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_Title.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CTxt_Title.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_Title.Location = New System.Drawing.Point(121, 339)
        Me.CTxt_Title.LostFocusFormat = Nothing
        Me.CTxt_Title.LostFocusMaxByte = 0
        Me.CTxt_Title.MaxLength = 30
        Me.CTxt_Title.Name = "CTxt_Title"
        Me.CTxt_Title.NextTab = True
        Me.CTxt_Title.SelectedTextFlg = False
        Me.CTxt_Title.SetFocusBackColor = System.Drawing.SystemColors.Window
        Me.CTxt_Title.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_Title.SetFocusFormat = Nothing
        Me.CTxt_Title.SetFocusMaxByte = 0
        Me.CTxt_Title.Size = New System.Drawing.Size(451, 21)
        Me.CTxt_Title.TabIndex = 5
        '
        'CTxt_Lecturer_Name
        '
        Me.CTxt_Lecturer_Name.BackColor = System.Drawing.Color.White
        Me.CTxt_Lecturer_Name.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CTxt_Lecturer_Name.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_Lecturer_Name.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CTxt_Lecturer_Name.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_Lecturer_Name.Location = New System.Drawing.Point(121, 366)
        Me.CTxt_Lecturer_Name.LostFocusFormat = Nothing
        Me.CTxt_Lecturer_Name.LostFocusMaxByte = 0
        Me.CTxt_Lecturer_Name.MaxLength = 40
        Me.CTxt_Lecturer_Name.Name = "CTxt_Lecturer_Name"
        Me.CTxt_Lecturer_Name.NextTab = True
        Me.CTxt_Lecturer_Name.SelectedTextFlg = False
        Me.CTxt_Lecturer_Name.SetFocusBackColor = System.Drawing.SystemColors.Window
        Me.CTxt_Lecturer_Name.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_Lecturer_Name.SetFocusFormat = Nothing
        Me.CTxt_Lecturer_Name.SetFocusMaxByte = 0
        Me.CTxt_Lecturer_Name.Size = New System.Drawing.Size(451, 21)
        Me.CTxt_Lecturer_Name.TabIndex = 6
        '
        'CTxt_Contents
        '
        Me.CTxt_Contents.BackColor = System.Drawing.Color.White
        Me.CTxt_Contents.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CTxt_Contents.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_Contents.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CTxt_Contents.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_Contents.Location = New System.Drawing.Point(121, 191)
        Me.CTxt_Contents.LostFocusFormat = Nothing
        Me.CTxt_Contents.LostFocusMaxByte = 0
        Me.CTxt_Contents.MaxLength = 1000
        Me.CTxt_Contents.Multiline = True
        Me.CTxt_Contents.Name = "CTxt_Contents"
        Me.CTxt_Contents.NextTab = False
        Me.CTxt_Contents.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CTxt_Contents.SelectedTextFlg = False
        Me.CTxt_Contents.SetFocusBackColor = System.Drawing.SystemColors.Window
        Me.CTxt_Contents.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_Contents.SetFocusFormat = Nothing
        Me.CTxt_Contents.SetFocusMaxByte = 0
        Me.CTxt_Contents.Size = New System.Drawing.Size(451, 142)
        Me.CTxt_Contents.TabIndex = 3
        '
        'CTxt_ContentsName
        '
        Me.CTxt_ContentsName.BackColor = System.Drawing.Color.White
        Me.CTxt_ContentsName.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CTxt_ContentsName.FormatValueType = ContCtrlLIB.CTxt.FormatValueTypes.文字
        Me.CTxt_ContentsName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.CTxt_ContentsName.InputMode = ContCtrlLIB.CTxt.InputModes.すべて
        Me.CTxt_ContentsName.Location = New System.Drawing.Point(121, 164)
        Me.CTxt_ContentsName.LostFocusFormat = Nothing
        Me.CTxt_ContentsName.LostFocusMaxByte = 0
        Me.CTxt_ContentsName.MaxLength = 50
        Me.CTxt_ContentsName.Name = "CTxt_ContentsName"
        Me.CTxt_ContentsName.NextTab = True
        Me.CTxt_ContentsName.SelectedTextFlg = False
        Me.CTxt_ContentsName.SetFocusBackColor = System.Drawing.SystemColors.Window
        Me.CTxt_ContentsName.SetFocusForeColor = System.Drawing.Color.Blue
        Me.CTxt_ContentsName.SetFocusFormat = Nothing
        Me.CTxt_ContentsName.SetFocusMaxByte = 0
        Me.CTxt_ContentsName.Size = New System.Drawing.Size(451, 21)
        Me.CTxt_ContentsName.TabIndex = 2
        '
        'DT_time
        '
        Me.DT_time.CalendarFont = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DT_time.CustomFormat = ""
        Me.DT_time.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DT_time.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.DT_time.Location = New System.Drawing.Point(122, 393)
        Me.DT_time.Name = "DT_time"
        Me.DT_time.ShowUpDown = True
        Me.DT_time.Size = New System.Drawing.Size(96, 20)
        Me.DT_time.TabIndex = 7
        Me.DT_time.Value = New Date(2010, 2, 8, 0, 0, 0, 0)
        '
        'Chk_time
        '
        Me.Chk_time.AutoSize = True
        Me.Chk_time.BackColor = System.Drawing.Color.Transparent
        Me.Chk_time.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Chk_time.ForeColor = System.Drawing.Color.White
        Me.Chk_time.Location = New System.Drawing.Point(227, 397)
        Me.Chk_time.Name = "Chk_time"
        Me.Chk_time.Size = New System.Drawing.Size(186, 15)
        Me.Chk_time.TabIndex = 8
        Me.Chk_time.Text = "AVIファイルの録画時間を適用"
        Me.Chk_time.UseVisualStyleBackColor = False
        '
        'PharUploader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(67, Byte), Integer), CType(CType(75, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(590, 600)
        Me.ControlBox = False
        Me.Controls.Add(Me.Chk_time)
        Me.Controls.Add(Me.DT_time)
        Me.Controls.Add(Me.CBtn_SelCategory)
        Me.Controls.Add(Me.Lbl_Cate_Ko)
        Me.Controls.Add(Me.Lbl_Cate_Oya)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CBtn_Sel_FLVFile)
        Me.Controls.Add(Me.CTxt_FLVFile)
        Me.Controls.Add(Me.CBtn_Sel_AVIFile)
        Me.Controls.Add(Me.CTxt_AVIFile)
        Me.Controls.Add(Me.DT_Start)
        Me.Controls.Add(Me.ChkLst_Group)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Lbl_Time)
        Me.Controls.Add(Me.Lbl_category)
        Me.Controls.Add(Me.Lbl_Group)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pctImg)
        Me.Controls.Add(Me.CBtn_Sel_Img)
        Me.Controls.Add(Me.CTxt_Img)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CBtn_Close)
        Me.Controls.Add(Me.CBtn_Min)
        Me.Controls.Add(Me.lbl_Title)
        Me.Controls.Add(Me.CTxt_Title)
        Me.Controls.Add(Me.lbl_Lecturer_Name)
        Me.Controls.Add(Me.CTxt_Lecturer_Name)
        Me.Controls.Add(Me.lbl_Contents)
        Me.Controls.Add(Me.CTxt_Contents)
        Me.Controls.Add(Me.lbl_ContentsName)
        Me.Controls.Add(Me.CTxt_ContentsName)
        Me.Controls.Add(Me.btn_Upload)
        Me.Controls.Add(Me.Pic_TitleBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PharUploader"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "学録 - 講座アップロード"
        CType(Me.pctImg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_TitleBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_Upload As System.Windows.Forms.Button
    Friend WithEvents lbl_ContentsName As System.Windows.Forms.Label
    Friend WithEvents CTxt_ContentsName As ContCtrlLIB.CTxt
    Friend WithEvents lbl_Contents As System.Windows.Forms.Label
    Friend WithEvents CTxt_Contents As ContCtrlLIB.CTxt
    Friend WithEvents lbl_Lecturer_Name As System.Windows.Forms.Label
    Friend WithEvents CTxt_Lecturer_Name As ContCtrlLIB.CTxt
    Friend WithEvents lbl_Title As System.Windows.Forms.Label
    Friend WithEvents CTxt_Title As ContCtrlLIB.CTxt
    Friend WithEvents Pic_TitleBar As System.Windows.Forms.PictureBox
    Friend WithEvents CBtn_Close As System.Windows.Forms.Button
    Friend WithEvents CBtn_Min As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CTxt_Img As ContCtrlLIB.CTxt
    Friend WithEvents CBtn_Sel_Img As System.Windows.Forms.Button
    Friend WithEvents Dlg_OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pctImg As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Group As System.Windows.Forms.Label
    Friend WithEvents Lbl_category As System.Windows.Forms.Label
    Friend WithEvents Lbl_Time As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ChkLst_Group As System.Windows.Forms.CheckedListBox
    Friend WithEvents DT_Start As System.Windows.Forms.DateTimePicker
    Friend WithEvents CBtn_Sel_AVIFile As System.Windows.Forms.Button
    Friend WithEvents CTxt_AVIFile As ContCtrlLIB.CTxt
    Friend WithEvents CBtn_Sel_FLVFile As System.Windows.Forms.Button
    Friend WithEvents CTxt_FLVFile As ContCtrlLIB.CTxt
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Cate_Oya As System.Windows.Forms.Label
    Friend WithEvents Lbl_Cate_Ko As System.Windows.Forms.Label
    Friend WithEvents CBtn_SelCategory As System.Windows.Forms.Button
    Friend WithEvents DT_time As System.Windows.Forms.DateTimePicker
    Friend WithEvents Chk_time As System.Windows.Forms.CheckBox

End Class
