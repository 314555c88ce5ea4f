<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDistFileImport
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
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdDistributionFilePath = New System.Windows.Forms.Button
		Me.grbDistributionInfo = New System.Windows.Forms.GroupBox
		Me.txtProductVersion = New System.Windows.Forms.TextBox
		Me.lblProductVersion = New System.Windows.Forms.Label
		Me.cmdLoadDefault = New System.Windows.Forms.Button
		Me.txtDistributionComment = New System.Windows.Forms.TextBox
		Me.lblDistributionComment = New System.Windows.Forms.Label
		Me.txtCreateDate = New System.Windows.Forms.TextBox
		Me.lblCreateDate = New System.Windows.Forms.Label
		Me.txtCreator = New System.Windows.Forms.TextBox
		Me.lblDistCreator = New System.Windows.Forms.Label
		Me.txtVersion = New System.Windows.Forms.TextBox
		Me.lblVersion = New System.Windows.Forms.Label
		Me.txtDistributionFilePath = New System.Windows.Forms.TextBox
		Me.lblDistributionFilePath = New System.Windows.Forms.Label
		Me.lblTestModeOn = New System.Windows.Forms.Label
		Me.grbDistributionInfo.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(469, 330)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(67, 21)
		Me.cmdCancel.TabIndex = 5
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(390, 330)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(67, 21)
		Me.cmdOK.TabIndex = 4
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'cmdDistributionFilePath
		'
		Me.cmdDistributionFilePath.Location = New System.Drawing.Point(459, 25)
		Me.cmdDistributionFilePath.Name = "cmdDistributionFilePath"
		Me.cmdDistributionFilePath.Size = New System.Drawing.Size(67, 21)
		Me.cmdDistributionFilePath.TabIndex = 2
		Me.cmdDistributionFilePath.Text = "ref"
		Me.cmdDistributionFilePath.UseVisualStyleBackColor = True
		'
		'grbDistributionInfo
		'
		Me.grbDistributionInfo.Controls.Add(Me.txtProductVersion)
		Me.grbDistributionInfo.Controls.Add(Me.lblProductVersion)
		Me.grbDistributionInfo.Controls.Add(Me.cmdLoadDefault)
		Me.grbDistributionInfo.Controls.Add(Me.txtDistributionComment)
		Me.grbDistributionInfo.Controls.Add(Me.lblDistributionComment)
		Me.grbDistributionInfo.Controls.Add(Me.txtCreateDate)
		Me.grbDistributionInfo.Controls.Add(Me.lblCreateDate)
		Me.grbDistributionInfo.Controls.Add(Me.txtCreator)
		Me.grbDistributionInfo.Controls.Add(Me.lblDistCreator)
		Me.grbDistributionInfo.Controls.Add(Me.txtVersion)
		Me.grbDistributionInfo.Controls.Add(Me.lblVersion)
		Me.grbDistributionInfo.Location = New System.Drawing.Point(21, 62)
		Me.grbDistributionInfo.Name = "grbDistributionInfo"
		Me.grbDistributionInfo.Size = New System.Drawing.Size(515, 260)
		Me.grbDistributionInfo.TabIndex = 3
		Me.grbDistributionInfo.TabStop = False
		Me.grbDistributionInfo.Text = "distributionInfo"
		'
		'txtProductVersion
		'
		Me.txtProductVersion.Enabled = False
		Me.txtProductVersion.Location = New System.Drawing.Point(125, 18)
		Me.txtProductVersion.Name = "txtProductVersion"
		Me.txtProductVersion.Size = New System.Drawing.Size(380, 22)
		Me.txtProductVersion.TabIndex = 5
		'
		'lblProductVersion
		'
		Me.lblProductVersion.AutoSize = True
		Me.lblProductVersion.Location = New System.Drawing.Point(20, 21)
		Me.lblProductVersion.Name = "lblProductVersion"
		Me.lblProductVersion.Size = New System.Drawing.Size(53, 15)
		Me.lblProductVersion.TabIndex = 0
		Me.lblProductVersion.Text = "version"
		'
		'cmdLoadDefault
		'
		Me.cmdLoadDefault.Location = New System.Drawing.Point(383, 233)
		Me.cmdLoadDefault.Name = "cmdLoadDefault"
		Me.cmdLoadDefault.Size = New System.Drawing.Size(122, 21)
		Me.cmdLoadDefault.TabIndex = 10
		Me.cmdLoadDefault.Text = "Import Default"
		Me.cmdLoadDefault.UseVisualStyleBackColor = True
		'
		'txtDistributionComment
		'
		Me.txtDistributionComment.Location = New System.Drawing.Point(125, 154)
		Me.txtDistributionComment.Multiline = True
		Me.txtDistributionComment.Name = "txtDistributionComment"
		Me.txtDistributionComment.ReadOnly = True
		Me.txtDistributionComment.Size = New System.Drawing.Size(380, 69)
		Me.txtDistributionComment.TabIndex = 9
		'
		'lblDistributionComment
		'
		Me.lblDistributionComment.AutoSize = True
		Me.lblDistributionComment.Location = New System.Drawing.Point(20, 157)
		Me.lblDistributionComment.Name = "lblDistributionComment"
		Me.lblDistributionComment.Size = New System.Drawing.Size(66, 15)
		Me.lblDistributionComment.TabIndex = 4
		Me.lblDistributionComment.Text = "comment"
		'
		'txtCreateDate
		'
		Me.txtCreateDate.Enabled = False
		Me.txtCreateDate.Location = New System.Drawing.Point(125, 120)
		Me.txtCreateDate.Name = "txtCreateDate"
		Me.txtCreateDate.Size = New System.Drawing.Size(380, 22)
		Me.txtCreateDate.TabIndex = 8
		'
		'lblCreateDate
		'
		Me.lblCreateDate.AutoSize = True
		Me.lblCreateDate.Location = New System.Drawing.Point(20, 123)
		Me.lblCreateDate.Name = "lblCreateDate"
		Me.lblCreateDate.Size = New System.Drawing.Size(78, 15)
		Me.lblCreateDate.TabIndex = 3
		Me.lblCreateDate.Text = "createDate"
		'
		'txtCreator
		'
		Me.txtCreator.Enabled = False
		Me.txtCreator.Location = New System.Drawing.Point(125, 86)
		Me.txtCreator.Name = "txtCreator"
		Me.txtCreator.Size = New System.Drawing.Size(380, 22)
		Me.txtCreator.TabIndex = 7
		'
		'lblDistCreator
		'
		Me.lblDistCreator.AutoSize = True
		Me.lblDistCreator.Location = New System.Drawing.Point(20, 89)
		Me.lblDistCreator.Name = "lblDistCreator"
		Me.lblDistCreator.Size = New System.Drawing.Size(53, 15)
		Me.lblDistCreator.TabIndex = 2
		Me.lblDistCreator.Text = "creator"
		'
		'txtVersion
		'
		Me.txtVersion.Enabled = False
		Me.txtVersion.Location = New System.Drawing.Point(125, 52)
		Me.txtVersion.Name = "txtVersion"
		Me.txtVersion.Size = New System.Drawing.Size(380, 22)
		Me.txtVersion.TabIndex = 6
		'
		'lblVersion
		'
		Me.lblVersion.AutoSize = True
		Me.lblVersion.Location = New System.Drawing.Point(20, 55)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.Size = New System.Drawing.Size(53, 15)
		Me.lblVersion.TabIndex = 1
		Me.lblVersion.Text = "version"
		'
		'txtDistributionFilePath
		'
		Me.txtDistributionFilePath.Location = New System.Drawing.Point(123, 27)
		Me.txtDistributionFilePath.Name = "txtDistributionFilePath"
		Me.txtDistributionFilePath.Size = New System.Drawing.Size(330, 22)
		Me.txtDistributionFilePath.TabIndex = 1
		'
		'lblDistributionFilePath
		'
		Me.lblDistributionFilePath.AutoSize = True
		Me.lblDistributionFilePath.Location = New System.Drawing.Point(31, 29)
		Me.lblDistributionFilePath.Name = "lblDistributionFilePath"
		Me.lblDistributionFilePath.Size = New System.Drawing.Size(98, 15)
		Me.lblDistributionFilePath.TabIndex = 0
		Me.lblDistributionFilePath.Text = "distributionFile"
		'
		'lblTestModeOn
		'
		Me.lblTestModeOn.AutoSize = True
		Me.lblTestModeOn.Location = New System.Drawing.Point(23, 339)
		Me.lblTestModeOn.Name = "lblTestModeOn"
		Me.lblTestModeOn.Size = New System.Drawing.Size(89, 15)
		Me.lblTestModeOn.TabIndex = 6
		Me.lblTestModeOn.Text = "TestModeOn"
		Me.lblTestModeOn.Visible = False
		'
		'frmDistFileImport
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(552, 358)
		Me.Controls.Add(Me.lblTestModeOn)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdDistributionFilePath)
		Me.Controls.Add(Me.grbDistributionInfo)
		Me.Controls.Add(Me.txtDistributionFilePath)
		Me.Controls.Add(Me.lblDistributionFilePath)
		Me.Name = "frmDistFileImport"
		Me.Text = "配布ファイル取込"
		Me.grbDistributionInfo.ResumeLayout(False)
		Me.grbDistributionInfo.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents cmdDistributionFilePath As System.Windows.Forms.Button
	Friend WithEvents grbDistributionInfo As System.Windows.Forms.GroupBox
	Friend WithEvents cmdLoadDefault As System.Windows.Forms.Button
	Friend WithEvents txtDistributionComment As System.Windows.Forms.TextBox
	Friend WithEvents lblDistributionComment As System.Windows.Forms.Label
	Friend WithEvents txtCreateDate As System.Windows.Forms.TextBox
	Friend WithEvents lblCreateDate As System.Windows.Forms.Label
	Friend WithEvents txtCreator As System.Windows.Forms.TextBox
	Friend WithEvents lblDistCreator As System.Windows.Forms.Label
	Friend WithEvents txtVersion As System.Windows.Forms.TextBox
	Friend WithEvents lblVersion As System.Windows.Forms.Label
	Friend WithEvents txtDistributionFilePath As System.Windows.Forms.TextBox
	Friend WithEvents lblDistributionFilePath As System.Windows.Forms.Label
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents txtProductVersion As System.Windows.Forms.TextBox
	Friend WithEvents lblProductVersion As System.Windows.Forms.Label
	Friend WithEvents lblTestModeOn As System.Windows.Forms.Label
End Class
