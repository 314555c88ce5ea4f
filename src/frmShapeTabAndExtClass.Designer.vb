<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShapeTabAndExtClass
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
        Me.uctShapeGroupName = New ProDMAdminkit.uctItemLabelAndText()
        Me.uctShapeName = New ProDMAdminkit.uctItemLabelAndText()
        Me.uctItemName = New ProDMAdminkit.uctItemLabelAndText()
        Me.chkUnUse = New System.Windows.Forms.CheckBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        Me.SuspendLayout()
        '
        'uctShapeGroupName
        '
        Me.uctShapeGroupName.Location = New System.Drawing.Point(17, 12)
        Me.uctShapeGroupName.Name = "uctShapeGroupName"
        Me.uctShapeGroupName.Size = New System.Drawing.Size(290, 30)
        Me.uctShapeGroupName.TabIndex = 0
        '
        'uctShapeName
        '
        Me.uctShapeName.Location = New System.Drawing.Point(17, 52)
        Me.uctShapeName.Name = "uctShapeName"
        Me.uctShapeName.Size = New System.Drawing.Size(290, 30)
        Me.uctShapeName.TabIndex = 1
        '
        'uctItemName
        '
        Me.uctItemName.Location = New System.Drawing.Point(17, 92)
        Me.uctItemName.Name = "uctItemName"
        Me.uctItemName.Size = New System.Drawing.Size(290, 30)
        Me.uctItemName.TabIndex = 2
        '
        'chkUnUse
        '
        Me.chkUnUse.AutoSize = True
        Me.chkUnUse.Location = New System.Drawing.Point(19, 132)
        Me.chkUnUse.Name = "chkUnUse"
        Me.chkUnUse.Size = New System.Drawing.Size(58, 16)
        Me.chkUnUse.TabIndex = 3
        Me.chkUnUse.Text = "UnUse"
        Me.chkUnUse.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(151, 166)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(232, 166)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmShapeTabAndExtClass
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(324, 203)
        Me.Controls.Add(Me.uctShapeGroupName)
        Me.Controls.Add(Me.uctShapeName)
        Me.Controls.Add(Me.uctItemName)
        Me.Controls.Add(Me.chkUnUse)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShapeTabAndExtClass"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmShapeTabAndExtClass"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents uctShapeGroupName As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents uctShapeName As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents uctItemName As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents chkUnUse As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
End Class
