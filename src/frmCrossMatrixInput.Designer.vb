<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCrossMatrixInput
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
        Me.uctXItem = New ProDMAdminkit.uctItemLabelAndDDL()
        Me.uctYItem = New ProDMAdminkit.uctItemLabelAndDDL()
        Me.dgvCrossMatrix = New System.Windows.Forms.DataGridView()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        CType(Me.dgvCrossMatrix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uctXItem
        '
        Me.uctXItem.Location = New System.Drawing.Point(12, 12)
        Me.uctXItem.Name = "uctXItem"
        Me.uctXItem.Size = New System.Drawing.Size(282, 30)
        Me.uctXItem.TabIndex = 0
        '
        'uctYItem
        '
        Me.uctYItem.Location = New System.Drawing.Point(12, 48)
        Me.uctYItem.Name = "uctYItem"
        Me.uctYItem.Size = New System.Drawing.Size(282, 30)
        Me.uctYItem.TabIndex = 1
        '
        'dgvCrossMatrix
        '
        Me.dgvCrossMatrix.AllowUserToAddRows = False
        Me.dgvCrossMatrix.AllowUserToDeleteRows = False
        Me.dgvCrossMatrix.AllowUserToResizeRows = False
        Me.dgvCrossMatrix.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCrossMatrix.Location = New System.Drawing.Point(12, 84)
        Me.dgvCrossMatrix.Name = "dgvCrossMatrix"
        Me.dgvCrossMatrix.RowHeadersVisible = False
        Me.dgvCrossMatrix.RowTemplate.Height = 21
        Me.dgvCrossMatrix.Size = New System.Drawing.Size(460, 230)
        Me.dgvCrossMatrix.TabIndex = 2
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(316, 324)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(397, 324)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmCrossMatrixInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(484, 361)
        Me.Controls.Add(Me.uctXItem)
        Me.Controls.Add(Me.uctYItem)
        Me.Controls.Add(Me.dgvCrossMatrix)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCrossMatrixInput"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmCrossMatrixInput"
        CType(Me.dgvCrossMatrix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents uctXItem As ProDMAdminkit.uctItemLabelAndDDL
    Friend WithEvents uctYItem As ProDMAdminkit.uctItemLabelAndDDL
    Friend WithEvents dgvCrossMatrix As System.Windows.Forms.DataGridView
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
End Class
