<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Terminal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Terminal))
        Me.lbStatus = New System.Windows.Forms.Label()
        Me.lbConnect = New System.Windows.Forms.Label()
        Me.cmbDevice = New System.Windows.Forms.ComboBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.tbConsole = New System.Windows.Forms.RichTextBox()
        Me.btnDisplayCommands = New System.Windows.Forms.Button()        
        Me.cmbCategory = New System.Windows.Forms.ComboBox()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.dgvCommands = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnDetectDevices = New System.Windows.Forms.Button()
        Me.btnConfigureConnection = New System.Windows.Forms.Button()
        Me.btnAddEth = New System.Windows.Forms.Button()
        CType(Me.dgvCommands, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbStatus
        '
        Me.lbStatus.AutoSize = True
        Me.lbStatus.ForeColor = System.Drawing.Color.Red
        Me.lbStatus.Location = New System.Drawing.Point(189, 13)
        Me.lbStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbStatus.Name = "lbStatus"
        Me.lbStatus.Size = New System.Drawing.Size(77, 13)
        Me.lbStatus.TabIndex = 11
        Me.lbStatus.Text = "Disconnected"
        '
        'lbConnect
        '
        Me.lbConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbConnect.AutoSize = True
        Me.lbConnect.Location = New System.Drawing.Point(9, 500)
        Me.lbConnect.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbConnect.Name = "lbConnect"
        Me.lbConnect.Size = New System.Drawing.Size(67, 13)
        Me.lbConnect.TabIndex = 9
        Me.lbConnect.Text = "Connect to:"
        '
        'cmbDevice
        '
        Me.cmbDevice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDevice.FormattingEnabled = True
        Me.cmbDevice.Location = New System.Drawing.Point(97, 497)
        Me.cmbDevice.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDevice.Name = "cmbDevice"
        Me.cmbDevice.Size = New System.Drawing.Size(219, 20)
        Me.cmbDevice.TabIndex = 8
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.Location = New System.Drawing.Point(547, 500)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(4)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(52, 60)
        Me.btnClear.TabIndex = 7
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'tbConsole
        '
        Me.tbConsole.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbConsole.BackColor = System.Drawing.Color.Black
        Me.tbConsole.Font = New System.Drawing.Font("Segoe UI", 10.2!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbConsole.ForeColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.tbConsole.Location = New System.Drawing.Point(12, 45)
        Me.tbConsole.Margin = New System.Windows.Forms.Padding(4)
        Me.tbConsole.Name = "tbConsole"
        Me.tbConsole.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.tbConsole.Size = New System.Drawing.Size(600, 447)
        Me.tbConsole.TabIndex = 6
        Me.tbConsole.Text = ""
        '
        'btnDisplayCommands
        '
        Me.btnDisplayCommands.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnDisplayCommands.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDisplayCommands.Location = New System.Drawing.Point(469, 6)
        Me.btnDisplayCommands.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDisplayCommands.Name = "btnDisplayCommands"
        Me.btnDisplayCommands.Size = New System.Drawing.Size(143, 30)
        Me.btnDisplayCommands.TabIndex = 14
        Me.btnDisplayCommands.Text = "Command List >>"
        Me.btnDisplayCommands.UseVisualStyleBackColor = True
        '
        'cmbCategory
        '
        Me.cmbCategory.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCategory.FormattingEnabled = True
        Me.cmbCategory.Location = New System.Drawing.Point(696, 13)
        Me.cmbCategory.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbCategory.MaximumSize = New System.Drawing.Size(233, 0)
        Me.cmbCategory.Name = "cmbCategory"
        Me.cmbCategory.Size = New System.Drawing.Size(233, 20)
        Me.cmbCategory.TabIndex = 17
        '
        'lblCategory
        '
        Me.lblCategory.AutoSize = True
        Me.lblCategory.Location = New System.Drawing.Point(616, 16)
        Me.lblCategory.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(59, 13)
        Me.lblCategory.TabIndex = 18
        Me.lblCategory.Text = "Category: "
        '
        'dgvCommands
        '
        Me.dgvCommands.AllowUserToAddRows = False
        Me.dgvCommands.AllowUserToDeleteRows = False
        Me.dgvCommands.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCommands.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvCommands.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCommands.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        Me.dgvCommands.Location = New System.Drawing.Point(620, 46)
        Me.dgvCommands.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvCommands.Name = "dgvCommands"
        Me.dgvCommands.ReadOnly = True
        Me.dgvCommands.RowHeadersVisible = False
        Me.dgvCommands.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvCommands.Size = New System.Drawing.Size(395, 516)
        Me.dgvCommands.TabIndex = 19
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Code"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'btnDetectDevices
        '
        Me.btnDetectDevices.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnDetectDevices.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDetectDevices.Location = New System.Drawing.Point(13, 6)
        Me.btnDetectDevices.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDetectDevices.Name = "btnDetectDevices"
        Me.btnDetectDevices.Size = New System.Drawing.Size(153, 30)
        Me.btnDetectDevices.TabIndex = 20
        Me.btnDetectDevices.Text = "Detect Devices"
        Me.btnDetectDevices.UseVisualStyleBackColor = True
        '
        'btnConfigureConnection
        '
        Me.btnConfigureConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnConfigureConnection.Enabled = False
        Me.btnConfigureConnection.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnConfigureConnection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfigureConnection.Location = New System.Drawing.Point(323, 500)
        Me.btnConfigureConnection.Margin = New System.Windows.Forms.Padding(4)
        Me.btnConfigureConnection.Name = "btnConfigureConnection"
        Me.btnConfigureConnection.Size = New System.Drawing.Size(115, 60)
        Me.btnConfigureConnection.TabIndex = 21
        Me.btnConfigureConnection.Text = "Configure Connection"
        Me.btnConfigureConnection.UseVisualStyleBackColor = True
        '
        'btnAddEth
        '
        Me.btnAddEth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddEth.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(52, Byte), Integer), CType(CType(152, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.btnAddEth.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAddEth.Location = New System.Drawing.Point(445, 500)
        Me.btnAddEth.Name = "btnAddEth"
        Me.btnAddEth.Size = New System.Drawing.Size(95, 59)
        Me.btnAddEth.TabIndex = 22
        Me.btnAddEth.Text = "Add Ethernet"
        Me.btnAddEth.UseVisualStyleBackColor = True
        '
        'Terminal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1021, 574)
        Me.Controls.Add(Me.btnAddEth)
        Me.Controls.Add(Me.btnConfigureConnection)
        Me.Controls.Add(Me.btnDetectDevices)
        Me.Controls.Add(Me.dgvCommands)
        Me.Controls.Add(Me.lblCategory)
        Me.Controls.Add(Me.cmbCategory)
        Me.Controls.Add(Me.btnDisplayCommands)
        Me.Controls.Add(Me.lbStatus)
        Me.Controls.Add(Me.lbConnect)
        Me.Controls.Add(Me.cmbDevice)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.tbConsole)
        Me.Font = New System.Drawing.Font("Segoe UI", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(960, 579)
        Me.Name = "Terminal"
        Me.Text = "Cybevel Terminal"
        CType(Me.dgvCommands, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbStatus As System.Windows.Forms.Label
    Friend WithEvents lbConnect As System.Windows.Forms.Label
    Friend WithEvents cmbDevice As System.Windows.Forms.ComboBox
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents tbConsole As System.Windows.Forms.RichTextBox
    Friend WithEvents btnDisplayCommands As System.Windows.Forms.Button    
    Friend WithEvents cmbCategory As System.Windows.Forms.ComboBox
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents dgvCommands As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnDetectDevices As System.Windows.Forms.Button
    Friend WithEvents btnConfigureConnection As System.Windows.Forms.Button
    Friend WithEvents btnAddEth As System.Windows.Forms.Button

End Class
