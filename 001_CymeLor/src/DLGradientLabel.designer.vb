<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLGradientLabel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GradientAnimation1 = New ARControlsWrapper.GradientCaptionWrapper()
        Me.SuspendLayout()
        '
        'GradientAnimation1
        '
        Me.GradientAnimation1.Alpha = 255
        Me.GradientAnimation1.AntiAlias = False
        Me.GradientAnimation1.BackColor = System.Drawing.Color.Transparent
        Me.GradientAnimation1.Caption = "Label"
        Me.GradientAnimation1.CornerRadius = New Ascend.CornerRadius(0)
        Me.GradientAnimation1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GradientAnimation1.GradientHighColor = System.Drawing.Color.White
        Me.GradientAnimation1.GradientLowColor = System.Drawing.Color.Silver
        Me.GradientAnimation1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.GradientAnimation1.Image = Nothing
        Me.GradientAnimation1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GradientAnimation1.ImageIndex = -1
        Me.GradientAnimation1.ImageKey = ""
        Me.GradientAnimation1.ImageList = Nothing
        Me.GradientAnimation1.Location = New System.Drawing.Point(0, 0)
        Me.GradientAnimation1.Margin = New System.Windows.Forms.Padding(0)
        Me.GradientAnimation1.MinimumSize = New System.Drawing.Size(20, 5)
        Me.GradientAnimation1.Name = "GradientAnimation1"
        Me.GradientAnimation1.RenderMode = Ascend.Windows.Forms.RenderMode.Office2007
        Me.GradientAnimation1.Size = New System.Drawing.Size(343, 35)
        Me.GradientAnimation1.TabIndex = 10
        Me.GradientAnimation1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.GradientAnimation1.TextColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GradientAnimation1.TextFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'DLGradientLabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GradientAnimation1)
        Me.Name = "DLGradientLabel"
        Me.Size = New System.Drawing.Size(343, 35)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents GradientAnimation1 As ARControlsWrapper.GradientCaptionWrapper

End Class
