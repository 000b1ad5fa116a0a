<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAntennaEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAntennaEdit))
        Me.lblStationName = New System.Windows.Forms.Label()
        Me.lblPortal = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudAntennaID = New System.Windows.Forms.NumericUpDown()
        Me.lblRFIDAntenna = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboEnabled = New System.Windows.Forms.ComboBox()
        Me.nudTxPower = New System.Windows.Forms.NumericUpDown()
        Me.nudRxSensitivity = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cboPortal = New System.Windows.Forms.ComboBox()
        CType(Me.nudAntennaID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudTxPower, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudRxSensitivity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStationName
        '
        Me.lblStationName.AutoSize = True
        Me.lblStationName.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStationName.Location = New System.Drawing.Point(86, 21)
        Me.lblStationName.Name = "lblStationName"
        Me.lblStationName.Size = New System.Drawing.Size(64, 17)
        Me.lblStationName.TabIndex = 3
        Me.lblStationName.Tag = "Estação.: {0}"
        Me.lblStationName.Text = "Estação.: "
        '
        'lblPortal
        '
        Me.lblPortal.AutoSize = True
        Me.lblPortal.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPortal.Location = New System.Drawing.Point(93, 60)
        Me.lblPortal.Name = "lblPortal"
        Me.lblPortal.Size = New System.Drawing.Size(57, 17)
        Me.lblPortal.TabIndex = 4
        Me.lblPortal.Tag = "Portal...: {0}"
        Me.lblPortal.Text = "Portal...: "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(70, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Tag = ""
        Me.Label1.Text = "Antena ID:"
        '
        'nudAntennaID
        '
        Me.nudAntennaID.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudAntennaID.Location = New System.Drawing.Point(160, 97)
        Me.nudAntennaID.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.nudAntennaID.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudAntennaID.Name = "nudAntennaID"
        Me.nudAntennaID.Size = New System.Drawing.Size(71, 23)
        Me.nudAntennaID.TabIndex = 6
        Me.nudAntennaID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudAntennaID.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblRFIDAntenna
        '
        Me.lblRFIDAntenna.AutoSize = True
        Me.lblRFIDAntenna.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRFIDAntenna.Location = New System.Drawing.Point(50, 141)
        Me.lblRFIDAntenna.Name = "lblRFIDAntenna"
        Me.lblRFIDAntenna.Size = New System.Drawing.Size(100, 17)
        Me.lblRFIDAntenna.TabIndex = 7
        Me.lblRFIDAntenna.Tag = "Slot......: {0}"
        Me.lblRFIDAntenna.Text = "Slot......: 1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(80, 182)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 17)
        Me.Label2.TabIndex = 8
        Me.Label2.Tag = ""
        Me.Label2.Text = "RF Tx....:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(55, 221)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 17)
        Me.Label3.TabIndex = 9
        Me.Label3.Tag = ""
        Me.Label3.Text = "RF Rx Sens.:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(86, 265)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 17)
        Me.Label4.TabIndex = 10
        Me.Label4.Tag = ""
        Me.Label4.Text = "Habilita:"
        '
        'cboEnabled
        '
        Me.cboEnabled.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnabled.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEnabled.FormattingEnabled = True
        Me.cboEnabled.Items.AddRange(New Object() {"Não", "Sim"})
        Me.cboEnabled.Location = New System.Drawing.Point(160, 262)
        Me.cboEnabled.Name = "cboEnabled"
        Me.cboEnabled.Size = New System.Drawing.Size(109, 24)
        Me.cboEnabled.TabIndex = 11
        '
        'nudTxPower
        '
        Me.nudTxPower.DecimalPlaces = 1
        Me.nudTxPower.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudTxPower.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.nudTxPower.Location = New System.Drawing.Point(160, 180)
        Me.nudTxPower.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.nudTxPower.Minimum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.nudTxPower.Name = "nudTxPower"
        Me.nudTxPower.Size = New System.Drawing.Size(71, 23)
        Me.nudTxPower.TabIndex = 12
        Me.nudTxPower.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudTxPower.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'nudRxSensitivity
        '
        Me.nudRxSensitivity.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nudRxSensitivity.Location = New System.Drawing.Point(160, 219)
        Me.nudRxSensitivity.Maximum = New Decimal(New Integer() {15, 0, 0, -2147483648})
        Me.nudRxSensitivity.Minimum = New Decimal(New Integer() {70, 0, 0, -2147483648})
        Me.nudRxSensitivity.Name = "nudRxSensitivity"
        Me.nudRxSensitivity.Size = New System.Drawing.Size(71, 23)
        Me.nudRxSensitivity.TabIndex = 13
        Me.nudRxSensitivity.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nudRxSensitivity.Value = New Decimal(New Integer() {15, 0, 0, -2147483648})
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Location = New System.Drawing.Point(37, 311)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(517, 2)
        Me.Label5.TabIndex = 14
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(479, 338)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 31)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "Cancelar"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(368, 338)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 31)
        Me.btnOK.TabIndex = 15
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cboPortal
        '
        Me.cboPortal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPortal.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPortal.FormattingEnabled = True
        Me.cboPortal.Items.AddRange(New Object() {"", "1DIR", "2DIR"})
        Me.cboPortal.Location = New System.Drawing.Point(160, 57)
        Me.cboPortal.Name = "cboPortal"
        Me.cboPortal.Size = New System.Drawing.Size(222, 24)
        Me.cboPortal.TabIndex = 17
        '
        'frmAntennaEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(605, 391)
        Me.Controls.Add(Me.cboPortal)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.nudRxSensitivity)
        Me.Controls.Add(Me.nudTxPower)
        Me.Controls.Add(Me.cboEnabled)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblRFIDAntenna)
        Me.Controls.Add(Me.nudAntennaID)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblPortal)
        Me.Controls.Add(Me.lblStationName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAntennaEdit"
        Me.Text = "Edição de Antena"
        CType(Me.nudAntennaID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudTxPower, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudRxSensitivity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblStationName As System.Windows.Forms.Label
    Friend WithEvents lblPortal As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudAntennaID As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblRFIDAntenna As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboEnabled As System.Windows.Forms.ComboBox
    Friend WithEvents nudTxPower As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudRxSensitivity As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cboPortal As System.Windows.Forms.ComboBox
End Class
