Option Strict Off
Option Explicit On

Partial Class ProgressIndicatorForm
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents FileProgressBar As System.Windows.Forms.ProgressBar
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
	Me.FileProgressBar = New System.Windows.Forms.ProgressBar
	Me.SuspendLayout()
	'
	'FileProgressBar
	'
	Me.FileProgressBar.Location = New System.Drawing.Point(10, 18)
	Me.FileProgressBar.Name = "FileProgressBar"
	Me.FileProgressBar.Size = New System.Drawing.Size(441, 28)
	Me.FileProgressBar.Step = 1
	Me.FileProgressBar.TabIndex = 0
	'
	'ProgressIndicatorForm
	'
	Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
	Me.ClientSize = New System.Drawing.Size(460, 63)
	Me.ControlBox = False
	Me.Controls.Add(Me.FileProgressBar)
	Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
	Me.Location = New System.Drawing.Point(1800, 1500)
	Me.MaximizeBox = False
	Me.MinimizeBox = False
	Me.Name = "ProgressIndicatorForm"
	Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
	Me.Text = "Processing drawings in project, please wait..."
	Me.ResumeLayout(False)

End Sub
End Class
