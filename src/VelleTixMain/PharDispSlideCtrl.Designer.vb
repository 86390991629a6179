<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PharDispSlideCtrl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PharDispSlideCtrl))
        Me.CBtn_Slide_Back = New System.Windows.Forms.Button
        Me.CBtn_Slide_Next = New System.Windows.Forms.Button
        Me.CBtn_Stop = New System.Windows.Forms.Button
        Me.Lbl_CaptTime = New System.Windows.Forms.Label
        Me.CBtn_Pause = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'CBtn_Slide_Back
        '
        Me.CBtn_Slide_Back.BackColor = System.Drawing.SystemColors.Control
        Me.CBtn_Slide_Back.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CBtn_Slide_Back.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Slide_Back.Location = New System.Drawing.Point(4, 5)
        Me.CBtn_Slide_Back.Name = "CBtn_Slide_Back"
        Me.CBtn_Slide_Back.Size = New System.Drawing.Size(57, 26)
        Me.CBtn_Slide_Back.TabIndex = 3
        Me.CBtn_Slide_Back.Text = "◄ 前へ"
        Me.CBtn_Slide_Back.UseVisualStyleBackColor = False
        '
        'CBtn_Slide_Next
        '
        Me.CBtn_Slide_Next.BackColor = System.Drawing.SystemColors.Control
        Me.CBtn_Slide_Next.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CBtn_Slide_Next.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Slide_Next.Location = New System.Drawing.Point(61, 5)
        Me.CBtn_Slide_Next.Name = "CBtn_Slide_Next"
        Me.CBtn_Slide_Next.Size = New System.Drawing.Size(57, 26)
        Me.CBtn_Slide_Next.TabIndex = 0
        Me.CBtn_Slide_Next.Text = "次へ ►"
        Me.CBtn_Slide_Next.UseVisualStyleBackColor = False
        '
        'CBtn_Stop
        '
        Me.CBtn_Stop.BackColor = System.Drawing.SystemColors.Control
        Me.CBtn_Stop.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CBtn_Stop.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Stop.Location = New System.Drawing.Point(452, 5)
        Me.CBtn_Stop.Name = "CBtn_Stop"
        Me.CBtn_Stop.Size = New System.Drawing.Size(63, 26)
        Me.CBtn_Stop.TabIndex = 2
        Me.CBtn_Stop.Text = "■停止"
        Me.CBtn_Stop.UseVisualStyleBackColor = False
        '
        'Lbl_CaptTime
        '
        Me.Lbl_CaptTime.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Lbl_CaptTime.ForeColor = System.Drawing.Color.White
        Me.Lbl_CaptTime.Location = New System.Drawing.Point(121, 8)
        Me.Lbl_CaptTime.Name = "Lbl_CaptTime"
        Me.Lbl_CaptTime.Size = New System.Drawing.Size(235, 22)
        Me.Lbl_CaptTime.TabIndex = 4
        Me.Lbl_CaptTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBtn_Pause
        '
        Me.CBtn_Pause.BackColor = System.Drawing.SystemColors.Control
        Me.CBtn_Pause.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CBtn_Pause.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CBtn_Pause.ForeColor = System.Drawing.Color.Black
        Me.CBtn_Pause.Location = New System.Drawing.Point(359, 5)
        Me.CBtn_Pause.Name = "CBtn_Pause"
        Me.CBtn_Pause.Size = New System.Drawing.Size(91, 26)
        Me.CBtn_Pause.TabIndex = 1
        Me.CBtn_Pause.Text = "|| 一時停止"
        Me.CBtn_Pause.UseVisualStyleBackColor = False
        '
        'PharDispSlideCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(520, 37)
        Me.ControlBox = False
        Me.Controls.Add(Me.CBtn_Pause)
        Me.Controls.Add(Me.Lbl_CaptTime)
        Me.Controls.Add(Me.CBtn_Stop)
        Me.Controls.Add(Me.CBtn_Slide_Next)
        Me.Controls.Add(Me.CBtn_Slide_Back)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PharDispSlideCtrl"
        Me.Opacity = 0.7
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CBtn_Slide_Back As System.Windows.Forms.Button
    Friend WithEvents CBtn_Slide_Next As System.Windows.Forms.Button
    Friend WithEvents CBtn_Stop As System.Windows.Forms.Button
    Friend WithEvents Lbl_CaptTime As System.Windows.Forms.Label
    Friend WithEvents CBtn_Pause As System.Windows.Forms.Button
End Class
