<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLSqlObjectSearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLSqlObjectSearch))
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.PanelAdvancedOptions = New System.Windows.Forms.Panel()
        Me.chkAsync = New System.Windows.Forms.CheckBox()
        Me.GroupBoxWhichDatabases = New System.Windows.Forms.GroupBox()
        Me.txtSpecificDatabase = New System.Windows.Forms.TextBox()
        Me.RadioButtonDatabasesSpecific = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDatabasesAll = New System.Windows.Forms.RadioButton()
        Me.chkWildCard = New System.Windows.Forms.CheckBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.DlIntellisenseBox1 = New DLIntellisenseBox()
        Me.btnSearch = New DLAlphaButton()
        Me.PanelBarAndCancel = New System.Windows.Forms.Panel()
        Me.btnSearchCancel = New DLAlphaButton()
        Me.PanelAdvancedOptions.SuspendLayout()
        Me.GroupBoxWhichDatabases.SuspendLayout()
        Me.PanelBarAndCancel.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.Font = New System.Drawing.Font("Calibri Light", 16.25!)
        Me.txtSearch.Location = New System.Drawing.Point(17, 19)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(423, 34)
        Me.txtSearch.TabIndex = 0
        '
        'PanelAdvancedOptions
        '
        Me.PanelAdvancedOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelAdvancedOptions.Controls.Add(Me.chkAsync)
        Me.PanelAdvancedOptions.Controls.Add(Me.GroupBoxWhichDatabases)
        Me.PanelAdvancedOptions.Controls.Add(Me.chkWildCard)
        Me.PanelAdvancedOptions.Location = New System.Drawing.Point(0, 93)
        Me.PanelAdvancedOptions.Name = "PanelAdvancedOptions"
        Me.PanelAdvancedOptions.Size = New System.Drawing.Size(504, 160)
        Me.PanelAdvancedOptions.TabIndex = 2
        '
        'chkAsync
        '
        Me.chkAsync.AutoSize = True
        Me.chkAsync.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.chkAsync.Location = New System.Drawing.Point(157, 13)
        Me.chkAsync.Name = "chkAsync"
        Me.chkAsync.Size = New System.Drawing.Size(164, 22)
        Me.chkAsync.TabIndex = 2
        Me.chkAsync.Text = "Async (multi-threaded)"
        Me.chkAsync.UseVisualStyleBackColor = True
        '
        'GroupBoxWhichDatabases
        '
        Me.GroupBoxWhichDatabases.Controls.Add(Me.txtSpecificDatabase)
        Me.GroupBoxWhichDatabases.Controls.Add(Me.RadioButtonDatabasesSpecific)
        Me.GroupBoxWhichDatabases.Controls.Add(Me.RadioButtonDatabasesAll)
        Me.GroupBoxWhichDatabases.Location = New System.Drawing.Point(17, 42)
        Me.GroupBoxWhichDatabases.Name = "GroupBoxWhichDatabases"
        Me.GroupBoxWhichDatabases.Size = New System.Drawing.Size(384, 83)
        Me.GroupBoxWhichDatabases.TabIndex = 1
        Me.GroupBoxWhichDatabases.TabStop = False
        '
        'txtSpecificDatabase
        '
        Me.txtSpecificDatabase.Enabled = False
        Me.txtSpecificDatabase.Location = New System.Drawing.Point(140, 44)
        Me.txtSpecificDatabase.Name = "txtSpecificDatabase"
        Me.txtSpecificDatabase.Size = New System.Drawing.Size(226, 26)
        Me.txtSpecificDatabase.TabIndex = 2
        Me.txtSpecificDatabase.Text = "master"
        '
        'RadioButtonDatabasesSpecific
        '
        Me.RadioButtonDatabasesSpecific.AutoSize = True
        Me.RadioButtonDatabasesSpecific.Location = New System.Drawing.Point(140, 15)
        Me.RadioButtonDatabasesSpecific.Name = "RadioButtonDatabasesSpecific"
        Me.RadioButtonDatabasesSpecific.Size = New System.Drawing.Size(191, 22)
        Me.RadioButtonDatabasesSpecific.TabIndex = 1
        Me.RadioButtonDatabasesSpecific.TabStop = True
        Me.RadioButtonDatabasesSpecific.Text = "Specific Database (if found):"
        Me.RadioButtonDatabasesSpecific.UseVisualStyleBackColor = True
        '
        'RadioButtonDatabasesAll
        '
        Me.RadioButtonDatabasesAll.AutoSize = True
        Me.RadioButtonDatabasesAll.Checked = True
        Me.RadioButtonDatabasesAll.Location = New System.Drawing.Point(7, 16)
        Me.RadioButtonDatabasesAll.Name = "RadioButtonDatabasesAll"
        Me.RadioButtonDatabasesAll.Size = New System.Drawing.Size(105, 22)
        Me.RadioButtonDatabasesAll.TabIndex = 0
        Me.RadioButtonDatabasesAll.TabStop = True
        Me.RadioButtonDatabasesAll.Text = "All Databases"
        Me.RadioButtonDatabasesAll.UseVisualStyleBackColor = True
        '
        'chkWildCard
        '
        Me.chkWildCard.AutoSize = True
        Me.chkWildCard.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.chkWildCard.Location = New System.Drawing.Point(17, 13)
        Me.chkWildCard.Name = "chkWildCard"
        Me.chkWildCard.Size = New System.Drawing.Size(123, 22)
        Me.chkWildCard.TabIndex = 0
        Me.chkWildCard.Text = "Wildcard Search"
        Me.chkWildCard.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 4)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(367, 24)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 3
        '
        'BackgroundWorker1
        '
        '
        'DlIntellisenseBox1
        '
        Me.DlIntellisenseBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DlIntellisenseBox1.AutoSize = True
        Me.DlIntellisenseBox1.BackColor = System.Drawing.Color.Transparent
        Me.DlIntellisenseBox1.Font = New System.Drawing.Font("Calibri Light", 10.0!)
        Me.DlIntellisenseBox1.IntellisenseBackColor = System.Drawing.Color.Gainsboro
        Me.DlIntellisenseBox1.intellisenseValues = Nothing
        Me.DlIntellisenseBox1.lastSelectedValue = Nothing
        Me.DlIntellisenseBox1.Location = New System.Drawing.Point(46, 52)
        Me.DlIntellisenseBox1.Margin = New System.Windows.Forms.Padding(5, 4, 5, 4)
        Me.DlIntellisenseBox1.Name = "DlIntellisenseBox1"
        Me.DlIntellisenseBox1.showNoMoreThan = 100
        Me.DlIntellisenseBox1.Size = New System.Drawing.Size(454, 106)
        Me.DlIntellisenseBox1.TabIndex = 1
        Me.DlIntellisenseBox1.TextBoxHost = Me.txtSearch
        Me.DlIntellisenseBox1.Visible = False
        '
        'btnSearch
        '
        Me.btnSearch.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnSearch.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnSearch.ActiveOnClick = False
        Me.btnSearch.AlphaMax = 255
        Me.btnSearch.AlphaMin = 200
        Me.btnSearch.AlphaToolTip = Nothing
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.BackColor = System.Drawing.Color.Transparent
        Me.btnSearch.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnSearch.ButtonBorder = New Ascend.Border(1)
        Me.btnSearch.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.ButtonForeColor = System.Drawing.Color.Black
        Me.btnSearch.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnSearch.Caption = ""
        Me.btnSearch.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnSearch.debugReset = True
        Me.btnSearch.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSearch.dynamicFontSize = False
        Me.btnSearch.EnterActsLikeLeftClick = True
        Me.btnSearch.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.GradientHighColor = System.Drawing.Color.White
        Me.btnSearch.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSearch.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSearch.HighColorLumiance = 1.4!
        Me.btnSearch.HighlightBorder = False
        Me.btnSearch.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnSearch.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnSearch.ImageHighlight = Nothing
        Me.btnSearch.ImageMakeHighlightBlue = False
        Me.btnSearch.ImageMakeHighlightBright = False
        Me.btnSearch.ImageMakeHighlightGreen = False
        Me.btnSearch.ImageMakeHighlightRed = False
        Me.btnSearch.ImageMakeHighlightYellow = False
        Me.btnSearch.IsDynamicAnimationStep = True
        Me.btnSearch.Location = New System.Drawing.Point(443, 19)
        Me.btnSearch.LowColorLuminance = 1.3!
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.RenderMode = CType(2, Ascend.Windows.Forms.RenderMode)
        Me.btnSearch.ShowBorderOnHighlight = False
        Me.btnSearch.Size = New System.Drawing.Size(48, 34)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelBarAndCancel
        '
        Me.PanelBarAndCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelBarAndCancel.Controls.Add(Me.btnSearchCancel)
        Me.PanelBarAndCancel.Controls.Add(Me.ProgressBar1)
        Me.PanelBarAndCancel.Location = New System.Drawing.Point(0, 52)
        Me.PanelBarAndCancel.Name = "PanelBarAndCancel"
        Me.PanelBarAndCancel.Size = New System.Drawing.Size(501, 35)
        Me.PanelBarAndCancel.TabIndex = 3
        Me.PanelBarAndCancel.Visible = False
        '
        'btnSearchCancel
        '
        Me.btnSearchCancel.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnSearchCancel.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnSearchCancel.ActiveOnClick = False
        Me.btnSearchCancel.AlphaMax = 255
        Me.btnSearchCancel.AlphaMin = 222
        Me.btnSearchCancel.AlphaToolTip = Nothing
        Me.btnSearchCancel.BackColor = System.Drawing.Color.Transparent
        Me.btnSearchCancel.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ActiveCaption)
        Me.btnSearchCancel.ButtonBorder = New Ascend.Border(1)
        Me.btnSearchCancel.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchCancel.ButtonForeColor = System.Drawing.Color.Black
        Me.btnSearchCancel.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnSearchCancel.Caption = "Cancel"
        Me.btnSearchCancel.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnSearchCancel.debugReset = True
        Me.btnSearchCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSearchCancel.dynamicFontSize = False
        Me.btnSearchCancel.EnterActsLikeLeftClick = True
        Me.btnSearchCancel.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchCancel.GradientHighColor = System.Drawing.Color.White
        Me.btnSearchCancel.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnSearchCancel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnSearchCancel.HighColorLumiance = 1.4!
        Me.btnSearchCancel.HighlightBorder = False
        Me.btnSearchCancel.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnSearchCancel.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnSearchCancel.Image = Nothing
        Me.btnSearchCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSearchCancel.ImageHighlight = Nothing
        Me.btnSearchCancel.ImageMakeHighlightBlue = False
        Me.btnSearchCancel.ImageMakeHighlightBright = False
        Me.btnSearchCancel.ImageMakeHighlightGreen = False
        Me.btnSearchCancel.ImageMakeHighlightRed = False
        Me.btnSearchCancel.ImageMakeHighlightYellow = False
        Me.btnSearchCancel.IsDynamicAnimationStep = True
        Me.btnSearchCancel.Location = New System.Drawing.Point(351, 4)
        Me.btnSearchCancel.LowColorLuminance = 1.3!
        Me.btnSearchCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSearchCancel.Name = "btnSearchCancel"
        Me.btnSearchCancel.RenderMode = CType(2, Ascend.Windows.Forms.RenderMode)
        Me.btnSearchCancel.ShowBorderOnHighlight = False
        Me.btnSearchCancel.Size = New System.Drawing.Size(100, 25)
        Me.btnSearchCancel.TabIndex = 4
        Me.btnSearchCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DLSqlObjectSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.PanelBarAndCancel)
        Me.Controls.Add(Me.DlIntellisenseBox1)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.PanelAdvancedOptions)
        Me.Controls.Add(Me.txtSearch)
        Me.Font = New System.Drawing.Font("Calibri Light", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "DLSqlObjectSearch"
        Me.Size = New System.Drawing.Size(504, 256)
        Me.PanelAdvancedOptions.ResumeLayout(False)
        Me.PanelAdvancedOptions.PerformLayout()
        Me.GroupBoxWhichDatabases.ResumeLayout(False)
        Me.GroupBoxWhichDatabases.PerformLayout()
        Me.PanelBarAndCancel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents DlIntellisenseBox1 As DLIntellisenseBox
    Friend WithEvents PanelAdvancedOptions As Panel
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents chkWildCard As CheckBox
    Friend WithEvents GroupBoxWhichDatabases As GroupBox
    Friend WithEvents RadioButtonDatabasesSpecific As RadioButton
    Friend WithEvents RadioButtonDatabasesAll As RadioButton
    Friend WithEvents txtSpecificDatabase As TextBox
    Friend WithEvents chkAsync As CheckBox
    Friend WithEvents btnSearch As DLAlphaButton
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents PanelBarAndCancel As Panel
    Friend WithEvents btnSearchCancel As DLAlphaButton
End Class
