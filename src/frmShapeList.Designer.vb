<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShapeList
    Inherits cmpFormBaseAdminKit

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
        Me.components = New System.ComponentModel.Container()
        Me.trvShapeItem = New ProDMAdminkit.cmpTreeView()
        Me.cmdClose = New ProDMAdminkit.cmpButtonCancel()
        Me.cmsItem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTabAndExtClass = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmEditTabAndExtClass = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsItem.SuspendLayout()
        Me.cmsTabAndExtClass.SuspendLayout()
        Me.SuspendLayout()
        '
        'trvShapeItem
        '
        Me.trvShapeItem.Location = New System.Drawing.Point(12, 24)
        Me.trvShapeItem.Name = "trvShapeItem"
        Me.trvShapeItem.Size = New System.Drawing.Size(460, 546)
        Me.trvShapeItem.TabIndex = 0
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(397, 576)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmsItem
        '
        Me.cmsItem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEdit})
        Me.cmsItem.Name = "cmsItem"
        Me.cmsItem.Size = New System.Drawing.Size(181, 48)
        '
        'tsmEdit
        '
        Me.tsmEdit.Name = "tsmEdit"
        Me.tsmEdit.Size = New System.Drawing.Size(180, 22)
        Me.tsmEdit.Text = "tsmEdit"
        '
        'cmsTabAndExtClass
        '
        Me.cmsTabAndExtClass.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEditTabAndExtClass})
        Me.cmsTabAndExtClass.Name = "cmsTabAndExtClass"
        Me.cmsTabAndExtClass.Size = New System.Drawing.Size(177, 26)
        '
        'tsmEditTabAndExtClass
        '
        Me.tsmEditTabAndExtClass.Name = "tsmEditTabAndExtClass"
        Me.tsmEditTabAndExtClass.Size = New System.Drawing.Size(176, 22)
        Me.tsmEditTabAndExtClass.Text = "EditTabAndExtClass"
        '
        'frmShapeList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(484, 611)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.trvShapeItem)
        Me.Name = "frmShapeList"
        Me.Text = "図形別項目一覧"
        Me.cmsItem.ResumeLayout(False)
        Me.cmsTabAndExtClass.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents trvShapeItem As cmpTreeView
    Friend WithEvents cmdClose As cmpButtonCancel
    Friend WithEvents cmsItem As ContextMenuStrip
    Friend WithEvents tsmEdit As ToolStripMenuItem
    Friend WithEvents cmsTabAndExtClass As ContextMenuStrip
    Friend WithEvents tsmEditTabAndExtClass As ToolStripMenuItem
End Class
