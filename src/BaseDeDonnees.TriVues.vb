Partial Public Module BaseDeDonnees

    ''' <summary>
    ''' Joins the text of each item with ", ", skipping Nothing and blank items, so {"Nom", Nothing,
    ''' "Date DESC"} gives "Nom, Date DESC".
    ''' </summary>
    Public Function GetStringFromArrayForSortOfDataview(ByVal objList() As Object) As String
        If objList Is Nothing OrElse objList.Length = 0 Then
            Return ""
        Else
            Dim ret As String = ""
            Dim first As Boolean = True
            For Each obj As Object In objList
                ' Only the blank test trims; the item's text is appended untrimmed.
                If obj IsNot Nothing AndAlso obj.ToString.Trim <> "" Then
                    If Not first Then ret += ", "
                    ret += obj.ToString
                    first = False
                End If
            Next
            ' Drops a trailing comma that comes from the last item's own text, e.g. "A", "B,"
            ' gives "A, B," then "A, B".
            If ret <> "" AndAlso ret.Trim.LastIndexOf(",") = ret.Trim.Length - 1 Then ret = ret.Remove(ret.LastIndexOf(","), 1)
            Return ret
        End If
    End Function

End Module
