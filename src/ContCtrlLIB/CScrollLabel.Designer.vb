<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CScrollLabel
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Picture_Image As System.Windows.Forms.PictureBox
    Friend WithEvents Scroll_Timer As System.Windows.Forms.Timer
    Friend WithEvents HSc_Image As System.Windows.Forms.HScrollBar
    Friend WithEvents VSc_Image As System.Windows.Forms.VScrollBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    'メモ: 以下のプロシージャは、Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Picture_Image = New System.Windows.Forms.PictureBox
        Me.Scroll_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HSc_Image = New System.Windows.Forms.HScrollBar
        Me.VSc_Image = New System.Windows.Forms.VScrollBar
        CType(Me.Picture_Image, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture_Image
        '
        Me.Picture_Image.AccessibleDescription = ""
        Me.Picture_Image.AccessibleName = ""
        Me.Picture_Image.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture_Image.Location = New System.Drawing.Point(0, 0)
        Me.Picture_Image.Name = "Picture_Image"
        Me.Picture_Image.Size = New System.Drawing.Size(248, 103)
        Me.Picture_Image.TabIndex = 0
        Me.Picture_Image.TabStop = False
        '
        'HSc_Image
        '
        Me.HSc_Image.Location = New System.Drawing.Point(0, 90)
        Me.HSc_Image.Name = "HSc_Image"
        Me.HSc_Image.Size = New System.Drawing.Size(234, 10)
        Me.HSc_Image.TabIndex = 1
        Me.HSc_Image.Visible = False
        '
        'VSc_Image
        '
        Me.VSc_Image.Location = New System.Drawing.Point(235, 0)
        Me.VSc_Image.Name = "VSc_Image"
        Me.VSc_Image.Size = New System.Drawing.Size(10, 100)
        Me.VSc_Image.TabIndex = 2
        Me.VSc_Image.Visible = False
        '
        'CScrollLabel
        '
        Me.AccessibleDescription = ""
        Me.AccessibleName = ""
        Me.Controls.Add(Me.VSc_Image)
        Me.Controls.Add(Me.HSc_Image)
        Me.Controls.Add(Me.Picture_Image)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Name = "CScrollLabel"
        Me.Size = New System.Drawing.Size(304, 252)
        CType(Me.Picture_Image, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
