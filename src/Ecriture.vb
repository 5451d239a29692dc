Partial Public Module ZALVINIA

	Public Class Ecriture

		Public Sub New()

		End Sub

		''' <summary>
		''' Builds one entry from all the rows that belong to it: the header fields come from the
		''' first row only, and each flagged row adds its trimmed ECR_COMPL text to a pipe-separated
		''' list.
		''' </summary>
		Public Sub New(drEcritures As DataRow())

			' With no rows, every property keeps its default value.
			If drEcritures.Length = 0 Then Exit Sub

			Dim drEcriture As DataRow = drEcritures(0)

			Code_Ope = General.TransformeCStr(drEcriture("ECR_CODEOPE"))
			Date_Operation = drEcriture("ECR_DATEOPE")
			Libelle = General.TransformeCStr(drEcriture("ECR_LIBELLE"))
			Reference = General.TransformeCStr(drEcriture("ECR_REF"))
			Devise_Ecriture = General.TransformeCStr(drEcriture("ECR_DEVISE_TRANSMISE"))
			Montant = General.TransformeCDec(drEcriture("ECR_MONTANT_TRANSMIS"))

			For Each drLine As DataRow In drEcritures

				' A row with ECR_05 set feeds only Ecr_Compl, even if ECR_COMMENTAIRE is also set;
				' rows with neither flag add nothing.
				If drLine("ECR_05") Then

					' The separator goes only between parts, so "A" followed by "B" gives "A|B",
					' and a first part gets no leading pipe.
					If Ecr_Compl IsNot Nothing AndAlso Ecr_Compl.Length > 0 AndAlso Not Ecr_Compl.EndsWith("|") Then

						Ecr_Compl = Ecr_Compl & "|"

					End If

					Ecr_Compl = Ecr_Compl & (General.TransformeCStr(drLine("ECR_COMPL")).Trim)

				ElseIf drLine("ECR_COMMENTAIRE") Then

					If Ecr_Comm IsNot Nothing AndAlso Ecr_Comm.Length > 0 AndAlso Not Ecr_Comm.EndsWith("|") Then

						Ecr_Comm = Ecr_Comm & "|"

					End If

					Ecr_Comm = Ecr_Comm & (General.TransformeCStr(drLine("ECR_COMPL")).Trim)

				End If

			Next

			' Removes the pipe that is left behind when the last part was empty: "A" followed by
			' "" gives "A|", which ends up as "A".
			If Ecr_Compl IsNot Nothing AndAlso Ecr_Compl.EndsWith("|") Then

				Ecr_Compl = Ecr_Compl.Substring(0, Ecr_Compl.Length - 1)

			End If

			If Ecr_Comm IsNot Nothing AndAlso Ecr_Comm.EndsWith("|") Then

				Ecr_Comm = Ecr_Comm.Substring(0, Ecr_Comm.Length - 1)

			End If

		End Sub

		Public Property Code_Ope As String = Nothing
		Public Property Date_Operation As Date = Nothing
		Public Property Libelle As String = Nothing
		Public Property Reference As String = Nothing
		Public Property Devise_Ecriture As String = Nothing
		Public Property Montant As Decimal = Nothing
		Public Property Ecr_Comm As String = Nothing
		Public Property Ecr_Compl As String = Nothing

	End Class

End Module
