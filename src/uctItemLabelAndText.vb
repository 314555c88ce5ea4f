''' <summary>
''' ラベル＋テキストボックスの入力項目
''' </summary>
Public Class uctItemLabelAndText
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents lblName As System.Windows.Forms.Label
    ''' <summary>
    ''' txtValue is Friend so forms can read and set it directly, as frmShapeTabAndExtClass does
    ''' with uctItemName.txtValue.
    ''' </summary>
    Friend WithEvents txtValue As System.Windows.Forms.TextBox

    Public Sub New()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        Me.lblName.Location = New System.Drawing.Point(0, 4)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(110, 20)
        ' Anchored left and right, the text box widens with the control; the label keeps its 110
        ' width.
        Me.txtValue.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtValue.Location = New System.Drawing.Point(112, 2)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(168, 22)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtValue)
        Me.Size = New System.Drawing.Size(282, 30)
        Me.ResumeLayout(False)
        ' PerformLayout applies the suspended layout at once instead of waiting for the next
        ' layout pass.
        Me.PerformLayout()
    End Sub
End Class
