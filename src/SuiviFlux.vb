' Writes one tracking row to the SUIVI_FLUX table of the LOG database for a validated file.
' AjoutSuiviFlux builds a ClassParapheurValideur from the file path and takes the hashes,
' validator, action date and file type from it. It combines these with the caller's order id, host
' id, format, profile and signatures. SQLHelper.IsBaseSQL picks between a literal INSERT, whose
' text values go through EchapperSql, and a parameterised INSERT. Both end in a single
' BaseDeDonnees.ExecuterRequete call, and every failure is returned as False.
Imports ParapheurValideur
Imports SoldeLia.General
Imports SoldeLia.ZALVINIA_Help
Imports SoldeLia.ZALVINIA


Public Module SuiviFlux

    ''' <summary>
    ''' These values match what is stored in MODE_ENVOI. True for blnTransFromZALVINIA gives 1 (ViaZALVINIA)
    ''' and False gives 0 (Manuel).
    ''' </summary>
    Public Enum ModeEnvoi
        Manuel = 0
        ViaZALVINIA = 1
    End Enum

    ''' <summary>
    ''' Permet d'ajouter l'enregistrement du suivi des flux
    ''' </summary>
    ''' <param name="strFilePath">Chemin complet du fichier</param>
    ''' <param name="strOrderId">Référence du fichier</param>
    ''' <param name="strFileFormat">Format du fichier</param>
    ''' <param name="strHostId">Identifiant du service appelant</param>
    ''' <param name="strProfil">Profil de validation</param>
    ''' <param name="lstSig">Liste des signatures du fichier</param>
    ''' <param name="blnTransFromZALVINIA">Le fichier est envoyé via la GED</param>
    Public Function AjoutSuiviFlux(ByVal strFilePath As String, ByVal strOrderId As String, ByVal strFileFormat As String, ByVal strHostId As String, ByVal strProfil As String, ByVal lstSig As List(Of ZALVINIA.SignatureZalvinia), ByVal blnTransFromZALVINIA As Boolean)

        ' Building the parser is inside the Try as well, so any exception from reading the file,
        ' formatting or executing is logged and returned as False instead of reaching the caller.
        Try
            Dim myClassParapheur As ClassParapheurValideur = New ClassParapheurValideur(strFilePath, Nothing)
            ' Computed once and used by both branches; when IsEmpty reports it empty, "Inconnu" is
            ' stored in TYPE_FLUX instead.
            Dim typeFlux As String = General.TransformeCStr(myClassParapheur.Contenu_Fichier.Type_Fichier, False, True)
            Dim str_Sql As String = String.Empty
            ' Stays Nothing in the literal branch, so ExecuterRequete only receives parameters for
            ' the SQL branch.
            Dim params As List(Of SqlClient.SqlParameter) = Nothing

            If Not SQLHelper.IsBaseSQL(BaseDeDonnees.ListeBDD.LOG) Then
                ' The dates ({4}, {7}) are placed unquoted from General.FormaterDate and
                ' MODE_ENVOI ({8}) as a bare integer. DATE_ENVOI here is the local Now. VALIDEUR
                ' example: Valideur "A" with EquipementValideur "B" gives "A (B)", and when both
                ' are "A" it gives just "A".
                str_Sql = String.Format("INSERT INTO SUIVI_FLUX (" &
                " HASH_FICHIER, HASH_RAPIDE,NOM_FICHIER,VALIDEUR,DATE_VALIDATION,SIGNATURE,ENVOYEUR," &
                "DATE_ENVOI,MODE_ENVOI,ORDER_ID,HOST_ID,FILE_FORMAT,TYPE_FLUX) VALUES " &
                "('{0}','{1}','{2}','{3}',{4},'{5}','{6}',{7},{8},'{9}','{10}','{11}','{12}')",
                                                           EchapperSql(myClassParapheur.Contenu_Fichier.Hash_Fichier),
                                                           EchapperSql(myClassParapheur.Contenu_Fichier.Hash_Rapide),
                                                           EchapperSql(System.IO.Path.GetFileName(strFilePath)),
                                                           EchapperSql(myClassParapheur.Valideur & If(myClassParapheur.Valideur = myClassParapheur.EquipementValideur, "", " (" & myClassParapheur.EquipementValideur & ")")),
                                                           General.FormaterDate(myClassParapheur.Date_Action, True),
                                                           EchapperSql(ZALVINIA.ListeOfSignaturesToBlob(lstSig)),
                                                           EchapperSql(strProfil),
                                                           General.FormaterDate(Now, True),
                                                           If(blnTransFromZALVINIA = True, CInt(ModeEnvoi.ViaZALVINIA), CInt(ModeEnvoi.Manuel)),
                                                           EchapperSql(strOrderId),
                                                           EchapperSql(strHostId),
                                                           EchapperSql(strFileFormat),
                                                           EchapperSql(If(IsEmpty(typeFlux, True), "Inconnu", typeFlux)))

            Else
                ' Only this branch clamps the action date: anything before 1 January 1970, such as
                ' an unset Date.MinValue (0001-01-01), is stored as 1970-01-01, because a SQL
                ' Server datetime cannot hold dates before 1753.
                Dim dateAction As Date = myClassParapheur.Date_Action
                Dim minSql As New Date(1970, 1, 1)
                If dateAction < minSql Then
                    dateAction = minSql
                End If

                params = New List(Of SqlClient.SqlParameter)
                ' Text values pass through General.TransformeCStr with the same flags as typeFlux;
                ' VALIDEUR is sent as built, without it.
                params.Add(New SqlClient.SqlParameter("@HASH_FICHIER", General.TransformeCStr(myClassParapheur.Contenu_Fichier.Hash_Fichier, False, True)))
                params.Add(New SqlClient.SqlParameter("@HASH_RAPIDE", General.TransformeCStr(myClassParapheur.Contenu_Fichier.Hash_Rapide, False, True)))
                params.Add(New SqlClient.SqlParameter("@NOM_FICHIER", General.TransformeCStr(System.IO.Path.GetFileName(strFilePath), False, True)))
                params.Add(New SqlClient.SqlParameter("@VALIDEUR", myClassParapheur.Valideur & If(myClassParapheur.Valideur = myClassParapheur.EquipementValideur, "", " (" & myClassParapheur.EquipementValideur & ")")))
                ' The DbType is set explicitly so the clamped date is sent as DateTime rather than
                ' inferred.
                params.Add(New SqlClient.SqlParameter("@DATE_VALIDATION", dateAction) With {.DbType = DbType.DateTime})
                params.Add(New SqlClient.SqlParameter("@SIGNATURE", General.TransformeCStr(ZALVINIA.ListeOfSignaturesToBlob(lstSig), False, True)))
                params.Add(New SqlClient.SqlParameter("@ENVOYEUR", General.TransformeCStr(strProfil, False, True)))
                ' Same 1/0 mapping as the literal branch, forced to Int32.
                params.Add(New SqlClient.SqlParameter("@MODE_ENVOI", If(blnTransFromZALVINIA = True, CInt(ModeEnvoi.ViaZALVINIA), CInt(ModeEnvoi.Manuel))) With {.DbType = DbType.Int32})
                params.Add(New SqlClient.SqlParameter("@ORDER_ID", General.TransformeCStr(strOrderId, False, True)))
                params.Add(New SqlClient.SqlParameter("@HOST_ID", General.TransformeCStr(strHostId, False, True)))
                params.Add(New SqlClient.SqlParameter("@FILE_FORMAT", General.TransformeCStr(strFileFormat, False, True)))
                params.Add(New SqlClient.SqlParameter("@TYPE_FLUX", If(IsEmpty(typeFlux, True), "Inconnu", General.TransformeCStr(typeFlux, False, True))))

                ' DATE_ENVOI uses CURRENT_TIMESTAMP, so here the send date comes from the database
                ' server clock, not the local clock used by the other branch.
                str_Sql = "INSERT INTO SUIVI_FLUX (" &
                "   HASH_FICHIER, HASH_RAPIDE, NOM_FICHIER, VALIDEUR, DATE_VALIDATION, SIGNATURE, ENVOYEUR," &
                "DATE_ENVOI       , MODE_ENVOI, ORDER_ID, HOST_ID, FILE_FORMAT, TYPE_FLUX) VALUES " &
                "(@HASH_FICHIER,@HASH_RAPIDE,@NOM_FICHIER,@VALIDEUR,@DATE_VALIDATION,@SIGNATURE,@ENVOYEUR,CURRENT_TIMESTAMP,@MODE_ENVOI,@ORDER_ID,@HOST_ID,@FILE_FORMAT,@TYPE_FLUX)"

            End If

            ' Only a return of -1 counts as failure; any other value, including 0, reaches Return
            ' True.
            If BaseDeDonnees.ExecuterRequete(str_Sql, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, params) = -1 Then Return False
        Catch ex As Exception
            ' The message carries the full path and the exception text; nothing is rethrown, so
            ' callers must check the result.
            AddErreurSev2ToLog("Problème d'insertion dans le suivi de flux du fichier '" & strFilePath & "' : " & ex.Message)
            Return False
        End Try

        ' The function has no declared return type, so callers receive this Boolean as Object.
        Return True

    End Function

    ''' <summary>
    ''' Double les apostrophes d'une valeur insérée dans une requête texte
    ''' </summary>
    Private Function EchapperSql(ByVal valeur As String) As String
        ' Nothing is returned unchanged; String.Format then renders it as an empty string between
        ' the quotes.
        If valeur Is Nothing Then Return valeur
        ' Example: l'avis becomes l''avis, which the database reads back as l'avis.
        Return valeur.Replace("'", "''")
    End Function


End Module
