<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectPalette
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
        Me.cmdLoadDefault = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblDiagramType = New System.Windows.Forms.Label()
        Me.lblPalette = New System.Windows.Forms.Label()
        Me.cmbDiagramType = New System.Windows.Forms.ComboBox()
        Me.txtPaletteName = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New ProDMCommonAddin.cmpButtonCancel()
        Me.SuspendLayout()
        '
        'cmdLoadDefault
        '
        Me.cmdLoadDefault.Location = New System.Drawing.Point(151, 63)
        Me.cmdLoadDefault.Name = "cmdLoadDefault"
        Me.cmdLoadDefault.Size = New System.Drawing.Size(134, 24)
        Me.cmdLoadDefault.TabIndex = 4
        Me.cmdLoadDefault.Text = "Import Default"
        Me.cmdLoadDefault.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(151, 90)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(64, 23)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblDiagramType
        '
        Me.lblDiagramType.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDiagramType.AutoSize = True
        Me.lblDiagramType.Location = New System.Drawing.Point(12, 9)
        Me.lblDiagramType.Name = "lblDiagramType"
        Me.lblDiagramType.Size = New System.Drawing.Size(30, 12)
        Me.lblDiagramType.TabIndex = 0
        Me.lblDiagramType.Text = "Type"
        Me.lblDiagramType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPalette
        '
        Me.lblPalette.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblPalette.AutoSize = True
        Me.lblPalette.Location = New System.Drawing.Point(12, 38)
        Me.lblPalette.Name = "lblPalette"
        Me.lblPalette.Size = New System.Drawing.Size(41, 12)
        Me.lblPalette.TabIndex = 2
        Me.lblPalette.Text = "Palette"
        Me.lblPalette.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbDiagramType
        '
        Me.cmbDiagramType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDiagramType.FormattingEnabled = True
        Me.cmbDiagramType.Location = New System.Drawing.Point(82, 9)
        Me.cmbDiagramType.MaxLength = 50
        Me.cmbDiagramType.Name = "cmbDiagramType"
        Me.cmbDiagramType.Size = New System.Drawing.Size(203, 20)
        Me.cmbDiagramType.TabIndex = 1
        '
        'txtPaletteName
        '
        Me.txtPaletteName.Location = New System.Drawing.Point(82, 38)
        Me.txtPaletteName.MaxLength = 50
        Me.txtPaletteName.Name = "txtPaletteName"
        Me.txtPaletteName.Size = New System.Drawing.Size(203, 19)
        Me.txtPaletteName.TabIndex = 3
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(221, 90)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(64, 23)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmSelectPalette
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(314, 119)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtPaletteName)
        Me.Controls.Add(Me.cmbDiagramType)
        Me.Controls.Add(Me.lblPalette)
        Me.Controls.Add(Me.lblDiagramType)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdLoadDefault)
        Me.Name = "frmSelectPalette"
        Me.Text = ""
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdLoadDefault As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblDiagramType As System.Windows.Forms.Label
    Friend WithEvents lblPalette As System.Windows.Forms.Label
    Friend WithEvents cmbDiagramType As System.Windows.Forms.ComboBox
    Friend WithEvents txtPaletteName As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As ProDMCommonAddin.cmpButtonCancel
End Class
