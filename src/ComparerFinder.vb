''' <summary>
''' Ici on dfinit des comparateurs pour trier des objets dans des listes
''' </summary>
Module ComparerFinder

#Region "Tri d'un arraylist de Zalvinia_Xml"

    Public Function SortZalvinia_XmlByTimestamp(ByVal tsX1 As ZALVINIA.Zalvinia_Xml, ByVal tsX2 As ZALVINIA.Zalvinia_Xml) As Integer
        Return (DateTime.Parse(tsX2.Timestamp).CompareTo(DateTime.Parse(tsX1.Timestamp)))
    End Function

#End Region

End Module
