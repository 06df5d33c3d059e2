<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.flpMainTopDown = New System.Windows.Forms.FlowLayoutPanel()
        Me.flpButtonsLeftRight = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnLoadFile = New System.Windows.Forms.Button()
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.flpDataGridTopDown = New System.Windows.Forms.FlowLayoutPanel()
        Me.dgEntries = New System.Windows.Forms.DataGridView()
        Me.group_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.channel_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.frequency = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.band = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bandwidth = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.flpButtonsAndTextLR = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblNumEntries = New System.Windows.Forms.Label()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.flpMainTopDown.SuspendLayout()
        Me.flpButtonsLeftRight.SuspendLayout()
        Me.flpDataGridTopDown.SuspendLayout()
        CType(Me.dgEntries, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.flpButtonsAndTextLR.SuspendLayout()
        Me.SuspendLayout()
        '
        'flpMainTopDown
        '
        Me.flpMainTopDown.Controls.Add(Me.flpButtonsLeftRight)
        Me.flpMainTopDown.Controls.Add(Me.flpDataGridTopDown)
        Me.flpMainTopDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpMainTopDown.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpMainTopDown.Location = New System.Drawing.Point(0, 0)
        Me.flpMainTopDown.Name = "flpMainTopDown"
        Me.flpMainTopDown.Size = New System.Drawing.Size(840, 458)
        Me.flpMainTopDown.TabIndex = 0
        '
        'flpButtonsLeftRight
        '
        Me.flpButtonsLeftRight.Controls.Add(Me.btnLoadFile)
        Me.flpButtonsLeftRight.Controls.Add(Me.btnConvert)
        Me.flpButtonsLeftRight.Controls.Add(Me.lblStatus)
        Me.flpButtonsLeftRight.Location = New System.Drawing.Point(3, 3)
        Me.flpButtonsLeftRight.Name = "flpButtonsLeftRight"
        Me.flpButtonsLeftRight.Size = New System.Drawing.Size(646, 34)
        Me.flpButtonsLeftRight.TabIndex = 0
        '
        'btnLoadFile
        '
        Me.btnLoadFile.Location = New System.Drawing.Point(3, 3)
        Me.btnLoadFile.Name = "btnLoadFile"
        Me.btnLoadFile.Size = New System.Drawing.Size(148, 23)
        Me.btnLoadFile.TabIndex = 1
        Me.btnLoadFile.Text = "Load Frequency File"
        Me.btnLoadFile.UseVisualStyleBackColor = True
        '
        'btnConvert
        '
        Me.btnConvert.Enabled = False
        Me.btnConvert.Location = New System.Drawing.Point(157, 3)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(108, 23)
        Me.btnConvert.TabIndex = 2
        Me.btnConvert.Text = "Convert File"
        Me.btnConvert.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.lblStatus.Location = New System.Drawing.Point(283, 0)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(15, 0, 3, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(186, 21)
        Me.lblStatus.TabIndex = 3
        Me.lblStatus.Text = "Status: Please Load File"
        '
        'flpDataGridTopDown
        '
        Me.flpDataGridTopDown.Controls.Add(Me.dgEntries)
        Me.flpDataGridTopDown.Controls.Add(Me.flpButtonsAndTextLR)
        Me.flpDataGridTopDown.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpDataGridTopDown.Location = New System.Drawing.Point(3, 43)
        Me.flpDataGridTopDown.Name = "flpDataGridTopDown"
        Me.flpDataGridTopDown.Size = New System.Drawing.Size(820, 402)
        Me.flpDataGridTopDown.TabIndex = 1
        '
        'dgEntries
        '
        Me.dgEntries.AllowUserToAddRows = False
        Me.dgEntries.AllowUserToDeleteRows = False
        Me.dgEntries.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgEntries.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgEntries.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgEntries.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgEntries.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.group_name, Me.channel_name, Me.frequency, Me.band, Me.bandwidth})
        Me.dgEntries.Location = New System.Drawing.Point(3, 3)
        Me.dgEntries.MultiSelect = False
        Me.dgEntries.Name = "dgEntries"
        Me.dgEntries.Size = New System.Drawing.Size(817, 333)
        Me.dgEntries.TabIndex = 0
        '
        'group_name
        '
        Me.group_name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.group_name.HeaderText = "Group Name"
        Me.group_name.Name = "group_name"
        Me.group_name.ReadOnly = True
        '
        'channel_name
        '
        Me.channel_name.HeaderText = "Channel Name"
        Me.channel_name.Name = "channel_name"
        Me.channel_name.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'frequency
        '
        Me.frequency.HeaderText = "Frequency"
        Me.frequency.Name = "frequency"
        Me.frequency.ReadOnly = True
        Me.frequency.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'band
        '
        Me.band.HeaderText = "Band"
        Me.band.Name = "band"
        Me.band.ReadOnly = True
        Me.band.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'bandwidth
        '
        Me.bandwidth.HeaderText = "Bandwidth"
        Me.bandwidth.Name = "bandwidth"
        Me.bandwidth.ReadOnly = True
        Me.bandwidth.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'flpButtonsAndTextLR
        '
        Me.flpButtonsAndTextLR.Controls.Add(Me.lblNumEntries)
        Me.flpButtonsAndTextLR.Location = New System.Drawing.Point(3, 342)
        Me.flpButtonsAndTextLR.Name = "flpButtonsAndTextLR"
        Me.flpButtonsAndTextLR.Size = New System.Drawing.Size(817, 46)
        Me.flpButtonsAndTextLR.TabIndex = 1
        '
        'lblNumEntries
        '
        Me.lblNumEntries.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblNumEntries.AutoSize = True
        Me.lblNumEntries.Font = New System.Drawing.Font("Segoe UI Semibold", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        Me.lblNumEntries.Location = New System.Drawing.Point(15, 0)
        Me.lblNumEntries.Margin = New System.Windows.Forms.Padding(15, 0, 3, 0)
        Me.lblNumEntries.Name = "lblNumEntries"
        Me.lblNumEntries.Size = New System.Drawing.Size(10, 15)
        Me.lblNumEntries.TabIndex = 4
        Me.lblNumEntries.Text = "."
        Me.lblNumEntries.Visible = False
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "SDR# File|frequencies.xml|SDR++ File|frequency_manager_config.json"
        Me.OpenFileDialog.Title = "Select SDR# Frequency File"
        '
        'FolderBrowserDialog
        '
        Me.FolderBrowserDialog.Description = "Where to save your file?"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.MediumPurple
        Me.ClientSize = New System.Drawing.Size(840, 458)
        Me.Controls.Add(Me.flpMainTopDown)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SDR Sharp <> SDR++ Frequency Converter v1.2 by Qualelio Development"
        Me.flpMainTopDown.ResumeLayout(False)
        Me.flpButtonsLeftRight.ResumeLayout(False)
        Me.flpButtonsLeftRight.PerformLayout()
        Me.flpDataGridTopDown.ResumeLayout(False)
        CType(Me.dgEntries, System.ComponentModel.ISupportInitialize).EndInit()
        Me.flpButtonsAndTextLR.ResumeLayout(False)
        Me.flpButtonsAndTextLR.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flpMainTopDown As FlowLayoutPanel
    Friend WithEvents flpButtonsLeftRight As FlowLayoutPanel
    Friend WithEvents btnLoadFile As Button
    Friend WithEvents btnConvert As Button
    Friend WithEvents OpenFileDialog As OpenFileDialog
    Friend WithEvents lblStatus As Label
    Friend WithEvents flpDataGridTopDown As FlowLayoutPanel
    Friend WithEvents dgEntries As DataGridView
    Friend WithEvents lblNumEntries As Label
    Friend WithEvents flpButtonsAndTextLR As FlowLayoutPanel
    Friend WithEvents FolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents group_name As DataGridViewTextBoxColumn
    Friend WithEvents channel_name As DataGridViewTextBoxColumn
    Friend WithEvents frequency As DataGridViewTextBoxColumn
    Friend WithEvents band As DataGridViewTextBoxColumn
    Friend WithEvents bandwidth As DataGridViewTextBoxColumn
End Class
