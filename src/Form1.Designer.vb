Partial Class Form1
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	Friend WithEvents btnClear As System.Windows.Forms.Button
	Friend WithEvents grid As System.Windows.Forms.DataGrid
	Friend WithEvents btnSaveChanges As System.Windows.Forms.Button
	Friend WithEvents messageBar As System.Windows.Forms.StatusBar
	Friend WithEvents btnRejectChanges As System.Windows.Forms.Button
	Friend WithEvents btnViewChanges As System.Windows.Forms.Button
	Friend WithEvents btnLocalSave As System.Windows.Forms.Button
	Friend WithEvents gridChanges As System.Windows.Forms.DataGrid

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Protected Overloads Overrides Sub Dispose(disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		btnClear = New System.Windows.Forms.Button()
		btnLocalSave = New System.Windows.Forms.Button()
		gridChanges = New System.Windows.Forms.DataGrid()
		btnViewChanges = New System.Windows.Forms.Button()
		btnRejectChanges = New System.Windows.Forms.Button()
		messageBar = New System.Windows.Forms.StatusBar()
		btnSaveChanges = New System.Windows.Forms.Button()
		grid = New System.Windows.Forms.DataGrid()
		CType(gridChanges, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(grid, System.ComponentModel.ISupportInitialize).BeginInit()
		SuspendLayout()

		btnClear.Location = New System.Drawing.Point(111, 200)
		btnClear.Name = "btnClear"
		btnClear.Size = New System.Drawing.Size(104, 23)
		btnClear.TabIndex = 15
		btnClear.Text = "Clear local..."

		btnLocalSave.Location = New System.Drawing.Point(7, 200)
		btnLocalSave.Name = "btnLocalSave"
		btnLocalSave.Size = New System.Drawing.Size(104, 23)
		btnLocalSave.TabIndex = 14
		btnLocalSave.Text = "Save Local..."

		gridChanges.CaptionText = "Changes"
		gridChanges.DataMember = ""
		gridChanges.Enabled = False
		gridChanges.HeaderForeColor = System.Drawing.SystemColors.ControlText
		gridChanges.Location = New System.Drawing.Point(-1, 224)
		gridChanges.Name = "gridChanges"
		gridChanges.ReadOnly = True
		gridChanges.Size = New System.Drawing.Size(608, 104)
		gridChanges.TabIndex = 13

		btnViewChanges.Enabled = False
		btnViewChanges.Location = New System.Drawing.Point(399, 200)
		btnViewChanges.Name = "btnViewChanges"
		btnViewChanges.Size = New System.Drawing.Size(104, 23)
		btnViewChanges.TabIndex = 12
		btnViewChanges.Text = "Review Changes"

		btnRejectChanges.Enabled = False
		btnRejectChanges.Location = New System.Drawing.Point(503, 328)
		btnRejectChanges.Name = "btnRejectChanges"
		btnRejectChanges.Size = New System.Drawing.Size(104, 23)
		btnRejectChanges.TabIndex = 11
		btnRejectChanges.Text = "Reject Changes"

		messageBar.Location = New System.Drawing.Point(0, 357)
		messageBar.Name = "messageBar"
		messageBar.Size = New System.Drawing.Size(606, 22)
		messageBar.TabIndex = 10
		messageBar.Text = "Ready."

		btnSaveChanges.Enabled = False
		btnSaveChanges.Location = New System.Drawing.Point(503, 200)
		btnSaveChanges.Name = "btnSaveChanges"
		btnSaveChanges.Size = New System.Drawing.Size(104, 23)
		btnSaveChanges.TabIndex = 9
		btnSaveChanges.Text = "Submit changes..."

		grid.AlternatingBackColor = System.Drawing.Color.GhostWhite
		grid.BackColor = System.Drawing.Color.GhostWhite
		grid.BackgroundColor = System.Drawing.Color.Lavender
		grid.BorderStyle = System.Windows.Forms.BorderStyle.None
		grid.CaptionBackColor = System.Drawing.Color.RoyalBlue
		grid.CaptionForeColor = System.Drawing.Color.White
		grid.CaptionText = "Original Data"
		grid.DataMember = ""
		grid.FlatMode = True
		grid.Font = New System.Drawing.Font("Tahoma", 8.0!)
		grid.ForeColor = System.Drawing.Color.MidnightBlue
		grid.GridLineColor = System.Drawing.Color.RoyalBlue
		grid.HeaderBackColor = System.Drawing.Color.MidnightBlue
		grid.HeaderFont = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
		grid.HeaderForeColor = System.Drawing.Color.Lavender
		grid.LinkColor = System.Drawing.Color.Teal
		grid.Location = New System.Drawing.Point(-1, 0)
		grid.Name = "grid"
		grid.ParentRowsBackColor = System.Drawing.Color.Lavender
		grid.ParentRowsForeColor = System.Drawing.Color.MidnightBlue
		grid.SelectionBackColor = System.Drawing.Color.Teal
		grid.SelectionForeColor = System.Drawing.Color.PaleGreen
		grid.Size = New System.Drawing.Size(608, 192)
		grid.TabIndex = 8

		AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		ClientSize = New System.Drawing.Size(606, 379)
		Controls.AddRange(New System.Windows.Forms.Control() {btnClear, btnLocalSave, gridChanges, btnViewChanges, btnRejectChanges, messageBar, btnSaveChanges, grid})
		FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		MaximizeBox = False
		Name = "Form1"
		Text = "Save-and-Resume"
		CType(gridChanges, System.ComponentModel.ISupportInitialize).EndInit()
		CType(grid, System.ComponentModel.ISupportInitialize).EndInit()
		ResumeLayout(False)

	End Sub

#End Region

End Class
