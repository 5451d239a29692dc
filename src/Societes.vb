''' <summary>
''' Returns the distinct non-null DOS_EMETTEUR values of one company for one application code, which
''' defaults to "SDD", by joining SOCIETE, DOMICILIATION_SOCIETE and NO_EMETTEUR.
''' </summary>
Public Module Societes

    Public Function GetIcsFromSociete(ByVal intIdSociete As Integer, Optional strMode As String = "SDD") As List(Of String)
        ' Single quotes in strMode are doubled before it goes into the SQL text.
        Dim dt As DataTable = RecupererDonneesBase(String.Format("SELECT DISTINCT DOS_EMETTEUR FROM SOCIETE AS S,DOMICILIATION_SOCIETE AS DS, NO_EMETTEUR AS NE WHERE S.SOC_CODE = DS.SOC_CODE AND DS.DOS_CODE = NE.DOS_CODE AND NE.APPL_CODE = '" & Replace(strMode, "'", "''") & "' AND NE.DOS_EMETTEUR IS NOT NULL AND S.SOC_CODE = {0}", intIdSociete), AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)
        If dt IsNot Nothing Then
            Dim lstStrIcs As New List(Of String)
            For Each dr As DataRow In dt.Rows
                lstStrIcs.Add(dr("DOS_EMETTEUR"))
            Next
            Return lstStrIcs
        End If

        ' An empty list is returned when no table comes back, so callers never receive Nothing.
        Return New List(Of String)()
    End Function

End Module
