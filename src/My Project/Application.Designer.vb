Namespace My

	''' <summary>
	''' The start: My.Application opens frmPluralUnZip as the main form.
	''' </summary>
	Partial Friend Class MyApplication
		Protected Overrides Sub OnCreateMainForm()
			Me.MainForm = Global.lordaVia.frmPluralUnZip
		End Sub
	End Class
End Namespace
