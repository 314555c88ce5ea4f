<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettingDetailDisp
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
        Me.chkDetailDisp = New System.Windows.Forms.CheckBox()
        Me.uctDetailItem = New ProDMAdminkit.uctItemLabelAndDDL()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        Me.SuspendLayout()
        '
        'chkDetailDisp
        '
        Me.chkDetailDisp.AutoSize = True
        Me.chkDetailDisp.Location = New System.Drawing.Point(20, 19)
        Me.chkDetailDisp.Name = "chkDetailDisp"
        Me.chkDetailDisp.Size = New System.Drawing.Size(75, 16)
        Me.chkDetailDisp.TabIndex = 0
        Me.chkDetailDisp.Text = "DetailDisp"
        Me.chkDetailDisp.UseVisualStyleBackColor = True
        '
        'uctDetailItem
        '
        Me.uctDetailItem.Location = New System.Drawing.Point(20, 44)
        Me.uctDetailItem.Name = "uctDetailItem"
        Me.uctDetailItem.Size = New System.Drawing.Size(323, 30)
        Me.uctDetailItem.TabIndex = 1
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(187, 92)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(268, 92)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmSettingDetailDisp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(359, 126)
        Me.Controls.Add(Me.chkDetailDisp)
        Me.Controls.Add(Me.uctDetailItem)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettingDetailDisp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmSettingDetailDisp"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents chkDetailDisp As System.Windows.Forms.CheckBox
    Friend WithEvents uctDetailItem As ProDMAdminkit.uctItemLabelAndDDL
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
End Class
