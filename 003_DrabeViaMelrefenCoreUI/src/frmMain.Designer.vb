<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        MenuBar = New MenuStrip()
        mnuFile = New ToolStripMenuItem()
        mnuFileExit = New ToolStripMenuItem()
        mnuTools = New ToolStripMenuItem()
        mnuToolsEditStations = New ToolStripMenuItem()
        mnuToolsEditAntennae = New ToolStripMenuItem()
        mnuToolsOptions = New ToolStripMenuItem()
        ForceDatabaseUpdateToolStripMenuItem = New ToolStripMenuItem()
        mnuHelp = New ToolStripMenuItem()
        mnuHelpContents = New ToolStripMenuItem()
        mnuHelpIndex = New ToolStripMenuItem()
        mnuHelpSearch = New ToolStripMenuItem()
        mnuHelpSeparator1 = New ToolStripSeparator()
        mnuHelpAbout = New ToolStripMenuItem()
        StatusBar = New StatusStrip()
        tsslCoreServiceStatus = New ToolStripStatusLabel()
        tsslGalaxyTrackDBStatus = New ToolStripStatusLabel()
        tsslCustomerDBStatus = New ToolStripStatusLabel()
        ToolTip1 = New ToolTip(components)
        pnlStationStatus = New Panel()
        dgvStationStatus = New DataGridView()
        colName = New DataGridViewTextBoxColumn()
        colDescription = New DataGridViewTextBoxColumn()
        StationType = New DataGridViewTextBoxColumn()
        colIPAddress = New DataGridViewTextBoxColumn()
        colIPStatus = New DataGridViewTextBoxColumn()
        colUpTime = New DataGridViewTextBoxColumn()
        colEnabled = New DataGridViewTextBoxColumn()
        colStatus = New DataGridViewTextBoxColumn()
        chkMinimizeToSysTray = New CheckBox()
        chkKeepWindowOnTop = New CheckBox()
        tmrStnStatRefsh = New Timer(components)
        tmrUpTime = New Timer(components)
        MenuBar.SuspendLayout()
        StatusBar.SuspendLayout()
        pnlStationStatus.SuspendLayout()
        CType(dgvStationStatus, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' MenuBar
        ' 
        MenuBar.ImageScalingSize = New Size(20, 20)
        MenuBar.Items.AddRange(New ToolStripItem() {mnuFile, mnuTools, mnuHelp})
        MenuBar.Location = New Point(0, 0)
        MenuBar.Name = "MenuBar"
        MenuBar.Size = New Size(1075, 38)
        MenuBar.TabIndex = 3
        MenuBar.Text = "MenuStrip1"
        ' 
        ' mnuFile
        ' 
        mnuFile.DropDownItems.AddRange(New ToolStripItem() {mnuFileExit})
        mnuFile.Name = "mnuFile"
        mnuFile.Size = New Size(46, 34)
        mnuFile.Text = "File"
        ' 
        ' mnuFileExit
        ' 
        mnuFileExit.Name = "mnuFileExit"
        mnuFileExit.Size = New Size(116, 26)
        mnuFileExit.Text = "Exit"
        ' 
        ' mnuTools
        ' 
        mnuTools.DropDownItems.AddRange(New ToolStripItem() {mnuToolsEditStations, mnuToolsEditAntennae, mnuToolsOptions, ForceDatabaseUpdateToolStripMenuItem})
        mnuTools.Name = "mnuTools"
        mnuTools.Size = New Size(58, 34)
        mnuTools.Text = "Tools"
        ' 
        ' mnuToolsEditStations
        ' 
        mnuToolsEditStations.Name = "mnuToolsEditStations"
        mnuToolsEditStations.Size = New Size(248, 26)
        mnuToolsEditStations.Text = "Edit Stations..."
        ' 
        ' mnuToolsEditAntennae
        ' 
        mnuToolsEditAntennae.Name = "mnuToolsEditAntennae"
        mnuToolsEditAntennae.Size = New Size(248, 26)
        mnuToolsEditAntennae.Text = "Edit Antennas..."
        ' 
        ' mnuToolsOptions
        ' 
        mnuToolsOptions.Name = "mnuToolsOptions"
        mnuToolsOptions.Size = New Size(248, 26)
        mnuToolsOptions.Text = "Options..."
        mnuToolsOptions.Visible = False
        ' 
        ' ForceDatabaseUpdateToolStripMenuItem
        ' 
        ForceDatabaseUpdateToolStripMenuItem.Name = "ForceDatabaseUpdateToolStripMenuItem"
        ForceDatabaseUpdateToolStripMenuItem.Size = New Size(248, 26)
        ForceDatabaseUpdateToolStripMenuItem.Text = "Force Database Update"
        ' 
        ' mnuHelp
        ' 
        mnuHelp.DropDownItems.AddRange(New ToolStripItem() {mnuHelpContents, mnuHelpIndex, mnuHelpSearch, mnuHelpSeparator1, mnuHelpAbout})
        mnuHelp.Name = "mnuHelp"
        mnuHelp.Size = New Size(55, 34)
        mnuHelp.Text = "Help"
        ' 
        ' mnuHelpContents
        ' 
        mnuHelpContents.Name = "mnuHelpContents"
        mnuHelpContents.Size = New Size(150, 26)
        mnuHelpContents.Text = "Contents"
        ' 
        ' mnuHelpIndex
        ' 
        mnuHelpIndex.Name = "mnuHelpIndex"
        mnuHelpIndex.Size = New Size(150, 26)
        mnuHelpIndex.Text = "Index"
        ' 
        ' mnuHelpSearch
        ' 
        mnuHelpSearch.Name = "mnuHelpSearch"
        mnuHelpSearch.Size = New Size(150, 26)
        mnuHelpSearch.Text = "Search"
        ' 
        ' mnuHelpSeparator1
        ' 
        mnuHelpSeparator1.Name = "mnuHelpSeparator1"
        mnuHelpSeparator1.Size = New Size(147, 6)
        ' 
        ' mnuHelpAbout
        ' 
        mnuHelpAbout.Name = "mnuHelpAbout"
        mnuHelpAbout.Size = New Size(150, 26)
        mnuHelpAbout.Text = "About..."
        ' 
        ' StatusBar
        ' 
        StatusBar.ImageScalingSize = New Size(20, 20)
        StatusBar.Items.AddRange(New ToolStripItem() {tsslCoreServiceStatus, tsslGalaxyTrackDBStatus, tsslCustomerDBStatus})
        StatusBar.Location = New Point(0, 298)
        StatusBar.Name = "StatusBar"
        StatusBar.Padding = New Padding(1, 0, 19, 0)
        StatusBar.ShowItemToolTips = True
        StatusBar.Size = New Size(1075, 49)
        StatusBar.TabIndex = 4
        StatusBar.Text = "StatusStrip1"
        ' 
        ' tsslCoreServiceStatus
        ' 
        tsslCoreServiceStatus.AutoSize = False
        tsslCoreServiceStatus.BorderSides = ToolStripStatusLabelBorderSides.All
        tsslCoreServiceStatus.BorderStyle = Border3DStyle.SunkenOuter
        tsslCoreServiceStatus.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        tsslCoreServiceStatus.Margin = New Padding(0, 6, 0, 2)
        tsslCoreServiceStatus.Name = "tsslCoreServiceStatus"
        tsslCoreServiceStatus.Size = New Size(170, 41)
        ' 
        ' tsslGalaxyTrackDBStatus
        ' 
        tsslGalaxyTrackDBStatus.AutoSize = False
        tsslGalaxyTrackDBStatus.BorderSides = ToolStripStatusLabelBorderSides.All
        tsslGalaxyTrackDBStatus.BorderStyle = Border3DStyle.SunkenOuter
        tsslGalaxyTrackDBStatus.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        tsslGalaxyTrackDBStatus.ForeColor = SystemColors.ControlText
        tsslGalaxyTrackDBStatus.Margin = New Padding(0, 6, 0, 2)
        tsslGalaxyTrackDBStatus.Name = "tsslGalaxyTrackDBStatus"
        tsslGalaxyTrackDBStatus.Size = New Size(270, 41)
        ' 
        ' tsslCustomerDBStatus
        ' 
        tsslCustomerDBStatus.AutoSize = False
        tsslCustomerDBStatus.BorderSides = ToolStripStatusLabelBorderSides.All
        tsslCustomerDBStatus.BorderStyle = Border3DStyle.SunkenOuter
        tsslCustomerDBStatus.Font = New Font("Segoe UI", 9.75F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        tsslCustomerDBStatus.ForeColor = SystemColors.ControlText
        tsslCustomerDBStatus.Margin = New Padding(0, 6, 0, 2)
        tsslCustomerDBStatus.Name = "tsslCustomerDBStatus"
        tsslCustomerDBStatus.Size = New Size(320, 23)
        tsslCustomerDBStatus.Visible = False
        ' 
        ' pnlStationStatus
        ' 
        pnlStationStatus.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        pnlStationStatus.Controls.Add(dgvStationStatus)
        pnlStationStatus.Controls.Add(chkMinimizeToSysTray)
        pnlStationStatus.Controls.Add(chkKeepWindowOnTop)
        pnlStationStatus.Location = New Point(0, 37)
        pnlStationStatus.Margin = New Padding(4)
        pnlStationStatus.Name = "pnlStationStatus"
        pnlStationStatus.Size = New Size(1075, 253)
        pnlStationStatus.TabIndex = 5
        ' 
        ' dgvStationStatus
        ' 
        dgvStationStatus.AllowUserToAddRows = False
        dgvStationStatus.AllowUserToDeleteRows = False
        dgvStationStatus.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dgvStationStatus.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
        dgvStationStatus.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvStationStatus.Columns.AddRange(New DataGridViewColumn() {colName, colDescription, StationType, colIPAddress, colIPStatus, colUpTime, colEnabled, colStatus})
        dgvStationStatus.Location = New Point(16, 15)
        dgvStationStatus.Margin = New Padding(4)
        dgvStationStatus.MultiSelect = False
        dgvStationStatus.Name = "dgvStationStatus"
        dgvStationStatus.ReadOnly = True
        dgvStationStatus.RowHeadersVisible = False
        dgvStationStatus.RowHeadersWidth = 51
        dgvStationStatus.Size = New Size(1043, 187)
        dgvStationStatus.TabIndex = 3
        ' 
        ' colName
        ' 
        colName.HeaderText = "Station Name"
        colName.MinimumWidth = 6
        colName.Name = "colName"
        colName.ReadOnly = True
        colName.Width = 125
        ' 
        ' colDescription
        ' 
        colDescription.HeaderText = "Location"
        colDescription.MinimumWidth = 6
        colDescription.Name = "colDescription"
        colDescription.ReadOnly = True
        colDescription.Width = 125
        ' 
        ' StationType
        ' 
        StationType.HeaderText = "StationType"
        StationType.MinimumWidth = 6
        StationType.Name = "StationType"
        StationType.ReadOnly = True
        StationType.Width = 125
        ' 
        ' colIPAddress
        ' 
        colIPAddress.HeaderText = "IP Address"
        colIPAddress.MinimumWidth = 6
        colIPAddress.Name = "colIPAddress"
        colIPAddress.ReadOnly = True
        colIPAddress.Width = 125
        ' 
        ' colIPStatus
        ' 
        colIPStatus.HeaderText = "IP Status"
        colIPStatus.MinimumWidth = 6
        colIPStatus.Name = "colIPStatus"
        colIPStatus.ReadOnly = True
        colIPStatus.Width = 125
        ' 
        ' colUpTime
        ' 
        colUpTime.HeaderText = "Up Time"
        colUpTime.MinimumWidth = 6
        colUpTime.Name = "colUpTime"
        colUpTime.ReadOnly = True
        colUpTime.Width = 120
        ' 
        ' colEnabled
        ' 
        colEnabled.HeaderText = "Enabled"
        colEnabled.MinimumWidth = 6
        colEnabled.Name = "colEnabled"
        colEnabled.ReadOnly = True
        colEnabled.Visible = False
        colEnabled.Width = 125
        ' 
        ' colStatus
        ' 
        colStatus.HeaderText = "Service Status"
        colStatus.MinimumWidth = 6
        colStatus.Name = "colStatus"
        colStatus.ReadOnly = True
        colStatus.Visible = False
        colStatus.Width = 125
        ' 
        ' chkMinimizeToSysTray
        ' 
        chkMinimizeToSysTray.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        chkMinimizeToSysTray.AutoSize = True
        chkMinimizeToSysTray.Location = New Point(227, 220)
        chkMinimizeToSysTray.Margin = New Padding(4)
        chkMinimizeToSysTray.Name = "chkMinimizeToSysTray"
        chkMinimizeToSysTray.Size = New Size(183, 21)
        chkMinimizeToSysTray.TabIndex = 2
        chkMinimizeToSysTray.Text = "Minimize to System Tray"
        chkMinimizeToSysTray.UseVisualStyleBackColor = True
        ' 
        ' chkKeepWindowOnTop
        ' 
        chkKeepWindowOnTop.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        chkKeepWindowOnTop.AutoSize = True
        chkKeepWindowOnTop.Location = New Point(23, 220)
        chkKeepWindowOnTop.Margin = New Padding(4)
        chkKeepWindowOnTop.Name = "chkKeepWindowOnTop"
        chkKeepWindowOnTop.Size = New Size(165, 21)
        chkKeepWindowOnTop.TabIndex = 1
        chkKeepWindowOnTop.Text = "Keep Window on Top"
        chkKeepWindowOnTop.UseVisualStyleBackColor = True
        ' 
        ' tmrStnStatRefsh
        ' 
        tmrStnStatRefsh.Enabled = True
        tmrStnStatRefsh.Interval = 600000
        ' 
        ' tmrUpTime
        ' 
        tmrUpTime.Enabled = True
        tmrUpTime.Interval = 3000
        ' 
        ' frmMain
        ' 
        AutoScaleDimensions = New SizeF(8F, 16F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(860, 277)
        Controls.Add(pnlStationStatus)
        Controls.Add(MenuBar)
        Controls.Add(StatusBar)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Margin = New Padding(4)
        MinimumSize = New Size(989, 383)
        Name = "frmMain"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Station Status Monitor"
        MenuBar.ResumeLayout(False)
        MenuBar.PerformLayout()
        StatusBar.ResumeLayout(False)
        StatusBar.PerformLayout()
        pnlStationStatus.ResumeLayout(False)
        pnlStationStatus.PerformLayout()
        CType(dgvStationStatus, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents MenuBar As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuFileExit As ToolStripMenuItem
    Friend WithEvents mnuTools As ToolStripMenuItem
    Friend WithEvents mnuToolsEditStations As ToolStripMenuItem
    Friend WithEvents mnuToolsOptions As ToolStripMenuItem
    Friend WithEvents mnuHelp As ToolStripMenuItem
    Friend WithEvents mnuHelpContents As ToolStripMenuItem
    Friend WithEvents mnuHelpIndex As ToolStripMenuItem
    Friend WithEvents mnuHelpSearch As ToolStripMenuItem
    Friend WithEvents mnuHelpSeparator1 As ToolStripSeparator
    Friend WithEvents mnuHelpAbout As ToolStripMenuItem
    Friend WithEvents StatusBar As StatusStrip
    Friend WithEvents tsslGalaxyTrackDBStatus As ToolStripStatusLabel
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents pnlStationStatus As Panel
    Friend WithEvents chkMinimizeToSysTray As CheckBox
    Friend WithEvents chkKeepWindowOnTop As CheckBox
    Friend WithEvents ForceDatabaseUpdateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsslCoreServiceStatus As ToolStripStatusLabel
    Friend WithEvents dgvStationStatus As DataGridView
    Friend WithEvents tsslCustomerDBStatus As ToolStripStatusLabel
    Friend WithEvents tmrStnStatRefsh As Timer
    Friend WithEvents mnuToolsEditAntennae As ToolStripMenuItem
    Friend WithEvents colName As DataGridViewTextBoxColumn
    Friend WithEvents colDescription As DataGridViewTextBoxColumn
    Friend WithEvents StationType As DataGridViewTextBoxColumn
    Friend WithEvents colIPAddress As DataGridViewTextBoxColumn
    Friend WithEvents colIPStatus As DataGridViewTextBoxColumn
    Friend WithEvents colUpTime As DataGridViewTextBoxColumn
    Friend WithEvents colEnabled As DataGridViewTextBoxColumn
    Friend WithEvents colStatus As DataGridViewTextBoxColumn
    Friend WithEvents tmrUpTime As Timer

End Class
