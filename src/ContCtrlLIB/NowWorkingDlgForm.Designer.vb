<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NowWorkingDlgForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
        ContTool.C_Forms.Remove(Me)
    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents CB_Cancel As System.Windows.Forms.Button
    Friend WithEvents Prog_Working As System.Windows.Forms.ProgressBar

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NowWorkingDlgForm))
        Me.Prog_Working = New System.Windows.Forms.ProgressBar
        Me.CB_Cancel = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Prog_Working
        '
        Me.Prog_Working.Location = New System.Drawing.Point(2, 115)
        Me.Prog_Working.Name = "Prog_Working"
        Me.Prog_Working.Size = New System.Drawing.Size(552, 20)
        Me.Prog_Working.TabIndex = 2
        Me.Prog_Working.Visible = False
        '
        'CB_Cancel
        '
        Me.CB_Cancel.BackColor = System.Drawing.Color.Lavender
        Me.CB_Cancel.BackgroundImage = My.Resources.Resources.forcestop
        Me.CB_Cancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CB_Cancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CB_Cancel.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CB_Cancel.Location = New System.Drawing.Point(1, 135)
        Me.CB_Cancel.Name = "CB_Cancel"
        Me.CB_Cancel.Size = New System.Drawing.Size(553, 36)
        Me.CB_Cancel.TabIndex = 5
        Me.CB_Cancel.UseVisualStyleBackColor = False
        Me.CB_Cancel.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.ErrorImage = CType(resources.GetObject("PictureBox1.ErrorImage"), System.Drawing.Image)
        Me.PictureBox1.Image = My.Resources.Resources.progress
        Me.PictureBox1.InitialImage = My.Resources.Resources.progress
        Me.PictureBox1.Location = New System.Drawing.Point(2, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(552, 114)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'NowWorkingDlgForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(554, 171)
        Me.ControlBox = False
        Me.Controls.Add(Me.CB_Cancel)
        Me.Controls.Add(Me.Prog_Working)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NowWorkingDlgForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "処理中"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
