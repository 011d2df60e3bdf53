Partial Class cctCheckBoxListText
	Inherits System.Windows.Forms.UserControl

	Private Sub InitializeComponent()
		Me.lblCaption = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'lblCaption
		'
		Me.lblCaption.AutoSize = True
		Me.lblCaption.Location = New System.Drawing.Point(3, 3)
		Me.lblCaption.Name = "lblCaption"
		Me.lblCaption.Size = New System.Drawing.Size(92, 12)
		Me.lblCaption.TabIndex = 0
		Me.lblCaption.Text = "cctCheckBoxList"
		'
		'cctCheckBoxList
		'
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.Controls.Add(Me.lblCaption)
		Me.Name = "cctCheckBoxList"
		Me.Size = New System.Drawing.Size(103, 20)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents lblCaption As System.Windows.Forms.Label
End Class
