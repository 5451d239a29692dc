Partial Public Module ZALVINIA

	Public Class Piece_Jointe

		Public Sub New()

		End Sub

		''' <summary>
		''' DATA_PIECE holds Base64 text, which is decoded here into the raw attachment bytes.
		''' </summary>
		Public Sub New(dr As DataRow)

			Nom_Fichier_Commentaire = General.TransformeCStr(dr("NOM_PIECE"))

			Data_Commentaire = Convert.FromBase64String(General.TransformeCStr(dr("DATA_PIECE")))

			Texte_Commentaire = General.TransformeCStr(dr("TEXTE_PIECE"))

		End Sub

		Public Property Texte_Commentaire As String = Nothing

		Public Property Nom_Fichier_Commentaire As String = Nothing

		Public Property Data_Commentaire() As Byte() = Nothing

	End Class

End Module
