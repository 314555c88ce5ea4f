<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectReportFile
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
        Me.uctExcelFiles = New ProDMAdminkit.uctItemLabelAndDDL()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        Me.cmdRestoreTemplate = New System.Windows.Forms.Button()
        Me.cmdInitDefaultTemplate = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'uctExcelFiles
        '
        Me.uctExcelFiles.Location = New System.Drawing.Point(33, 23)
        Me.uctExcelFiles.Name = "uctExcelFiles"
        Me.uctExcelFiles.Size = New System.Drawing.Size(282, 30)
        Me.uctExcelFiles.TabIndex = 36
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(240, 89)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 37
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(321, 89)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 38
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdRestoreTemplate
        '
        Me.cmdRestoreTemplate.Location = New System.Drawing.Point(12, 89)
        Me.cmdRestoreTemplate.Name = "cmdRestoreTemplate"
        Me.cmdRestoreTemplate.Size = New System.Drawing.Size(80, 25)
        Me.cmdRestoreTemplate.TabIndex = 39
        Me.cmdRestoreTemplate.Text = "RestoreTemplate"
        Me.cmdRestoreTemplate.UseVisualStyleBackColor = True
        '
        'cmdInitDefaultTemplate
        '
        Me.cmdInitDefaultTemplate.Location = New System.Drawing.Point(98, 89)
        Me.cmdInitDefaultTemplate.Name = "cmdInitDefaultTemplate"
        Me.cmdInitDefaultTemplate.Size = New System.Drawing.Size(75, 25)
        Me.cmdInitDefaultTemplate.TabIndex = 40
        Me.cmdInitDefaultTemplate.Text = "InitDefaultTemplate"
        Me.cmdInitDefaultTemplate.UseVisualStyleBackColor = True
        '
        'frmSelectReportFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(408, 126)
        Me.Controls.Add(Me.cmdInitDefaultTemplate)
        Me.Controls.Add(Me.cmdRestoreTemplate)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.uctExcelFiles)
        Me.Name = "frmSelectReportFile"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents uctExcelFiles As uctItemLabelAndDDL
    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As cmpButtonCancel
    Friend WithEvents cmdRestoreTemplate As Button
    Friend WithEvents cmdInitDefaultTemplate As Button
End Class
