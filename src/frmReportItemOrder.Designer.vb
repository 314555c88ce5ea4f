<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportItemOrder
    Inherits ProDMAdminkit.cmpFormBaseAdminKit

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.uctExcelFileName = New ProDMAdminkit.uctItemLabelAndText()
        Me.uctListName = New ProDMAdminkit.uctItemLabelAndDDL()
        Me.dgvListConfigItem = New System.Windows.Forms.DataGridView()
        Me.colReportColNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colReportDispName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colReportEditData = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colReportOutput = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colReportImport = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colReportTarget = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cmdReportItemUp = New System.Windows.Forms.Button()
        Me.cmdReportItemDown = New System.Windows.Forms.Button()
        Me.cmdReplaceValue = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        CType(Me.dgvListConfigItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uctExcelFileName
        '
        Me.uctExcelFileName.Location = New System.Drawing.Point(12, 12)
        Me.uctExcelFileName.Name = "uctExcelFileName"
        Me.uctExcelFileName.Size = New System.Drawing.Size(282, 30)
        Me.uctExcelFileName.TabIndex = 0
        Me.uctExcelFileName.TabStop = False
        '
        'uctListName
        '
        Me.uctListName.Location = New System.Drawing.Point(12, 44)
        Me.uctListName.Name = "uctListName"
        Me.uctListName.Size = New System.Drawing.Size(282, 30)
        Me.uctListName.TabIndex = 1
        '
        'dgvListConfigItem
        '
        Me.dgvListConfigItem.AllowUserToAddRows = False
        Me.dgvListConfigItem.AllowUserToDeleteRows = False
        Me.dgvListConfigItem.AllowUserToOrderColumns = False
        Me.dgvListConfigItem.AutoGenerateColumns = False
        Me.dgvListConfigItem.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colReportColNo, Me.colReportDispName, Me.colReportEditData, Me.colReportOutput, Me.colReportImport, Me.colReportTarget})
        Me.dgvListConfigItem.Location = New System.Drawing.Point(12, 80)
        Me.dgvListConfigItem.MultiSelect = False
        Me.dgvListConfigItem.Name = "dgvListConfigItem"
        Me.dgvListConfigItem.RowHeadersVisible = False
        Me.dgvListConfigItem.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvListConfigItem.Size = New System.Drawing.Size(536, 240)
        Me.dgvListConfigItem.TabIndex = 2
        '
        'colReportColNo
        '
        Me.colReportColNo.DataPropertyName = "ColNo"
        Me.colReportColNo.Name = "colReportColNo"
        Me.colReportColNo.ReadOnly = True
        Me.colReportColNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colReportColNo.Width = 40
        '
        'colReportDispName
        '
        Me.colReportDispName.DataPropertyName = "DispName"
        Me.colReportDispName.Name = "colReportDispName"
        Me.colReportDispName.ReadOnly = True
        Me.colReportDispName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colReportDispName.Width = 130
        '
        'colReportEditData
        '
        Me.colReportEditData.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colReportEditData.DataPropertyName = "EditData"
        Me.colReportEditData.Name = "colReportEditData"
        Me.colReportEditData.ReadOnly = True
        Me.colReportEditData.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colReportOutput
        '
        Me.colReportOutput.DataPropertyName = "Output"
        Me.colReportOutput.Name = "colReportOutput"
        Me.colReportOutput.Width = 60
        '
        'colReportImport
        '
        Me.colReportImport.DataPropertyName = "Import"
        Me.colReportImport.Name = "colReportImport"
        Me.colReportImport.Width = 60
        '
        'colReportTarget
        '
        Me.colReportTarget.DataPropertyName = "Target"
        Me.colReportTarget.Name = "colReportTarget"
        Me.colReportTarget.Width = 60
        '
        'cmdReportItemUp
        '
        Me.cmdReportItemUp.Location = New System.Drawing.Point(12, 330)
        Me.cmdReportItemUp.Name = "cmdReportItemUp"
        Me.cmdReportItemUp.Size = New System.Drawing.Size(75, 25)
        Me.cmdReportItemUp.TabIndex = 3
        Me.cmdReportItemUp.Text = "Up"
        Me.cmdReportItemUp.UseVisualStyleBackColor = True
        '
        'cmdReportItemDown
        '
        Me.cmdReportItemDown.Location = New System.Drawing.Point(93, 330)
        Me.cmdReportItemDown.Name = "cmdReportItemDown"
        Me.cmdReportItemDown.Size = New System.Drawing.Size(75, 25)
        Me.cmdReportItemDown.TabIndex = 4
        Me.cmdReportItemDown.Text = "Down"
        Me.cmdReportItemDown.UseVisualStyleBackColor = True
        '
        'cmdReplaceValue
        '
        Me.cmdReplaceValue.Location = New System.Drawing.Point(174, 330)
        Me.cmdReplaceValue.Name = "cmdReplaceValue"
        Me.cmdReplaceValue.Size = New System.Drawing.Size(100, 25)
        Me.cmdReplaceValue.TabIndex = 5
        Me.cmdReplaceValue.Text = "ReplaceValue"
        Me.cmdReplaceValue.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(392, 330)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 6
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(473, 330)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmReportItemOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(560, 367)
        Me.Controls.Add(Me.uctExcelFileName)
        Me.Controls.Add(Me.uctListName)
        Me.Controls.Add(Me.dgvListConfigItem)
        Me.Controls.Add(Me.cmdReportItemUp)
        Me.Controls.Add(Me.cmdReportItemDown)
        Me.Controls.Add(Me.cmdReplaceValue)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReportItemOrder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmReportItemOrder"
        CType(Me.dgvListConfigItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents uctExcelFileName As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents uctListName As ProDMAdminkit.uctItemLabelAndDDL
    Friend WithEvents dgvListConfigItem As System.Windows.Forms.DataGridView
    Friend WithEvents colReportColNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colReportDispName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colReportEditData As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colReportOutput As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colReportImport As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colReportTarget As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents cmdReportItemUp As System.Windows.Forms.Button
    Friend WithEvents cmdReportItemDown As System.Windows.Forms.Button
    Friend WithEvents cmdReplaceValue As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
End Class
