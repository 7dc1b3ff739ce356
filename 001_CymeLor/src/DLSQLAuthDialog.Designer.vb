<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLSQLAuthDialog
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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLSQLAuthDialog))
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2000", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2005", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2008", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2012", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2014", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup6 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2016", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup7 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2017", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup8 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2019", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup9 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2019", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup10 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Other Versions", System.Windows.Forms.HorizontalAlignment.Left)
        Me.tMain = New System.Windows.Forms.TabControl()
        Me.tLogin = New System.Windows.Forms.TabPage()
        Me.cboDatabase = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cboServerType = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblServerType = New System.Windows.Forms.Label()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.cboServerName = New System.Windows.Forms.ComboBox()
        Me.ContextMenuStripServerAddres = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboAuthentication = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tAdvanced = New System.Windows.Forms.TabPage()
        Me.btnGenerateConnectionToken = New System.Windows.Forms.Button()
        Me.txtConnectionTimeout = New DLLabelText()
        Me.cboConnectionProtocol = New System.Windows.Forms.ComboBox()
        Me.txtOverridePort = New DLLabelText()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkEncrypt = New System.Windows.Forms.CheckBox()
        Me.tBrowser = New System.Windows.Forms.TabPage()
        Me.btnServerBrowserRefresh = New DLAlphaButton()
        Me.lvServers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lblTestConnectionStatus = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblConnectionProtocol = New System.Windows.Forms.Label()
        Me.gWorking = New MRG.Controls.UI.LoadingCircle()
        Me.Thread_ServerList = New System.ComponentModel.BackgroundWorker()
        Me.btnTestConnection = New System.Windows.Forms.Button()
        Me.lblConnectionTimeoutCounter = New System.Windows.Forms.Label()
        Me.TimerConnectionTimeout = New System.Windows.Forms.Timer(Me.components)
        Me.tMain.SuspendLayout()
        Me.tLogin.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStripServerAddres.SuspendLayout()
        Me.tAdvanced.SuspendLayout()
        Me.tBrowser.SuspendLayout()
        Me.SuspendLayout()
        '
        'tMain
        '
        Me.tMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tMain.Controls.Add(Me.tLogin)
        Me.tMain.Controls.Add(Me.tAdvanced)
        Me.tMain.Controls.Add(Me.tBrowser)
        Me.tMain.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tMain.Location = New System.Drawing.Point(3, 5)
        Me.tMain.Name = "tMain"
        Me.tMain.SelectedIndex = 0
        Me.tMain.ShowToolTips = True
        Me.tMain.Size = New System.Drawing.Size(571, 252)
        Me.tMain.TabIndex = 1
        '
        'tLogin
        '
        Me.tLogin.BackColor = System.Drawing.Color.Transparent
        Me.tLogin.Controls.Add(Me.cboDatabase)
        Me.tLogin.Controls.Add(Me.PictureBox1)
        Me.tLogin.Controls.Add(Me.cboServerType)
        Me.tLogin.Controls.Add(Me.Button1)
        Me.tLogin.Controls.Add(Me.lblServerType)
        Me.tLogin.Controls.Add(Me.lblDatabase)
        Me.tLogin.Controls.Add(Me.txtPassword)
        Me.tLogin.Controls.Add(Me.txtUsername)
        Me.tLogin.Controls.Add(Me.cboServerName)
        Me.tLogin.Controls.Add(Me.cboAuthentication)
        Me.tLogin.Controls.Add(Me.Label4)
        Me.tLogin.Controls.Add(Me.Label3)
        Me.tLogin.Controls.Add(Me.Label2)
        Me.tLogin.Controls.Add(Me.Label1)
        Me.tLogin.Location = New System.Drawing.Point(4, 23)
        Me.tLogin.Name = "tLogin"
        Me.tLogin.Padding = New System.Windows.Forms.Padding(3)
        Me.tLogin.Size = New System.Drawing.Size(563, 225)
        Me.tLogin.TabIndex = 2
        Me.tLogin.Text = "Login"
        '
        'cboDatabase
        '
        Me.cboDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDatabase.FormattingEnabled = True
        Me.cboDatabase.Location = New System.Drawing.Point(144, 143)
        Me.cboDatabase.Name = "cboDatabase"
        Me.cboDatabase.Size = New System.Drawing.Size(395, 22)
        Me.cboDatabase.TabIndex = 7
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(20, 88)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'cboServerType
        '
        Me.cboServerType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboServerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServerType.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboServerType.FormattingEnabled = True
        Me.cboServerType.Items.AddRange(New Object() {"SQL Server", "MySQL", "PostgreSQL", "Oracle", "Firebird"})
        Me.cboServerType.Location = New System.Drawing.Point(115, 6)
        Me.cboServerType.Name = "cboServerType"
        Me.cboServerType.Size = New System.Drawing.Size(424, 23)
        Me.cboServerType.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(456, 200)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(83, 21)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "debug"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'lblServerType
        '
        Me.lblServerType.AutoSize = True
        Me.lblServerType.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerType.Location = New System.Drawing.Point(16, 9)
        Me.lblServerType.Name = "lblServerType"
        Me.lblServerType.Size = New System.Drawing.Size(70, 14)
        Me.lblServerType.TabIndex = 15
        Me.lblServerType.Text = "Server &Type:"
        '
        'lblDatabase
        '
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabase.Location = New System.Drawing.Point(16, 146)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(63, 14)
        Me.lblDatabase.TabIndex = 13
        Me.lblDatabase.Text = "&Database:"
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(147, 110)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(392, 22)
        Me.txtPassword.TabIndex = 6
        '
        'txtUsername
        '
        Me.txtUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUsername.Location = New System.Drawing.Point(147, 85)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(392, 22)
        Me.txtUsername.TabIndex = 5
        '
        'cboServerName
        '
        Me.cboServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboServerName.ContextMenuStrip = Me.ContextMenuStripServerAddres
        Me.cboServerName.FormattingEnabled = True
        Me.cboServerName.Location = New System.Drawing.Point(115, 31)
        Me.cboServerName.Name = "cboServerName"
        Me.cboServerName.Size = New System.Drawing.Size(424, 22)
        Me.cboServerName.TabIndex = 3
        '
        'ContextMenuStripServerAddres
        '
        Me.ContextMenuStripServerAddres.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveToolStripMenuItem})
        Me.ContextMenuStripServerAddres.Name = "ContextMenuStripServerAddres"
        Me.ContextMenuStripServerAddres.Size = New System.Drawing.Size(118, 26)
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(117, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove"
        '
        'cboAuthentication
        '
        Me.cboAuthentication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAuthentication.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboAuthentication.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAuthentication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAuthentication.FormattingEnabled = True
        Me.cboAuthentication.Items.AddRange(New Object() {"Windows Authentication", "SQL Authentication", "Active Directory Integrated Authentication (Azure)", "Active Directory Password Authentication (Azure)"})
        Me.cboAuthentication.Location = New System.Drawing.Point(115, 57)
        Me.cboAuthentication.Name = "cboAuthentication"
        Me.cboAuthentication.Size = New System.Drawing.Size(424, 22)
        Me.cboAuthentication.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(58, 113)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 14)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "&Password:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(58, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 14)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "&Login:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 14)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "&Authentication: "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 14)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "&Server Address:"
        '
        'tAdvanced
        '
        Me.tAdvanced.BackColor = System.Drawing.Color.Transparent
        Me.tAdvanced.Controls.Add(Me.btnGenerateConnectionToken)
        Me.tAdvanced.Controls.Add(Me.txtConnectionTimeout)
        Me.tAdvanced.Controls.Add(Me.cboConnectionProtocol)
        Me.tAdvanced.Controls.Add(Me.txtOverridePort)
        Me.tAdvanced.Controls.Add(Me.Label5)
        Me.tAdvanced.Controls.Add(Me.chkEncrypt)
        Me.tAdvanced.Location = New System.Drawing.Point(4, 23)
        Me.tAdvanced.Name = "tAdvanced"
        Me.tAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tAdvanced.Size = New System.Drawing.Size(563, 225)
        Me.tAdvanced.TabIndex = 1
        Me.tAdvanced.Text = "Advanced Properties"
        '
        'btnGenerateConnectionToken
        '
        Me.btnGenerateConnectionToken.Location = New System.Drawing.Point(20, 138)
        Me.btnGenerateConnectionToken.Name = "btnGenerateConnectionToken"
        Me.btnGenerateConnectionToken.Size = New System.Drawing.Size(252, 23)
        Me.btnGenerateConnectionToken.TabIndex = 25
        Me.btnGenerateConnectionToken.Text = "Generate Connection Token (Clipboard)"
        Me.btnGenerateConnectionToken.UseVisualStyleBackColor = True
        '
        'txtConnectionTimeout
        '
        Me.txtConnectionTimeout.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtConnectionTimeout.LabelTextSpaceBuffer = 5
        Me.txtConnectionTimeout.LabelValue = "Connection Timeout:"
        Me.txtConnectionTimeout.Location = New System.Drawing.Point(15, 33)
        Me.txtConnectionTimeout.MultiLine = False
        Me.txtConnectionTimeout.Name = "txtConnectionTimeout"
        Me.txtConnectionTimeout.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtConnectionTimeout.Size = New System.Drawing.Size(262, 28)
        Me.txtConnectionTimeout.TabIndex = 24
        Me.txtConnectionTimeout.TextAllowedChars = "0123456789"
        Me.txtConnectionTimeout.TextEnforcedAllowedChars = True
        Me.txtConnectionTimeout.TextPosition = DLLabelText.TextPositionEnum.PositionRight
        '
        'cboConnectionProtocol
        '
        Me.cboConnectionProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnectionProtocol.FormattingEnabled = True
        Me.cboConnectionProtocol.Location = New System.Drawing.Point(143, 5)
        Me.cboConnectionProtocol.Name = "cboConnectionProtocol"
        Me.cboConnectionProtocol.Size = New System.Drawing.Size(200, 22)
        Me.cboConnectionProtocol.TabIndex = 22
        '
        'txtOverridePort
        '
        Me.txtOverridePort.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.txtOverridePort.LabelTextSpaceBuffer = 0
        Me.txtOverridePort.LabelValue = "Override Default Port:"
        Me.txtOverridePort.Location = New System.Drawing.Point(15, 66)
        Me.txtOverridePort.MultiLine = False
        Me.txtOverridePort.Name = "txtOverridePort"
        Me.txtOverridePort.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtOverridePort.Size = New System.Drawing.Size(257, 30)
        Me.txtOverridePort.TabIndex = 23
        Me.txtOverridePort.TextAllowedChars = "0123456789."
        Me.txtOverridePort.TextEnforcedAllowedChars = True
        Me.txtOverridePort.TextPosition = DLLabelText.TextPositionEnum.PositionRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(17, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(117, 14)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Connection Protocol:"
        '
        'chkEncrypt
        '
        Me.chkEncrypt.AutoSize = True
        Me.chkEncrypt.Location = New System.Drawing.Point(15, 104)
        Me.chkEncrypt.Name = "chkEncrypt"
        Me.chkEncrypt.Size = New System.Drawing.Size(127, 18)
        Me.chkEncrypt.TabIndex = 22
        Me.chkEncrypt.Text = "Encr&ypt Connection"
        Me.chkEncrypt.UseVisualStyleBackColor = True
        '
        'tBrowser
        '
        Me.tBrowser.AutoScroll = True
        Me.tBrowser.BackColor = System.Drawing.Color.Transparent
        Me.tBrowser.Controls.Add(Me.btnServerBrowserRefresh)
        Me.tBrowser.Controls.Add(Me.lvServers)
        Me.tBrowser.Controls.Add(Me.Button2)
        Me.tBrowser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tBrowser.Location = New System.Drawing.Point(4, 23)
        Me.tBrowser.Name = "tBrowser"
        Me.tBrowser.Size = New System.Drawing.Size(563, 225)
        Me.tBrowser.TabIndex = 2
        Me.tBrowser.Text = "Server Browser"
        '
        'btnServerBrowserRefresh
        '
        Me.btnServerBrowserRefresh.ActiveGradientHighColor = System.Drawing.Color.White
        Me.btnServerBrowserRefresh.ActiveGradientLowColor = System.Drawing.Color.Silver
        Me.btnServerBrowserRefresh.ActiveOnClick = False
        Me.btnServerBrowserRefresh.AlphaMax = 255
        Me.btnServerBrowserRefresh.AlphaMin = 100
        Me.btnServerBrowserRefresh.AlphaToolTip = Nothing
        Me.btnServerBrowserRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnServerBrowserRefresh.BackColor = System.Drawing.Color.Transparent
        Me.btnServerBrowserRefresh.BorderColor = New Ascend.BorderColor(System.Drawing.SystemColors.ButtonShadow)
        Me.btnServerBrowserRefresh.ButtonBorder = New Ascend.Border(1)
        Me.btnServerBrowserRefresh.ButtonFont = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnServerBrowserRefresh.ButtonForeColor = System.Drawing.Color.Black
        Me.btnServerBrowserRefresh.ButtonForeColorHigh = System.Drawing.Color.Black
        Me.btnServerBrowserRefresh.Caption = "Refresh Server List"
        Me.btnServerBrowserRefresh.CornerRadius = New Ascend.CornerRadius(8)
        Me.btnServerBrowserRefresh.debugReset = True
        Me.btnServerBrowserRefresh.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnServerBrowserRefresh.dynamicFontSize = False
        Me.btnServerBrowserRefresh.EnterActsLikeLeftClick = True
        Me.btnServerBrowserRefresh.FlashAlphaAnimationDelay = 1000
        Me.btnServerBrowserRefresh.FlashAlphaAnimationInterval = 1500
        Me.btnServerBrowserRefresh.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnServerBrowserRefresh.GradientHighColor = System.Drawing.Color.White
        Me.btnServerBrowserRefresh.GradientLowColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnServerBrowserRefresh.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.btnServerBrowserRefresh.HighColorLumiance = 1.4!
        Me.btnServerBrowserRefresh.HighlightBorder = False
        Me.btnServerBrowserRefresh.HighlightGradientHighColor = System.Drawing.Color.White
        Me.btnServerBrowserRefresh.HighlightGradientLowColor = System.Drawing.Color.DodgerBlue
        Me.btnServerBrowserRefresh.Image = Nothing
        Me.btnServerBrowserRefresh.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnServerBrowserRefresh.ImageHighlight = Nothing
        Me.btnServerBrowserRefresh.ImageIndex = -1
        Me.btnServerBrowserRefresh.ImageKey = ""
        Me.btnServerBrowserRefresh.ImageList = Nothing
        Me.btnServerBrowserRefresh.ImageMakeHighlightBlue = False
        Me.btnServerBrowserRefresh.ImageMakeHighlightBright = False
        Me.btnServerBrowserRefresh.ImageMakeHighlightGreen = False
        Me.btnServerBrowserRefresh.ImageMakeHighlightRed = False
        Me.btnServerBrowserRefresh.ImageMakeHighlightYellow = False
        Me.btnServerBrowserRefresh.IsDynamicAnimationStep = True
        Me.btnServerBrowserRefresh.Location = New System.Drawing.Point(410, 0)
        Me.btnServerBrowserRefresh.LowColorLuminance = 1.3!
        Me.btnServerBrowserRefresh.Margin = New System.Windows.Forms.Padding(0)
        Me.btnServerBrowserRefresh.Name = "btnServerBrowserRefresh"
        Me.btnServerBrowserRefresh.RenderMode = Ascend.Windows.Forms.RenderMode.Classic
        Me.btnServerBrowserRefresh.ShowBorderOnHighlight = False
        Me.btnServerBrowserRefresh.Size = New System.Drawing.Size(139, 22)
        Me.btnServerBrowserRefresh.TabIndex = 7
        Me.btnServerBrowserRefresh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnServerBrowserRefresh.TextColor = System.Drawing.SystemColors.MenuText
        '
        'lvServers
        '
        Me.lvServers.BackColor = System.Drawing.SystemColors.Control
        Me.lvServers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvServers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvServers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvServers.FullRowSelect = True
        Me.lvServers.GridLines = True
        ListViewGroup1.Header = "SQL Server 2000"
        ListViewGroup1.Name = "grp_2000"
        ListViewGroup1.Tag = "8"
        ListViewGroup2.Header = "SQL Server 2005"
        ListViewGroup2.Name = "grp_2005"
        ListViewGroup2.Tag = "9"
        ListViewGroup3.Header = "SQL Server 2008"
        ListViewGroup3.Name = "grp_2008"
        ListViewGroup3.Tag = "10"
        ListViewGroup4.Header = "SQL Server 2012"
        ListViewGroup4.Name = "grp_2012"
        ListViewGroup4.Tag = "11"
        ListViewGroup5.Header = "SQL Server 2014"
        ListViewGroup5.Name = "grp_2014"
        ListViewGroup5.Tag = "12"
        ListViewGroup6.Header = "SQL Server 2016"
        ListViewGroup6.Name = "grp_2016"
        ListViewGroup6.Tag = "13"
        ListViewGroup7.Header = "SQL Server 2017"
        ListViewGroup7.Name = "grp_2017"
        ListViewGroup7.Tag = "14"
        ListViewGroup8.Header = "SQL Server 2019"
        ListViewGroup8.Name = "grp_2019"
        ListViewGroup8.Tag = "15"
        ListViewGroup9.Header = "SQL Server 2019"
        ListViewGroup9.Name = "grp_2021"
        ListViewGroup9.Tag = "16"
        ListViewGroup10.Header = "Other Versions"
        ListViewGroup10.Name = "grp_Others"
        Me.lvServers.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2, ListViewGroup3, ListViewGroup4, ListViewGroup5, ListViewGroup6, ListViewGroup7, ListViewGroup8, ListViewGroup9, ListViewGroup10})
        Me.lvServers.HideSelection = False
        Me.lvServers.Location = New System.Drawing.Point(0, 0)
        Me.lvServers.MultiSelect = False
        Me.lvServers.Name = "lvServers"
        Me.lvServers.Size = New System.Drawing.Size(563, 225)
        Me.lvServers.SmallImageList = Me.ImageList1
        Me.lvServers.TabIndex = 5
        Me.lvServers.UseCompatibleStateImageBehavior = False
        Me.lvServers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Server Name"
        Me.ColumnHeader1.Width = 208
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Version"
        Me.ColumnHeader2.Width = 104
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Database")
        Me.ImageList1.Images.SetKeyName(1, "Wait")
        Me.ImageList1.Images.SetKeyName(2, "Database1")
        Me.ImageList1.Images.SetKeyName(3, "user")
        Me.ImageList1.Images.SetKeyName(4, "userid")
        Me.ImageList1.Images.SetKeyName(5, "test")
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.ForeColor = System.Drawing.Color.Red
        Me.Button2.Location = New System.Drawing.Point(137, -2994)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(117, 21)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Re&fresh List"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'lblTestConnectionStatus
        '
        Me.lblTestConnectionStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTestConnectionStatus.AutoSize = True
        Me.lblTestConnectionStatus.Font = New System.Drawing.Font("Calibri Light", 10.75!)
        Me.lblTestConnectionStatus.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblTestConnectionStatus.Location = New System.Drawing.Point(163, 267)
        Me.lblTestConnectionStatus.Name = "lblTestConnectionStatus"
        Me.lblTestConnectionStatus.Size = New System.Drawing.Size(78, 18)
        Me.lblTestConnectionStatus.TabIndex = 17
        Me.lblTestConnectionStatus.Text = "Test Results"
        Me.lblTestConnectionStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(202, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(52, 14)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "seconds"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(7, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 14)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Connection Timeout:"
        '
        'lblConnectionProtocol
        '
        Me.lblConnectionProtocol.AutoSize = True
        Me.lblConnectionProtocol.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnectionProtocol.Location = New System.Drawing.Point(7, 8)
        Me.lblConnectionProtocol.Name = "lblConnectionProtocol"
        Me.lblConnectionProtocol.Size = New System.Drawing.Size(117, 14)
        Me.lblConnectionProtocol.TabIndex = 15
        Me.lblConnectionProtocol.Text = "Connection Protocol:"
        '
        'gWorking
        '
        Me.gWorking.Active = False
        Me.gWorking.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gWorking.BackColor = System.Drawing.Color.Transparent
        Me.gWorking.Color = System.Drawing.Color.DeepSkyBlue
        Me.gWorking.InnerCircleRadius = 5
        Me.gWorking.Location = New System.Drawing.Point(536, 260)
        Me.gWorking.MaximumSize = New System.Drawing.Size(55, 32)
        Me.gWorking.MinimumSize = New System.Drawing.Size(32, 32)
        Me.gWorking.Name = "gWorking"
        Me.gWorking.NumberSpoke = 12
        Me.gWorking.OuterCircleRadius = 11
        Me.gWorking.RotationSpeed = 66
        Me.gWorking.Size = New System.Drawing.Size(34, 32)
        Me.gWorking.SpokeThickness = 2
        Me.gWorking.StylePreset = MRG.Controls.UI.LoadingCircle.StylePresets.MacOSX
        Me.gWorking.TabIndex = 20
        Me.gWorking.TabStop = False
        Me.gWorking.Text = "Loading"
        Me.gWorking.Visible = False
        '
        'Thread_ServerList
        '
        Me.Thread_ServerList.WorkerReportsProgress = True
        Me.Thread_ServerList.WorkerSupportsCancellation = True
        '
        'btnTestConnection
        '
        Me.btnTestConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTestConnection.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestConnection.ImageKey = "kkk"
        Me.btnTestConnection.Location = New System.Drawing.Point(7, 263)
        Me.btnTestConnection.Name = "btnTestConnection"
        Me.btnTestConnection.Size = New System.Drawing.Size(150, 27)
        Me.btnTestConnection.TabIndex = 8
        Me.btnTestConnection.Text = "&Test Connection"
        Me.btnTestConnection.UseVisualStyleBackColor = True
        '
        'lblConnectionTimeoutCounter
        '
        Me.lblConnectionTimeoutCounter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblConnectionTimeoutCounter.AutoSize = True
        Me.lblConnectionTimeoutCounter.Font = New System.Drawing.Font("Calibri Light", 10.75!)
        Me.lblConnectionTimeoutCounter.ForeColor = System.Drawing.Color.DeepSkyBlue
        Me.lblConnectionTimeoutCounter.Location = New System.Drawing.Point(307, 266)
        Me.lblConnectionTimeoutCounter.Name = "lblConnectionTimeoutCounter"
        Me.lblConnectionTimeoutCounter.Size = New System.Drawing.Size(24, 18)
        Me.lblConnectionTimeoutCounter.TabIndex = 21
        Me.lblConnectionTimeoutCounter.Text = "10"
        Me.lblConnectionTimeoutCounter.Visible = False
        '
        'TimerConnectionTimeout
        '
        Me.TimerConnectionTimeout.Interval = 1000
        '
        'DLSQLAuthDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.gWorking)
        Me.Controls.Add(Me.lblTestConnectionStatus)
        Me.Controls.Add(Me.lblConnectionTimeoutCounter)
        Me.Controls.Add(Me.btnTestConnection)
        Me.Controls.Add(Me.tMain)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MinimumSize = New System.Drawing.Size(300, 200)
        Me.Name = "DLSQLAuthDialog"
        Me.Size = New System.Drawing.Size(577, 293)
        Me.tMain.ResumeLayout(False)
        Me.tLogin.ResumeLayout(False)
        Me.tLogin.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStripServerAddres.ResumeLayout(False)
        Me.tAdvanced.ResumeLayout(False)
        Me.tAdvanced.PerformLayout()
        Me.tBrowser.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tMain As System.Windows.Forms.TabControl
    Friend WithEvents tLogin As System.Windows.Forms.TabPage
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents cboAuthentication As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblConnectionProtocol As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tBrowser As System.Windows.Forms.TabPage
    Friend WithEvents Thread_ServerList As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblDatabase As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents btnTestConnection As System.Windows.Forms.Button             'UI
    Friend WithEvents cboServerType As System.Windows.Forms.ComboBox               'server type dropdown list
    Friend WithEvents lblServerType As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents gWorking As MRG.Controls.UI.LoadingCircle
    Friend WithEvents lblTestConnectionStatus As System.Windows.Forms.Label
    Friend WithEvents lblConnectionTimeoutCounter As System.Windows.Forms.Label
    Friend WithEvents TimerConnectionTimeout As System.Windows.Forms.Timer
    Public WithEvents cboServerName As System.Windows.Forms.ComboBox
    Public WithEvents cboDatabase As System.Windows.Forms.ComboBox
    Friend WithEvents tAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents txtOverridePort As DLLabelText
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkEncrypt As System.Windows.Forms.CheckBox
    Friend WithEvents cboConnectionProtocol As System.Windows.Forms.ComboBox
    Friend WithEvents txtConnectionTimeout As DLLabelText
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents lvServers As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnServerBrowserRefresh As DLAlphaButton
    Friend WithEvents btnGenerateConnectionToken As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStripServerAddres As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
