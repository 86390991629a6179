<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CVerDisp
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Picture_Image As System.Windows.Forms.PictureBox
    Friend WithEvents Ver_Timer As System.Windows.Forms.Timer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Picture_Image = New System.Windows.Forms.PictureBox
        Me.Ver_Timer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Picture_Image
        '
        Me.Picture_Image.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture_Image.Location = New System.Drawing.Point(0, 0)
        Me.Picture_Image.Name = "Picture_Image"
        Me.Picture_Image.Size = New System.Drawing.Size(100, 30)
        Me.Picture_Image.TabIndex = 2
        Me.Picture_Image.TabStop = False
        '
        'CVerDisp
        '
        Me.Controls.Add(Me.Picture_Image)
        Me.Name = "CVerDisp"
        Me.Size = New System.Drawing.Size(218, 79)
        Me.ResumeLayout(False)

    End Sub

End Class
