<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWaitDialog
    Inherits System.Windows.Forms.Form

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
        Me.lblMainMsg = New System.Windows.Forms.Label()
        Me.lblProgressMsg = New System.Windows.Forms.Label()
        Me.prgProgress = New System.Windows.Forms.ProgressBar()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMainMsg
        '
        Me.lblMainMsg.Location = New System.Drawing.Point(12, 9)
        Me.lblMainMsg.Name = "lblMainMsg"
        Me.lblMainMsg.Size = New System.Drawing.Size(360, 20)
        '
        'lblProgressMsg
        '
        Me.lblProgressMsg.Location = New System.Drawing.Point(12, 34)
        Me.lblProgressMsg.Name = "lblProgressMsg"
        Me.lblProgressMsg.Size = New System.Drawing.Size(360, 20)
        '
        'prgProgress
        '
        Me.prgProgress.Location = New System.Drawing.Point(12, 60)
        Me.prgProgress.Name = "prgProgress"
        Me.prgProgress.Size = New System.Drawing.Size(360, 20)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(297, 88)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.Text = "Cancel"
        '
        'frmWaitDialog
        '
        Me.ClientSize = New System.Drawing.Size(384, 121)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblMainMsg)
        Me.Controls.Add(Me.lblProgressMsg)
        Me.Controls.Add(Me.prgProgress)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmWaitDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ProDM AdminKit"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblMainMsg As System.Windows.Forms.Label
    Friend WithEvents lblProgressMsg As System.Windows.Forms.Label
    Friend WithEvents prgProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
