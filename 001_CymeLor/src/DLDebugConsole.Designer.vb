<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DLDebugConsole
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.cMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cMenuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cMenuClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.InverseBackgroundColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MakeMeInvisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ViewLogFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScrollEnabledToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeverityDisplayedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplaySeverity_Debug = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplaySeverity_Info = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplaySeverity_Warning = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisplaySeverity_Error = New System.Windows.Forms.ToolStripMenuItem()
        Me.cMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.ContextMenuStrip = Me.cMenu1
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.HideSelection = False
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(527, 315)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'cMenu1
        '
        Me.cMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cMenuCopy, Me.ToolStripMenuItem1, Me.cMenuClear, Me.ToolStripMenuItem2, Me.InverseBackgroundColorToolStripMenuItem, Me.MakeMeInvisibleToolStripMenuItem, Me.ToolStripMenuItem3, Me.ViewLogFileToolStripMenuItem, Me.ScrollEnabledToolStripMenuItem, Me.SeverityDisplayedToolStripMenuItem})
        Me.cMenu1.Name = "cMenu1"
        Me.cMenu1.Size = New System.Drawing.Size(211, 198)
        '
        'cMenuCopy
        '
        Me.cMenuCopy.Name = "cMenuCopy"
        Me.cMenuCopy.Size = New System.Drawing.Size(210, 22)
        Me.cMenuCopy.Text = "Copy to Clipboard"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(207, 6)
        '
        'cMenuClear
        '
        Me.cMenuClear.Name = "cMenuClear"
        Me.cMenuClear.Size = New System.Drawing.Size(210, 22)
        Me.cMenuClear.Text = "Clear"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(207, 6)
        '
        'InverseBackgroundColorToolStripMenuItem
        '
        Me.InverseBackgroundColorToolStripMenuItem.Name = "InverseBackgroundColorToolStripMenuItem"
        Me.InverseBackgroundColorToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.InverseBackgroundColorToolStripMenuItem.Text = "Inverse Background Color"
        '
        'MakeMeInvisibleToolStripMenuItem
        '
        Me.MakeMeInvisibleToolStripMenuItem.Name = "MakeMeInvisibleToolStripMenuItem"
        Me.MakeMeInvisibleToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.MakeMeInvisibleToolStripMenuItem.Text = "Make me invisible"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(207, 6)
        '
        'ViewLogFileToolStripMenuItem
        '
        Me.ViewLogFileToolStripMenuItem.Name = "ViewLogFileToolStripMenuItem"
        Me.ViewLogFileToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.ViewLogFileToolStripMenuItem.Text = "View Log file"
        '
        'ScrollEnabledToolStripMenuItem
        '
        Me.ScrollEnabledToolStripMenuItem.Checked = True
        Me.ScrollEnabledToolStripMenuItem.CheckOnClick = True
        Me.ScrollEnabledToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ScrollEnabledToolStripMenuItem.Name = "ScrollEnabledToolStripMenuItem"
        Me.ScrollEnabledToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.ScrollEnabledToolStripMenuItem.Text = "Scroll Enabled"
        '
        'SeverityDisplayedToolStripMenuItem
        '
        Me.SeverityDisplayedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDisplaySeverity_Debug, Me.mnuDisplaySeverity_Info, Me.mnuDisplaySeverity_Warning, Me.mnuDisplaySeverity_Error})
        Me.SeverityDisplayedToolStripMenuItem.Name = "SeverityDisplayedToolStripMenuItem"
        Me.SeverityDisplayedToolStripMenuItem.Size = New System.Drawing.Size(210, 22)
        Me.SeverityDisplayedToolStripMenuItem.Text = "Severity Displayed"
        '
        'mnuDisplaySeverity_Debug
        '
        Me.mnuDisplaySeverity_Debug.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuDisplaySeverity_Debug.CheckOnClick = True
        Me.mnuDisplaySeverity_Debug.Name = "mnuDisplaySeverity_Debug"
        Me.mnuDisplaySeverity_Debug.Size = New System.Drawing.Size(152, 22)
        Me.mnuDisplaySeverity_Debug.Text = "Debug"
        '
        'mnuDisplaySeverity_Info
        '
        Me.mnuDisplaySeverity_Info.BackColor = System.Drawing.Color.Lavender
        Me.mnuDisplaySeverity_Info.CheckOnClick = True
        Me.mnuDisplaySeverity_Info.Name = "mnuDisplaySeverity_Info"
        Me.mnuDisplaySeverity_Info.Size = New System.Drawing.Size(152, 22)
        Me.mnuDisplaySeverity_Info.Text = "Information"
        '
        'mnuDisplaySeverity_Warning
        '
        Me.mnuDisplaySeverity_Warning.BackColor = System.Drawing.Color.Bisque
        Me.mnuDisplaySeverity_Warning.CheckOnClick = True
        Me.mnuDisplaySeverity_Warning.Name = "mnuDisplaySeverity_Warning"
        Me.mnuDisplaySeverity_Warning.Size = New System.Drawing.Size(152, 22)
        Me.mnuDisplaySeverity_Warning.Text = "Warning"
        '
        'mnuDisplaySeverity_Error
        '
        Me.mnuDisplaySeverity_Error.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuDisplaySeverity_Error.CheckOnClick = True
        Me.mnuDisplaySeverity_Error.Name = "mnuDisplaySeverity_Error"
        Me.mnuDisplaySeverity_Error.Size = New System.Drawing.Size(152, 22)
        Me.mnuDisplaySeverity_Error.Text = "Error"
        '
        'DLDebugConsole
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.RichTextBox1)
        Me.Name = "DLDebugConsole"
        Me.Size = New System.Drawing.Size(527, 315)
        Me.cMenu1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents cMenu1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cMenuClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cMenuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MakeMeInvisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewLogFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InverseBackgroundColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ScrollEnabledToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SeverityDisplayedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDisplaySeverity_Debug As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDisplaySeverity_Info As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDisplaySeverity_Warning As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDisplaySeverity_Error As System.Windows.Forms.ToolStripMenuItem
End Class
