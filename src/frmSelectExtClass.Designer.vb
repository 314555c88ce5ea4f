<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectExtClass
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
        Me.uctItemName = New ProDMAdminkit.uctItemLabelAndText()
        Me.uctExtClass = New ProDMAdminkit.uctItemLabelAndDDL()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        Me.SuspendLayout()
        '
        'uctItemName
        '
        Me.uctItemName.Location = New System.Drawing.Point(12, 12)
        Me.uctItemName.Name = "uctItemName"
        Me.uctItemName.Size = New System.Drawing.Size(360, 30)
        Me.uctItemName.TabIndex = 0
        Me.uctItemName.TabStop = False
        '
        'uctExtClass
        '
        Me.uctExtClass.Location = New System.Drawing.Point(12, 48)
        Me.uctExtClass.Name = "uctExtClass"
        Me.uctExtClass.Size = New System.Drawing.Size(360, 30)
        Me.uctExtClass.TabIndex = 1
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(216, 90)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(297, 90)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmSelectExtClass
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(384, 125)
        Me.Controls.Add(Me.uctItemName)
        Me.Controls.Add(Me.uctExtClass)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectExtClass"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmSelectExtClass"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents uctItemName As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents uctExtClass As ProDMAdminkit.uctItemLabelAndDDL
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
End Class
