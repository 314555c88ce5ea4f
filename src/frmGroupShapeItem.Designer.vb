<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroupShapeItem
    Inherits ProDMAdminkit.cmpFormBaseAdminKit

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkNecessary = New System.Windows.Forms.CheckBox()
        Me.uctItemAttribute = New uctItemAttribute()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New cmpButtonCancel()
        Me.uctInputType = New uctItemLabelAndDDL()
        Me.uctItemType = New uctItemLabelAndDDL()
        Me.uctLastUpdateDate = New uctItemLabelAndText()
        Me.uctInputLength = New uctItemLabelAndText()
        Me.uctItemName = New uctItemLabelAndText()
        Me.uctShapeGroupName = New uctItemLabelAndText()
        Me.uctItemDataList = New uctItemDataList()
        Me.cmdAutoCompute = New System.Windows.Forms.Button()
        Me.cmdDecTree = New System.Windows.Forms.Button()
        Me.lblExplainCommonItemMsg = New System.Windows.Forms.Label()
        Me.cmdCrossMatrix = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkNecessary
        '
        Me.chkNecessary.AutoSize = True
        Me.chkNecessary.Location = New System.Drawing.Point(190, 134)
        Me.chkNecessary.Name = "chkNecessary"
        Me.chkNecessary.Size = New System.Drawing.Size(78, 16)
        Me.chkNecessary.TabIndex = 3
        Me.chkNecessary.Text = "Necessary"
        Me.chkNecessary.UseVisualStyleBackColor = True
        '
        'uctItemAttribute
        '
        Me.uctItemAttribute.Location = New System.Drawing.Point(12, 114)
        Me.uctItemAttribute.Name = "uctItemAttribute"
        Me.uctItemAttribute.Size = New System.Drawing.Size(150, 51)
        Me.uctItemAttribute.TabIndex = 2
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(179, 503)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 11
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = Global.System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(260, 503)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'uctInputType
        '
        Me.uctInputType.Location = New System.Drawing.Point(12, 211)
        Me.uctInputType.Name = "uctInputType"
        Me.uctInputType.Size = New System.Drawing.Size(282, 30)
        Me.uctInputType.TabIndex = 8
        '
        'uctItemType
        '
        Me.uctItemType.Location = New System.Drawing.Point(12, 173)
        Me.uctItemType.Name = "uctItemType"
        Me.uctItemType.Size = New System.Drawing.Size(282, 30)
        Me.uctItemType.TabIndex = 4
        '
        'uctLastUpdateDate
        '
        Me.uctLastUpdateDate.Location = New System.Drawing.Point(12, 287)
        Me.uctLastUpdateDate.Name = "uctLastUpdateDate"
        Me.uctLastUpdateDate.Size = New System.Drawing.Size(282, 30)
        Me.uctLastUpdateDate.TabIndex = 9
        Me.uctLastUpdateDate.Visible = False
        '
        'uctInputLength
        '
        Me.uctInputLength.Location = New System.Drawing.Point(12, 249)
        Me.uctInputLength.Name = "uctInputLength"
        Me.uctInputLength.Size = New System.Drawing.Size(282, 30)
        Me.uctInputLength.TabIndex = 9
        '
        'uctItemName
        '
        Me.uctItemName.Location = New System.Drawing.Point(12, 76)
        Me.uctItemName.Name = "uctItemName"
        Me.uctItemName.Size = New System.Drawing.Size(282, 30)
        Me.uctItemName.TabIndex = 1
        '
        'uctShapeGroupName
        '
        Me.uctShapeGroupName.Location = New System.Drawing.Point(12, 38)
        Me.uctShapeGroupName.Name = "uctShapeGroupName"
        Me.uctShapeGroupName.Size = New System.Drawing.Size(282, 30)
        Me.uctShapeGroupName.TabIndex = 0
        '
        'uctItemDataList
        '
        Me.uctItemDataList.Location = New System.Drawing.Point(12, 287)
        Me.uctItemDataList.Name = "uctItemDataList"
        Me.uctItemDataList.Size = New System.Drawing.Size(320, 210)
        Me.uctItemDataList.TabIndex = 10
        '
        'cmdAutoCompute
        '
        Me.cmdAutoCompute.Location = New System.Drawing.Point(300, 173)
        Me.cmdAutoCompute.Name = "cmdAutoCompute"
        Me.cmdAutoCompute.Size = New System.Drawing.Size(91, 36)
        Me.cmdAutoCompute.TabIndex = 5
        Me.cmdAutoCompute.Text = "Auto Compute"
        Me.cmdAutoCompute.UseVisualStyleBackColor = True
        '
        'cmdDecTree
        '
        Me.cmdDecTree.Location = New System.Drawing.Point(300, 173)
        Me.cmdDecTree.Name = "cmdDecTree"
        Me.cmdDecTree.Size = New System.Drawing.Size(91, 36)
        Me.cmdDecTree.TabIndex = 6
        Me.cmdDecTree.Text = "ディシジョン ツリー"
        Me.cmdDecTree.UseVisualStyleBackColor = True
        '
        'lblExplainCommonItemMsg
        '
        Me.lblExplainCommonItemMsg.ForeColor = System.Drawing.Color.Red
        Me.lblExplainCommonItemMsg.Location = New System.Drawing.Point(12, 9)
        Me.lblExplainCommonItemMsg.Name = "lblExplainCommonItemMsg"
        Me.lblExplainCommonItemMsg.Size = New System.Drawing.Size(379, 26)
        Me.lblExplainCommonItemMsg.TabIndex = 13
        Me.lblExplainCommonItemMsg.Text = "ExplainCommonItemMsg"
        '
        'cmdCrossMatrix
        '
        Me.cmdCrossMatrix.Location = New System.Drawing.Point(300, 172)
        Me.cmdCrossMatrix.Name = "cmdCrossMatrix"
        Me.cmdCrossMatrix.Size = New System.Drawing.Size(91, 36)
        Me.cmdCrossMatrix.TabIndex = 7
        Me.cmdCrossMatrix.Text = "CrossMatrix"
        Me.cmdCrossMatrix.UseVisualStyleBackColor = True
        '
        'frmGroupShapeItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(395, 535)
        Me.Controls.Add(Me.cmdCrossMatrix)
        Me.Controls.Add(Me.lblExplainCommonItemMsg)
        Me.Controls.Add(Me.cmdAutoCompute)
        Me.Controls.Add(Me.cmdDecTree)
        Me.Controls.Add(Me.chkNecessary)
        Me.Controls.Add(Me.uctItemAttribute)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.uctInputType)
        Me.Controls.Add(Me.uctItemType)
        Me.Controls.Add(Me.uctInputLength)
        Me.Controls.Add(Me.uctItemName)
        Me.Controls.Add(Me.uctShapeGroupName)
        Me.Controls.Add(Me.uctItemDataList)
        Me.Controls.Add(Me.uctLastUpdateDate)
        Me.Name = "frmGroupShapeItem"
        Me.Text = "項目定義(図形グループ)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkNecessary As CheckBox
    Friend WithEvents uctItemAttribute As uctItemAttribute
    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As cmpButtonCancel
    Friend WithEvents uctInputType As uctItemLabelAndDDL
    Friend WithEvents uctItemType As uctItemLabelAndDDL
    Friend WithEvents uctLastUpdateDate As uctItemLabelAndText
    Friend WithEvents uctInputLength As uctItemLabelAndText
    Friend WithEvents uctItemName As uctItemLabelAndText
    Friend WithEvents uctShapeGroupName As uctItemLabelAndText
    Friend WithEvents uctItemDataList As uctItemDataList
    Friend WithEvents cmdAutoCompute As Button
    Friend WithEvents cmdDecTree As Button
    Friend WithEvents lblExplainCommonItemMsg As Label
    Friend WithEvents cmdCrossMatrix As Button
End Class
