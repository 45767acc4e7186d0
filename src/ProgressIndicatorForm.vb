Public Class ProgressIndicatorForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' InitializeComponent creates FileProgressBar, which is Nothing until this call runs.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

End Class
