''' <summary>
''' Dialog form whose OK and Cancel click handlers each only call Close, so the handlers treat the
''' two buttons alike.
''' </summary>
Public Class SelectionFilterForm

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Me.Close()

	End Sub

End Class
