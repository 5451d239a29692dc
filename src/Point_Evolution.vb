Imports System.Xml.Serialization

Partial Public Module ZALVINIA

	Public Class Point_Evolution

		Public Sub New()

		End Sub

		Public Sub New(dtDatePointPP As Date, decValeurPP As Decimal)

			Date_Point = dtDatePointPP
			Valeur_Point = decValeurPP

		End Sub

		''' <summary>
		''' Both values are written as attributes of the point element rather than as child
		''' elements.
		''' </summary>
		<XmlAttribute()> Public Property Date_Point As Date = Nothing
		<XmlAttribute()> Public Property Valeur_Point As Decimal = 0

		Public Overrides Function ToString() As String

			' Shows the short date, then " - ", then the value, e.g. a date followed by " -
			' 1250.50".
			Return Date_Point.ToShortDateString & " - " & Valeur_Point

		End Function

	End Class

End Module
