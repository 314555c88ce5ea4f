<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportSettings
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
        Me.uctDecTreeStrYes = New ProDMAdminkit.uctItemLabelAndText()
        Me.uctDecTreeStrNo = New ProDMAdminkit.uctItemLabelAndText()
        Me.dgvReportVariable = New System.Windows.Forms.DataGridView()
        Me.dgvExcelFiles = New System.Windows.Forms.DataGridView()
        Me.colVariableSubCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVariableValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVariableComment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colExcelFileName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colConditionFlag = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colHierarchyFlag = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colDeleteShapeAllFlag = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colTargetRiskNotUpdateFlag = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colExChangeOrderSettingFlag = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        CType(Me.dgvReportVariable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvExcelFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uctDecTreeStrYes
        '
        Me.uctDecTreeStrYes.Location = New System.Drawing.Point(12, 12)
        Me.uctDecTreeStrYes.Name = "uctDecTreeStrYes"
        Me.uctDecTreeStrYes.Size = New System.Drawing.Size(282, 30)
        Me.uctDecTreeStrYes.TabIndex = 0
        '
        'uctDecTreeStrNo
        '
        Me.uctDecTreeStrNo.Location = New System.Drawing.Point(12, 44)
        Me.uctDecTreeStrNo.Name = "uctDecTreeStrNo"
        Me.uctDecTreeStrNo.Size = New System.Drawing.Size(282, 30)
        Me.uctDecTreeStrNo.TabIndex = 1
        '
        'dgvReportVariable
        '
        Me.dgvReportVariable.AllowUserToAddRows = False
        Me.dgvReportVariable.AllowUserToDeleteRows = False
        Me.dgvReportVariable.AutoGenerateColumns = False
        Me.dgvReportVariable.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colVariableSubCode, Me.colVariableValue, Me.colVariableComment})
        Me.dgvReportVariable.Location = New System.Drawing.Point(12, 82)
        Me.dgvReportVariable.MultiSelect = False
        Me.dgvReportVariable.Name = "dgvReportVariable"
        Me.dgvReportVariable.RowHeadersVisible = False
        Me.dgvReportVariable.Size = New System.Drawing.Size(536, 160)
        Me.dgvReportVariable.TabIndex = 2
        '
        'dgvExcelFiles
        '
        Me.dgvExcelFiles.AllowUserToAddRows = False
        Me.dgvExcelFiles.AllowUserToDeleteRows = False
        Me.dgvExcelFiles.AutoGenerateColumns = False
        Me.dgvExcelFiles.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colExcelFileName, Me.colConditionFlag, Me.colHierarchyFlag, Me.colDeleteShapeAllFlag, Me.colTargetRiskNotUpdateFlag, Me.colExChangeOrderSettingFlag})
        Me.dgvExcelFiles.Location = New System.Drawing.Point(12, 254)
        Me.dgvExcelFiles.MultiSelect = False
        Me.dgvExcelFiles.Name = "dgvExcelFiles"
        Me.dgvExcelFiles.RowHeadersVisible = False
        Me.dgvExcelFiles.Size = New System.Drawing.Size(536, 180)
        Me.dgvExcelFiles.TabIndex = 3
        '
        'colVariableSubCode
        '
        Me.colVariableSubCode.DataPropertyName = "SubCode"
        Me.colVariableSubCode.Name = "colVariableSubCode"
        Me.colVariableSubCode.ReadOnly = True
        Me.colVariableSubCode.Width = 60
        '
        'colVariableValue
        '
        Me.colVariableValue.DataPropertyName = "Value"
        Me.colVariableValue.Name = "colVariableValue"
        Me.colVariableValue.Width = 150
        '
        'colVariableComment
        '
        Me.colVariableComment.DataPropertyName = "Comment"
        Me.colVariableComment.Name = "colVariableComment"
        Me.colVariableComment.ReadOnly = True
        Me.colVariableComment.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        '
        'colExcelFileName
        '
        Me.colExcelFileName.DataPropertyName = "Name"
        Me.colExcelFileName.Name = "colExcelFileName"
        Me.colExcelFileName.ReadOnly = True
        Me.colExcelFileName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        '
        'colConditionFlag
        '
        Me.colConditionFlag.DataPropertyName = "ConditionFlagCheck"
        Me.colConditionFlag.Name = "colConditionFlag"
        Me.colConditionFlag.Width = 70
        '
        'colHierarchyFlag
        '
        Me.colHierarchyFlag.DataPropertyName = "HierarchyFlagCheck"
        Me.colHierarchyFlag.Name = "colHierarchyFlag"
        Me.colHierarchyFlag.Width = 70
        '
        'colDeleteShapeAllFlag
        '
        Me.colDeleteShapeAllFlag.DataPropertyName = "DeleteShapeAllFlagCheck"
        Me.colDeleteShapeAllFlag.Name = "colDeleteShapeAllFlag"
        Me.colDeleteShapeAllFlag.Width = 70
        '
        'colTargetRiskNotUpdateFlag
        '
        Me.colTargetRiskNotUpdateFlag.DataPropertyName = "TargetRiskNotUpdateFlagCheck"
        Me.colTargetRiskNotUpdateFlag.Name = "colTargetRiskNotUpdateFlag"
        Me.colTargetRiskNotUpdateFlag.Width = 70
        '
        'colExChangeOrderSettingFlag
        '
        Me.colExChangeOrderSettingFlag.DataPropertyName = "ExChangeOrderSettingFlagCheck"
        Me.colExChangeOrderSettingFlag.Name = "colExChangeOrderSettingFlag"
        Me.colExChangeOrderSettingFlag.Width = 70
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(392, 446)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(473, 446)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmReportSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(560, 483)
        Me.Controls.Add(Me.uctDecTreeStrYes)
        Me.Controls.Add(Me.uctDecTreeStrNo)
        Me.Controls.Add(Me.dgvReportVariable)
        Me.Controls.Add(Me.dgvExcelFiles)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReportSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmReportSettings"
        CType(Me.dgvReportVariable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvExcelFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents uctDecTreeStrYes As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents uctDecTreeStrNo As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents dgvReportVariable As System.Windows.Forms.DataGridView
    Friend WithEvents dgvExcelFiles As System.Windows.Forms.DataGridView
    Friend WithEvents colVariableSubCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVariableValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colVariableComment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExcelFileName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colConditionFlag As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colHierarchyFlag As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colDeleteShapeAllFlag As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colTargetRiskNotUpdateFlag As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colExChangeOrderSettingFlag As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
End Class
