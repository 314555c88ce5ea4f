<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoComputeFormula
    Inherits ProDMAdminkit.cmpFormBaseAdminKit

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFormulaItem = New System.Windows.Forms.Label()
        Me.lstItem = New System.Windows.Forms.ListBox()
        Me.cmdInsertFormulaItem = New System.Windows.Forms.Button()
        Me.lblFormula = New System.Windows.Forms.Label()
        Me.txtFormula = New System.Windows.Forms.TextBox()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        Me.SuspendLayout()
        '
        'lblFormulaItem
        '
        Me.lblFormulaItem.AutoSize = True
        Me.lblFormulaItem.Location = New System.Drawing.Point(12, 9)
        Me.lblFormulaItem.Name = "lblFormulaItem"
        Me.lblFormulaItem.Size = New System.Drawing.Size(47, 12)
        Me.lblFormulaItem.TabIndex = 0
        Me.lblFormulaItem.Text = "ItemList"
        '
        'lstItem
        '
        Me.lstItem.FormattingEnabled = True
        Me.lstItem.ItemHeight = 12
        Me.lstItem.Location = New System.Drawing.Point(12, 27)
        Me.lstItem.Name = "lstItem"
        Me.lstItem.Size = New System.Drawing.Size(150, 172)
        Me.lstItem.TabIndex = 1
        '
        'cmdInsertFormulaItem
        '
        Me.cmdInsertFormulaItem.Location = New System.Drawing.Point(168, 98)
        Me.cmdInsertFormulaItem.Name = "cmdInsertFormulaItem"
        Me.cmdInsertFormulaItem.Size = New System.Drawing.Size(48, 25)
        Me.cmdInsertFormulaItem.TabIndex = 2
        Me.cmdInsertFormulaItem.Text = ">>"
        Me.cmdInsertFormulaItem.UseVisualStyleBackColor = True
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.Location = New System.Drawing.Point(222, 9)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(47, 12)
        Me.lblFormula.TabIndex = 3
        Me.lblFormula.Text = "Formula"
        '
        'txtFormula
        '
        Me.txtFormula.Location = New System.Drawing.Point(222, 27)
        Me.txtFormula.Multiline = True
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFormula.Size = New System.Drawing.Size(250, 172)
        Me.txtFormula.TabIndex = 4
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(316, 212)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 5
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(397, 212)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmAutoComputeFormula
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(484, 249)
        Me.Controls.Add(Me.lblFormulaItem)
        Me.Controls.Add(Me.lstItem)
        Me.Controls.Add(Me.cmdInsertFormulaItem)
        Me.Controls.Add(Me.lblFormula)
        Me.Controls.Add(Me.txtFormula)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAutoComputeFormula"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmAutoComputeFormula"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblFormulaItem As System.Windows.Forms.Label
    Friend WithEvents lstItem As System.Windows.Forms.ListBox
    Friend WithEvents cmdInsertFormulaItem As System.Windows.Forms.Button
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
End Class
