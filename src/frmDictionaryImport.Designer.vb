<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDictionaryImport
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
        Me.ClstSelectImportShape = New ProDMAdminkit.cmpCheckedListBox()
        Me.cmdSelectImportDicFile = New System.Windows.Forms.Button()
        Me.txtImportDicFile = New System.Windows.Forms.TextBox()
        Me.lblImportDicFile = New System.Windows.Forms.Label()
        Me.lblSelectImportShape = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(304, 203)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 12
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(385, 203)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'ClstSelectImportShape
        '
        Me.ClstSelectImportShape.CheckOnClick = True
        Me.ClstSelectImportShape.FormattingEnabled = True
        Me.ClstSelectImportShape.Location = New System.Drawing.Point(139, 61)
        Me.ClstSelectImportShape.Name = "ClstSelectImportShape"
        Me.ClstSelectImportShape.Size = New System.Drawing.Size(249, 130)
        Me.ClstSelectImportShape.TabIndex = 11
        '
        'cmdSelectImportDicFile
        '
        Me.cmdSelectImportDicFile.Location = New System.Drawing.Point(395, 23)
        Me.cmdSelectImportDicFile.Name = "cmdSelectImportDicFile"
        Me.cmdSelectImportDicFile.Size = New System.Drawing.Size(67, 21)
        Me.cmdSelectImportDicFile.TabIndex = 9
        Me.cmdSelectImportDicFile.Text = "cmdSelectImportDicFile"
        Me.cmdSelectImportDicFile.UseVisualStyleBackColor = True
        '
        'txtImportDicFile
        '
        Me.txtImportDicFile.Location = New System.Drawing.Point(138, 23)
        Me.txtImportDicFile.Name = "txtImportDicFile"
        Me.txtImportDicFile.ReadOnly = True
        Me.txtImportDicFile.Size = New System.Drawing.Size(250, 19)
        Me.txtImportDicFile.TabIndex = 8
        '
        'lblImportDicFile
        '
        Me.lblImportDicFile.AutoSize = True
        Me.lblImportDicFile.Location = New System.Drawing.Point(22, 28)
        Me.lblImportDicFile.Name = "lblImportDicFile"
        Me.lblImportDicFile.Size = New System.Drawing.Size(85, 12)
        Me.lblImportDicFile.TabIndex = 7
        Me.lblImportDicFile.Text = "lblImportDicFile"
        '
        'lblSelectImportShape
        '
        Me.lblSelectImportShape.AutoSize = True
        Me.lblSelectImportShape.Location = New System.Drawing.Point(21, 61)
        Me.lblSelectImportShape.Name = "lblSelectImportShape"
        Me.lblSelectImportShape.Size = New System.Drawing.Size(112, 12)
        Me.lblSelectImportShape.TabIndex = 10
        Me.lblSelectImportShape.Text = "lblSelectImportShape"
        '
        'frmDictionaryImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(474, 241)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.ClstSelectImportShape)
        Me.Controls.Add(Me.cmdSelectImportDicFile)
        Me.Controls.Add(Me.txtImportDicFile)
        Me.Controls.Add(Me.lblImportDicFile)
        Me.Controls.Add(Me.lblSelectImportShape)
        Me.Name = "frmDictionaryImport"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As cmpButtonCancel
    Friend WithEvents ClstSelectImportShape As cmpCheckedListBox
    Friend WithEvents cmdSelectImportDicFile As Button
    Friend WithEvents txtImportDicFile As TextBox
    Friend WithEvents lblImportDicFile As Label
    Friend WithEvents lblSelectImportShape As Label
End Class
