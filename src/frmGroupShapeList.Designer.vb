<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroupShapeList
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
        Me.components = New System.ComponentModel.Container()
        Me.cmdClose = New ProDMAdminkit.cmpButtonCancel()
        Me.trvGroupItem = New ProDMAdminkit.cmpTreeView()
        Me.cmsNormalItem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmEditNormalItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsExtClass = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmEditExtClass = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddExtItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmChangeOrderExtItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDelExtClass = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsExtItem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmEditExtItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDeleteExtItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMoveExtItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTab = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmEditTab = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddExtClass = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmChangeOrderExtClass = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDelTab = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsGroup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAddTab = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMemoSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmInitChildAllItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsProcessInfo = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmEditProcessInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAddProcessItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmChangeOrderProcessItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsProcessInfoItem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmEditProcessInfoItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDelProcessInfoItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDetailDispSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmShapeNoDispSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsNormalItem.SuspendLayout()
        Me.cmsExtClass.SuspendLayout()
        Me.cmsExtItem.SuspendLayout()
        Me.cmsTab.SuspendLayout()
        Me.cmsGroup.SuspendLayout()
        Me.cmsProcessInfo.SuspendLayout()
        Me.cmsProcessInfoItem.SuspendLayout()
        Me.SuspendLayout()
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
        'trvGroupItem
        '
        Me.trvGroupItem.Location = New System.Drawing.Point(12, 24)
        Me.trvGroupItem.Name = "trvGroupItem"
        Me.trvGroupItem.Size = New System.Drawing.Size(460, 546)
        Me.trvGroupItem.TabIndex = 0
        '
        'cmsNormalItem
        '
        Me.cmsNormalItem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEditNormalItem})
        Me.cmsNormalItem.Name = "cmsGroupItem"
        Me.cmsNormalItem.Size = New System.Drawing.Size(157, 26)
        '
        'tsmEditNormalItem
        '
        Me.tsmEditNormalItem.Name = "tsmEditNormalItem"
        Me.tsmEditNormalItem.Size = New System.Drawing.Size(156, 22)
        Me.tsmEditNormalItem.Text = "EditNormalItem"
        '
        'cmsExtClass
        '
        Me.cmsExtClass.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEditExtClass, Me.tsmAddExtItem, Me.tsmChangeOrderExtItem, Me.tsmDelExtClass})
        Me.cmsExtClass.Name = "cmsExtClass"
        Me.cmsExtClass.Size = New System.Drawing.Size(184, 92)
        Me.cmsExtClass.Text = "拡張項目の追加"
        '
        'tsmEditExtClass
        '
        Me.tsmEditExtClass.Name = "tsmEditExtClass"
        Me.tsmEditExtClass.Size = New System.Drawing.Size(183, 22)
        Me.tsmEditExtClass.Text = "EditExtClass"
        '
        'tsmAddExtItem
        '
        Me.tsmAddExtItem.Name = "tsmAddExtItem"
        Me.tsmAddExtItem.Size = New System.Drawing.Size(183, 22)
        Me.tsmAddExtItem.Text = "AddExtItem"
        '
        'tsmChangeOrderExtItem
        '
        Me.tsmChangeOrderExtItem.Name = "tsmChangeOrderExtItem"
        Me.tsmChangeOrderExtItem.Size = New System.Drawing.Size(183, 22)
        Me.tsmChangeOrderExtItem.Text = "ChangeOrderExtItem"
        '
        'tsmDelExtClass
        '
        Me.tsmDelExtClass.Name = "tsmDelExtClass"
        Me.tsmDelExtClass.Size = New System.Drawing.Size(183, 22)
        Me.tsmDelExtClass.Text = "DelExtClass"
        '
        'cmsExtItem
        '
        Me.cmsExtItem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEditExtItem, Me.tsmDeleteExtItem, Me.tsmMoveExtItem})
        Me.cmsExtItem.Name = "cmsExtItem"
        Me.cmsExtItem.Size = New System.Drawing.Size(147, 70)
        '
        'tsmEditExtItem
        '
        Me.tsmEditExtItem.Name = "tsmEditExtItem"
        Me.tsmEditExtItem.Size = New System.Drawing.Size(146, 22)
        Me.tsmEditExtItem.Text = "EditExtItem"
        '
        'tsmDeleteExtItem
        '
        Me.tsmDeleteExtItem.Name = "tsmDeleteExtItem"
        Me.tsmDeleteExtItem.Size = New System.Drawing.Size(146, 22)
        Me.tsmDeleteExtItem.Text = "DeleteExtItem"
        '
        'tsmMoveExtItem
        '
        Me.tsmMoveExtItem.Name = "tsmMoveExtItem"
        Me.tsmMoveExtItem.Size = New System.Drawing.Size(146, 22)
        Me.tsmMoveExtItem.Text = "MoveExtItem"
        '
        'cmsTab
        '
        Me.cmsTab.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEditTab, Me.tsmAddExtClass, Me.tsmChangeOrderExtClass, Me.tsmDelTab})
        Me.cmsTab.Name = "cmsExtTab"
        Me.cmsTab.Size = New System.Drawing.Size(187, 92)
        '
        'tsmEditTab
        '
        Me.tsmEditTab.Name = "tsmEditTab"
        Me.tsmEditTab.Size = New System.Drawing.Size(186, 22)
        Me.tsmEditTab.Text = "EditTab"
        '
        'tsmAddExtClass
        '
        Me.tsmAddExtClass.Name = "tsmAddExtClass"
        Me.tsmAddExtClass.Size = New System.Drawing.Size(186, 22)
        Me.tsmAddExtClass.Text = "AddExtClass"
        '
        'tsmChangeOrderExtClass
        '
        Me.tsmChangeOrderExtClass.Name = "tsmChangeOrderExtClass"
        Me.tsmChangeOrderExtClass.Size = New System.Drawing.Size(186, 22)
        Me.tsmChangeOrderExtClass.Text = "ChangeOrderExtClass"
        '
        'tsmDelTab
        '
        Me.tsmDelTab.Name = "tsmDelTab"
        Me.tsmDelTab.Size = New System.Drawing.Size(186, 22)
        Me.tsmDelTab.Text = "DelTab"
        '
        'cmsGroup
        '
        Me.cmsGroup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddTab, Me.tsmMemoSetting, Me.tsmInitChildAllItem, Me.tsmDetailDispSetting, Me.tsmShapeNoDispSetting})
        Me.cmsGroup.Name = "cmsGroup"
        Me.cmsGroup.Size = New System.Drawing.Size(183, 136)
        '
        'tsmAddTab
        '
        Me.tsmAddTab.Name = "tsmAddTab"
        Me.tsmAddTab.Size = New System.Drawing.Size(182, 22)
        Me.tsmAddTab.Text = "AddTab"
        '
        'tsmMemoSetting
        '
        Me.tsmMemoSetting.Name = "tsmMemoSetting"
        Me.tsmMemoSetting.Size = New System.Drawing.Size(182, 22)
        Me.tsmMemoSetting.Text = "MemoSetting"
        '
        'tsmInitChildAllItem
        '
        Me.tsmInitChildAllItem.Name = "tsmInitChildAllItem"
        Me.tsmInitChildAllItem.Size = New System.Drawing.Size(182, 22)
        Me.tsmInitChildAllItem.Text = "InitChildAllItem"
        '
        'cmsProcessInfo
        '
        Me.cmsProcessInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEditProcessInfo, Me.tsmAddProcessItem, Me.tsmChangeOrderProcessItem})
        Me.cmsProcessInfo.Name = "cmsProcessInfo"
        Me.cmsProcessInfo.Size = New System.Drawing.Size(208, 70)
        '
        'tsmEditProcessInfo
        '
        Me.tsmEditProcessInfo.Name = "tsmEditProcessInfo"
        Me.tsmEditProcessInfo.Size = New System.Drawing.Size(207, 22)
        Me.tsmEditProcessInfo.Text = "EditProcessInfo"
        '
        'tsmAddProcessItem
        '
        Me.tsmAddProcessItem.Name = "tsmAddProcessItem"
        Me.tsmAddProcessItem.Size = New System.Drawing.Size(207, 22)
        Me.tsmAddProcessItem.Text = "AddProcessItem"
        '
        'tsmChangeOrderProcessItem
        '
        Me.tsmChangeOrderProcessItem.Name = "tsmChangeOrderProcessItem"
        Me.tsmChangeOrderProcessItem.Size = New System.Drawing.Size(207, 22)
        Me.tsmChangeOrderProcessItem.Text = "ChangeOrderProcessItem"
        '
        'cmsProcessInfoItem
        '
        Me.cmsProcessInfoItem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmEditProcessInfoItem, Me.tsmDelProcessInfoItem})
        Me.cmsProcessInfoItem.Name = "cmsProcessInfoItem"
        Me.cmsProcessInfoItem.Size = New System.Drawing.Size(179, 48)
        '
        'tsmEditProcessInfoItem
        '
        Me.tsmEditProcessInfoItem.Name = "tsmEditProcessInfoItem"
        Me.tsmEditProcessInfoItem.Size = New System.Drawing.Size(178, 22)
        Me.tsmEditProcessInfoItem.Text = "EditProcessInfoItem"
        '
        'tsmDelProcessInfoItem
        '
        Me.tsmDelProcessInfoItem.Name = "tsmDelProcessInfoItem"
        Me.tsmDelProcessInfoItem.Size = New System.Drawing.Size(178, 22)
        Me.tsmDelProcessInfoItem.Text = "DelProcessInfoItem"
        '
        'tsmDetailDispSetting
        '
        Me.tsmDetailDispSetting.Name = "tsmDetailDispSetting"
        Me.tsmDetailDispSetting.Size = New System.Drawing.Size(182, 22)
        Me.tsmDetailDispSetting.Text = "DetailDispSetting"
        '
        'tsmShapeNoDispSetting
        '
        Me.tsmShapeNoDispSetting.Name = "tsmShapeNoDispSetting"
        Me.tsmShapeNoDispSetting.Size = New System.Drawing.Size(182, 22)
        Me.tsmShapeNoDispSetting.Text = "ShapeNoDispSetting"
        '
        'frmGroupShapeList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(484, 611)
        Me.Controls.Add(Me.trvGroupItem)
        Me.Controls.Add(Me.cmdClose)
        Me.Name = "frmGroupShapeList"
        Me.Text = "図形グループ別項目一覧"
        Me.cmsNormalItem.ResumeLayout(False)
        Me.cmsExtClass.ResumeLayout(False)
        Me.cmsExtItem.ResumeLayout(False)
        Me.cmsTab.ResumeLayout(False)
        Me.cmsGroup.ResumeLayout(False)
        Me.cmsProcessInfo.ResumeLayout(False)
        Me.cmsProcessInfoItem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdClose As cmpButtonCancel
    Friend WithEvents trvGroupItem As cmpTreeView
    Friend WithEvents cmsNormalItem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmEditNormalItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsExtClass As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsExtItem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmAddExtItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmChangeOrderExtItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEditExtItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDeleteExtItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMoveExtItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEditExtClass As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsTab As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmAddExtClass As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmEditTab As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDelExtClass As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmChangeOrderExtClass As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsGroup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmMemoSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsProcessInfo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmEditProcessInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddTab As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddProcessItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsProcessInfoItem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmEditProcessInfoItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDelProcessInfoItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmChangeOrderProcessItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmInitChildAllItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDelTab As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDetailDispSetting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmShapeNoDispSetting As System.Windows.Forms.ToolStripMenuItem
End Class
