<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainMenu
    Inherits cmpFormBaseAdminKit

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Me.grpItemMainte = New System.Windows.Forms.GroupBox()
        Me.cmdDecTreeMainte = New System.Windows.Forms.Button()
        Me.cmdShapeList = New System.Windows.Forms.Button()
        Me.cmdGroupeShapeList = New System.Windows.Forms.Button()
        Me.grpReportMainte = New System.Windows.Forms.GroupBox()
        Me.cmdReportOtherSetting = New System.Windows.Forms.Button()
        Me.cmdReportOutputSetting = New System.Windows.Forms.Button()
        Me.cmdReportRayOut = New System.Windows.Forms.Button()
        Me.grpDictionaryMainte = New System.Windows.Forms.GroupBox()
        Me.cmdDictionaryImport = New System.Windows.Forms.Button()
        Me.cmdDictionaryExport = New System.Windows.Forms.Button()
        Me.cmdDictionaryMainte = New System.Windows.Forms.Button()
        Me.grpDistFileMainte = New System.Windows.Forms.GroupBox()
        Me.cmdSelectPalette = New System.Windows.Forms.Button()
        Me.cmdDistFileCreate = New System.Windows.Forms.Button()
        Me.cmdDistFileImport = New System.Windows.Forms.Button()
        Me.cmdEnd = New ProDMAdminkit.cmpButtonCancel()
        Me.cmdSwitchTestMode = New System.Windows.Forms.Button()
        Me.lblTestModeOn = New System.Windows.Forms.Label()
        Me.lblAppVersion = New System.Windows.Forms.Label()
        Me.lblAppVersionNo = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.grpItemMainte.SuspendLayout()
        Me.grpReportMainte.SuspendLayout()
        Me.grpDictionaryMainte.SuspendLayout()
        Me.grpDistFileMainte.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpItemMainte
        '
        Me.grpItemMainte.Controls.Add(Me.cmdDecTreeMainte)
        Me.grpItemMainte.Controls.Add(Me.cmdShapeList)
        Me.grpItemMainte.Controls.Add(Me.cmdGroupeShapeList)
        Me.grpItemMainte.Location = New System.Drawing.Point(26, 34)
        Me.grpItemMainte.Name = "grpItemMainte"
        Me.grpItemMainte.Size = New System.Drawing.Size(197, 153)
        Me.grpItemMainte.TabIndex = 0
        Me.grpItemMainte.TabStop = False
        Me.grpItemMainte.Text = "ItemMainte"
        '
        'cmdDecTreeMainte
        '
        Me.cmdDecTreeMainte.Location = New System.Drawing.Point(22, 100)
        Me.cmdDecTreeMainte.Name = "cmdDecTreeMainte"
        Me.cmdDecTreeMainte.Size = New System.Drawing.Size(147, 35)
        Me.cmdDecTreeMainte.TabIndex = 2
        Me.cmdDecTreeMainte.Text = "DecTreeMainte"
        Me.cmdDecTreeMainte.UseVisualStyleBackColor = True
        '
        'cmdShapeList
        '
        Me.cmdShapeList.Location = New System.Drawing.Point(22, 59)
        Me.cmdShapeList.Name = "cmdShapeList"
        Me.cmdShapeList.Size = New System.Drawing.Size(147, 35)
        Me.cmdShapeList.TabIndex = 1
        Me.cmdShapeList.Text = "ShapeList"
        Me.cmdShapeList.UseVisualStyleBackColor = True
        '
        'cmdGroupeShapeList
        '
        Me.cmdGroupeShapeList.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdGroupeShapeList.Location = New System.Drawing.Point(22, 18)
        Me.cmdGroupeShapeList.Name = "cmdGroupeShapeList"
        Me.cmdGroupeShapeList.Size = New System.Drawing.Size(147, 35)
        Me.cmdGroupeShapeList.TabIndex = 0
        Me.cmdGroupeShapeList.Text = "GroupeShapeList"
        Me.cmdGroupeShapeList.UseVisualStyleBackColor = True
        '
        'grpReportMainte
        '
        Me.grpReportMainte.Controls.Add(Me.cmdReportOtherSetting)
        Me.grpReportMainte.Controls.Add(Me.cmdReportOutputSetting)
        Me.grpReportMainte.Controls.Add(Me.cmdReportRayOut)
        Me.grpReportMainte.Location = New System.Drawing.Point(268, 34)
        Me.grpReportMainte.Name = "grpReportMainte"
        Me.grpReportMainte.Size = New System.Drawing.Size(197, 153)
        Me.grpReportMainte.TabIndex = 2
        Me.grpReportMainte.TabStop = False
        Me.grpReportMainte.Text = "ReportMainte"
        '
        'cmdReportOtherSetting
        '
        Me.cmdReportOtherSetting.Location = New System.Drawing.Point(29, 100)
        Me.cmdReportOtherSetting.Name = "cmdReportOtherSetting"
        Me.cmdReportOtherSetting.Size = New System.Drawing.Size(147, 35)
        Me.cmdReportOtherSetting.TabIndex = 2
        Me.cmdReportOtherSetting.Text = "ReportOtherSetting"
        Me.cmdReportOtherSetting.UseVisualStyleBackColor = True
        '
        'cmdReportOutputSetting
        '
        Me.cmdReportOutputSetting.Location = New System.Drawing.Point(29, 59)
        Me.cmdReportOutputSetting.Name = "cmdReportOutputSetting"
        Me.cmdReportOutputSetting.Size = New System.Drawing.Size(147, 35)
        Me.cmdReportOutputSetting.TabIndex = 1
        Me.cmdReportOutputSetting.Text = "ReportOutputSetting"
        Me.cmdReportOutputSetting.UseVisualStyleBackColor = True
        '
        'cmdReportRayOut
        '
        Me.cmdReportRayOut.Location = New System.Drawing.Point(29, 18)
        Me.cmdReportRayOut.Name = "cmdReportRayOut"
        Me.cmdReportRayOut.Size = New System.Drawing.Size(147, 35)
        Me.cmdReportRayOut.TabIndex = 0
        Me.cmdReportRayOut.Text = "ReportRayOut"
        Me.cmdReportRayOut.UseVisualStyleBackColor = True
        '
        'grpDictionaryMainte
        '
        Me.grpDictionaryMainte.Controls.Add(Me.cmdDictionaryImport)
        Me.grpDictionaryMainte.Controls.Add(Me.cmdDictionaryExport)
        Me.grpDictionaryMainte.Controls.Add(Me.cmdDictionaryMainte)
        Me.grpDictionaryMainte.Location = New System.Drawing.Point(26, 209)
        Me.grpDictionaryMainte.Name = "grpDictionaryMainte"
        Me.grpDictionaryMainte.Size = New System.Drawing.Size(197, 151)
        Me.grpDictionaryMainte.TabIndex = 1
        Me.grpDictionaryMainte.TabStop = False
        Me.grpDictionaryMainte.Text = "DictionaryMainte"
        '
        'cmdDictionaryImport
        '
        Me.cmdDictionaryImport.Location = New System.Drawing.Point(22, 100)
        Me.cmdDictionaryImport.Name = "cmdDictionaryImport"
        Me.cmdDictionaryImport.Size = New System.Drawing.Size(147, 35)
        Me.cmdDictionaryImport.TabIndex = 2
        Me.cmdDictionaryImport.Text = "DictionaryImport"
        Me.cmdDictionaryImport.UseVisualStyleBackColor = True
        '
        'cmdDictionaryExport
        '
        Me.cmdDictionaryExport.Location = New System.Drawing.Point(22, 59)
        Me.cmdDictionaryExport.Name = "cmdDictionaryExport"
        Me.cmdDictionaryExport.Size = New System.Drawing.Size(147, 35)
        Me.cmdDictionaryExport.TabIndex = 1
        Me.cmdDictionaryExport.Text = "DictionaryExport"
        Me.cmdDictionaryExport.UseVisualStyleBackColor = True
        '
        'cmdDictionaryMainte
        '
        Me.cmdDictionaryMainte.Location = New System.Drawing.Point(22, 18)
        Me.cmdDictionaryMainte.Name = "cmdDictionaryMainte"
        Me.cmdDictionaryMainte.Size = New System.Drawing.Size(147, 35)
        Me.cmdDictionaryMainte.TabIndex = 0
        Me.cmdDictionaryMainte.Text = "DictionaryMainte"
        Me.cmdDictionaryMainte.UseVisualStyleBackColor = True
        '
        'grpDistFileMainte
        '
        Me.grpDistFileMainte.Controls.Add(Me.cmdSelectPalette)
        Me.grpDistFileMainte.Controls.Add(Me.cmdDistFileCreate)
        Me.grpDistFileMainte.Controls.Add(Me.cmdDistFileImport)
        Me.grpDistFileMainte.Location = New System.Drawing.Point(268, 209)
        Me.grpDistFileMainte.Name = "grpDistFileMainte"
        Me.grpDistFileMainte.Size = New System.Drawing.Size(197, 151)
        Me.grpDistFileMainte.TabIndex = 3
        Me.grpDistFileMainte.TabStop = False
        Me.grpDistFileMainte.Text = "DistFileMainte"
        '
        'cmdSelectPalette
        '
        Me.cmdSelectPalette.Location = New System.Drawing.Point(29, 100)
        Me.cmdSelectPalette.Name = "cmdSelectPalette"
        Me.cmdSelectPalette.Size = New System.Drawing.Size(147, 35)
        Me.cmdSelectPalette.TabIndex = 2
        Me.cmdSelectPalette.Text = "SelectPalette"
        Me.cmdSelectPalette.UseVisualStyleBackColor = True
        '
        'cmdDistFileCreate
        '
        Me.cmdDistFileCreate.Location = New System.Drawing.Point(29, 59)
        Me.cmdDistFileCreate.Name = "cmdDistFileCreate"
        Me.cmdDistFileCreate.Size = New System.Drawing.Size(147, 35)
        Me.cmdDistFileCreate.TabIndex = 1
        Me.cmdDistFileCreate.Text = "DistFileCreate"
        Me.cmdDistFileCreate.UseVisualStyleBackColor = True
        '
        'cmdDistFileImport
        '
        Me.cmdDistFileImport.Location = New System.Drawing.Point(29, 18)
        Me.cmdDistFileImport.Name = "cmdDistFileImport"
        Me.cmdDistFileImport.Size = New System.Drawing.Size(147, 35)
        Me.cmdDistFileImport.TabIndex = 0
        Me.cmdDistFileImport.Text = "DistFileImport"
        Me.cmdDistFileImport.UseVisualStyleBackColor = True
        '
        'cmdEnd
        '
        Me.cmdEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdEnd.Location = New System.Drawing.Point(381, 385)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(83, 23)
        Me.cmdEnd.TabIndex = 4
        Me.cmdEnd.Text = "End"
        Me.cmdEnd.UseVisualStyleBackColor = True
        '
        'cmdSwitchTestMode
        '
        Me.cmdSwitchTestMode.Location = New System.Drawing.Point(26, 373)
        Me.cmdSwitchTestMode.Name = "cmdSwitchTestMode"
        Me.cmdSwitchTestMode.Size = New System.Drawing.Size(110, 35)
        Me.cmdSwitchTestMode.TabIndex = 5
        Me.cmdSwitchTestMode.Text = "SwitchTestMode"
        Me.cmdSwitchTestMode.UseVisualStyleBackColor = True
        '
        'lblTestModeOn
        '
        Me.lblTestModeOn.AutoSize = True
        Me.lblTestModeOn.ForeColor = System.Drawing.Color.Red
        Me.lblTestModeOn.Location = New System.Drawing.Point(154, 385)
        Me.lblTestModeOn.Name = "lblTestModeOn"
        Me.lblTestModeOn.Size = New System.Drawing.Size(69, 12)
        Me.lblTestModeOn.TabIndex = 6
        Me.lblTestModeOn.Text = "TestModeOn"
        '
        'lblAppVersion
        '
        Me.lblAppVersion.AutoSize = True
        Me.lblAppVersion.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAppVersion.ForeColor = System.Drawing.Color.Black
        Me.lblAppVersion.Location = New System.Drawing.Point(5, 4)
        Me.lblAppVersion.Name = "lblAppVersion"
        Me.lblAppVersion.Size = New System.Drawing.Size(26, 12)
        Me.lblAppVersion.TabIndex = 7
        Me.lblAppVersion.Text = "Ver"
        '
        'lblAppVersionNo
        '
        Me.lblAppVersionNo.AutoSize = True
        Me.lblAppVersionNo.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAppVersionNo.ForeColor = System.Drawing.Color.Black
        Me.lblAppVersionNo.Location = New System.Drawing.Point(36, 4)
        Me.lblAppVersionNo.Name = "lblAppVersionNo"
        Me.lblAppVersionNo.Size = New System.Drawing.Size(40, 12)
        Me.lblAppVersionNo.TabIndex = 8
        Me.lblAppVersionNo.Text = "xxxxx"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.Controls.Add(Me.lblAppVersion)
        Me.Panel1.Controls.Add(Me.lblAppVersionNo)
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(135, 18)
        Me.Panel1.TabIndex = 9
        '
        'frmMainMenu
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.CancelButton = Me.cmdEnd
        Me.ClientSize = New System.Drawing.Size(492, 420)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.lblTestModeOn)
        Me.Controls.Add(Me.cmdSwitchTestMode)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.grpDistFileMainte)
        Me.Controls.Add(Me.grpDictionaryMainte)
        Me.Controls.Add(Me.grpReportMainte)
        Me.Controls.Add(Me.grpItemMainte)
        Me.Name = "frmMainMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.grpItemMainte.ResumeLayout(False)
        Me.grpReportMainte.ResumeLayout(False)
        Me.grpDictionaryMainte.ResumeLayout(False)
        Me.grpDistFileMainte.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpItemMainte As System.Windows.Forms.GroupBox
    Friend WithEvents cmdGroupeShapeList As System.Windows.Forms.Button
    Friend WithEvents grpReportMainte As System.Windows.Forms.GroupBox
    Friend WithEvents grpDictionaryMainte As System.Windows.Forms.GroupBox
    Friend WithEvents grpDistFileMainte As System.Windows.Forms.GroupBox
    Friend WithEvents cmdShapeList As System.Windows.Forms.Button
    Friend WithEvents cmdReportOtherSetting As System.Windows.Forms.Button
    Friend WithEvents cmdReportOutputSetting As System.Windows.Forms.Button
    Friend WithEvents cmdReportRayOut As System.Windows.Forms.Button
    Friend WithEvents cmdDictionaryMainte As System.Windows.Forms.Button
    Friend WithEvents cmdDistFileCreate As System.Windows.Forms.Button
    Friend WithEvents cmdDistFileImport As System.Windows.Forms.Button
    Friend WithEvents cmdEnd As ProDMAdminkit.cmpButtonCancel
    Friend WithEvents cmdDecTreeMainte As System.Windows.Forms.Button
    Friend WithEvents cmdSwitchTestMode As System.Windows.Forms.Button
    Friend WithEvents lblTestModeOn As System.Windows.Forms.Label
    Friend WithEvents lblAppVersion As System.Windows.Forms.Label
    Friend WithEvents lblAppVersionNo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdSelectPalette As System.Windows.Forms.Button
    Friend WithEvents cmdDictionaryImport As System.Windows.Forms.Button
    Friend WithEvents cmdDictionaryExport As System.Windows.Forms.Button
End Class
