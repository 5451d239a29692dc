Partial Public Module ZALVINIA

	Partial Public Class Graphique

		Public Sub New()

		End Sub

		''' <summary>
		''' Builds the balance curve. The first point is the given end balance at dtFin, followed by
		''' the recent TRESO_GENERALE rows, newest first, each dated the day before its accounting
		''' date.
		''' </summary>
		Public Sub New(strDosCode As String, decSoldeFin As Decimal, dtFin As Date)

			Dim dtSoldes As DataTable

			Dim lgProfondeur_J As Integer = General.TransformeCInt(BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.ZALVINIA_AUTH_SEV2, "PROFONDEUR_J_GRAPHIQUE", Nothing, Nothing))

			' The row count is the configured depth with a floor of 10: 0 or 7 gives TOP 10, and
			' 30 gives TOP 30. Only dates up to the latest statement end date are taken.
			dtSoldes = BaseDeDonnees.RecupererDonneesBase("SELECT TOP " & (If(lgProfondeur_J < 10, 10, lgProfondeur_J)) & " DATE_COMPTABLE, SOLDE_COMPTABLE FROM TRESO_GENERALE WHERE DOS_CODE = " & strDosCode & " AND DATE_COMPTABLE <= (SELECT MAX(REL_DATE_FIN) FROM RELEVE WHERE DOS_CODE = " & strDosCode & ") ORDER BY DATE_COMPTABLE DESC",
																	  AccesModules.ListeModule.ModuleReleve.BDD())

			' If the query fails, the curve stays empty, without even the end-balance point.
			If dtSoldes Is Nothing Then Exit Sub

			Points.Add(New Point_Evolution(dtFin, decSoldeFin))

			For Each drSoldePoint As DataRow In dtSoldes.Rows
				Points.Add(New Point_Evolution(CDate(drSoldePoint("DATE_COMPTABLE")).AddDays(-1), General.TransformeCDec(drSoldePoint("SOLDE_COMPTABLE"))))
			Next

		End Sub

		Public Property Points As New List(Of Point_Evolution)


	End Class

End Module
