<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDecisionTreeMenu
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
        Me.dgvQuestion = New System.Windows.Forms.DataGridView()
        Me.colQuestionDisplayId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQuestionContent = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.uctQuestionDisplayId = New ProDMAdminkit.uctItemLabelAndText()
        Me.uctQuestionContent = New ProDMAdminkit.uctItemLabelAndText()
        Me.cmdQuestionAdd = New System.Windows.Forms.Button()
        Me.cmdQuestionEdit = New System.Windows.Forms.Button()
        Me.cmdQuestionDelete = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        CType(Me.dgvQuestion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvQuestion
        '
        Me.dgvQuestion.AllowUserToAddRows = False
        Me.dgvQuestion.AllowUserToDeleteRows = False
        Me.dgvQuestion.AutoGenerateColumns = False
        Me.dgvQuestion.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colQuestionDisplayId, Me.colQuestionContent})
        Me.dgvQuestion.Location = New System.Drawing.Point(12, 12)
        Me.dgvQuestion.MultiSelect = False
        Me.dgvQuestion.Name = "dgvQuestion"
        Me.dgvQuestion.ReadOnly = True
        Me.dgvQuestion.RowHeadersVisible = False
        Me.dgvQuestion.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvQuestion.Size = New System.Drawing.Size(536, 220)
        Me.dgvQuestion.TabIndex = 0
        '
        'colQuestionDisplayId
        '
        Me.colQuestionDisplayId.DataPropertyName = "DisplayId"
        Me.colQuestionDisplayId.Name = "colQuestionDisplayId"
        Me.colQuestionDisplayId.Width = 100
        '
        'colQuestionContent
        '
        Me.colQuestionContent.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colQuestionContent.DataPropertyName = "Content"
        Me.colQuestionContent.Name = "colQuestionContent"
        '
        'uctQuestionDisplayId
        '
        Me.uctQuestionDisplayId.Location = New System.Drawing.Point(12, 244)
        Me.uctQuestionDisplayId.Name = "uctQuestionDisplayId"
        Me.uctQuestionDisplayId.Size = New System.Drawing.Size(282, 30)
        Me.uctQuestionDisplayId.TabIndex = 1
        '
        'uctQuestionContent
        '
        Me.uctQuestionContent.Location = New System.Drawing.Point(12, 280)
        Me.uctQuestionContent.Name = "uctQuestionContent"
        Me.uctQuestionContent.Size = New System.Drawing.Size(536, 30)
        Me.uctQuestionContent.TabIndex = 2
        '
        'cmdQuestionAdd
        '
        Me.cmdQuestionAdd.Location = New System.Drawing.Point(12, 326)
        Me.cmdQuestionAdd.Name = "cmdQuestionAdd"
        Me.cmdQuestionAdd.Size = New System.Drawing.Size(75, 25)
        Me.cmdQuestionAdd.TabIndex = 3
        Me.cmdQuestionAdd.Text = "Add"
        Me.cmdQuestionAdd.UseVisualStyleBackColor = True
        '
        'cmdQuestionEdit
        '
        Me.cmdQuestionEdit.Location = New System.Drawing.Point(93, 326)
        Me.cmdQuestionEdit.Name = "cmdQuestionEdit"
        Me.cmdQuestionEdit.Size = New System.Drawing.Size(75, 25)
        Me.cmdQuestionEdit.TabIndex = 4
        Me.cmdQuestionEdit.Text = "Edit"
        Me.cmdQuestionEdit.UseVisualStyleBackColor = True
        '
        'cmdQuestionDelete
        '
        Me.cmdQuestionDelete.Location = New System.Drawing.Point(174, 326)
        Me.cmdQuestionDelete.Name = "cmdQuestionDelete"
        Me.cmdQuestionDelete.Size = New System.Drawing.Size(75, 25)
        Me.cmdQuestionDelete.TabIndex = 5
        Me.cmdQuestionDelete.Text = "Delete"
        Me.cmdQuestionDelete.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(473, 326)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmDecisionTreeMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(560, 363)
        Me.Controls.Add(Me.dgvQuestion)
        Me.Controls.Add(Me.uctQuestionDisplayId)
        Me.Controls.Add(Me.uctQuestionContent)
        Me.Controls.Add(Me.cmdQuestionAdd)
        Me.Controls.Add(Me.cmdQuestionEdit)
        Me.Controls.Add(Me.cmdQuestionDelete)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDecisionTreeMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmDecisionTreeMenu"
        CType(Me.dgvQuestion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents dgvQuestion As System.Windows.Forms.DataGridView
    Friend WithEvents colQuestionDisplayId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuestionContent As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents uctQuestionDisplayId As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents uctQuestionContent As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents cmdQuestionAdd As System.Windows.Forms.Button
    Friend WithEvents cmdQuestionEdit As System.Windows.Forms.Button
    Friend WithEvents cmdQuestionDelete As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
End Class
