<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDictionaryExport
    Inherits cmpFormBaseAdminKit

    'Dispose overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSelectOutputShape = New System.Windows.Forms.Label()
        Me.cmdSelectOutputDicFile = New System.Windows.Forms.Button()
        Me.txtOutputDicFile = New System.Windows.Forms.TextBox()
        Me.lblOutputDicFile = New System.Windows.Forms.Label()
        Me.ClstSelectOutputShape = New ProDMAdminkit.cmpCheckedListBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        Me.digSavePath = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'lblSelectOutputShape
        '
        Me.lblSelectOutputShape.AutoSize = True
        Me.lblSelectOutputShape.Location = New System.Drawing.Point(21, 61)
        Me.lblSelectOutputShape.Name = "lblSelectOutputShape"
        Me.lblSelectOutputShape.Size = New System.Drawing.Size(114, 12)
        Me.lblSelectOutputShape.TabIndex = 3
        Me.lblSelectOutputShape.Text = "lblSelectOutputShape"
        '
        'cmdSelectOutputDicFile
        '
        Me.cmdSelectOutputDicFile.Location = New System.Drawing.Point(395, 23)
        Me.cmdSelectOutputDicFile.Name = "cmdSelectOutputDicFile"
        Me.cmdSelectOutputDicFile.Size = New System.Drawing.Size(67, 21)
        Me.cmdSelectOutputDicFile.TabIndex = 2
        Me.cmdSelectOutputDicFile.Text = "cmdSelectOutputDicFile"
        Me.cmdSelectOutputDicFile.UseVisualStyleBackColor = True
        '
        'txtOutputDicFile
        '
        Me.txtOutputDicFile.Location = New System.Drawing.Point(138, 23)
        Me.txtOutputDicFile.Name = "txtOutputDicFile"
        Me.txtOutputDicFile.Size = New System.Drawing.Size(250, 19)
        Me.txtOutputDicFile.TabIndex = 1
        '
        'lblOutputDicFile
        '
        Me.lblOutputDicFile.AutoSize = True
        Me.lblOutputDicFile.Location = New System.Drawing.Point(22, 28)
        Me.lblOutputDicFile.Name = "lblOutputDicFile"
        Me.lblOutputDicFile.Size = New System.Drawing.Size(87, 12)
        Me.lblOutputDicFile.TabIndex = 0
        Me.lblOutputDicFile.Text = "lblOutputDicFile"
        '
        'ClstSelectOutputShape
        '
        Me.ClstSelectOutputShape.CheckOnClick = True
        Me.ClstSelectOutputShape.FormattingEnabled = True
        Me.ClstSelectOutputShape.Location = New System.Drawing.Point(139, 61)
        Me.ClstSelectOutputShape.Name = "ClstSelectOutputShape"
        Me.ClstSelectOutputShape.Size = New System.Drawing.Size(249, 130)
        Me.ClstSelectOutputShape.TabIndex = 4
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(304, 203)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 5
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(385, 203)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmDictionaryExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(474, 241)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.ClstSelectOutputShape)
        Me.Controls.Add(Me.cmdSelectOutputDicFile)
        Me.Controls.Add(Me.txtOutputDicFile)
        Me.Controls.Add(Me.lblOutputDicFile)
        Me.Controls.Add(Me.lblSelectOutputShape)
        Me.Name = "frmDictionaryExport"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSelectOutputShape As System.Windows.Forms.Label
    Friend WithEvents cmdSelectOutputDicFile As System.Windows.Forms.Button
    Friend WithEvents txtOutputDicFile As System.Windows.Forms.TextBox
    Friend WithEvents lblOutputDicFile As System.Windows.Forms.Label
    Friend WithEvents ClstSelectOutputShape As ProDMAdminkit.cmpCheckedListBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
    Friend WithEvents digSavePath As System.Windows.Forms.SaveFileDialog
End Class
