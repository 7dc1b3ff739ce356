' Collects database connection settings for SQL Server, MySQL, PostgreSQL, Oracle or Firebird
' through a tabbed user control. The settings live in one SQLLibConnectionSettings object, and the
' field handlers update it while raising DataChanged with the old value still in place. On Load
' the control creates default settings if the host supplied none, fills the server combo from a
' registry recent list and starts a BackgroundWorker network scan that FillList waits on through
' IsReady. ConnectionValidate hands the settings to the shared SqlLib object and reports the
' result, and a successful status adds the server to the recent list.
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.Win32

Imports GalteZa
Imports GalteZa.Common

Imports System.Threading


Partial Public Class DLSQLAuthDialog
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Server table produced by the background scan and read by FillList and DomainServerList. It
    ''' stays Nothing until a scan produces one, and a rescan for a server type with no matching
    ''' case leaves it Nothing.
    ''' </summary>
    Friend DT_Servers As DataTable
    ''' <summary>
    ''' Settings object used by every handler below. Most handlers write into it without a Nothing
    ''' check. The host's object is used directly, so the host sees each edit as it is made.
    ''' </summary>
    Private prp_ConnectionSettings As SQLLibConnectionSettings
    ''' <summary>
    ''' Set True by the worker when a scan finishes, whether or not browsing is enabled, and set
    ''' back to False by RefreshServerList before a new scan. FillList spins on it, and
    ''' SetServerType only rescans once it is True.
    ''' </summary>
    Private IsReady As Boolean = False
    Private prp_ServerBrowserEnabled As Boolean = True              'Allow Server Browsing option or not
    Private prp_DatabaseSelectionEnabled As Boolean                 'Show database list if true
    'CLASS Logger
    Private MyLogger As DLLogger
    ''' <summary>
    ''' Holds the most recent exception passed to ReportError. Each new error replaces it, and
    ''' nothing here clears it.
    ''' </summary>
    Private _LastException As Exception
    ''' <summary>
    ''' Written only by ConnectionValidate, so it reflects the last test this control ran.
    ''' </summary>
    Private _ConnectionStatus As SqlLib.Connection_Status_Enum
    Private _ShowTestConnection As Boolean                          'Show the Test Connection button?
    ''' <summary>
    ''' Copied from SqlLib.ConnectionString after every test, so it is Nothing until the first
    ''' ConnectionValidate call.
    ''' </summary>
    Private _LastConnectionString As String                         'last built connection string

    'Registry association
    Private ReadOnly reg As New DLRegistry
    ''' <summary>
    ''' Used for the inArray check in RecentListServerSave and given the logger by LoggerObject; reg
    ''' instead receives its logger in Load.
    ''' </summary>
    Private ReadOnly gen As New DLCommonFunctions

    Public Property showTestConnectionResultLabel As Boolean = False                 'if true, show result of test connection in the Test Connection label. Default: no (leave blank)

    ''' <summary>
    ''' When True, setting ShowTestConnection moves and resizes the status label next to the button.
    ''' When False, the label keeps whatever position TestConnectionLocation gave it.
    ''' </summary>
    Public Property TestConnectionAutomaticLocation As Boolean = True
    Public Property TestConnectionLocation As Point
        Get
            Return lblTestConnectionStatus.Location
        End Get
        Set(value As Point)
            lblTestConnectionStatus.Location = value
        End Set
    End Property


    ''' <summary>
    ''' Delegate for state change
    ''' </summary>
    ''' <param name="ConnectionStatus"></param>
    ''' <remarks></remarks>
    Public Delegate Sub ConnectionTestStatusChangedEventHandler(ConnectionStatus As SqlLib.Connection_Status_Enum)


    ''' <summary>
    ''' Delegate for previous/current data 
    ''' </summary>
    ''' <param name="OldValue"></param>
    ''' <param name="NewValue"></param>
    ''' <remarks></remarks>
    Public Delegate Sub DataChangedEventHandler(OldValue As String, NewValue As String)

    ''' <summary>
    ''' Delegate for server list
    ''' </summary>
    ''' <param name="serverList"></param>
    ''' <remarks></remarks>
    Public Delegate Sub DomainServerListAvailableEventHandler(serverList As DataTable)

    ''' <summary>
    ''' These two delegates let UpdateLabelTextThreadSafe and UpdateLabelForeColorThreadSafe call
    ''' themselves again through Invoke when they are reached off the UI thread.
    ''' </summary>
    Public Delegate Sub updateLabelForeColorThreadSafeDel(TheLabel As Label, ForeColor As Color)
    Public Delegate Sub updateLabelTextThreadSafeDel(TheLabel As Label, labelText As String)

    Public Enum DialogTypeEnum
        DialogType_SQLServer
        DialogType_MySQL
        DialogType_PostgreSQL
        DialogType_Oracle
        DialogType_Firebird
    End Enum

    ''' <summary>
    ''' New on an enum yields its zero value, so the dialog starts as DialogType_SQLServer until
    ''' DialogType is set.
    ''' </summary>
    Private _DialogType As New DialogTypeEnum
    Private _ShowServerType As Boolean = True                       'Display SERVER TYPE selector
    ''' <summary>
    ''' Declared WithEvents so _SqllibConnection_ConnectionStatusChanged receives its status
    ''' changes. The same instance is used by ConnectionValidate and by the connection-token button.
    ''' </summary>
    Private WithEvents _SqllibConnection As New SqlLib
    ''' <summary>
    ''' Filled by GetServerListByPort and shared with every probe thread it starts. Each thread
    ''' walks the whole array, and the array itself is the lock object used to claim entries.
    ''' </summary>
    Private Machines() As MasterBrowseList.MACHINE                  'Local machines as detected by MASTER BROWSE List

    'default databases for different server types, to be used when represented database switching is not possible
    Private ReadOnly defaultDatabaseSQLServer As String = "master"
    Private ReadOnly defaultDatabaseMySQL As String = "mysql"
    Private ReadOnly defaultDatabasePostgreSQL As String = "postgres"
    ''' <summary>
    ''' Unlike the other three names, this one is not in getDefaultDatabase's list of known
    ''' defaults. A database left at this value is therefore treated as user-chosen after a
    ''' server-type switch.
    ''' </summary>
    Private ReadOnly defaultDatabaseOracle As String = "system"
    Public Property defaultDatabase As Object

    ''' <summary>
    ''' Returns the scanned table itself; a rescan replaces the table rather than updating it.
    ''' </summary>
    Public ReadOnly Property DomainServerList As DataTable
        Get
            Return DT_Servers
        End Get
    End Property

    Public Property EnableAdvancedNetworkScanner As Boolean = False
    Public Event ConnectionTestStatusChanged As ConnectionTestStatusChangedEventHandler            'delegate
    Public Event DomainServerListAvailable As DomainServerListAvailableEventHandler                'daelegate
    Public Event serverNameChanged(serverName As String)
    ''' <summary>
    ''' Raised by most field handlers with the old and new values; several handlers pass an empty or
    ''' fixed text as the old value.
    ''' </summary>
    Public Event DataChanged As DataChangedEventHandler

    '=== DLSQLAuth Properties ===

    '#Region "Properties"

    Public ReadOnly Property SqllibConnection As SqlLib
        Get
            Return _SqllibConnection
        End Get
    End Property

    ''' <summary>
    ''' The setter empties the combo and then copies in the given items. Removal goes through a
    ''' ToList snapshot because removing from the live collection while enumerating it would throw.
    ''' Passing the combo's own Items collection leaves it empty, because that collection is cleared
    ''' before it is read.
    ''' </summary>
    Public Property ServerTypeList As System.Windows.Forms.ComboBox.ObjectCollection
        Get
            Return cboServerType.Items
        End Get
        Set(value As System.Windows.Forms.ComboBox.ObjectCollection)
            For Each o As Object In cboServerType.Items.Cast(Of Object)().ToList()
                cboServerType.Items.Remove(o)
            Next

            For Each o As Object In value
                cboServerType.Items.Add(o)
            Next
        End Set
    End Property
    ''' <summary>
    ''' Get or set the value of the database label
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DatabaseLabelValue As String
        Get
            Return lblDatabase.Text
        End Get
        Set(value As String)
            ' A Nothing value is ignored and the label keeps its text; an empty string is applied.
            If value IsNot Nothing Then
                lblDatabase.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This property and the next two wrap the gWorking animation control directly.
    ''' WorkingCirclePosition below reads and writes the same Location as LoadingCircleLocation.
    ''' </summary>
    Public Property LoadingCircleVisible As Boolean
        Get
            Return gWorking.Visible
        End Get
        Set(value As Boolean)
            gWorking.Visible = value
        End Set
    End Property

    Public Property LoadingCircleAnchor As AnchorStyles
        Get
            Return gWorking.Anchor
        End Get
        Set(value As AnchorStyles)
            gWorking.Anchor = value
        End Set
    End Property

    Public Property LoadingCircleLocation As System.Drawing.Point
        Get
            Return gWorking.Location
        End Get
        Set(value As System.Drawing.Point)
            gWorking.Location = value
        End Set
    End Property
    ''' <summary>
    ''' Get or set the position of the WORKING CIRCLE animation
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WorkingCirclePosition As System.Drawing.Point                   'new working circle location
        Get
            Return gWorking.Location
        End Get
        Set(value As System.Drawing.Point)
            gWorking.Location = value
        End Set
    End Property

    ''' <summary>
    ''' Get or set if the Server Type drop down list is displayed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShowServerType As Boolean                       'show or hide the server type
        Get
            Return _ShowServerType
        End Get
        Set(value As Boolean)
            ' Only enables or disables the selector; the combo stays visible either way.
            cboServerType.Enabled = value
            _ShowServerType = value
        End Set
    End Property
    ''' <summary>
    ''' Set or get the DIALOG TYPE. Enabling or Disabling required interfaces according to the type of data needed.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DialogType As DialogTypeEnum           'PUBLIC: set the dialog type
        Get
            Return _DialogType
        End Get
        Set(value As DialogTypeEnum)
            ' The value is stored before the interface is adjusted. For DialogType_Oracle,
            ' _SetInterfaceByType changes nothing.
            _DialogType = value
            _SetInterfaceByType(value)
        End Set
    End Property
    ''' <summary>
    ''' Get the LAST connection string built
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LastConnectionString As String                        'last built connection string
        Get
            Return _LastConnectionString
        End Get
    End Property

    ''' <summary>
    ''' Get or Set Test Connection Button visibility
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ShowTestConnection As Boolean
        Get
            Return _ShowTestConnection
        End Get
        Set(value As Boolean)
            _ShowTestConnection = value
            btnTestConnection.Visible = value

            ' Example: with the button at Left 10 and Width 100 on a 312-wide control, a visible
            ' button puts the label at Left 130 with Width 212. A hidden button gives Left 10 and
            ' Width 312.
            If Me.TestConnectionAutomaticLocation = True Then
                If value Then
                    lblTestConnectionStatus.Left = btnTestConnection.Left + btnTestConnection.Width + 20
                    lblTestConnectionStatus.Width = Me.Width - btnTestConnection.Width
                Else
                    lblTestConnectionStatus.Left = btnTestConnection.Left
                    lblTestConnectionStatus.Width = Me.Width
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Get the connection status
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ConnectionStatus As SqlLib.Connection_Status_Enum
        Get
            Return _ConnectionStatus
        End Get
    End Property
    ''' <summary>
    ''' Get the last occured exception
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LastException As Exception                               'Last OOPS 
        Get
            Return _LastException
        End Get
    End Property

    Public Property LoggerObject() As DLLogger
        Get
            Return MyLogger
        End Get
        Set(logger As DLLogger)
            MyLogger = logger

            ' The logger is forwarded to the connection object and to the helper functions object,
            ' but not to reg, which gets it in Load. ConnectionValidate also reassigns it to the
            ' connection object before each test.
            If _SqllibConnection IsNot Nothing Then
                _SqllibConnection.LoggerObject = logger
            End If

            If gen IsNot Nothing Then
                gen.LoggerObject = logger
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get or Set connection settings
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConnectionSettings() As SQLLibConnectionSettings                           'server connection settings
        Get
            Return prp_ConnectionSettings
        End Get
        Set(newParams As SQLLibConnectionSettings)
            ' The object is kept as given, not copied, so later UI edits write into the caller's
            ' object. ApplySettingsToUI must be called to show a new object's values in the
            ' controls.
            prp_ConnectionSettings = newParams
        End Set
    End Property

    ''' <summary>
    ''' Enable the Server Browser
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ServerBrowserEnabled As Boolean
        Get
            Return prp_ServerBrowserEnabled
        End Get
        Set(newSetting As Boolean)
            ' Read in Load, where it decides whether the browser tab is removed and the
            ' <Browse...> item added, and read by the worker before each scan. Changing it after
            ' Load does not bring a removed tab back.
            prp_ServerBrowserEnabled = newSetting
        End Set
    End Property

    ''' <summary>
    ''' Enable the Database Selection Dropdown List
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DatabaseSelectionEnabled As Boolean
        Get
            Return prp_DatabaseSelectionEnabled
        End Get
        Set(newValue As Boolean)
            ' Shows or hides the database label and combo together; the stored Database value is
            ' kept either way.
            prp_DatabaseSelectionEnabled = newValue

            lblDatabase.Visible = newValue
            cboDatabase.Visible = newValue
        End Set
    End Property


    '#End Region

    '=== UI Functions ===

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent1()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewGroup7 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2000", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup8 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2005", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup9 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2008", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup10 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("SQL Server 2012", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup11 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Other Versions", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DLSQLAuthDialog))
        Me.tMain = New System.Windows.Forms.TabControl()
        Me.tLogin = New System.Windows.Forms.TabPage()
        Me.cboDatabase = New System.Windows.Forms.ComboBox()
        Me.lblDatabase = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.cboServerName = New System.Windows.Forms.ComboBox()
        Me.cboAuthentication = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tAdvanced = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboConnectionProtocol = New System.Windows.Forms.ComboBox()
        Me.lblConnectionProtocol = New System.Windows.Forms.Label()
        Me.tBrowser = New System.Windows.Forms.TabPage()
        Me.lvServers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Thread_ServerList = New System.ComponentModel.BackgroundWorker()
        Me.tMain.SuspendLayout()
        Me.tLogin.SuspendLayout()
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
        Me.tMain.Size = New System.Drawing.Size(306, 191)
        Me.tMain.TabIndex = 0
        '
        'tLogin
        '
        Me.tLogin.BackColor = System.Drawing.Color.Transparent
        Me.tLogin.Controls.Add(Me.cboDatabase)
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
        Me.tLogin.Size = New System.Drawing.Size(298, 164)
        Me.tLogin.TabIndex = 0
        Me.tLogin.Text = "Login"
        '
        'cboDatabase
        '
        Me.cboDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDatabase.FormattingEnabled = True
        Me.cboDatabase.Location = New System.Drawing.Point(115, 117)
        Me.cboDatabase.Name = "cboDatabase"
        Me.cboDatabase.Size = New System.Drawing.Size(167, 22)
        Me.cboDatabase.TabIndex = 14
        '
        'lblDatabase
        '
        Me.lblDatabase.AutoSize = True
        Me.lblDatabase.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatabase.Location = New System.Drawing.Point(16, 120)
        Me.lblDatabase.Name = "lblDatabase"
        Me.lblDatabase.Size = New System.Drawing.Size(60, 14)
        Me.lblDatabase.TabIndex = 13
        Me.lblDatabase.Text = "&Database"
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(147, 84)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(135, 22)
        Me.txtPassword.TabIndex = 4
        '
        'txtUsername
        '
        Me.txtUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUsername.Location = New System.Drawing.Point(147, 57)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(135, 22)
        Me.txtUsername.TabIndex = 3
        '
        'cboServerName
        '
        Me.cboServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboServerName.FormattingEnabled = True
        Me.cboServerName.Location = New System.Drawing.Point(115, 5)
        Me.cboServerName.Name = "cboServerName"
        Me.cboServerName.Size = New System.Drawing.Size(167, 22)
        Me.cboServerName.TabIndex = 1
        '
        'cboAuthentication
        '
        Me.cboAuthentication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAuthentication.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboAuthentication.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAuthentication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAuthentication.FormattingEnabled = True
        Me.cboAuthentication.Items.AddRange(New Object() {"Windows Authentication", "SQL Server Authentication", "Active Directory Integrated Authentication (Azure)", "Active Directory Password Authentication (Azure)"})
        Me.cboAuthentication.Location = New System.Drawing.Point(116, 29)
        Me.cboAuthentication.Name = "cboAuthentication"
        Me.cboAuthentication.Size = New System.Drawing.Size(166, 22)
        Me.cboAuthentication.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(39, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 14)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "&Password:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(39, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 14)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "&User name:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 14)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Authentication: "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 14)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Server Name: "
        '
        'tAdvanced
        '
        Me.tAdvanced.BackColor = System.Drawing.Color.Transparent
        Me.tAdvanced.Controls.Add(Me.Label7)
        Me.tAdvanced.Controls.Add(Me.Label6)
        Me.tAdvanced.Controls.Add(Me.cboConnectionProtocol)
        Me.tAdvanced.Controls.Add(Me.lblConnectionProtocol)
        Me.tAdvanced.Location = New System.Drawing.Point(4, 23)
        Me.tAdvanced.Name = "tAdvanced"
        Me.tAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tAdvanced.Size = New System.Drawing.Size(298, 164)
        Me.tAdvanced.TabIndex = 1
        Me.tAdvanced.Text = "Advanced Properties"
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
        'cboConnectionProtocol
        '
        Me.cboConnectionProtocol.FormattingEnabled = True
        Me.cboConnectionProtocol.Location = New System.Drawing.Point(130, 5)
        Me.cboConnectionProtocol.Name = "cboConnectionProtocol"
        Me.cboConnectionProtocol.Size = New System.Drawing.Size(164, 22)
        Me.cboConnectionProtocol.TabIndex = 5
        '
        'lblConnectionProtocol
        '
        Me.lblConnectionProtocol.AutoSize = True
        Me.lblConnectionProtocol.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnectionProtocol.Location = New System.Drawing.Point(7, 8)
        Me.lblConnectionProtocol.Name = "Label5"
        Me.lblConnectionProtocol.Size = New System.Drawing.Size(117, 14)
        Me.lblConnectionProtocol.TabIndex = 15
        Me.lblConnectionProtocol.Text = "Connection Protocol:"
        '
        'tBrowser
        '
        Me.tBrowser.BackColor = System.Drawing.Color.Transparent
        Me.tBrowser.Controls.Add(Me.lvServers)
        Me.tBrowser.ForeColor = System.Drawing.Color.RoyalBlue
        Me.tBrowser.Location = New System.Drawing.Point(4, 23)
        Me.tBrowser.Name = "tBrowser"
        Me.tBrowser.Size = New System.Drawing.Size(298, 164)
        Me.tBrowser.TabIndex = 2
        Me.tBrowser.Text = "Server Browser"
        '
        'lvServers
        '
        Me.lvServers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvServers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvServers.FullRowSelect = True
        Me.lvServers.GridLines = True
        ListViewGroup7.Header = "SQL Server 2000"
        ListViewGroup7.Name = "grp_2000"
        ListViewGroup8.Header = "SQL Server 2005"
        ListViewGroup8.Name = "grp_2005"
        ListViewGroup9.Header = "SQL Server 2008"
        ListViewGroup9.Name = "grp_2008"
        ListViewGroup10.Header = "Other Versions"
        ListViewGroup10.Name = "grp_Others"
        Me.lvServers.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup7, ListViewGroup8, ListViewGroup9, ListViewGroup10})
        Me.lvServers.LargeImageList = Me.ImageList1
        Me.lvServers.Location = New System.Drawing.Point(10, 9)
        Me.lvServers.MultiSelect = False
        Me.lvServers.Name = "lvServers"
        Me.lvServers.Size = New System.Drawing.Size(278, 140)
        Me.lvServers.SmallImageList = Me.ImageList1
        Me.lvServers.TabIndex = 0
        Me.lvServers.UseCompatibleStateImageBehavior = False
        Me.lvServers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Server Name"
        Me.ColumnHeader1.Width = 171
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Version"
        Me.ColumnHeader2.Width = 87
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Database")
        '
        'DLSQLAuthDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tMain)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "DLSQLAuthDialog"
        Me.Size = New System.Drawing.Size(312, 196)
        Me.tMain.ResumeLayout(False)
        Me.tLogin.ResumeLayout(False)
        Me.tLogin.PerformLayout()
        Me.tAdvanced.ResumeLayout(False)
        Me.tAdvanced.PerformLayout()
        Me.tBrowser.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Raising before the assignment means DataChanged handlers still read the old username from
    ''' ConnectionSettings. Equal text does nothing, so ApplySettingsToUI raises no event when it
    ''' sets the same value back.
    ''' </summary>
    Private Sub txtUsername_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsername.TextChanged
        If prp_ConnectionSettings.Username <> txtUsername.Text Then
            RaiseEvent DataChanged(prp_ConnectionSettings.Username, txtUsername.Text)               'raise event BEFORE changing the value
            prp_ConnectionSettings.Username = txtUsername.Text
        End If
    End Sub

    ''' <summary>
    ''' SQL Server and MySQL need an exact item text, while the other three only need their name
    ''' somewhere in the item, so items with extra words around the name still match. Text matching
    ''' none of them leaves Server_Type and the interface unchanged, but the default database, login
    ''' and rescan below still run.
    ''' </summary>
    Private Sub SetServerType()
        Try
            If cboServerType.SelectedItem = "SQL Server" Then
                prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.SQL_Server_Type
                _SetInterfaceByType(DialogTypeEnum.DialogType_SQLServer)
            ElseIf cboServerType.SelectedItem = "MySQL" Then
                prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server_Type
                _SetInterfaceByType(DialogTypeEnum.DialogType_MySQL)
            ElseIf cboServerType.SelectedItem.ToString.Contains("PostgreSQL") Then
                prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                _SetInterfaceByType(DialogTypeEnum.DialogType_PostgreSQL)
            ElseIf cboServerType.SelectedItem.ToString.Contains("Oracle") Then
                prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type
                _SetInterfaceByType(DialogTypeEnum.DialogType_Oracle)
            ElseIf cboServerType.SelectedItem.ToString.Contains("Firebird") Then
                prp_ConnectionSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Firebird_Type
                _SetInterfaceByType(DialogTypeEnum.DialogType_Firebird)
            End If

            ' Defaults are recomputed for the new type. Example: with database master and login
            ' sa, switching to MySQL gives mysql and root. A user-chosen database such as sales
            ' and a login such as admin are kept.
            cboDatabase.Text = getDefaultDatabase(cboDatabase.Text)
            txtUsername.Text = GetDefaultLogin(txtUsername.Text)

            ' A rescan starts only once the first scan has finished and the worker is idle.
            ' Passing False stops RefreshServerList from showing its busy message.
            If (IsReady And (Not Thread_ServerList.IsBusy)) Then
                RefreshServerList(False)
            End If

        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the authentication type from the combo text and enables only the fields that type
    ''' needs: none for Windows, the username only for integrated Active Directory, and both for the
    ''' rest. Any unmatched text falls to SQL authentication, including SQL Server Authentication
    ''' and the SQL Authentication text set by _SetInterfaceByType.
    ''' </summary>
    Private Sub SetAuthSelection()
        Try
            If cboAuthentication.Text = "Windows Authentication" Then
                prp_ConnectionSettings.Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.Windows_Authentication
                txtUsername.Enabled = False
                txtPassword.Enabled = False
            ElseIf cboAuthentication.Text = "Active Directory Integrated Authentication (Azure)" Then
                prp_ConnectionSettings.Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.ADIntegrated_Authentication
                txtUsername.Enabled = True
                txtPassword.Enabled = False
            ElseIf cboAuthentication.Text = "Active Directory Password Authentication (Azure)" Then
                prp_ConnectionSettings.Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.ADPassword_Authentication
                txtUsername.Enabled = True
                txtPassword.Enabled = True
            Else
                prp_ConnectionSettings.Authentication_Type = SQLLibConnectionSettings.Authentication_Type_Enum.SQL_Authentication
                txtUsername.Enabled = True
                txtPassword.Enabled = True
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub cboAuthentication_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAuthentication.SelectedIndexChanged
        SetAuthSelection()
        ' The old value is passed as an empty string because the previous selection is not kept.
        RaiseEvent DataChanged("", cboAuthentication.Text)
    End Sub

    '------------------------
    'Populate Server List
    '------------------------
    Public Sub FillList(Optional ByVal bClearExisting As Boolean = False)
        ' Fills the browser list from DT_Servers and groups each server by major version. An
        ' already filled list is left alone unless bClearExisting is True. The method waits for
        ' the background scan before it reads the table.
        Dim i As Integer
        Dim serverItem As ListViewItem = Nothing
        Dim sVersion As String = ""

        Try
            If (lvServers.Items.Count > 0) Then
                If Not bClearExisting Then
                    _WriteToLog("List already set", DLLogger.LogSeverity_Enum.LOG_DEBUGGING)
                    Exit Sub
                Else
                    lvServers.Items.Clear()
                    lvServers.Refresh()  'to clear out the list
                End If
            End If

            If Not (IsReady) Then
                _WriteToLog("Waiting for Server-List thread to finish", DLLogger.LogSeverity_Enum.LOG_WARNING)
                Me.Cursor = Cursors.WaitCursor
                ' Busy loop on the UI thread. DoEvents keeps painting and input working until the
                ' worker sets IsReady, which also means other handlers can run while this call is
                ' still waiting.
                While Not (IsReady)
                    Application.DoEvents()
                End While
                Me.Cursor = Cursors.Default
            End If

            If DT_Servers IsNot Nothing Then
                For i = 0 To DT_Servers.Rows.Count - 1
                    With DT_Servers.Rows(i)
                        ' AddServerItem returns the new ListViewItem, which is then given its
                        ' group and image below.
                        serverItem = DLSQLAuthDialogClass.AddServerItem(lvServers, DT_Servers.Rows(i))


                        'figure out SQL Server version and put in the appropriate group
                        If (.Item("Version").ToString <> "") Then
                            ' The group key is the first two characters of the version with any
                            ' dot removed. "10.50.1600" gives "10" and "9.00.1399" gives "9". The
                            ' Case values below are compared against its number, which is 0 for an
                            ' empty key or one that starts with a letter.
                            sVersion = Replace(Strings.Left(.Item("Version"), 2), ".", "")
                        Else
                            sVersion = ""
                        End If

                        ' Known major numbers go to fixed named groups. Any other non-empty key
                        ' gets its own group, created once: 17.0.1000 gives key 17 and group
                        ' grp_Others_17 headed Other Version: 17, and later servers with that key
                        ' reuse it. An empty version goes to grp_Others.
                        Select Case Val(sVersion)
                            Case 8
                                serverItem.Group = lvServers.Groups("grp_2000")
                            Case 9
                                serverItem.Group = lvServers.Groups("grp_2005")
                            Case 10
                                serverItem.Group = lvServers.Groups("grp_2008")
                            Case 11
                                serverItem.Group = lvServers.Groups("grp_2012")
                            Case 12
                                serverItem.Group = lvServers.Groups("grp_2014")
                            Case 13
                                serverItem.Group = lvServers.Groups("grp_2016")
                            Case 14
                                serverItem.Group = lvServers.Groups("grp_2017")
                            Case 15
                                serverItem.Group = lvServers.Groups("grp_2019")
                            Case 16
                                serverItem.Group = lvServers.Groups("grp_2021")

                            Case Else
                                If (sVersion <> "") Then
                                    Dim newGroup As New ListViewGroup
                                    newGroup.Name = "grp_Others_" & sVersion
                                    newGroup.Header = "Other Version: " & sVersion
                                    ' The lookup by name stops a second group being added for a
                                    ' key already seen in the loop. The item is then attached to
                                    ' whichever group is registered under that name.
                                    If lvServers.Groups(newGroup.Name) Is Nothing Then lvServers.Groups.Add(newGroup)
                                    serverItem.Group = lvServers.Groups(newGroup.Name)
                                    newGroup = Nothing
                                Else
                                    serverItem.Group = lvServers.Groups("grp_Others")
                                End If
                        End Select

                        serverItem.ImageKey = "Database1"
                    End With
                Next
            End If

        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    'Get the first occurence of char, based on the passed AllowedChars string (starting search from point 0)
    Private Function _GetFirstOccuranceOfChar(ByVal TheString As String, ByVal AllowedChars As String) As Integer
        ' Returns the 1-based position of the earliest allowed character in the lower-cased text.
        ' Example: text ##Ab with allowed ab finds a at 3 and b at 4, and returns 3.
        Dim intResult As Integer = -1                   'ONE-based index, so a -1 value is invalid
        Dim char_array() As Char = AllowedChars.ToCharArray

        Try
            Dim tempCheck As Integer = 0
            Dim i As Integer = 0
            For i = 0 To char_array.GetLength(0) - 1
                ' Lower-casing the text lets upper-case letters match the lower-case allowed set.
                tempCheck = InStr(LCase(TheString), char_array(i))          'Check if any of the allowed chars is in the string
                If ((tempCheck > 0) And ((tempCheck < intResult) Or (intResult = -1))) Then         'keep the earliest position found so far
                    intResult = tempCheck
                End If
            Next
        Catch ex As Exception
            ReportError(ex)
        End Try

        Return intResult
    End Function

    'get the last occurence of char from startpoint, based on the passed AllowedChars string
    Private Function _GetLastOccuranceOfChar(ByVal TheString As String, ByVal StartPoint As Integer, ByVal AllowedChars As String) As Integer
        ' Walks forward from StartPoint while the characters are allowed and returns the 1-based
        ' position just after that run. It returns -1 when the character at StartPoint is not
        ' allowed. Example: ##Server 5.7## from 3 stops at the # at position 13 and returns 13.
        Dim intResult As Integer = -1

        If ((StartPoint < 0) Or (TheString = "")) Then Return intResult

        Try
            Dim i As Integer = 0
            i = 0

            For i = 0 To (TheString.Length)
                If InStr(AllowedChars, Mid(LCase(TheString), i + StartPoint, 1)) = 0 Then
                    Exit For
                Else
                    intResult = i + StartPoint + 1          '1-based index
                End If
            Next
        Catch ex As Exception
            ReportError(ex)
        End Try

        Return intResult
    End Function

    'Strip unreadable chars from the string, starting search ONE-based from StartPoint 
    Friend Function StripReadableString(ByVal stIn As String, Optional ByVal StartPoint As Integer = 1) As String
        ' Cuts out the first run of allowed characters. Example: ##Server 5.7## gives a first
        ' position of 3 and an end of 13, so Mid takes 10 characters, Server 5.7. Text with no
        ' allowed character comes back unchanged apart from the skipped prefix.
        Dim stOut As String = stIn

        ' A text shorter than the skipped part leaves nothing.
        If (StartPoint > 1) Then
            stOut = stOut.Remove(0, Math.Min(StartPoint - 1, stOut.Length))
        End If

        Try
            Dim stAllowedChars() As Char = ("`'1234567890-=_+qwertyuiopasdfghjklzxcvbnm,. ").ToCharArray          'Allowed chars (non-case sensitive)
            Dim iInd As Integer = _GetFirstOccuranceOfChar(stOut, stAllowedChars)                '1 based index

            ' The character at iInd is allowed, so iInd2 is at least iInd + 1 and the length
            ' passed to Mid is positive.
            If (iInd > 0) Then
                Dim iInd2 As Integer = _GetLastOccuranceOfChar(stOut, iInd, stAllowedChars)                        'Get the last occurence of the character (from the starting point)
                stOut = Mid(stOut, iInd, iInd2 - iInd)
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try

        Return stOut
    End Function
    'Scan the pending machines on their tested port
    Private Sub _TestMachinePort()
        ' Run by every probe thread that GetServerListByPort starts, each over the whole Machines
        ' array. A thread probes each entry it claims and records either success with a comment or
        ' failure; entries claimed by other threads are skipped.
        Dim bc As New MasterBrowseList(MyLogger)
        Dim i As Integer = 0
        Dim response As String = ""

        Try
            While (i < Machines.Length)
                ' Marking the entry in progress before the probe starts is what keeps a thread
                ' that reaches it later from probing the same machine again; the check and the
                ' mark are made under one lock, so only one thread takes each machine.
                Dim claimed As Boolean
                SyncLock Machines
                    claimed = (Machines(i).Status = MasterBrowseList.SCANSTATUS.DetectionPending)
                    If claimed Then Machines(i).Status = MasterBrowseList.SCANSTATUS.DetectionInProgress
                End SyncLock
                If claimed Then           'If the machine is still pending, try to connect on the specified port
                    With Machines(i)
                        ' Success needs both an open port and a non-empty reply.
                        If (bc.CheckServerPort(.Name, .TestedPort, response)) And (response <> "") Then             'if server is found and sane response, mark as positive
                            ' The comment prefers readable text from the start of the reply, then
                            ' readable text found after skipping the first seven characters, and
                            ' otherwise falls back to the raw reply. Either stripped form must be
                            ' longer than five characters to be used.
                            Machines(i).Status = MasterBrowseList.SCANSTATUS.DetectionSuccess
                            'Positive detection, extract the response as required and save it
                            If (StripReadableString(response).Length > 5) Then
                                Machines(i).Comment = Trim(StripReadableString(response))
                            ElseIf (StripReadableString(response, 8).Length > 5) Then
                                Machines(i).Comment = Trim(StripReadableString(response, 8))
                            Else
                                Machines(i).Comment = response
                            End If
                        Else
                            Machines(i).Status = MasterBrowseList.SCANSTATUS.DetectionFailure
                        End If
                    End With
                End If

                i += 1
            End While
        Catch ex As Exception
            ' An exception ends this thread's walk and is logged as a warning. An entry it had
            ' claimed but not finished stays marked as in progress.
            ReportError(ex, "", DLLogger.LogSeverity_Enum.LOG_WARNING)
        End Try
        bc = Nothing
    End Sub

    Private Sub WriteDebug(sText As String, Optional Sev As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LOG_DEBUGGING, Optional FunctionName As String = "")
    End Sub

    '------------------------
    ' Check for a Master Browse List of Servers
    '------------------------
    Public Function GetServerListByPort(Port As Integer) As DataTable
        ' Builds a server table with the same column names as the SMO server list, so FillList can
        ' read either one. The master browse list supplies the machines, and one thread per
        ' machine probes the given port. After a fixed wait, each machine marked DetectionSuccess
        ' becomes a row.
        Dim ReturnDT As New DataTable("Servers")
        Dim bc As New MasterBrowseList(MyLogger)

        Try
            ReturnDT.Columns.Add(New Data.DataColumn("Name", System.Type.GetType("System.String")))
            ReturnDT.Columns.Add(New Data.DataColumn("Server", System.Type.GetType("System.String")))
            ReturnDT.Columns.Add(New Data.DataColumn("Instance", System.Type.GetType("System.String")))
            ReturnDT.Columns.Add(New Data.DataColumn("IsClustered", System.Type.GetType("System.String")))
            ReturnDT.Columns.Add(New Data.DataColumn("Version", System.Type.GetType("System.String")))
            ReturnDT.Columns.Add(New Data.DataColumn("IsLocal", System.Type.GetType("System.String")))
            ReturnDT.Rows.Clear()
            Dim dRow As DataRow = Nothing

            Machines = bc.GetMasterBrowseList()

            ' With no browse list, Nothing is returned rather than an empty table, and
            ' GetServersInNetwork stores that as DT_Servers.
            If Machines Is Nothing Then
                WriteDebug("No machines found on port " & Port, DLLogger.LogSeverity_Enum.LOG_DEBUGGING)
                Return Nothing
            Else
                WriteDebug("Checking " & Machines.Length & " Machines on port " & Port.ToString, DLLogger.LogSeverity_Enum.LOG_DEBUGGING)
                Dim thrList(Machines.Length - 1) As Thread                                              'Thread array
                Dim i As Integer = 0

                ' Each thread runs _TestMachinePort over the whole array, so five machines mean
                ' five threads racing for five entries. The claim inside that method decides which
                ' thread probes which machine.
                For i = 0 To Machines.Length - 1
                    Machines(i).TestedPort = Port
                    thrList(i) = New Thread(New ThreadStart(AddressOf _TestMachinePort))
                    '-------------------
                    thrList(i).Start()
                    '-------------------
                Next

                Dim stpW As New Stopwatch
                '---Busy Wait---
                stpW.Start()
                ' The calling thread spins for eight seconds without joining the probes. Machines
                ' still being probed when the wait ends are treated as not found.
                Do While (stpW.Elapsed.Seconds < 8)  '8 seconds busy wait
                Loop
                stpW.Stop()
                '---------------

                If (Machines IsNot Nothing) Then
                    For i = 0 To Machines.Length - 1
                        If Machines(i).Status = MasterBrowseList.SCANSTATUS.DetectionSuccess Then
                            dRow = ReturnDT.NewRow

                            dRow.Item("Name") = Machines(i).Name
                            dRow.Item("Server") = Machines(i).Comment

                            ' Without a comment, the version falls back to the machine's major and
                            ' minor numbers; for example, 5 and 7 give 5.7.
                            If (Machines(i).Comment = "") Then
                                dRow.Item("Version") = Machines(i).VersionMajor & "." & Machines(i).VersionMinor
                            Else
                                dRow.Item("Version") = Machines(i).Comment
                            End If

                            ReturnDT.Rows.Add(dRow)
                        Else
                            WriteDebug("Response from " & Machines(i).Name & " : " & Machines(i).Status, DLLogger.LogSeverity_Enum.LOG_DEBUGGING)
                        End If
                        ' Clearing the array slot only drops the reference; a thread that is still
                        ' probing keeps running.
                        thrList(i) = Nothing
                    Next
                Else
                    WriteDebug("No machines found on port " & Port, DLLogger.LogSeverity_Enum.LOG_DEBUGGING)
                End If
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try

        bc = Nothing
        Return ReturnDT
    End Function

    'NOT USED
    Private Sub GetSqlServerList2()
    End Sub

    ''' <summary>
    ''' Rescans when asked or when no table is held. SQL Server uses the SMO network enumeration.
    ''' MySQL, PostgreSQL and Oracle are probed on their standard default ports only when
    ''' EnableAdvancedNetworkScanner is set, and other types leave the table Nothing. The event is
    ''' raised even for Nothing, on the calling thread, which is the worker's thread when reached
    ''' from DoWork.
    ''' </summary>
    Private Sub GetServersInNetwork(Optional bClearExisting As Boolean = False)
        Try
            If bClearExisting Then
                DT_Servers = Nothing
            End If

            If DT_Servers Is Nothing Then
                Select Case prp_ConnectionSettings.Server_Type
                    Case SQLLibConnectionSettings.Server_Type_Enum.SQL_Server_Type
                        'ALWAYS scan network via MASTER BROWSE
                        DT_Servers = SmoApplication.EnumAvailableSqlServers(False)
                End Select

                'Additional network scanning (guesswork via ports and 'as luck has it' for PostgreSQL)
                If EnableAdvancedNetworkScanner = True Then
                    Select Case prp_ConnectionSettings.Server_Type
                        Case SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server_Type
                            DT_Servers = GetServerListByPort(3306)
                        Case SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type
                            DT_Servers = GetServerListByPort(5432)
                        Case SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type
                            DT_Servers = GetServerListByPort(1521)
                    End Select
                End If
            End If

            'Raise an event to tell OTHER OBJECTS to update their control with the new data
            RaiseEvent DomainServerListAvailable(DT_Servers)
        Catch ex As Exception
            ReportError(ex, "GetServersInNetwork")
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    '------------------------
    ' FILL SERVER LISTS ON TAB CHANGE
    '------------------------
    Private Sub tBrowser_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tBrowser.Enter
        ' Entering the browser tab fills the list only if it is empty; RefreshServerList is the
        ' path that rebuilds it.
        FillList()
    End Sub

    ''' <summary>
    ''' Runs on the BackgroundWorker's thread. IsReady is set even when browsing is disabled, so
    ''' FillList does not wait on a scan that was skipped.
    ''' </summary>
    Private Sub Thread_ServerList_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles Thread_ServerList.DoWork
        'List all SQL servers in the network if the config option is selected
        'This CODE populates the DataTable object with all servers in the domain
        _WriteToLog("Finding SQL Servers on the network", DLLogger.LogSeverity_Enum.LOG_DEBUGGING)

        Try
            If (prp_ServerBrowserEnabled) Then
                GetServersInNetwork(True)
            End If

            IsReady = True
            _WriteToLog("Finding SQL Servers on the network - Done", DLLogger.LogSeverity_Enum.LOG_DEBUGGING)
        Catch ex As Exception
            ReportError(ex)
            _WriteToLog("Finding SQL Servers on the network - Failed", DLLogger.LogSeverity_Enum.LOG_WARNING)
        End Try
    End Sub

    '------------------------
    ' SETTINGS INITIALISATION FUNCTIONS
    '------------------------
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    'Setup available protocols
    Private Sub SetProtocolSelection()
        ' The item texts must match the cases in _ProtocolTextToEnum, which maps anything else to
        ' Protocol_Default. Load calls this once, and a second call would add the items again.
        Try
            cboConnectionProtocol.Items.Add("Default")
            cboConnectionProtocol.Items.Add("TCP/IP")
            cboConnectionProtocol.Items.Add("Named Pipes")
            cboConnectionProtocol.Items.Add("Shared Memory")
            cboConnectionProtocol.Text = "Default"
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    'Enable/Disable the Server Browser based on flag
    Private Sub SetServerBrowserState()
        ' The tab is removed rather than hidden. cboServerName_SelectedValueChanged opens tab 2
        ' only through the <Browse...> item, and Load adds that item only when browsing is
        ' enabled.
        If Not (prp_ServerBrowserEnabled) Then
            tMain.Controls.Remove(tBrowser)
        End If
    End Sub

    Private Sub AddServerToComboList(ByVal stServerName As String)
        ' Keeps the server combo free of duplicate names when the same server is picked again from
        ' the browser.
        If Not cboServerName.Items.Contains(stServerName) Then
            cboServerName.Items.Add(stServerName)
        End If
    End Sub

    Private Sub lvServers_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvServers.DoubleClick
        ' A double-click copies the chosen server into the combo, adding it to the items first,
        ' and then returns to the Login tab at index 0.
        Dim servername As String = lvServers.SelectedItems(0).Text          'Update HINT
        AddServerToComboList(servername)                                    '
        cboServerName.Text = lvServers.SelectedItems(0).Text                'Update result
        tMain.SelectTab(0)                                         'jump to the login tab
    End Sub

    Private Sub txtPassword_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.Validated
        ' txtPassword_TextChanged also stores the password. This handler writes even when the
        ' value is unchanged, and it raises no DataChanged.
        prp_ConnectionSettings.Password = txtPassword.Text              'Set the PASSWORD
    End Sub

    Private Sub cboServerName_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboServerName.SelectedValueChanged
        ' <Browse...> is a marker item, not a server. Choosing it clears the text, which stores an
        ' empty server address through cboServerName_TextChanged, and opens the Server Browser tab
        ' at index 2.
        If (cboServerName.Text = "<Browse...>") Then
            cboServerName.Text = ""
            tMain.SelectTab(2)
        End If
    End Sub

    ''' <summary>
    ''' With dontModifyUserDefined True, a non-empty value other than master, mysql or postgres is
    ''' kept. Otherwise the type's default is returned, with master for Firebird and for any
    ''' unmatched type. Example: postgres becomes master after a switch to SQL Server, while system
    ''' stays system because it is not in the list.
    ''' </summary>
    Private Function getDefaultDatabase(ByVal currentValue As String, Optional dontModifyUserDefined As Boolean = True) As String

        'check if it's not one of the defaults
        If dontModifyUserDefined = True AndAlso currentValue <> "" AndAlso currentValue <> defaultDatabaseSQLServer And currentValue <> defaultDatabaseMySQL And currentValue <> defaultDatabasePostgreSQL Then
            Return currentValue                                                                                                           'keep the user defined database
        Else
            Dim defaultDB As String = ""

            With prp_ConnectionSettings
                If .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.SQL_Server_Type Then
                    defaultDB = defaultDatabaseSQLServer
                ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server_Type Then
                    defaultDB = defaultDatabaseMySQL
                ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type Then
                    defaultDB = defaultDatabasePostgreSQL
                ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type Then
                    defaultDB = defaultDatabaseOracle
                Else
                    defaultDB = defaultDatabaseSQLServer                                                       'default to mssql
                End If
            End With

            Return defaultDB
        End If
    End Function

    Private Function GetDefaultLogin(ByVal currentValue As String) As String

        ' For a String, = Nothing is also True for an empty string, so both end up as the empty
        ' string here.
        If currentValue = Nothing Then
            currentValue = ""
        End If


        ' An empty login or any known default is replaced by the new type's default, and
        ' PostgreSQL also gets root. A type with no branch leaves the value as it was. Example: sa
        ' becomes sysdba after a switch to Oracle, while admin is kept.
        Dim defaultLogins() As String = New String() {"sa", "root", "sysdba", "SYSDBA"}                         'main default logins
        'check if current value is empty OR one of the known defaults
        If currentValue = "" Or defaultLogins.Contains(currentValue) Then
            With prp_ConnectionSettings
                If .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.SQL_Server_Type Then
                    currentValue = "sa"
                ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server_Type Then
                    currentValue = "root"
                ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type Then
                    currentValue = "root"
                ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type Then
                    currentValue = "sysdba"
                ElseIf .Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Firebird_Type Then
                    currentValue = "SYSDBA"
                End If
            End With
        End If

        Return currentValue
    End Function

    ''' <summary>
    ''' A server change raises DataChanged before storing the address, then resets the stored
    ''' database and login to the type's defaults where they are defaults, and raises
    ''' serverNameChanged last. Those resets go to the settings only; txtUsername and cboDatabase
    ''' keep their text until ApplySettingsToUI runs.
    ''' </summary>
    Private Sub cboServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboServerName.TextChanged
        If prp_ConnectionSettings.Server_Address <> cboServerName.Text Then             'If the value has changed
            RaiseEvent DataChanged(prp_ConnectionSettings.Server_Address, cboServerName.Text)                                           'raise the event BEFORE changing the value
            prp_ConnectionSettings.Server_Address = cboServerName.Text
            prp_ConnectionSettings.Database = getDefaultDatabase(prp_ConnectionSettings.Database)                         'set the DEFAULT database for the server type according to the type
            prp_ConnectionSettings.Username = GetDefaultLogin(prp_ConnectionSettings.Username)                                          'set the default login for the server type according to the type
            RaiseEvent serverNameChanged(cboServerName.Text)
        End If
    End Sub

    Private Sub tLogin_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tLogin.Enter
        ' Clearing the marker also clears the stored server address through
        ' cboServerName_TextChanged.
        If (cboServerName.Text = "<Browse...>") Then
            cboServerName.Text = ""
        End If
    End Sub

    'set UI settings according to public variables
    Public Sub ApplySettingsToUI()
        ' Pushes every setting into its control. Each assignment that changes a control fires the
        ' matching change handler, which writes the value back into this same object. Most
        ' handlers raise nothing because the values already agree, but the timeout handler raises
        ' DataChanged whenever its text changes.
        Dim objSettings As SQLLibConnectionSettings = prp_ConnectionSettings

        Try
            cboServerName.Text = objSettings.Server_Address
            txtUsername.Text = objSettings.Username
            txtPassword.Text = objSettings.Password
            cboDatabase.Text = objSettings.Database
            ' The index is one less than the numeric Authentication_Type. The enum values must
            ' therefore follow the combo order starting at 1: Windows, SQL Server, integrated
            ' Active Directory, password Active Directory.
            cboAuthentication.SelectedIndex = objSettings.Authentication_Type - 1
            chkEncrypt.Checked = objSettings.Encrypt
            txtConnectionTimeout.Text = objSettings.ConnectionTimeout

            ' A zero or unset port leaves the override box untouched, so any text from an earlier
            ' call stays.
            If (objSettings.Server_Port <> Nothing) AndAlso (objSettings.Server_Port > 0) Then                      'if a custom port is used, add to the UI
                txtOverridePort.Text = objSettings.Server_Port
            End If


            ' The index mapping expects cboServerType to hold SQL Server, MySQL, PostgreSQL,
            ' Oracle and Firebird in that order. A changed index runs SetServerType through
            ' cboServerType_SelectedIndexChanged.
            If objSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.SQL_Server_Type Then
                cboServerType.SelectedIndex = 0
            ElseIf objSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server_Type Then
                cboServerType.SelectedIndex = 1
            ElseIf objSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type Then
                cboServerType.SelectedIndex = 2
            ElseIf objSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type Then
                cboServerType.SelectedIndex = 3
            ElseIf objSettings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Firebird_Type Then
                cboServerType.SelectedIndex = 4
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try

        objSettings = Nothing
    End Sub

    ''' <summary>
    ''' Lists the server's databases for the combo. The settings' database is first pointed at the
    ''' type's system database, so the listing connects there instead of to the chosen database;
    ''' Firebird keeps whatever database is set. This runs on the UI thread on every click of the
    ''' combo.
    ''' </summary>
    Private Sub _FillDatabasesList()
        Dim mySQLServer As New SqlLib
        Dim mytable As DataTable = Nothing
        Dim i As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor
            mySQLServer.Settings = prp_ConnectionSettings                                                                           'Connection to master database MUST BE enabled, hence the default database will always be master

            If mySQLServer.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.SQL_Server_Type Then
                mySQLServer.Settings.Database = defaultDatabaseSQLServer
            ElseIf mySQLServer.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.MySQL_Server_Type Then
                mySQLServer.Settings.Database = defaultDatabaseMySQL
            ElseIf mySQLServer.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.PostgreSQL_Type Then      'postgres db
                mySQLServer.Settings.Database = defaultDatabasePostgreSQL
            ElseIf mySQLServer.Settings.Server_Type = SQLLibConnectionSettings.Server_Type_Enum.Oracle_Type Then
                mySQLServer.Settings.Database = defaultDatabaseOracle
            End If


            mytable = mySQLServer.GetDatabasesList(True, False, 0)                                                                   'Get a list of databases (including hidden ones) from the server
            ' The old items are cleared only after the list call returns, so a call that throws
            ' leaves the previous items in place.
            cboDatabase.Items.Clear()                                                                                            'Clear databases list dropdown

            If mytable IsNot Nothing Then
                For i = 0 To mytable.Rows.Count - 1                                                                                 'Populate the database comboBox
                    Me.cboDatabase.Items.Add(mytable.Rows(i).Item(0).ToString)
                Next
                ' Setting Sorted after the items are added sorts the whole list alphabetically.
                cboDatabase.Sorted = True
            End If

        Catch ex As Exception
            ReportError(ex)
        End Try

        Me.Cursor = Cursors.Default
        mySQLServer = Nothing
    End Sub

    Private Sub cboDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDatabase.Click
        _FillDatabasesList()
    End Sub

    Private Sub cboDatabase_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDatabase.Validated
        ' Stores the text again on validation; cboDatabase_TextChanged already stores each edit.
        prp_ConnectionSettings.Database = cboDatabase.Text
    End Sub

    'Log the exception
    Private Sub ReportError(ex As Exception, Optional MoreInfo As String = "", Optional Severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LOG_ERROR)
        ' Each error is logged with a timestamp and this control's source tag, at error severity
        ' unless told otherwise, and kept for LastException.
        _WriteToLog(Now() & " - " & ex.Message & " [source:DLSQLAuthDialog] " & MoreInfo, Severity)
        _LastException = ex
    End Sub

    '------------------------
    ' CONNECTION TEST - SQLAUTHDIALOG
    '------------------------
    'Used to test the current connection to the specified database
    Public Function ConnectionValidate() As SqlLib.Connection_Status_Enum
        ' Runs the test on the UI thread. It resets the status labels, loads ConnectionSettings
        ' into the shared SqlLib object, asks it for a status, retries once after a quick timeout
        ' and records the connection string. The parent hears the result through
        ' ConnectionTestStatusChanged, while the countdown and the recent list are driven by the
        ' SqlLib status handler further down.
        With _SqllibConnection              'Connection check object
            Dim severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LOG_DEBUGGING

            lblConnectionTimeoutCounter.Text = ""
            lblConnectionTimeoutCounter.Visible = True
            btnTestConnection.Enabled = False
            lblTestConnectionStatus.Text = ""

            'Setup a logger for the _SqllibConnection object
            .LoggerObject = LoggerObject

            Try
                WriteDebug("Testing Connection...")

                Dim frmParent As Form
                frmParent = Me.ParentForm

                '### Show the Working animation
                gWorking.Visible = True
                gWorking.Active = True
                'read UI into settings object
                .Settings = ConnectionSettings                                          'Load the SQLLib Object with the appropriate connection Settings
                btnTestConnection.Enabled = False

                ' Lets the animation and the disabled button paint before the blocking test call.
                Application.DoEvents()

                Dim stopWatchBusy As New Stopwatch()

                'Retry once only
                stopWatchBusy.Start()
                ' The status returned here is used directly as the result of this test.
                _ConnectionStatus = .ValidateConnectionStatusAsync()

                ' Only a timeout reached in under two seconds is retried, and only once. Example:
                ' a timeout after 1.4 seconds triggers a second attempt, while one after 15
                ' seconds is returned as is.
                If (_ConnectionStatus = SqlLib.Connection_Status_Enum.Status_Timeout) And (stopWatchBusy.Elapsed.Seconds < 2) Then
                    MyLogger.WriteToLog("[SQLAuthDialog]: Retrying Server Connection", DLLogger.LogSeverity_Enum.LOG_WARNING, "")
                    _ConnectionStatus = .ValidateConnectionStatusAsync()
                End If

                '--------------

                'get the last connection string
                _LastConnectionString = .ConnectionString

                Application.DoEvents()

                'Stop the working animation
                gWorking.Active = False
                gWorking.Visible = False

                ' call connectionTestStatusChanged to notify the parent
                RaiseEvent ConnectionTestStatusChanged(_ConnectionStatus)

                If _ConnectionStatus = SqlLib.Connection_Status_Enum.Status_Success Then
                    ' Only a server that connected successfully is offered later as an
                    ' autocomplete suggestion.
                    cboServerName.AutoCompleteCustomSource.Add(ConnectionSettings.Server_Address)
                End If

                '------------------------------------
            Catch ex As Exception
                ReportError(ex)
            Finally
                ' The Finally block re-enables the button and hides the animation even when the
                ' test threw.
                btnTestConnection.Enabled = True
                gWorking.Visible = False
                gWorking.Active = False
            End Try

            'Set the current connection status
            If (showTestConnectionResultLabel = True) Then
                lblTestConnectionStatus.Visible = True
                lblTestConnectionStatus.Text = .LastConnectionStatusString
            Else
                lblTestConnectionStatus.Text = ""
            End If

            severity = DLLogger.LogSeverity_Enum.LOG_DEBUGGING

            ' A failed test is logged at warning level and a success at debugging level.
            If (_ConnectionStatus <> SqlLib.Connection_Status_Enum.Status_Success) Then
                severity = DLLogger.LogSeverity_Enum.LOG_WARNING
            End If

            WriteDebug("Connection Result to " & prp_ConnectionSettings.Server_Address & ": " & _ConnectionStatus.ToString, severity)
            btnTestConnection.Enabled = True

            Return _ConnectionStatus

        End With

    End Function
    'Save a NEW entry in the CONNECTIONS REGISTRY - RecentList value
    Private Sub RecentListServerSave(ByVal serverName As String)
        ' Appends a server to the stored list when it is not already there. Example: stored b;a
        ' loads sorted as a, b, and saving c writes a;b;c. When nothing is stored, the name alone
        ' is written.
        Dim recentList() As String = RecentListLoad()
        Dim stNewValue As String

        If Not recentList Is Nothing Then
            If Not gen.inArray(recentList, serverName) Then
                stNewValue = Join(recentList, ";")
                stNewValue += ";" + serverName
                reg.SetValue("RecentList", stNewValue, RegistryValueKind.String)
            End If
        Else
            reg.SetValue("RecentList", serverName, RegistryValueKind.String)                                       'root key does not exist
        End If
    End Sub
    'OVERWRITE current entry in the CONNECTIONS REGISTRY - RecentList value
    Private Sub RecentListSave(ByVal recentList() As String)
        Dim stNewValue As String

        ' Replaces the stored value with the given entries joined by semicolons, in the order
        ' given.
        stNewValue = Join(recentList, ";")
        reg.SetValue("RecentList", stNewValue, RegistryValueKind.String)
    End Sub

    'Load the RecentList from the Registry
    Private Function RecentListLoad() As String()
        ' Each call reads the registry again and returns the entries split on semicolons and
        ' sorted, or Nothing when no value is stored.
        Dim temp As String = reg.GetValue("RecentList", Nothing, False)
        Dim recentList() As String = Nothing

        'From what I've experienced, an empty string is returned when no value is found. Nothing has not been observed but accounting for the possibility.
        If temp IsNot Nothing Then
            recentList = Split(temp, ";")                         'Split by the ';' character
            Array.Sort(recentList)
        End If

        Return recentList
    End Function
    'Remove an entry from the CONNECTIONS REGISTRY - RecentList value
    Private Function RecentListRemoveEntry(ByVal entry As String) As Boolean
        Dim recentList() As String = RecentListLoad()

        ' With nothing stored, False is returned and the registry is not written.
        If recentList Is Nothing Then Return False

        'Unfortunately, arr.Remove(val) is not supported by Arrays and ReadOnly Collections, so we must convert it into a List type
        Dim tempCollection = New List(Of String)(recentList)
        ' Remove drops the first matching entry and reports whether one was found; the list is
        ' written back either way.
        Dim returnValue As Boolean = tempCollection.Remove(entry)

        recentList = tempCollection.ToArray             'convert back to array so RecentListSave can be called

        RecentListSave(recentList)
        Return returnValue
    End Function

    Private Sub btnTestConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestConnection.Click
        ConnectionValidate()
    End Sub

    'Write to the logger or the console depending on the object's state
    Private Sub _WriteToLog(ByVal msg As String, Optional ByVal severity As DLLogger.LogSeverity_Enum = DLLogger.LogSeverity_Enum.LOG_INFO)
        ' Without a logger, messages go to the console and the severity is dropped.
        If (MyLogger IsNot Nothing) Then
            MyLogger.WriteToLog(msg, severity, "")
        Else
            Console.WriteLine(msg)
        End If
    End Sub

    Private Sub Label1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.GotFocus
        ' Focus that lands on the server label is passed on to the server combo.
        cboServerName.Focus()
    End Sub

    'Translate the protocol text into the protocol setting
    Public Shared Function _ProtocolTextToEnum(ByVal sProtocolText As String) As SQLLibConnectionSettings.Server_Protocol_Enum
        ' Maps the four protocol texts offered on the Advanced tab to their enum values. Any other
        ' text, including an empty selection, gives Protocol_Default. The method is Shared, so
        ' callers can use it without an instance.
        Dim protocol As SQLLibConnectionSettings.Server_Protocol_Enum = SQLLibConnectionSettings.Server_Protocol_Enum.Protocol_Default

        Select Case sProtocolText
            Case "Default"
                protocol = SQLLibConnectionSettings.Server_Protocol_Enum.Protocol_Default
            Case "TCP/IP"
                protocol = SQLLibConnectionSettings.Server_Protocol_Enum.Protocol_TCPIP
            Case "Named Pipes"
                protocol = SQLLibConnectionSettings.Server_Protocol_Enum.Protocol_NamedPipes
            Case "Shared Memory"
                protocol = SQLLibConnectionSettings.Server_Protocol_Enum.Protocol_SharedMemory
        End Select

        Return protocol
    End Function

    Private Sub cboConnectionProtocol_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboConnectionProtocol.SelectedIndexChanged
        ' On each selection change, the stored protocol follows the combo.
        prp_ConnectionSettings.Server_Protocol = _ProtocolTextToEnum(CStr(cboConnectionProtocol.SelectedItem))
    End Sub

    'Enable/Disable interface elements according to the dialog type
    Private Sub _SetInterfaceByType(ByVal value As DialogTypeEnum)
        ' SQL Server unlocks the authentication choice, while MySQL, PostgreSQL and Firebird set
        ' its text to SQL Authentication and lock it. Oracle has no branch, so the combo keeps its
        ' state from the previous type.
        If value = DialogTypeEnum.DialogType_SQLServer Then
            cboAuthentication.Enabled = True
        ElseIf value = DialogTypeEnum.DialogType_MySQL Then
            cboAuthentication.Text = "SQL Authentication"
            cboAuthentication.Enabled = False
        ElseIf value = DialogTypeEnum.DialogType_PostgreSQL Then
            cboAuthentication.Text = "SQL Authentication"
            cboAuthentication.Enabled = False
        ElseIf value = DialogTypeEnum.DialogType_Firebird Then
            cboAuthentication.Text = "SQL Authentication"
            cboAuthentication.Enabled = False
        End If
    End Sub

    Private Sub cboServerType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServerType.SelectedIndexChanged
        SetServerType()
        ' The old-value argument is the fixed text ServerType, not the previous selection.
        RaiseEvent DataChanged("ServerType", CStr(cboServerType.SelectedItem))
    End Sub

    ''' <summary>
    ''' Order matters here. The logger exists before reg is given it, and reg is configured before
    ''' the recent list is read through it. ApplySettingsToUI runs last, so its authentication index
    ''' replaces the Windows choice set near the top.
    ''' </summary>
    Private Sub DLSQLAuthDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gWorking.Visible = False

        ' A logger made here is stored directly rather than through LoggerObject, so it is not
        ' forwarded to the connection or helper objects at this point.
        If MyLogger Is Nothing Then
            MyLogger = New DLLogger
        End If

        cboAuthentication.Text = "Windows Authentication"
        SetAuthSelection()
        SetProtocolSelection()
        SetServerBrowserState()
        ' Applies any ShowTestConnection value the host set before the control loaded.
        btnTestConnection.Visible = _ShowTestConnection

        ' reg must be configured before RecentListLoad below, because every read and write of
        ' RecentList goes through it.
        reg.autoCreatePath = True
        reg.AppName = "RecentServers"
        reg.LoggerObject = MyLogger

        If prp_ServerBrowserEnabled Then
            cboServerName.Items.Add("<Browse...>")
        End If

        ' The recent list is read twice, once for the check and once for the items.
        If RecentListLoad() IsNot Nothing Then
            cboServerName.Items.AddRange(RecentListLoad())
        End If

        lblConnectionTimeoutCounter.Visible = False
        ' The countdown label is placed exactly where the status label sits.
        lblConnectionTimeoutCounter.Location = lblTestConnectionStatus.Location

        If prp_ConnectionSettings Is Nothing Then
            ' New default settings get the default database and login for their type.
            prp_ConnectionSettings = New SQLLibConnectionSettings
            prp_ConnectionSettings.Database = getDefaultDatabase(prp_ConnectionSettings.Database)
            prp_ConnectionSettings.Username = GetDefaultLogin(prp_ConnectionSettings.Username)
        End If

        ' The scan starts once there are settings, the host's or the default ones made above.
        Thread_ServerList.RunWorkerAsync()

        lblTestConnectionStatus.Visible = False
        ApplySettingsToUI()
    End Sub

    Private Sub cboServerType_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServerType.SelectionChangeCommitted
    End Sub

    ''' <summary>
    ''' IsReady is cleared before the worker starts so FillList waits for the new scan instead of
    ''' reading the old table. FillList(True) then clears the list and refills it once the scan is
    ''' done. A busy worker produces a message only when bDisplayErrorMessages is True.
    ''' </summary>
    Private Sub RefreshServerList(Optional ByVal bDisplayErrorMessages As Boolean = True)
        Try
            If Not Thread_ServerList.IsBusy Then
                IsReady = False
                Thread_ServerList.RunWorkerAsync()
                FillList(True)
            ElseIf bDisplayErrorMessages Then
                MsgBox("Cannot refresh at this time, please try again later.", MsgBoxStyle.Exclamation)
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Connecting loads the countdown label with the timeout in seconds and starts the timer. Any
    ''' other status stops the timer and clears the label through UpdateLabelTextThreadSafe. A
    ''' success also stores the server in the recent list.
    ''' </summary>
    Private Sub _SqllibConnection_ConnectionStatusChanged(ByVal cs As SqlLib.Connection_Status_Enum) Handles _SqllibConnection.ConnectionStatusChanged
        If cs = SqlLib.Connection_Status_Enum.Status_Connecting Then
            lblConnectionTimeoutCounter.Text = CStr(_SqllibConnection.Settings.ConnectionTimeout)
            TimerConnectionTimeout.Enabled = True
        Else
            Try
                TimerConnectionTimeout.Enabled = False
                UpdateLabelTextThreadSafe(lblConnectionTimeoutCounter, "")
            Catch ex As Exception
                ReportError(ex)
            End Try
        End If

        If cs = SqlLib.Connection_Status_Enum.Status_Success Then
            RecentListServerSave(ConnectionSettings.Server_Address)
        End If
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        ' Same pattern as the username: DataChanged receives the old and new password text before
        ' the settings change.
        If prp_ConnectionSettings.Password <> txtPassword.Text Then
            RaiseEvent DataChanged(prp_ConnectionSettings.Password, txtPassword.Text)
            prp_ConnectionSettings.Password = txtPassword.Text
        End If
    End Sub

    Private Sub cboDatabase_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDatabase.TextChanged
        ' Every edit is stored without raising DataChanged; cboDatabase_SelectedIndexChanged
        ' raises it for list selections.
        prp_ConnectionSettings.Database = cboDatabase.Text
    End Sub

    Private Sub chkEncrypt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEncrypt.CheckedChanged
        prp_ConnectionSettings.Encrypt = chkEncrypt.Checked
    End Sub

    ''' <summary>
    ''' Off the UI thread, the method calls itself again through Invoke, which waits until the label
    ''' has been set on the UI thread.
    ''' </summary>
    Private Sub UpdateLabelTextThreadSafe(ByVal TheLabel As Label, ByVal labelText As String)
        If Not Me.InvokeRequired Then
            TheLabel.Text = labelText
        Else
            Me.Invoke(New updateLabelTextThreadSafeDel(AddressOf UpdateLabelTextThreadSafe), New Object() {TheLabel, labelText})
        End If
    End Sub

    ''' <summary>
    ''' Same marshalling as UpdateLabelTextThreadSafe, applied to the label's text colour.
    ''' </summary>
    Private Sub UpdateLabelForeColorThreadSafe(ByVal TheLabel As Label, ByVal ForeColor As Color)
        If Not Me.InvokeRequired Then
            TheLabel.ForeColor = ForeColor
        Else
            Me.Invoke(New updateLabelForeColorThreadSafeDel(AddressOf UpdateLabelForeColorThreadSafe), New Object() {TheLabel, ForeColor})
        End If
    End Sub

    ''' <summary>
    ''' Counts the label down by one per tick. Example: 15 becomes 14, and at 0 the next tick
    ''' computes -1, clamps it to 0 and stops the timer. Non-numeric text, such as the cleared
    ''' label, is left alone.
    ''' </summary>
    Private Sub TimerConnectionTimeout_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerConnectionTimeout.Tick
        Dim secondsLeft As Integer = 0

        Try
            If IsNumeric(lblConnectionTimeoutCounter.Text) Then
                secondsLeft = CInt(lblConnectionTimeoutCounter.Text) - 1

                If secondsLeft < 0 Then
                    secondsLeft = 0
                    TimerConnectionTimeout.Enabled = False
                End If

                UpdateLabelTextThreadSafe(lblConnectionTimeoutCounter, secondsLeft.ToString)
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub cboDatabase_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDatabase.SelectedIndexChanged
        ' Reports the stored database, which cboDatabase_TextChanged has already updated.
        RaiseEvent DataChanged("", prp_ConnectionSettings.Database)
    End Sub

    Private Sub cboServerName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServerName.SelectedIndexChanged
        ' Reports the stored address, which cboServerName_TextChanged has already updated.
        RaiseEvent DataChanged("", prp_ConnectionSettings.Server_Address)
    End Sub

    ''' <summary>
    ''' DataChanged is raised for every edit, numeric or not, but only numeric text is stored. CInt
    ''' rounds, so 2.5 stores 2.
    ''' </summary>
    Private Sub txtConnectionTimeout_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConnectionTimeout.TextChanged
        If prp_ConnectionSettings IsNot Nothing Then
            RaiseEvent DataChanged(CStr(prp_ConnectionSettings.ConnectionTimeout), txtConnectionTimeout.Text)

            If IsNumeric(txtConnectionTimeout.Text) Then
                prp_ConnectionSettings.ConnectionTimeout = CInt(txtConnectionTimeout.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Numeric text raises DataChanged and stores the port. Anything else, including an empty box,
    ''' sets the port to 0 without an event, and ApplySettingsToUI treats 0 as no override.
    ''' </summary>
    Private Sub txtOverridePort_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOverridePort.TextChanged
        If prp_ConnectionSettings.Server_Port.ToString <> txtOverridePort.Text Then
            If IsNumeric(txtOverridePort.Text) Then
                RaiseEvent DataChanged(prp_ConnectionSettings.Server_Port.ToString, txtOverridePort.Text)
                prp_ConnectionSettings.Server_Port = CInt(txtOverridePort.Text)
            Else
                prp_ConnectionSettings.Server_Port = 0
            End If
        End If
    End Sub

    Private Sub btnServerBrowserRefresh_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnServerBrowserRefresh.ButtonClick
        ' The manual refresh shows the busy message when a scan is already running.
        RefreshServerList(True)
    End Sub

    Private Sub lvServers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvServers.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Runs a connection test first so the shared SqlLib object holds the current settings, then
    ''' copies its serialized settings to the clipboard whatever the test result.
    ''' </summary>
    Private Sub btnGenerateConnectionToken_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGenerateConnectionToken.Click
        Try
            ConnectionValidate()
            Clipboard.SetText(SqllibConnection.SerializeSettingsAsBase64String())
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub RemoveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveToolStripMenuItem.Click
        ' Removes the typed server from the stored list, then rebuilds the combo items from what
        ' remains stored.
        RecentListRemoveEntry(cboServerName.Text)

        If RecentListLoad() IsNot Nothing Then
            cboServerName.Items.Clear()
            cboServerName.Items.AddRange(RecentListLoad())
        End If
    End Sub
End Class
