<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShapeMemo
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
        Me.uctShapeGroupName = New ProDMAdminkit.uctItemLabelAndText()
        Me.clstItem = New ProDMAdminkit.cmpCheckedListBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        Me.SuspendLayout()
        '
        'uctShapeGroupName
        '
        Me.uctShapeGroupName.Location = New System.Drawing.Point(12, 12)
        Me.uctShapeGroupName.Name = "uctShapeGroupName"
        Me.uctShapeGroupName.Size = New System.Drawing.Size(360, 30)
        Me.uctShapeGroupName.TabIndex = 0
        '
        'clstItem
        '
        Me.clstItem.CheckOnClick = True
        Me.clstItem.IntegralHeight = False
        Me.clstItem.Location = New System.Drawing.Point(12, 48)
        Me.clstItem.Name = "clstItem"
        Me.clstItem.Size = New System.Drawing.Size(360, 220)
        Me.clstItem.TabIndex = 1
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(216, 280)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(297, 280)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmShapeMemo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(384, 315)
        Me.Controls.Add(Me.uctShapeGroupName)
        Me.Controls.Add(Me.clstItem)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShapeMemo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmShapeMemo"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents uctShapeGroupName As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents clstItem As ProDMAdminkit.cmpCheckedListBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
End Class
