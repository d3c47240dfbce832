' Carries one long count as the payload of a progress event.
Namespace EventPayloads
	Friend Class ProgressEventArgs
		Inherits System.EventArgs
		Public Sub New(byval count as long)
			Value = count
		End Sub
		
		Public Property Value As long
	End Class
End Namespace
