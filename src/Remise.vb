Partial Public Module ZALVINIA

	Partial Public Class Remise

		''' <summary>
		''' Lets XmlSerializer create the Remise items held in Flux.Remises.
		''' </summary>
		Public Sub New()

		End Sub

	End Class

End Module
