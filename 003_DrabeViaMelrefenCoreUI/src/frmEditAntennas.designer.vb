<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditAntennas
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditAntennas))
        Me.gbxStations = New System.Windows.Forms.GroupBox()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lvwAntennas = New System.Windows.Forms.ListView()
        Me.colAntennaId = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colRFIDAntenna = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colTxPower = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colRxSensitivity = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblHorizSplit = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboStations = New System.Windows.Forms.ComboBox()
        Me.colPortal = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.gbxStations.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxStations
        '
        Me.gbxStations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxStations.Controls.Add(Me.btnEdit)
        Me.gbxStations.Controls.Add(Me.btnNew)
        Me.gbxStations.Controls.Add(Me.btnDelete)
        Me.gbxStations.Controls.Add(Me.lvwAntennas)
        Me.gbxStations.Controls.Add(Me.btnClose)
        Me.gbxStations.Controls.Add(Me.lblHorizSplit)
        Me.gbxStations.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxStations.Location = New System.Drawing.Point(27, 92)
        Me.gbxStations.Name = "gbxStations"
        Me.gbxStations.Size = New System.Drawing.Size(683, 378)
        Me.gbxStations.TabIndex = 4
        Me.gbxStations.TabStop = False
        Me.gbxStations.Tag = "Antennas at {0}"
        Me.gbxStations.Text = "Antennas"
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.Location = New System.Drawing.Point(578, 43)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(75, 33)
        Me.btnEdit.TabIndex = 11
        Me.btnEdit.Text = "&Edit..."
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNew.Location = New System.Drawing.Point(578, 82)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 33)
        Me.btnNew.TabIndex = 12
        Me.btnNew.Text = "&New..."
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(578, 121)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 33)
        Me.btnDelete.TabIndex = 13
        Me.btnDelete.Text = "&Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'lvwAntennas
        '
        Me.lvwAntennas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwAntennas.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colAntennaId, Me.colRFIDAntenna, Me.colTxPower, Me.colRxSensitivity, Me.colPortal})
        Me.lvwAntennas.FullRowSelect = True
        Me.lvwAntennas.GridLines = True
        Me.lvwAntennas.HideSelection = False
        Me.lvwAntennas.Location = New System.Drawing.Point(15, 35)
        Me.lvwAntennas.MultiSelect = False
        Me.lvwAntennas.Name = "lvwAntennas"
        Me.lvwAntennas.ShowItemToolTips = True
        Me.lvwAntennas.Size = New System.Drawing.Size(527, 272)
        Me.lvwAntennas.TabIndex = 10
        Me.lvwAntennas.UseCompatibleStateImageBehavior = False
        Me.lvwAntennas.View = System.Windows.Forms.View.Details
        '
        'colAntennaId
        '
        Me.colAntennaId.Text = "Antenna ID"
        Me.colAntennaId.Width = 100
        '
        'colRFIDAntenna
        '
        Me.colRFIDAntenna.Text = "RFID Antenna"
        Me.colRFIDAntenna.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colRFIDAntenna.Width = 100
        '
        'colTxPower
        '
        Me.colTxPower.Text = "Tx Power"
        Me.colTxPower.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colTxPower.Width = 90
        '
        'colRxSensitivity
        '
        Me.colRxSensitivity.Text = "Rx Sensitivity"
        Me.colRxSensitivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colRxSensitivity.Width = 100
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Location = New System.Drawing.Point(578, 330)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 38)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblHorizSplit
        '
        Me.lblHorizSplit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHorizSplit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHorizSplit.Location = New System.Drawing.Point(20, 319)
        Me.lblHorizSplit.Name = "lblHorizSplit"
        Me.lblHorizSplit.Size = New System.Drawing.Size(633, 2)
        Me.lblHorizSplit.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(253, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "At Station:"
        '
        'cboStations
        '
        Me.cboStations.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStations.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboStations.FormattingEnabled = True
        Me.cboStations.Location = New System.Drawing.Point(206, 47)
        Me.cboStations.Name = "cboStations"
        Me.cboStations.Size = New System.Drawing.Size(222, 24)
        Me.cboStations.TabIndex = 2
        '
        'colPortal
        '
        Me.colPortal.Text = "Portal"
        Me.colPortal.Width = 100
        '
        'frmEditAntennas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(759, 482)
        Me.Controls.Add(Me.gbxStations)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboStations)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditAntennas"
        Me.Text = "Edit Antennas"
        Me.gbxStations.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gbxStations As System.Windows.Forms.GroupBox
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lvwAntennas As System.Windows.Forms.ListView
    Friend WithEvents colAntennaId As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRFIDAntenna As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTxPower As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRxSensitivity As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblHorizSplit As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboStations As System.Windows.Forms.ComboBox
    Friend WithEvents colPortal As System.Windows.Forms.ColumnHeader
End Class
