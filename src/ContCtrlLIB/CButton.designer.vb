<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CButton
    Inherits System.Windows.Forms.UserControl

    'UserControl は コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Item_label As System.Windows.Forms.Label
    Friend WithEvents Item_Button As System.Windows.Forms.Button
    Friend WithEvents ColorLabel As System.Windows.Forms.Timer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Item_label = New System.Windows.Forms.Label
        Me.Item_Button = New System.Windows.Forms.Button
        Me.ColorLabel = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Item_label
        '
        Me.Item_label.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Item_label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Item_label.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Item_label.Location = New System.Drawing.Point(40, 19)
        Me.Item_label.Name = "Item_label"
        Me.Item_label.Size = New System.Drawing.Size(262, 75)
        Me.Item_label.TabIndex = 1
        Me.Item_label.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Item_Button
        '
        Me.Item_Button.Location = New System.Drawing.Point(24, 85)
        Me.Item_Button.Name = "Item_Button"
        Me.Item_Button.Size = New System.Drawing.Size(260, 44)
        Me.Item_Button.TabIndex = 0
        '
        'ColorLabel
        '
        '
        'CButton
        '
        Me.Controls.Add(Me.Item_Button)
        Me.Controls.Add(Me.Item_label)
        Me.Name = "CButton"
        Me.Size = New System.Drawing.Size(343, 168)
        Me.ResumeLayout(False)

    End Sub

End Class
