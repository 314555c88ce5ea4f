<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDictionary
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
        Me.uctDictionaryShape = New ProDMAdminkit.uctItemLabelAndDDL()
        Me.uctDictionaryGroupID = New ProDMAdminkit.uctItemLabelAndDDL()
        Me.dgvDictionary = New ProDMCommonAddin.cmpDataGridView4List()
        Me.cmdDictionaryRowAdd = New System.Windows.Forms.Button()
        Me.cmdDictionaryRowDelete = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        CType(Me.dgvDictionary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'uctDictionaryShape
        '
        Me.uctDictionaryShape.Location = New System.Drawing.Point(12, 12)
        Me.uctDictionaryShape.Name = "uctDictionaryShape"
        Me.uctDictionaryShape.Size = New System.Drawing.Size(282, 30)
        Me.uctDictionaryShape.TabIndex = 0
        '
        'uctDictionaryGroupID
        '
        Me.uctDictionaryGroupID.Location = New System.Drawing.Point(310, 12)
        Me.uctDictionaryGroupID.Name = "uctDictionaryGroupID"
        Me.uctDictionaryGroupID.Size = New System.Drawing.Size(282, 30)
        Me.uctDictionaryGroupID.TabIndex = 1
        '
        'dgvDictionary
        '
        Me.dgvDictionary.AllowUserToAddRows = False
        Me.dgvDictionary.AllowUserToDeleteRows = False
        Me.dgvDictionary.Location = New System.Drawing.Point(12, 48)
        Me.dgvDictionary.Name = "dgvDictionary"
        Me.dgvDictionary.RowTemplate.Height = 21
        Me.dgvDictionary.Size = New System.Drawing.Size(736, 340)
        Me.dgvDictionary.TabIndex = 2
        '
        'cmdDictionaryRowAdd
        '
        Me.cmdDictionaryRowAdd.Location = New System.Drawing.Point(12, 396)
        Me.cmdDictionaryRowAdd.Name = "cmdDictionaryRowAdd"
        Me.cmdDictionaryRowAdd.Size = New System.Drawing.Size(75, 25)
        Me.cmdDictionaryRowAdd.TabIndex = 3
        Me.cmdDictionaryRowAdd.Text = "cmdDictionaryRowAdd"
        Me.cmdDictionaryRowAdd.UseVisualStyleBackColor = True
        '
        'cmdDictionaryRowDelete
        '
        Me.cmdDictionaryRowDelete.Location = New System.Drawing.Point(93, 396)
        Me.cmdDictionaryRowDelete.Name = "cmdDictionaryRowDelete"
        Me.cmdDictionaryRowDelete.Size = New System.Drawing.Size(75, 25)
        Me.cmdDictionaryRowDelete.TabIndex = 4
        Me.cmdDictionaryRowDelete.Text = "cmdDictionaryRowDelete"
        Me.cmdDictionaryRowDelete.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(592, 396)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 5
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(673, 396)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmDictionary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(760, 431)
        Me.Controls.Add(Me.uctDictionaryShape)
        Me.Controls.Add(Me.uctDictionaryGroupID)
        Me.Controls.Add(Me.dgvDictionary)
        Me.Controls.Add(Me.cmdDictionaryRowAdd)
        Me.Controls.Add(Me.cmdDictionaryRowDelete)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDictionary"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmDictionary"
        CType(Me.dgvDictionary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents uctDictionaryShape As ProDMAdminkit.uctItemLabelAndDDL
    Friend WithEvents uctDictionaryGroupID As ProDMAdminkit.uctItemLabelAndDDL
    Friend WithEvents dgvDictionary As ProDMCommonAddin.cmpDataGridView4List
    Friend WithEvents cmdDictionaryRowAdd As System.Windows.Forms.Button
    Friend WithEvents cmdDictionaryRowDelete As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
End Class
