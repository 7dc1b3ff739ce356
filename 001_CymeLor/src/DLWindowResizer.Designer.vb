<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLWindowResizer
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLWindowResizer))
        Me.pbResize = New System.Windows.Forms.PictureBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.pbResize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbResize
        '
        Me.pbResize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbResize.BackColor = System.Drawing.Color.Transparent
        Me.pbResize.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.pbResize.Image = CType(resources.GetObject("pbResize.Image"), System.Drawing.Image)
        Me.pbResize.Location = New System.Drawing.Point(1, 1)
        Me.pbResize.Name = "pbResize"
        Me.pbResize.Size = New System.Drawing.Size(16, 16)
        Me.pbResize.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbResize.TabIndex = 0
        Me.pbResize.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "resize_1")
        Me.ImageList1.Images.SetKeyName(1, "resize_2")
        Me.ImageList1.Images.SetKeyName(2, "resize_3")
        Me.ImageList1.Images.SetKeyName(3, "resize_4")
        Me.ImageList1.Images.SetKeyName(4, "resize_5")
        Me.ImageList1.Images.SetKeyName(5, "resize_6")
        '
        'DLWindowResizer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pbResize)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DLWindowResizer"
        Me.Size = New System.Drawing.Size(19, 20)
        CType(Me.pbResize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbResize As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

End Class
