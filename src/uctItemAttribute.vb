''' <summary>
''' 項目の使用/非表示の選択
''' </summary>
Public Class uctItemAttribute
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents grpAttribute As System.Windows.Forms.GroupBox
    Friend WithEvents optEnable As System.Windows.Forms.RadioButton
    Friend WithEvents optHide As System.Windows.Forms.RadioButton

    Public Sub New()
        Me.grpAttribute = New System.Windows.Forms.GroupBox()
        Me.optEnable = New System.Windows.Forms.RadioButton()
        Me.optHide = New System.Windows.Forms.RadioButton()
        Me.grpAttribute.SuspendLayout()
        Me.SuspendLayout()
        ' Both radio buttons share the group box, so checking one clears the other and only one
        ' can be selected at a time.
        Me.grpAttribute.Controls.Add(Me.optEnable)
        Me.grpAttribute.Controls.Add(Me.optHide)
        ' Docked to fill, the group box takes the control's whole 150 by 51 area.
        Me.grpAttribute.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAttribute.Name = "grpAttribute"
        Me.grpAttribute.Text = "Attribute"
        ' A new control therefore starts on Enable until a caller checks optHide.
        Me.optEnable.Checked = True
        Me.optEnable.Location = New System.Drawing.Point(10, 20)
        Me.optEnable.Name = "optEnable"
        Me.optEnable.Size = New System.Drawing.Size(65, 20)
        Me.optEnable.Text = "Enable"
        Me.optHide.Location = New System.Drawing.Point(78, 20)
        Me.optHide.Name = "optHide"
        Me.optHide.Size = New System.Drawing.Size(65, 20)
        Me.optHide.Text = "Hide"
        Me.Controls.Add(Me.grpAttribute)
        Me.Size = New System.Drawing.Size(150, 51)
        Me.grpAttribute.ResumeLayout(False)
        ' ResumeLayout(False) defers the pending layout; it runs on the control's next layout
        ' pass, as no PerformLayout follows.
        Me.ResumeLayout(False)
    End Sub
End Class
