<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettingShapeNoDisp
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
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        Me.chkZeroPadding = New System.Windows.Forms.CheckBox()
        Me.uctZeroPaddingLength = New ProDMAdminkit.uctItemLabelAndText()
        Me.SuspendLayout()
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
        'chkZeroPadding
        '
        Me.chkZeroPadding.AutoSize = True
        Me.chkZeroPadding.Location = New System.Drawing.Point(20, 19)
        Me.chkZeroPadding.Name = "chkZeroPadding"
        Me.chkZeroPadding.Size = New System.Drawing.Size(87, 16)
        Me.chkZeroPadding.TabIndex = 0
        Me.chkZeroPadding.Text = "ZeroPadding"
        Me.chkZeroPadding.UseVisualStyleBackColor = True
        '
        'uctZeroPaddingLength
        '
        Me.uctZeroPaddingLength.Location = New System.Drawing.Point(20, 44)
        Me.uctZeroPaddingLength.Name = "uctZeroPaddingLength"
        Me.uctZeroPaddingLength.Size = New System.Drawing.Size(281, 30)
        Me.uctZeroPaddingLength.TabIndex = 1
        '
        'frmSettingShapeNoDisp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(359, 126)
        Me.Controls.Add(Me.uctZeroPaddingLength)
        Me.Controls.Add(Me.chkZeroPadding)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Name = "frmSettingShapeNoDisp"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As cmpButtonCancel
    Friend WithEvents chkZeroPadding As CheckBox
    Friend WithEvents uctZeroPaddingLength As uctItemLabelAndText
End Class
