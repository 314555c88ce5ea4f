<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDecisionTreeOrder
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
        Me.trvOrder = New ProDMAdminkit.cmpTreeView()
        Me.uctQuestion = New ProDMAdminkit.uctItemLabelAndDDL()
        Me.uctYesValue = New ProDMAdminkit.uctItemLabelAndText()
        Me.uctNoValue = New ProDMAdminkit.uctItemLabelAndText()
        Me.cmdAddRoot = New System.Windows.Forms.Button()
        Me.cmdAddYes = New System.Windows.Forms.Button()
        Me.cmdAddNo = New System.Windows.Forms.Button()
        Me.cmdDelQuestion = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New ProDMAdminkit.cmpButtonCancel()
        Me.SuspendLayout()
        '
        'trvOrder
        '
        Me.trvOrder.HideSelection = False
        Me.trvOrder.Location = New System.Drawing.Point(12, 12)
        Me.trvOrder.Name = "trvOrder"
        Me.trvOrder.Size = New System.Drawing.Size(300, 300)
        Me.trvOrder.TabIndex = 0
        '
        'uctQuestion
        '
        Me.uctQuestion.Location = New System.Drawing.Point(324, 12)
        Me.uctQuestion.Name = "uctQuestion"
        Me.uctQuestion.Size = New System.Drawing.Size(282, 30)
        Me.uctQuestion.TabIndex = 1
        '
        'uctYesValue
        '
        Me.uctYesValue.Location = New System.Drawing.Point(324, 52)
        Me.uctYesValue.Name = "uctYesValue"
        Me.uctYesValue.Size = New System.Drawing.Size(282, 30)
        Me.uctYesValue.TabIndex = 2
        '
        'uctNoValue
        '
        Me.uctNoValue.Location = New System.Drawing.Point(324, 92)
        Me.uctNoValue.Name = "uctNoValue"
        Me.uctNoValue.Size = New System.Drawing.Size(282, 30)
        Me.uctNoValue.TabIndex = 3
        '
        'cmdAddRoot
        '
        Me.cmdAddRoot.Location = New System.Drawing.Point(436, 140)
        Me.cmdAddRoot.Name = "cmdAddRoot"
        Me.cmdAddRoot.Size = New System.Drawing.Size(170, 25)
        Me.cmdAddRoot.TabIndex = 4
        Me.cmdAddRoot.Text = "AddRoot"
        Me.cmdAddRoot.UseVisualStyleBackColor = True
        '
        'cmdAddYes
        '
        Me.cmdAddYes.Location = New System.Drawing.Point(436, 171)
        Me.cmdAddYes.Name = "cmdAddYes"
        Me.cmdAddYes.Size = New System.Drawing.Size(170, 25)
        Me.cmdAddYes.TabIndex = 5
        Me.cmdAddYes.Text = "AddYes"
        Me.cmdAddYes.UseVisualStyleBackColor = True
        '
        'cmdAddNo
        '
        Me.cmdAddNo.Location = New System.Drawing.Point(436, 202)
        Me.cmdAddNo.Name = "cmdAddNo"
        Me.cmdAddNo.Size = New System.Drawing.Size(170, 25)
        Me.cmdAddNo.TabIndex = 6
        Me.cmdAddNo.Text = "AddNo"
        Me.cmdAddNo.UseVisualStyleBackColor = True
        '
        'cmdDelQuestion
        '
        Me.cmdDelQuestion.Location = New System.Drawing.Point(436, 233)
        Me.cmdDelQuestion.Name = "cmdDelQuestion"
        Me.cmdDelQuestion.Size = New System.Drawing.Size(170, 25)
        Me.cmdDelQuestion.TabIndex = 7
        Me.cmdDelQuestion.Text = "Delete"
        Me.cmdDelQuestion.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(450, 324)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 25)
        Me.cmdOk.TabIndex = 8
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(531, 324)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmDecisionTreeOrder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(618, 361)
        Me.Controls.Add(Me.trvOrder)
        Me.Controls.Add(Me.uctQuestion)
        Me.Controls.Add(Me.uctYesValue)
        Me.Controls.Add(Me.uctNoValue)
        Me.Controls.Add(Me.cmdAddRoot)
        Me.Controls.Add(Me.cmdAddYes)
        Me.Controls.Add(Me.cmdAddNo)
        Me.Controls.Add(Me.cmdDelQuestion)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDecisionTreeOrder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmDecisionTreeOrder"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents trvOrder As ProDMAdminkit.cmpTreeView
    Friend WithEvents uctQuestion As ProDMAdminkit.uctItemLabelAndDDL
    Friend WithEvents uctYesValue As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents uctNoValue As ProDMAdminkit.uctItemLabelAndText
    Friend WithEvents cmdAddRoot As System.Windows.Forms.Button
    Friend WithEvents cmdAddYes As System.Windows.Forms.Button
    Friend WithEvents cmdAddNo As System.Windows.Forms.Button
    Friend WithEvents cmdDelQuestion As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As ProDMAdminkit.cmpButtonCancel
End Class
