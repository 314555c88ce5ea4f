<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDistFileCreate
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtSavePath = New System.Windows.Forms.TextBox()
        Me.lblSavePath = New System.Windows.Forms.Label()
        Me.txtComment = New ProDMCommonAddin.cmpTextBoxMultiLine()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.grpIncludedFile = New System.Windows.Forms.GroupBox()
        Me.dgvTemplate = New ProDMCommonAddin.cmpDataGridView4List()
        Me.cmdTemplateDel = New System.Windows.Forms.Button()
        Me.dgvCollection = New ProDMCommonAddin.cmpDataGridView4List()
        Me.cmdCollectionDel = New System.Windows.Forms.Button()
        Me.cmdTemplateAdd = New System.Windows.Forms.Button()
        Me.cmdCollectionAdd = New System.Windows.Forms.Button()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.lblCollection = New System.Windows.Forms.Label()
        Me.cmdSavePathRef = New System.Windows.Forms.Button()
        Me.lblCreator = New System.Windows.Forms.Label()
        Me.txtCreator = New System.Windows.Forms.TextBox()
        Me.digOpenTemplate = New System.Windows.Forms.OpenFileDialog()
        Me.digOpenCollection = New System.Windows.Forms.OpenFileDialog()
        Me.digSavePath = New System.Windows.Forms.SaveFileDialog()
        Me.grpIncludedFile.SuspendLayout()
        CType(Me.dgvTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(483, 375)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(67, 21)
        Me.cmdCancel.TabIndex = 30
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(404, 375)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(67, 21)
        Me.cmdOK.TabIndex = 29
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'txtSavePath
        '
        Me.txtSavePath.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtSavePath.Location = New System.Drawing.Point(104, 116)
        Me.txtSavePath.Name = "txtSavePath"
        Me.txtSavePath.Size = New System.Drawing.Size(373, 19)
        Me.txtSavePath.TabIndex = 22
        '
        'lblSavePath
        '
        Me.lblSavePath.AutoSize = True
        Me.lblSavePath.Location = New System.Drawing.Point(12, 119)
        Me.lblSavePath.Name = "lblSavePath"
        Me.lblSavePath.Size = New System.Drawing.Size(53, 12)
        Me.lblSavePath.TabIndex = 26
        Me.lblSavePath.Text = "SavePath"
        '
        'txtComment
        '
        Me.txtComment.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtComment.Location = New System.Drawing.Point(104, 42)
        Me.txtComment.Multiline = True
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(445, 68)
        Me.txtComment.TabIndex = 21
        '
        'lblComment
        '
        Me.lblComment.AutoSize = True
        Me.lblComment.Location = New System.Drawing.Point(12, 45)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(53, 12)
        Me.lblComment.TabIndex = 32
        Me.lblComment.Text = "Comment"
        '
        'grpIncludedFile
        '
        Me.grpIncludedFile.Controls.Add(Me.dgvTemplate)
        Me.grpIncludedFile.Controls.Add(Me.cmdTemplateDel)
        Me.grpIncludedFile.Controls.Add(Me.dgvCollection)
        Me.grpIncludedFile.Controls.Add(Me.cmdCollectionDel)
        Me.grpIncludedFile.Controls.Add(Me.cmdTemplateAdd)
        Me.grpIncludedFile.Controls.Add(Me.cmdCollectionAdd)
        Me.grpIncludedFile.Controls.Add(Me.lblTemplate)
        Me.grpIncludedFile.Controls.Add(Me.lblCollection)
        Me.grpIncludedFile.Location = New System.Drawing.Point(14, 155)
        Me.grpIncludedFile.Name = "grpIncludedFile"
        Me.grpIncludedFile.Size = New System.Drawing.Size(536, 214)
        Me.grpIncludedFile.TabIndex = 24
        Me.grpIncludedFile.TabStop = False
        Me.grpIncludedFile.Text = "IncludedFile"
        '
        'dgvTemplate
        '
        Me.dgvTemplate.AllowUserToAddRows = False
        Me.dgvTemplate.AllowUserToDeleteRows = False
        Me.dgvTemplate.AllowUserToResizeRows = False
        Me.dgvTemplate.ColDataAlign = Nothing
        Me.dgvTemplate.ColDataRowHeaderToolHeader = Nothing
        Me.dgvTemplate.ColDataType = Nothing
        Me.dgvTemplate.ColHeader = Nothing
        Me.dgvTemplate.ColLength = Nothing
        Me.dgvTemplate.ColMaxlength = Nothing
        Me.dgvTemplate.ColName = Nothing
        Me.dgvTemplate.ColReadOnly = Nothing
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTemplate.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTemplate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTemplate.ColVisible = Nothing
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(228, Byte), Integer))
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTemplate.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvTemplate.dsBindingSource = Nothing
        Me.dgvTemplate.dtTable = Nothing
        Me.dgvTemplate.Location = New System.Drawing.Point(90, 115)
        Me.dgvTemplate.MultiSelect = False
        Me.dgvTemplate.Name = "dgvTemplate"
        Me.dgvTemplate.ReadOnly = True
        Me.dgvTemplate.RowHeadersVisible = False
        Me.dgvTemplate.RowHeadersWidth = 25
        Me.dgvTemplate.RowTemplate.Height = 21
        Me.dgvTemplate.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTemplate.Size = New System.Drawing.Size(342, 84)
        Me.dgvTemplate.StandardTab = True
        Me.dgvTemplate.TabIndex = 38
        '
        'cmdTemplateDel
        '
        Me.cmdTemplateDel.Location = New System.Drawing.Point(438, 142)
        Me.cmdTemplateDel.Name = "cmdTemplateDel"
        Me.cmdTemplateDel.Size = New System.Drawing.Size(67, 21)
        Me.cmdTemplateDel.TabIndex = 40
        Me.cmdTemplateDel.Text = "del"
        Me.cmdTemplateDel.UseVisualStyleBackColor = True
        '
        'dgvCollection
        '
        Me.dgvCollection.AllowUserToAddRows = False
        Me.dgvCollection.AllowUserToDeleteRows = False
        Me.dgvCollection.AllowUserToResizeRows = False
        Me.dgvCollection.ColDataAlign = Nothing
        Me.dgvCollection.ColDataRowHeaderToolHeader = Nothing
        Me.dgvCollection.ColDataType = Nothing
        Me.dgvCollection.ColHeader = Nothing
        Me.dgvCollection.ColLength = Nothing
        Me.dgvCollection.ColMaxlength = Nothing
        Me.dgvCollection.ColName = Nothing
        Me.dgvCollection.ColReadOnly = Nothing
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCollection.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvCollection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCollection.ColVisible = Nothing
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(184, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(228, Byte), Integer))
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCollection.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvCollection.dsBindingSource = Nothing
        Me.dgvCollection.dtTable = Nothing
        Me.dgvCollection.Location = New System.Drawing.Point(90, 20)
        Me.dgvCollection.MultiSelect = False
        Me.dgvCollection.Name = "dgvCollection"
        Me.dgvCollection.ReadOnly = True
        Me.dgvCollection.RowHeadersVisible = False
        Me.dgvCollection.RowHeadersWidth = 25
        Me.dgvCollection.RowTemplate.Height = 21
        Me.dgvCollection.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvCollection.Size = New System.Drawing.Size(342, 84)
        Me.dgvCollection.StandardTab = True
        Me.dgvCollection.TabIndex = 37
        '
        'cmdCollectionDel
        '
        Me.cmdCollectionDel.Location = New System.Drawing.Point(438, 47)
        Me.cmdCollectionDel.Name = "cmdCollectionDel"
        Me.cmdCollectionDel.Size = New System.Drawing.Size(67, 21)
        Me.cmdCollectionDel.TabIndex = 39
        Me.cmdCollectionDel.Text = "del"
        Me.cmdCollectionDel.UseVisualStyleBackColor = True
        '
        'cmdTemplateAdd
        '
        Me.cmdTemplateAdd.Location = New System.Drawing.Point(438, 115)
        Me.cmdTemplateAdd.Name = "cmdTemplateAdd"
        Me.cmdTemplateAdd.Size = New System.Drawing.Size(67, 21)
        Me.cmdTemplateAdd.TabIndex = 28
        Me.cmdTemplateAdd.Text = "add"
        Me.cmdTemplateAdd.UseVisualStyleBackColor = True
        '
        'cmdCollectionAdd
        '
        Me.cmdCollectionAdd.Location = New System.Drawing.Point(438, 20)
        Me.cmdCollectionAdd.Name = "cmdCollectionAdd"
        Me.cmdCollectionAdd.Size = New System.Drawing.Size(67, 21)
        Me.cmdCollectionAdd.TabIndex = 26
        Me.cmdCollectionAdd.Text = "add"
        Me.cmdCollectionAdd.UseVisualStyleBackColor = True
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Location = New System.Drawing.Point(17, 115)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(52, 12)
        Me.lblTemplate.TabIndex = 30
        Me.lblTemplate.Text = "Template"
        '
        'lblCollection
        '
        Me.lblCollection.AutoSize = True
        Me.lblCollection.Location = New System.Drawing.Point(17, 20)
        Me.lblCollection.Name = "lblCollection"
        Me.lblCollection.Size = New System.Drawing.Size(56, 12)
        Me.lblCollection.TabIndex = 28
        Me.lblCollection.Text = "Collection"
        '
        'cmdSavePathRef
        '
        Me.cmdSavePathRef.Location = New System.Drawing.Point(483, 114)
        Me.cmdSavePathRef.Name = "cmdSavePathRef"
        Me.cmdSavePathRef.Size = New System.Drawing.Size(67, 21)
        Me.cmdSavePathRef.TabIndex = 23
        Me.cmdSavePathRef.Text = "ref"
        Me.cmdSavePathRef.UseVisualStyleBackColor = True
        '
        'lblCreator
        '
        Me.lblCreator.AutoSize = True
        Me.lblCreator.Location = New System.Drawing.Point(12, 15)
        Me.lblCreator.Name = "lblCreator"
        Me.lblCreator.Size = New System.Drawing.Size(41, 12)
        Me.lblCreator.TabIndex = 36
        Me.lblCreator.Text = "creator"
        '
        'txtCreator
        '
        Me.txtCreator.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtCreator.Location = New System.Drawing.Point(104, 12)
        Me.txtCreator.Name = "txtCreator"
        Me.txtCreator.Size = New System.Drawing.Size(342, 19)
        Me.txtCreator.TabIndex = 20
        '
        'frmDistFileCreate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(561, 405)
        Me.Controls.Add(Me.txtCreator)
        Me.Controls.Add(Me.lblCreator)
        Me.Controls.Add(Me.cmdSavePathRef)
        Me.Controls.Add(Me.grpIncludedFile)
        Me.Controls.Add(Me.txtComment)
        Me.Controls.Add(Me.lblComment)
        Me.Controls.Add(Me.txtSavePath)
        Me.Controls.Add(Me.lblSavePath)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Name = "frmDistFileCreate"
        Me.Text = "配布ファイル作成"
        Me.grpIncludedFile.ResumeLayout(False)
        Me.grpIncludedFile.PerformLayout()
        CType(Me.dgvTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents txtSavePath As TextBox
    Friend WithEvents lblSavePath As Label
    Friend WithEvents lblComment As Label
    Friend WithEvents grpIncludedFile As GroupBox
    Friend WithEvents cmdTemplateAdd As Button
    Friend WithEvents cmdCollectionAdd As Button
    Friend WithEvents lblTemplate As Label
    Friend WithEvents lblCollection As Label
    Friend WithEvents cmdSavePathRef As Button
    Friend WithEvents lblCreator As Label
    Friend WithEvents txtCreator As TextBox
    Friend WithEvents digOpenTemplate As OpenFileDialog
    Friend WithEvents digOpenCollection As OpenFileDialog
    Friend WithEvents digSavePath As SaveFileDialog
    Friend WithEvents txtComment As ProDMCommonAddin.cmpTextBoxMultiLine
    Friend WithEvents cmdTemplateDel As Button
    Friend WithEvents cmdCollectionDel As Button
    Friend WithEvents dgvCollection As ProDMCommonAddin.cmpDataGridView4List
    Friend WithEvents dgvTemplate As ProDMCommonAddin.cmpDataGridView4List
End Class
