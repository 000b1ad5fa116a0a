<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.picDorreLio = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblRFIDState = New System.Windows.Forms.Label()
        Me.lblReaderStatus = New System.Windows.Forms.Label()
        Me.lblCoreStatus = New System.Windows.Forms.Label()
        Me.tmrStatusFlasher = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCountResetCheck = New System.Windows.Forms.Timer(Me.components)
        Me.btnMenu = New System.Windows.Forms.Button()
        Me.tmrReaderStartupExpire = New System.Windows.Forms.Timer(Me.components)
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeparatorTwo = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTags = New System.Windows.Forms.ToolStripMenuItem()
        Me.SeparatorOne = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnClear = New System.Windows.Forms.Button()
        Me.lblStationName = New System.Windows.Forms.Label()
        Me.lblTagCount = New System.Windows.Forms.Label()
        Me.gcTags = New DevExpress.XtraGrid.GridControl()
        Me.DsTagDataBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DsTagData = New DrabeVia.Melrefen.Visibility.dsTagData()
        Me.gvTags = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.col_Id = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSerialNbr = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colYear = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDOY = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.picDorreLio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsMenu.SuspendLayout()
        CType(Me.gcTags, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsTagDataBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsTagData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvTags, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picDorreLio
        '
        Me.picDorreLio.BackColor = System.Drawing.SystemColors.Control
        Me.picDorreLio.Image = My.Resources.Resources.ObvitecLogo
        Me.picDorreLio.Location = New System.Drawing.Point(3, 9)
        Me.picDorreLio.Margin = New System.Windows.Forms.Padding(2)
        Me.picDorreLio.Name = "picDorreLio"
        Me.picDorreLio.Size = New System.Drawing.Size(154, 72)
        Me.picDorreLio.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picDorreLio.TabIndex = 170
        Me.picDorreLio.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PictureBox2.Image = My.Resources.Resources.Apex_Logo_11_30_17_cmyk_MASTER
        Me.PictureBox2.Location = New System.Drawing.Point(681, 9)
        Me.PictureBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(154, 72)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 169
        Me.PictureBox2.TabStop = False
        '
        'lblRFIDState
        '
        Me.lblRFIDState.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRFIDState.BackColor = System.Drawing.Color.Red
        Me.lblRFIDState.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRFIDState.Location = New System.Drawing.Point(319, 554)
        Me.lblRFIDState.Name = "lblRFIDState"
        Me.lblRFIDState.Size = New System.Drawing.Size(158, 50)
        Me.lblRFIDState.TabIndex = 168
        Me.lblRFIDState.Tag = "RFID: {0}"
        Me.lblRFIDState.Text = "RFID: NA"
        Me.lblRFIDState.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblReaderStatus
        '
        Me.lblReaderStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblReaderStatus.BackColor = System.Drawing.Color.Red
        Me.lblReaderStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReaderStatus.Location = New System.Drawing.Point(155, 554)
        Me.lblReaderStatus.Name = "lblReaderStatus"
        Me.lblReaderStatus.Size = New System.Drawing.Size(158, 50)
        Me.lblReaderStatus.TabIndex = 167
        Me.lblReaderStatus.Tag = "Reader: {0}"
        Me.lblReaderStatus.Text = "Reader: NA"
        Me.lblReaderStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCoreStatus
        '
        Me.lblCoreStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCoreStatus.BackColor = System.Drawing.Color.Red
        Me.lblCoreStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCoreStatus.Location = New System.Drawing.Point(11, 554)
        Me.lblCoreStatus.Name = "lblCoreStatus"
        Me.lblCoreStatus.Size = New System.Drawing.Size(138, 50)
        Me.lblCoreStatus.TabIndex = 166
        Me.lblCoreStatus.Tag = "Core: {0}"
        Me.lblCoreStatus.Text = "Core: NA"
        Me.lblCoreStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmrStatusFlasher
        '
        Me.tmrStatusFlasher.Interval = 500
        '
        'tmrCountResetCheck
        '
        Me.tmrCountResetCheck.Interval = 60000
        '
        'btnMenu
        '
        Me.btnMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenu.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMenu.Image = CType(resources.GetObject("btnMenu.Image"), System.Drawing.Image)
        Me.btnMenu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMenu.Location = New System.Drawing.Point(663, 539)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btnMenu.Size = New System.Drawing.Size(164, 73)
        Me.btnMenu.TabIndex = 162
        Me.btnMenu.Text = "Menu"
        Me.btnMenu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMenu.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMenu.UseVisualStyleBackColor = False
        '
        'tmrReaderStartupExpire
        '
        Me.tmrReaderStartupExpire.Interval = 15000
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(215, 34)
        Me.mnuExit.Text = "Exit"
        '
        'SeparatorTwo
        '
        Me.SeparatorTwo.Name = "SeparatorTwo"
        Me.SeparatorTwo.Size = New System.Drawing.Size(212, 6)
        '
        'mnuTags
        '
        Me.mnuTags.Name = "mnuTags"
        Me.mnuTags.Size = New System.Drawing.Size(215, 34)
        Me.mnuTags.Text = "Show Tags"
        '
        'SeparatorOne
        '
        Me.SeparatorOne.Name = "SeparatorOne"
        Me.SeparatorOne.Size = New System.Drawing.Size(212, 6)
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(215, 34)
        Me.mnuOptions.Text = "Options..."
        '
        'cmsMenu
        '
        Me.cmsMenu.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions, Me.SeparatorOne, Me.mnuTags, Me.SeparatorTwo, Me.mnuExit})
        Me.cmsMenu.Name = "cmsMenu"
        Me.cmsMenu.Size = New System.Drawing.Size(216, 118)
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Location = New System.Drawing.Point(536, 539)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(121, 73)
        Me.btnClear.TabIndex = 165
        Me.btnClear.Text = "Clear"
        Me.btnClear.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'lblStationName
        '
        Me.lblStationName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStationName.BackColor = System.Drawing.SystemColors.Control
        Me.lblStationName.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStationName.Location = New System.Drawing.Point(162, 12)
        Me.lblStationName.Name = "lblStationName"
        Me.lblStationName.Size = New System.Drawing.Size(514, 55)
        Me.lblStationName.TabIndex = 164
        Me.lblStationName.Tag = ""
        Me.lblStationName.Text = "Visibility"
        Me.lblStationName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTagCount
        '
        Me.lblTagCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTagCount.BackColor = System.Drawing.SystemColors.Control
        Me.lblTagCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTagCount.Location = New System.Drawing.Point(159, 86)
        Me.lblTagCount.Name = "lblTagCount"
        Me.lblTagCount.Size = New System.Drawing.Size(517, 55)
        Me.lblTagCount.TabIndex = 163
        Me.lblTagCount.Tag = "Tag Count {0}"
        Me.lblTagCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gcTags
        '
        Me.gcTags.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gcTags.DataMember = "TagData"
        Me.gcTags.DataSource = Me.DsTagDataBindingSource
        Me.gcTags.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gcTags.Location = New System.Drawing.Point(12, 154)
        Me.gcTags.MainView = Me.gvTags
        Me.gcTags.Name = "gcTags"
        Me.gcTags.Size = New System.Drawing.Size(814, 379)
        Me.gcTags.TabIndex = 172
        Me.gcTags.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvTags})
        '
        'DsTagDataBindingSource
        '
        Me.DsTagDataBindingSource.DataSource = Me.DsTagData
        Me.DsTagDataBindingSource.Position = 0
        '
        'DsTagData
        '
        Me.DsTagData.DataSetName = "dsTagData"
        Me.DsTagData.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'gvTags
        '
        Me.gvTags.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvTags.Appearance.HeaderPanel.Options.UseFont = True
        Me.gvTags.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_Id, Me.colSerialNbr, Me.colType, Me.colYear, Me.colDOY})
        Me.gvTags.GridControl = Me.gcTags
        Me.gvTags.HorzScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Always
        Me.gvTags.Name = "gvTags"
        Me.gvTags.OptionsBehavior.Editable = False
        Me.gvTags.OptionsFind.AlwaysVisible = True
        Me.gvTags.OptionsFind.FindPanelLocation = DevExpress.XtraGrid.Views.Grid.GridFindPanelLocation.Bottom
        Me.gvTags.OptionsMenu.EnableFooterMenu = False
        Me.gvTags.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvTags.OptionsView.ColumnAutoWidth = False
        Me.gvTags.OptionsView.ColumnHeaderAutoHeight = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvTags.OptionsView.ShowGroupPanel = False
        '
        'col_Id
        '
        Me.col_Id.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.col_Id.AppearanceCell.Options.UseFont = True
        Me.col_Id.FieldName = "_Id"
        Me.col_Id.Name = "col_Id"
        '
        'colSerialNbr
        '
        Me.colSerialNbr.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colSerialNbr.AppearanceCell.Options.UseFont = True
        Me.colSerialNbr.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colSerialNbr.AppearanceHeader.Options.UseFont = True
        Me.colSerialNbr.Caption = "Barcode"
        Me.colSerialNbr.FieldName = "SerialNbr"
        Me.colSerialNbr.Name = "colSerialNbr"
        Me.colSerialNbr.Visible = True
        Me.colSerialNbr.VisibleIndex = 0
        Me.colSerialNbr.Width = 145
        '
        'colType
        '
        Me.colType.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colType.AppearanceCell.Options.UseFont = True
        Me.colType.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colType.AppearanceHeader.Options.UseFont = True
        Me.colType.Caption = "Type"
        Me.colType.FieldName = "Type"
        Me.colType.Name = "colType"
        Me.colType.Visible = True
        Me.colType.VisibleIndex = 1
        Me.colType.Width = 162
        '
        'colYear
        '
        Me.colYear.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colYear.AppearanceCell.Options.UseFont = True
        Me.colYear.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colYear.AppearanceHeader.Options.UseFont = True
        Me.colYear.Caption = "Year"
        Me.colYear.FieldName = "Year"
        Me.colYear.MinWidth = 19
        Me.colYear.Name = "colYear"
        Me.colYear.Visible = True
        Me.colYear.VisibleIndex = 2
        Me.colYear.Width = 115
        '
        'colDOY
        '
        Me.colDOY.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colDOY.AppearanceCell.Options.UseFont = True
        Me.colDOY.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colDOY.AppearanceHeader.Options.UseFont = True
        Me.colDOY.Caption = "DOY"
        Me.colDOY.FieldName = "DOY"
        Me.colDOY.MinWidth = 19
        Me.colDOY.Name = "colDOY"
        Me.colDOY.Visible = True
        Me.colDOY.VisibleIndex = 3
        Me.colDOY.Width = 137
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(838, 620)
        Me.Controls.Add(Me.gcTags)
        Me.Controls.Add(Me.picDorreLio)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.lblRFIDState)
        Me.Controls.Add(Me.lblReaderStatus)
        Me.Controls.Add(Me.lblCoreStatus)
        Me.Controls.Add(Me.btnMenu)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.lblStationName)
        Me.Controls.Add(Me.lblTagCount)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMain"
        Me.Text = "Visibility"
        CType(Me.picDorreLio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsMenu.ResumeLayout(False)
        CType(Me.gcTags, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsTagDataBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsTagData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvTags, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents picDorreLio As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents lblRFIDState As Label
    Friend WithEvents lblReaderStatus As Label
    Friend WithEvents lblCoreStatus As Label
    Friend WithEvents tmrStatusFlasher As Timer
    Friend WithEvents tmrCountResetCheck As Timer
    Friend WithEvents btnMenu As Button
    Friend WithEvents tmrReaderStartupExpire As Timer
    Friend WithEvents mnuExit As ToolStripMenuItem
    Friend WithEvents SeparatorTwo As ToolStripSeparator
    Friend WithEvents mnuTags As ToolStripMenuItem
    Friend WithEvents SeparatorOne As ToolStripSeparator
    Friend WithEvents mnuOptions As ToolStripMenuItem
    Friend WithEvents cmsMenu As ContextMenuStrip
    Friend WithEvents btnClear As Button
    Friend WithEvents lblStationName As Label
    Friend WithEvents lblTagCount As Label
    Friend WithEvents gcTags As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvTags As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents col_Id As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colSerialNbr As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colYear As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDOY As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DsTagDataBindingSource As BindingSource
    Friend WithEvents DsTagData As dsTagData
End Class
