Namespace EventPayloads
	''' <summary>
	''' Carries a download's progress, as a count, to event listeners.
	''' </summary>
	Friend Class ProgressEventArgs
		Inherits System.EventArgs
		Public Sub New(byval e as long)
			GetValue = e
		End Sub
		
		Public Property GetValue As long
	End Class
End Namespace
