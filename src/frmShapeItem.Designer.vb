<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShapeItem
    Inherits cmpFormBaseAdminKit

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
        Me.chkUnUse = New System.Windows.Forms.CheckBox()
        Me.uctShapeGroupName = New ProDMAdminkit.uctItemLabelAndText()
        Me.uctShapeName = New ProDMAdminkit.uctItemLabelAndText()
        Me.uctItemName = New ProDMAdminkit.uctItemLabelAndText()
        Me.chkNecessary = New System.Windows.Forms.CheckBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        Me.uctInputType = New ProDMAdminkit.uctItemLabelAndDDL()
        Me.uctItemType = New ProDMAdminkit.uctItemLabelAndDDL()
        Me.uctLastUpdateDate = New ProDMAdminkit.uctItemLabelAndText()
        Me.uctInputLength = New ProDMAdminkit.uctItemLabelAndText()
        Me.uctItemDataList = New ProDMAdminkit.uctItemDataList()
        Me.cmdCrossMatrix = New System.Windows.Forms.Button()
        Me.SuspendLayout()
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
        'chkNecessary
        '
        Me.chkNecessary.AutoSize = True
        Me.chkNecessary.Location = New System.Drawing.Point(211, 132)
        Me.chkNecessary.Name = "chkNecessary"
        Me.chkNecessary.Size = New System.Drawing.Size(78, 16)
        Me.chkNecessary.TabIndex = 4
        Me.chkNecessary.Text = "Necessary"
        Me.chkNecessary.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(183, 494)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 11
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(264, 494)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'uctInputType
        '
        Me.uctInputType.Location = New System.Drawing.Point(17, 198)
        Me.uctInputType.Name = "uctInputType"
        Me.uctInputType.Size = New System.Drawing.Size(282, 30)
        Me.uctInputType.TabIndex = 6
        '
        'uctItemType
        '
        Me.uctItemType.Location = New System.Drawing.Point(17, 158)
        Me.uctItemType.Name = "uctItemType"
        Me.uctItemType.Size = New System.Drawing.Size(282, 30)
        Me.uctItemType.TabIndex = 5
        '
        'uctLastUpdateDate
        '
        Me.uctLastUpdateDate.Location = New System.Drawing.Point(17, 278)
        Me.uctLastUpdateDate.Name = "uctLastUpdateDate"
        Me.uctLastUpdateDate.Size = New System.Drawing.Size(282, 30)
        Me.uctLastUpdateDate.TabIndex = 8
        Me.uctLastUpdateDate.Visible = False
        '
        'uctInputLength
        '
        Me.uctInputLength.Location = New System.Drawing.Point(17, 238)
        Me.uctInputLength.Name = "uctInputLength"
        Me.uctInputLength.Size = New System.Drawing.Size(282, 30)
        Me.uctInputLength.TabIndex = 7
        '
        'uctItemDataList
        '
        Me.uctItemDataList.Location = New System.Drawing.Point(20, 278)
        Me.uctItemDataList.Name = "uctItemDataList"
        Me.uctItemDataList.Size = New System.Drawing.Size(320, 210)
        Me.uctItemDataList.TabIndex = 9
        '
        'cmdCrossMatrix
        '
        Me.cmdCrossMatrix.Location = New System.Drawing.Point(208, 278)
        Me.cmdCrossMatrix.Name = "cmdCrossMatrix"
        Me.cmdCrossMatrix.Size = New System.Drawing.Size(91, 36)
        Me.cmdCrossMatrix.TabIndex = 10
        Me.cmdCrossMatrix.Text = "CrossMatrix"
        Me.cmdCrossMatrix.UseVisualStyleBackColor = True
        '
        'frmShapeItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(352, 526)
        Me.Controls.Add(Me.cmdCrossMatrix)
        Me.Controls.Add(Me.chkNecessary)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.uctInputType)
        Me.Controls.Add(Me.uctItemType)
        Me.Controls.Add(Me.uctInputLength)
        Me.Controls.Add(Me.uctItemDataList)
        Me.Controls.Add(Me.uctItemName)
        Me.Controls.Add(Me.uctShapeName)
        Me.Controls.Add(Me.uctShapeGroupName)
        Me.Controls.Add(Me.chkUnUse)
        Me.Controls.Add(Me.uctLastUpdateDate)
        Me.Name = "frmShapeItem"
        Me.Text = "項目定義(図形)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkUnUse As System.Windows.Forms.CheckBox
    Friend WithEvents uctShapeGroupName As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents uctShapeName As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents uctItemName As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents chkNecessary As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
    Friend WithEvents uctInputType As ProDMAdminkit.uctItemLabelAndDDL
    Friend WithEvents uctItemType As ProDMAdminkit.uctItemLabelAndDDL
    Friend WithEvents uctLastUpdateDate As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents uctInputLength As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents uctItemDataList As ProDMAdminkit.uctItemDataList
    Friend WithEvents cmdCrossMatrix As System.Windows.Forms.Button
End Class
