''' <summary>
''' ラベル＋ドロップダウンの入力項目
''' </summary>
Public Class uctItemLabelAndDDL
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents ddlValue As cmpComboBoxBase

    ''' <summary>
    ''' ドロップダウンの選択値が変わった
    ''' </summary>
    Public Event DDL_SelectedValueChanged(sender As Object, e As EventArgs)

    Public Sub New()
        Me.lblName = New System.Windows.Forms.Label()
        Me.ddlValue = New cmpComboBoxBase()
        Me.SuspendLayout()
        Me.lblName.Location = New System.Drawing.Point(0, 4)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(110, 20)
        ' Anchored left and right, the list widens with the control while the 110-wide label stays
        ' fixed; 112 + 168 + 2 = 282 matches the control width.
        Me.ddlValue.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        ' DropDownList lets the user pick only listed items; no free text can be typed.
        Me.ddlValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlValue.Location = New System.Drawing.Point(112, 2)
        Me.ddlValue.Name = "ddlValue"
        Me.ddlValue.Size = New System.Drawing.Size(168, 22)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.ddlValue)
        Me.Size = New System.Drawing.Size(282, 30)
        Me.ResumeLayout(False)
    End Sub

    Private Sub ddlValue_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlValue.SelectedValueChanged
        ' Passes on the combo box as sender, not this control, so handlers reading sender get
        ' ddlValue.
        RaiseEvent DDL_SelectedValueChanged(sender, e)
    End Sub
End Class
