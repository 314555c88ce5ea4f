<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetReplaceValue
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
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvReplaceValueList = New ProDMCommonAddin.cmpDataGridView4List()
        Me.cmsConfigItem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmAddList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDeleteList = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        CType(Me.dgvReplaceValueList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsConfigItem.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvReplaceValueList
        '
        Me.dgvReplaceValueList.AllowUserToAddRows = False
        Me.dgvReplaceValueList.AllowUserToDeleteRows = False
        Me.dgvReplaceValueList.AllowUserToResizeRows = False
        Me.dgvReplaceValueList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvReplaceValueList.ColDataAlign = Nothing
        Me.dgvReplaceValueList.ColDataRowHeaderToolHeader = Nothing
        Me.dgvReplaceValueList.ColDataType = Nothing
        Me.dgvReplaceValueList.ColHeader = Nothing
        Me.dgvReplaceValueList.ColLength = Nothing
        Me.dgvReplaceValueList.ColMaxlength = Nothing
        Me.dgvReplaceValueList.ColName = Nothing
        Me.dgvReplaceValueList.ColReadOnly = Nothing
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle39.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle39.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle39.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvReplaceValueList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle39
        Me.dgvReplaceValueList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvReplaceValueList.ColVisible = Nothing
        Me.dgvReplaceValueList.ContextMenuStrip = Me.cmsConfigItem
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle40.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle40.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle40.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle40.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(228, Byte), Integer))
        DataGridViewCellStyle40.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle40.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvReplaceValueList.DefaultCellStyle = DataGridViewCellStyle40
        Me.dgvReplaceValueList.dsBindingSource = Nothing
        Me.dgvReplaceValueList.dtTable = Nothing
        Me.dgvReplaceValueList.Location = New System.Drawing.Point(12, 12)
        Me.dgvReplaceValueList.MultiSelect = False
        Me.dgvReplaceValueList.Name = "dgvReplaceValueList"
        Me.dgvReplaceValueList.ReadOnly = True
        Me.dgvReplaceValueList.RowHeadersVisible = False
        Me.dgvReplaceValueList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvReplaceValueList.Size = New System.Drawing.Size(378, 197)
        Me.dgvReplaceValueList.StandardTab = True
        Me.dgvReplaceValueList.TabIndex = 0
        '
        'cmsConfigItem
        '
        Me.cmsConfigItem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAddList, Me.tsmDeleteList})
        Me.cmsConfigItem.Name = "cmsConfigItem"
        Me.cmsConfigItem.Size = New System.Drawing.Size(126, 48)
        '
        'tsmAddList
        '
        Me.tsmAddList.Name = "tsmAddList"
        Me.tsmAddList.Size = New System.Drawing.Size(125, 22)
        Me.tsmAddList.Text = "行追加"
        '
        'tsmDeleteList
        '
        Me.tsmDeleteList.Name = "tsmDeleteList"
        Me.tsmDeleteList.Size = New System.Drawing.Size(125, 22)
        Me.tsmDeleteList.Text = "DeleteList"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(218, 226)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Location = New System.Drawing.Point(313, 226)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmSetReplaceValue
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(402, 261)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.dgvReplaceValueList)
        Me.Name = "frmSetReplaceValue"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "置換設定"
        CType(Me.dgvReplaceValueList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsConfigItem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvReplaceValueList As ProDMCommonAddin.cmpDataGridView4List
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
    Friend WithEvents cmsConfigItem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmAddList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDeleteList As System.Windows.Forms.ToolStripMenuItem
End Class
