<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmReport))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.DsTagDataBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DsTagData = New DrabeVia.Melrefen.Visibility.dsTagData()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnClearScreen = New System.Windows.Forms.Button()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblSN = New System.Windows.Forms.Label()
        Me.txtSN = New System.Windows.Forms.TextBox()
        Me.gcReportList = New DevExpress.XtraGrid.GridControl()
        Me.gvReportList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.col_Id = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colStation = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colObsType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAntenna = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colRSSI = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTimestamp = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.cbType = New System.Windows.Forms.ComboBox()
        Me.txtYear = New System.Windows.Forms.TextBox()
        Me.lblYear = New System.Windows.Forms.Label()
        Me.txtDOY = New System.Windows.Forms.TextBox()
        Me.lblDOY = New System.Windows.Forms.Label()
        Me.cbFilter = New System.Windows.Forms.ComboBox()
        Me.lblFilter = New System.Windows.Forms.Label()
        CType(Me.DsTagDataBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsTagData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Font = New System.Drawing.Font("Consolas", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(808, 6)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(177, 35)
        Me.btnClose.TabIndex = 183
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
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
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Font = New System.Drawing.Font("Consolas", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.Location = New System.Drawing.Point(617, 45)
        Me.btnSearch.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(185, 35)
        Me.btnSearch.TabIndex = 184
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnClearScreen
        '
        Me.btnClearScreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearScreen.Font = New System.Drawing.Font("Consolas", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearScreen.Location = New System.Drawing.Point(808, 45)
        Me.btnClearScreen.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnClearScreen.Name = "btnClearScreen"
        Me.btnClearScreen.Size = New System.Drawing.Size(177, 35)
        Me.btnClearScreen.TabIndex = 185
        Me.btnClearScreen.Text = "Clear"
        Me.btnClearScreen.UseVisualStyleBackColor = True
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Font = New System.Drawing.Font("Consolas", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.Location = New System.Drawing.Point(38, 48)
        Me.lblType.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(65, 26)
        Me.lblType.TabIndex = 187
        Me.lblType.Tag = ""
        Me.lblType.Text = "Type:"
        '
        'lblSN
        '
        Me.lblSN.AutoSize = True
        Me.lblSN.Font = New System.Drawing.Font("Consolas", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSN.Location = New System.Drawing.Point(11, 9)
        Me.lblSN.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSN.Name = "lblSN"
        Me.lblSN.Size = New System.Drawing.Size(92, 26)
        Me.lblSN.TabIndex = 186
        Me.lblSN.Tag = ""
        Me.lblSN.Text = "Serial #:"
        '
        'txtSN
        '
        Me.txtSN.Font = New System.Drawing.Font("Consolas", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSN.Location = New System.Drawing.Point(108, 4)
        Me.txtSN.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtSN.MaxLength = 20
        Me.txtSN.Name = "txtSN"
        Me.txtSN.Size = New System.Drawing.Size(171, 35)
        Me.txtSN.TabIndex = 190
        '
        'gcReportList
        '
        Me.gcReportList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gcReportList.DataMember = "TagData"
        Me.gcReportList.DataSource = Me.DsTagDataBindingSource
        Me.gcReportList.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gcReportList.Location = New System.Drawing.Point(16, 86)
        Me.gcReportList.MainView = Me.gvReportList
        Me.gcReportList.Name = "gcReportList"
        Me.gcReportList.Size = New System.Drawing.Size(969, 696)
        Me.gcReportList.TabIndex = 191
        Me.gcReportList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReportList})
        '
        'gvReportList
        '
        Me.gvReportList.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvReportList.Appearance.HeaderPanel.Options.UseFont = True
        Me.gvReportList.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.col_Id, Me.colType, Me.colStation, Me.colObsType, Me.colAntenna, Me.colRSSI, Me.colTimestamp})
        Me.gvReportList.GridControl = Me.gcReportList
        Me.gvReportList.HorzScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Always
        Me.gvReportList.Name = "gvReportList"
        Me.gvReportList.OptionsBehavior.Editable = False
        Me.gvReportList.OptionsFind.AlwaysVisible = True
        Me.gvReportList.OptionsFind.FindPanelLocation = DevExpress.XtraGrid.Views.Grid.GridFindPanelLocation.GroupPanel
        Me.gvReportList.OptionsMenu.EnableFooterMenu = False
        Me.gvReportList.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvReportList.OptionsView.ColumnAutoWidth = False
        Me.gvReportList.OptionsView.ColumnHeaderAutoHeight = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvReportList.OptionsView.ShowGroupPanel = False
        Me.gvReportList.RowHeight = 25
        '
        'col_Id
        '
        Me.col_Id.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.col_Id.AppearanceCell.Options.UseFont = True
        Me.col_Id.FieldName = "_Id"
        Me.col_Id.Name = "col_Id"
        '
        'colType
        '
        Me.colType.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colType.AppearanceCell.Options.UseFont = True
        Me.colType.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colType.AppearanceHeader.Options.UseFont = True
        Me.colType.Caption = "Match"
        Me.colType.FieldName = "Match"
        Me.colType.Name = "colType"
        Me.colType.Width = 99
        '
        'colStation
        '
        Me.colStation.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colStation.AppearanceCell.Options.UseFont = True
        Me.colStation.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colStation.AppearanceHeader.Options.UseFont = True
        Me.colStation.Caption = "Station Name"
        Me.colStation.FieldName = "Station"
        Me.colStation.Name = "colStation"
        Me.colStation.Visible = True
        Me.colStation.VisibleIndex = 0
        Me.colStation.Width = 264
        '
        'colObsType
        '
        Me.colObsType.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colObsType.AppearanceCell.Options.UseFont = True
        Me.colObsType.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colObsType.AppearanceHeader.Options.UseFont = True
        Me.colObsType.Caption = "Observation"
        Me.colObsType.FieldName = "ObsType"
        Me.colObsType.MinWidth = 19
        Me.colObsType.Name = "colObsType"
        Me.colObsType.Visible = True
        Me.colObsType.VisibleIndex = 1
        Me.colObsType.Width = 195
        '
        'colAntenna
        '
        Me.colAntenna.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colAntenna.AppearanceCell.Options.UseFont = True
        Me.colAntenna.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colAntenna.AppearanceHeader.Options.UseFont = True
        Me.colAntenna.Caption = "Antenna"
        Me.colAntenna.FieldName = "Antenna"
        Me.colAntenna.Name = "colAntenna"
        Me.colAntenna.Visible = True
        Me.colAntenna.VisibleIndex = 2
        Me.colAntenna.Width = 98
        '
        'colRSSI
        '
        Me.colRSSI.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colRSSI.AppearanceCell.Options.UseFont = True
        Me.colRSSI.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colRSSI.AppearanceHeader.Options.UseFont = True
        Me.colRSSI.Caption = "RSSI"
        Me.colRSSI.FieldName = "RSSI"
        Me.colRSSI.Name = "colRSSI"
        Me.colRSSI.Visible = True
        Me.colRSSI.VisibleIndex = 3
        Me.colRSSI.Width = 87
        '
        'colTimestamp
        '
        Me.colTimestamp.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colTimestamp.AppearanceCell.Options.UseFont = True
        Me.colTimestamp.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colTimestamp.AppearanceHeader.Options.UseFont = True
        Me.colTimestamp.Caption = "Timestamp"
        Me.colTimestamp.DisplayFormat.FormatString = "yyyyMMdd HH:mm:ss"
        Me.colTimestamp.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.colTimestamp.FieldName = "Timestamp"
        Me.colTimestamp.Name = "colTimestamp"
        Me.colTimestamp.Visible = True
        Me.colTimestamp.VisibleIndex = 4
        Me.colTimestamp.Width = 243
        '
        'cbType
        '
        Me.cbType.Font = New System.Drawing.Font("Consolas", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbType.FormattingEnabled = True
        Me.cbType.Items.AddRange(New Object() {"None", "Manufacturing", "Inventory", "POS TCN", "Scanning", "Listing"})
        Me.cbType.Location = New System.Drawing.Point(108, 43)
        Me.cbType.Name = "cbType"
        Me.cbType.Size = New System.Drawing.Size(171, 37)
        Me.cbType.TabIndex = 192
        '
        'txtYear
        '
        Me.txtYear.Font = New System.Drawing.Font("Consolas", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYear.Location = New System.Drawing.Point(356, 4)
        Me.txtYear.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtYear.MaxLength = 20
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(117, 35)
        Me.txtYear.TabIndex = 194
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.Font = New System.Drawing.Font("Consolas", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYear.Location = New System.Drawing.Point(286, 9)
        Me.lblYear.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(65, 26)
        Me.lblYear.TabIndex = 193
        Me.lblYear.Tag = ""
        Me.lblYear.Text = "Year:"
        '
        'txtDOY
        '
        Me.txtDOY.Font = New System.Drawing.Font("Consolas", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDOY.Location = New System.Drawing.Point(356, 43)
        Me.txtDOY.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtDOY.MaxLength = 20
        Me.txtDOY.Name = "txtDOY"
        Me.txtDOY.Size = New System.Drawing.Size(117, 35)
        Me.txtDOY.TabIndex = 196
        '
        'lblDOY
        '
        Me.lblDOY.AutoSize = True
        Me.lblDOY.Font = New System.Drawing.Font("Consolas", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDOY.Location = New System.Drawing.Point(284, 48)
        Me.lblDOY.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblDOY.Name = "lblDOY"
        Me.lblDOY.Size = New System.Drawing.Size(67, 26)
        Me.lblDOY.TabIndex = 195
        Me.lblDOY.Tag = ""
        Me.lblDOY.Text = "DOY:"
        '
        'cbFilter
        '
        Me.cbFilter.Font = New System.Drawing.Font("Consolas", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFilter.FormattingEnabled = True
        Me.cbFilter.Items.AddRange(New Object() {"None", "S/N Only", "S/N +"})
        Me.cbFilter.Location = New System.Drawing.Point(617, 4)
        Me.cbFilter.Name = "cbFilter"
        Me.cbFilter.Size = New System.Drawing.Size(185, 37)
        Me.cbFilter.TabIndex = 198
        '
        'lblFilter
        '
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Font = New System.Drawing.Font("Consolas", 16.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilter.Location = New System.Drawing.Point(484, 9)
        Me.lblFilter.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(128, 26)
        Me.lblFilter.TabIndex = 197
        Me.lblFilter.Tag = ""
        Me.lblFilter.Text = "Inc Tag(s):"
        '
        'FrmReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1001, 794)
        Me.Controls.Add(Me.cbFilter)
        Me.Controls.Add(Me.lblFilter)
        Me.Controls.Add(Me.txtDOY)
        Me.Controls.Add(Me.lblDOY)
        Me.Controls.Add(Me.txtYear)
        Me.Controls.Add(Me.lblYear)
        Me.Controls.Add(Me.cbType)
        Me.Controls.Add(Me.gcReportList)
        Me.Controls.Add(Me.txtSN)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.lblSN)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnClearScreen)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmReport"
        Me.Text = "DrabeVia Report"
        CType(Me.DsTagDataBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsTagData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcReportList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReportList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnClose As Button
    Friend WithEvents btnSearch As Button
    Friend WithEvents btnClearScreen As Button

    Friend WithEvents DsTagDataBindingSource As BindingSource
    Friend WithEvents DsTagData As dsTagData
    Friend WithEvents lblType As Label
    Friend WithEvents lblSN As Label
    Friend WithEvents txtSN As TextBox
    Friend WithEvents gcReportList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvReportList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents col_Id As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colStation As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colObsType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAntenna As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colRSSI As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTimestamp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cbType As ComboBox
    Friend WithEvents txtYear As TextBox
    Friend WithEvents lblYear As Label
    Friend WithEvents txtDOY As TextBox
    Friend WithEvents lblDOY As Label
    Friend WithEvents cbFilter As ComboBox
    Friend WithEvents lblFilter As Label
End Class
