<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class M_SPLASH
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

    Friend WithEvents SPLASH_Picture As System.Windows.Forms.PictureBox
    Friend WithEvents SPLASH_Timer As System.Windows.Forms.Timer
    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.SPLASH_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.Picture_Image = New System.Windows.Forms.PictureBox
        Me.SPLASH_Picture = New System.Windows.Forms.PictureBox
        CType(Me.Picture_Image, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SPLASH_Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture_Image
        '
        Me.Picture_Image.Location = New System.Drawing.Point(0, 0)
        Me.Picture_Image.Name = "Picture_Image"
        Me.Picture_Image.Size = New System.Drawing.Size(552, 114)
        Me.Picture_Image.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture_Image.TabIndex = 1
        Me.Picture_Image.TabStop = False
        Me.Picture_Image.Visible = False
        '
        'SPLASH_Picture
        '
        Me.SPLASH_Picture.Location = New System.Drawing.Point(0, 274)
        Me.SPLASH_Picture.Name = "SPLASH_Picture"
        Me.SPLASH_Picture.Size = New System.Drawing.Size(346, 46)
        Me.SPLASH_Picture.TabIndex = 0
        Me.SPLASH_Picture.TabStop = False
        '
        'M_SPLASH
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(611, 366)
        Me.ControlBox = False
        Me.Controls.Add(Me.Picture_Image)
        Me.Controls.Add(Me.SPLASH_Picture)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "M_SPLASH"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.Picture_Image, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SPLASH_Picture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Picture_Image As System.Windows.Forms.PictureBox
End Class
