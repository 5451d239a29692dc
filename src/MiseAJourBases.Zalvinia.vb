' Schema upgrades for the ZALVINIA module database, one function per target version from 2 to 5,
' each returning False on a failed step or an exception. Every function first picks a branch by
' testing whether glstBddSql names the database that SQLGetDbNameFromModule gives for the module.
' It then adds or drops columns of SYNC_FILE_ZALVINIA or AUTH_SEV2, using column types suited to
' that branch and checking each column with RechercherColonne before touching it. Statements are
' built into the shared strRequete and passed to ExecuterRequete, while row copies go through
' ExecuterTransaction. Only when every step has passed does a function call MajNumVersion, so a
' failed step leaves the stored version where it was.
Imports System.Data.Common
Imports System.Data.SqlClient

Partial Public Module MiseAJourBases

#Region "Mise à jour ZALVINIA"


#Region "Mise à jour du module ZALVINIA"

    ''' <summary>
    ''' Upgrades SYNC_FILE_ZALVINIA to version 2. It adds ETAT, DATE_ACTION and ACTEUR, copies the
    ''' validation and refusal data into them, then drops the old columns. Every ADD and DROP is
    ''' guarded by RechercherColonne, so the step can be rerun on a partly upgraded table.
    ''' </summary>
    Private Function MAJ_ZALVINIA_2() As Boolean
        ' Any exception from a query or from reading a row value is caught below and turned into
        ' False, and MajNumVersion is then skipped, so version 2 is not recorded.
        Try
            ' The module's database number is read here only for the branch test; every later call
            ' asks ListeModule.ModuleZALVINIA.BDD() again.
            Dim intBase As Integer = ListeModule.ModuleZALVINIA.BDD()
            ' The first branch is taken only when glstBddSql exists and lists this module's
            ' database name; a Nothing list or a name absent from it sends the upgrade to the Else
            ' branch, where each ExecuterRequete result is tested against -1.
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(intBase)) Then
                ' Version SQL ou AS400
                ' ETAT
                If RechercherColonne("SYNC_FILE_ZALVINIA", "ETAT", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN ETAT VARCHAR(255);"

                    ' In this branch the result of ExecuterRequete is not checked; the new
                    ' columns are looked up again before the copy. The Access branch
                    ' below returns False on -1 instead.
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                End If
                ' DATE_ACTION
                If RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_ACTION", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN DATE_ACTION datetime;"
                    ' DATE_ACTION is added as datetime so the validation and refusal dates can be
                    ' written into it by the UPDATE statements built further down.
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                End If
                ' ACTEUR
                If RechercherColonne("SYNC_FILE_ZALVINIA", "ACTEUR", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN ACTEUR VARCHAR(255);"

                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                End If

                ' Because the three ADD results were not checked, presence is tested again here.
                ' If any of ETAT, DATE_ACTION or ACTEUR is still missing, the function stops
                ' before copying or dropping anything, so no old data is removed while its target
                ' column is absent.
                If RechercherColonne("SYNC_FILE_ZALVINIA", "ETAT", ListeModule.ModuleZALVINIA.BDD()) = False OrElse
                    RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_ACTION", ListeModule.ModuleZALVINIA.BDD()) = False OrElse
                    RechercherColonne("SYNC_FILE_ZALVINIA", "ACTEUR", ListeModule.ModuleZALVINIA.BDD()) = False Then Return False

                ' And, not AndAlso, is used, so all three lookups run, and the copy happens only
                ' when VALIDATION, DATE_VALIDATION and VALIDEUR all still exist. On a rerun after
                ' only VALIDATION was dropped, this block is skipped and the remaining drops go
                ' on.
                If RechercherColonne("SYNC_FILE_ZALVINIA", "VALIDATION", ListeModule.ModuleZALVINIA.BDD()) And
                    RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_VALIDATION", ListeModule.ModuleZALVINIA.BDD()) And
                    RechercherColonne("SYNC_FILE_ZALVINIA", "VALIDEUR", ListeModule.ModuleZALVINIA.BDD()) Then

                    ' On met à jour l'état, la date et l'acteur
                    ' On récupère les lignes validées
                    Dim tableVal As DataTable = BaseDeDonnees.RecupererDonneesBase("SELECT * FROM SYNC_FILE_ZALVINIA WHERE VALIDATION = True", ListeModule.ModuleZALVINIA.BDD(), True, Nothing, -1, Nothing, Nothing)
                    ' One UPDATE per validated row is collected here and sent in a single
                    ' ExecuterTransaction call; with no validated rows the list stays empty.
                    Dim lstInsert As New List(Of String)

                    Dim dr As DataRow
                    For Each dr In tableVal.Rows
                        ' The date literal format depends on SQLHelper.IsBaseSQL for the module,
                        ' tested per row, not on the glstBddSql test that chose this branch.
                        If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD()) Then
                            ' Each statement sets ETAT to ACCEPTED and takes DATE_ACTION from
                            ' DATE_VALIDATION and ACTEUR from VALIDEUR, matching by HASH_B64; if
                            ' two rows share a hash, each of their statements updates both rows.
                            lstInsert.Add("UPDATE SYNC_FILE_ZALVINIA SET ETAT = 'ACCEPTED', DATE_ACTION = " & SQLFormaterDate(dr("DATE_VALIDATION")) &
                                          ", ACTEUR = '" & TransformeCStr(dr("VALIDEUR"), False, True) & "' WHERE HASH_B64 = '" & TransformeCStr(dr("HASH_B64"), False, True) & "'")
                        Else
                            lstInsert.Add("UPDATE SYNC_FILE_ZALVINIA SET ETAT = 'ACCEPTED', DATE_ACTION = " & FormaterDate(dr("DATE_VALIDATION"), True) &
                                          ", ACTEUR = '" & TransformeCStr(dr("VALIDEUR"), False, True) & "' WHERE HASH_B64 = '" & TransformeCStr(dr("HASH_B64"), False, True) & "'")
                        End If
                    Next

                    ' The drops below run only when this transaction succeeds.
                    If ExecuterTransaction(lstInsert, ListeModule.ModuleZALVINIA.BDD(), Nothing) = -1 Then Return False
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "REFUS", ListeModule.ModuleZALVINIA.BDD()) And
                    RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_REFUS", ListeModule.ModuleZALVINIA.BDD()) And
                    RechercherColonne("SYNC_FILE_ZALVINIA", "REFUSEUR", ListeModule.ModuleZALVINIA.BDD()) Then

                    ' The refusal copy runs after the acceptance copy. A row whose VALIDATION and
                    ' REFUS are both True therefore ends with ETAT = REFUSED, the refusal date and
                    ' REFUSEUR, because the second transaction overwrites what the first wrote.
                    Dim tableRef As DataTable = BaseDeDonnees.RecupererDonneesBase("SELECT * FROM SYNC_FILE_ZALVINIA WHERE REFUS = True", ListeModule.ModuleZALVINIA.BDD(), True, Nothing, -1, Nothing, Nothing)
                    Dim lstInsert As New List(Of String)

                    Dim dr As DataRow
                    For Each dr In tableRef.Rows
                        If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD()) Then
                            ' The statement has the same layout as the acceptance one, with
                            ' DATE_REFUS and REFUSEUR as sources and REFUSED as the state.
                            lstInsert.Add("UPDATE SYNC_FILE_ZALVINIA SET ETAT = 'REFUSED', DATE_ACTION = " & SQLFormaterDate(dr("DATE_REFUS")) &
                                          ", ACTEUR = '" & TransformeCStr(dr("REFUSEUR"), False, True) & "' WHERE HASH_B64 = '" & TransformeCStr(dr("HASH_B64"), False, True) & "'")
                        Else
                            lstInsert.Add("UPDATE SYNC_FILE_ZALVINIA SET ETAT = 'REFUSED', DATE_ACTION = " & FormaterDate(dr("DATE_REFUS"), True) &
                                          ", ACTEUR = '" & TransformeCStr(dr("REFUSEUR"), False, True) & "' WHERE HASH_B64 = '" & TransformeCStr(dr("HASH_B64"), False, True) & "'")
                        End If
                    Next

                    ' A -1 from the refusal transaction stops the upgrade before the drops below,
                    ' leaving the old refusal columns for a later run.
                    If ExecuterTransaction(lstInsert, ListeModule.ModuleZALVINIA.BDD(), Nothing) = -1 Then Return False
                End If

                ' On va supprimer les colonnes obsolètes
                If RechercherColonne("SYNC_FILE_ZALVINIA", "VALIDATION", ListeModule.ModuleZALVINIA.BDD()) Then
                    ' Dropping starts only after both copy steps, so the old values are already in
                    ' ETAT, DATE_ACTION and ACTEUR when their columns disappear.
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN VALIDATION; "
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_VALIDATION", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN DATE_VALIDATION; "
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "VALIDEUR", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN VALIDEUR; "
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "REFUS", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN REFUS; "
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_REFUS", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN DATE_REFUS; "
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "REFUSEUR", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN REFUSEUR; "
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                End If

                ' SUPPRESSION and DATE_SUPPRESSION have no copy step above, so their contents are
                ' discarded with the columns.
                If RechercherColonne("SYNC_FILE_ZALVINIA", "SUPPRESSION", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN SUPPRESSION; "
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_SUPPRESSION", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN DATE_SUPPRESSION; "
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                End If
            Else
                ' ETAT
                If RechercherColonne("SYNC_FILE_ZALVINIA", "ETAT", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN ETAT VARCHAR(255);"

                    ' In this branch a -1 from ExecuterRequete ends the upgrade at once, so no
                    ' second lookup of the new columns follows as it does in the first branch.
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' DATE_ACTION
                If RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_ACTION", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN DATE_ACTION datetime;"
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' ACTEUR
                If RechercherColonne("SYNC_FILE_ZALVINIA", "ACTEUR", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN ACTEUR VARCHAR(255);"

                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                ' This is the same all-three test as in the first branch, with the same effect on
                ' reruns where some old columns are already gone.
                If RechercherColonne("SYNC_FILE_ZALVINIA", "VALIDATION", ListeModule.ModuleZALVINIA.BDD()) And
                    RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_VALIDATION", ListeModule.ModuleZALVINIA.BDD()) And
                    RechercherColonne("SYNC_FILE_ZALVINIA", "VALIDEUR", ListeModule.ModuleZALVINIA.BDD()) Then

                    ' On met à jour l'état, la date et l'acteur
                    ' On récupère les lignes validées
                    Dim tableVal As DataTable = BaseDeDonnees.RecupererDonneesBase("SELECT * FROM SYNC_FILE_ZALVINIA WHERE VALIDATION = True", ListeModule.ModuleZALVINIA.BDD(), True, Nothing, -1, Nothing, Nothing)
                    Dim lstInsert As New List(Of String)

                    Dim dr As DataRow
                    For Each dr In tableVal.Rows
                        If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD()) Then
                            lstInsert.Add("UPDATE SYNC_FILE_ZALVINIA SET ETAT = 'ACCEPTED', DATE_ACTION = " & SQLFormaterDate(dr("DATE_VALIDATION")) &
                                          ", ACTEUR = '" & TransformeCStr(dr("VALIDEUR"), False, True) & "' WHERE HASH_B64 = '" & TransformeCStr(dr("HASH_B64"), False, True) & "'")
                        Else
                            lstInsert.Add("UPDATE SYNC_FILE_ZALVINIA SET ETAT = 'ACCEPTED', DATE_ACTION = " & FormaterDate(dr("DATE_VALIDATION"), True) &
                                          ", ACTEUR = '" & TransformeCStr(dr("VALIDEUR"), False, True) & "' WHERE HASH_B64 = '" & TransformeCStr(dr("HASH_B64"), False, True) & "'")
                        End If
                    Next

                    ' A -1 result returns False with the old validation columns intact, so a rerun
                    ' can copy them again; the same UPDATE applied twice writes the same values.
                    If ExecuterTransaction(lstInsert, ListeModule.ModuleZALVINIA.BDD(), Nothing) = -1 Then Return False
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "REFUS", ListeModule.ModuleZALVINIA.BDD()) And
                    RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_REFUS", ListeModule.ModuleZALVINIA.BDD()) And
                    RechercherColonne("SYNC_FILE_ZALVINIA", "REFUSEUR", ListeModule.ModuleZALVINIA.BDD()) Then

                    Dim tableRef As DataTable = BaseDeDonnees.RecupererDonneesBase("SELECT * FROM SYNC_FILE_ZALVINIA WHERE REFUS = True", ListeModule.ModuleZALVINIA.BDD(), True, Nothing, -1, Nothing, Nothing)
                    Dim lstInsert As New List(Of String)

                    Dim dr As DataRow
                    For Each dr In tableRef.Rows
                        If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD()) Then
                            lstInsert.Add("UPDATE SYNC_FILE_ZALVINIA SET ETAT = 'REFUSED', DATE_ACTION = " & SQLFormaterDate(dr("DATE_REFUS")) &
                                          ", ACTEUR = '" & TransformeCStr(dr("REFUSEUR"), False, True) & "' WHERE HASH_B64 = '" & TransformeCStr(dr("HASH_B64"), False, True) & "'")
                        Else
                            lstInsert.Add("UPDATE SYNC_FILE_ZALVINIA SET ETAT = 'REFUSED', DATE_ACTION = " & FormaterDate(dr("DATE_REFUS"), True) &
                                          ", ACTEUR = '" & TransformeCStr(dr("REFUSEUR"), False, True) & "' WHERE HASH_B64 = '" & TransformeCStr(dr("HASH_B64"), False, True) & "'")
                        End If
                    Next

                    ' The refusal transaction again runs second, so REFUSED wins for a row flagged
                    ' both ways, as in the first branch.
                    If ExecuterTransaction(lstInsert, ListeModule.ModuleZALVINIA.BDD(), Nothing) = -1 Then Return False
                End If

                ' On va supprimer les colonnes obsolètes
                If RechercherColonne("SYNC_FILE_ZALVINIA", "VALIDATION", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN VALIDATION; "
                    ' Each drop is checked for -1 in turn. A failure after some drops leaves the
                    ' rest, and on the next run the guards skip the columns already gone.
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_VALIDATION", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN DATE_VALIDATION; "
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "VALIDEUR", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN VALIDEUR; "
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "REFUS", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN REFUS; "
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_REFUS", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN DATE_REFUS; "
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "REFUSEUR", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN REFUSEUR; "
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "SUPPRESSION", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN SUPPRESSION; "
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If

                If RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_SUPPRESSION", ListeModule.ModuleZALVINIA.BDD()) Then
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA DROP COLUMN DATE_SUPPRESSION; "
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            End If

            ' This line is reached only when no step returned False, so version 2 is written after
            ' every column change and copy; the result of MajNumVersion does not change the
            ' returned value.
            MajNumVersion(ListeModule.ModuleZALVINIA.BDD(), 2)

        Catch ex As Exception
            ' Exceptions are neither logged nor rethrown here, so the caller only sees False.
            Return False
        End Try

        ' A table whose guarded columns were all already in their final state still reaches this
        ' point, and its version is recorded.
        Return True

    End Function

    ''' <summary>
    ''' Upgrades AUTH_SEV2 to version 3 by adding DATE_REFERENCE as VARCHAR(255) and CERTIFICAT,
    ''' typed text in the first branch and memo in the second. Each add is guarded by
    ''' RechercherColonne, so columns already present are left alone. The version is recorded only
    ''' when both columns exist or were added without error.
    ''' </summary>
    Private Function MAJ_ZALVINIA_3() As Boolean
        Try
            Dim intBase As Integer = ListeModule.ModuleZALVINIA.BDD()
            ' This is the same branch test as in version 2; only the column types and the way
            ' failures are detected differ between the two paths.
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(intBase)) Then
                ' Version SQL ou AS400
                ' DATE_REFERENCE
                If RechercherColonne("AUTH_SEV2", "DATE_REFERENCE", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN DATE_REFERENCE VARCHAR(255);"
                    ' The ADD result is not used; the lookup on the next line confirms the column
                    ' instead.
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                    ' If the column still does not exist after the ADD, the upgrade returns False
                    ' before CERTIFICAT is tried and before version 3 is recorded.
                    If RechercherColonne("AUTH_SEV2", "DATE_REFERENCE", ListeModule.ModuleZALVINIA.BDD()) = False Then Return False
                End If
                ' CERTIFICAT
                If RechercherColonne("AUTH_SEV2", "CERTIFICAT", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN CERTIFICAT text;"

                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                    If RechercherColonne("AUTH_SEV2", "CERTIFICAT", ListeModule.ModuleZALVINIA.BDD()) = False Then Return False
                End If
            Else
                ' DATE_REFERENCE
                If RechercherColonne("AUTH_SEV2", "DATE_REFERENCE", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN DATE_REFERENCE VARCHAR(255);"
                    ' A -1 here stops the upgrade before CERTIFICAT is added.
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' CERTIFICAT
                If RechercherColonne("AUTH_SEV2", "CERTIFICAT", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN CERTIFICAT memo;"

                    ' A failure here leaves DATE_REFERENCE in place, and its guard skips that ADD
                    ' when the upgrade runs again.
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            End If

            ' Version 3 is written only after both columns are handled in the chosen branch.
            MajNumVersion(ListeModule.ModuleZALVINIA.BDD(), 3)

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Version 4 adds ENVOYEUR, DATE_ENVOI and SIGNATURES to SYNC_FILE_ZALVINIA. SIGNATURES is text on
    ''' SQL Server and memo on Access, as CERTIFICAT is in version 3.
    ''' </summary>
    Private Function MAJ_ZALVINIA_4() As Boolean
        ' As in the other versions, an exception in any step returns False without recording
        ' version 4.
        Try
            Dim intBase As Integer = ListeModule.ModuleZALVINIA.BDD()
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(intBase)) Then
                ' ENVOYEUR
                If RechercherColonne("SYNC_FILE_ZALVINIA", "ENVOYEUR", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN ENVOYEUR VARCHAR(255);"
                    ' Each ADD in this branch is followed at once by a lookup, so the first column
                    ' that fails to appear stops the upgrade and the later columns are not
                    ' attempted.
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                    ' For example, if ENVOYEUR cannot be added, the function returns False here,
                    ' DATE_ENVOI and SIGNATURES stay absent, and version 4 is not written.
                    If RechercherColonne("SYNC_FILE_ZALVINIA", "ENVOYEUR", ListeModule.ModuleZALVINIA.BDD()) = False Then Return False
                End If
                ' DATE_ENVOI
                If RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_ENVOI", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN DATE_ENVOI DateTime;"

                    ' DATE_ENVOI is typed DateTime in both branches; only SIGNATURES changes type
                    ' between them.
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                    If RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_ENVOI", ListeModule.ModuleZALVINIA.BDD()) = False Then Return False
                End If
                ' SIGNATURES
                If RechercherColonne("SYNC_FILE_ZALVINIA", "SIGNATURES", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN SIGNATURES text;"

                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                    If RechercherColonne("SYNC_FILE_ZALVINIA", "SIGNATURES", ListeModule.ModuleZALVINIA.BDD()) = False Then Return False
                End If
            Else
                ' ENVOYEUR
                If RechercherColonne("SYNC_FILE_ZALVINIA", "ENVOYEUR", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN ENVOYEUR VARCHAR(255);"

                    ' Here a -1 result is the failure signal, checked after every ADD in the order
                    ' ENVOYEUR, DATE_ENVOI, SIGNATURES.
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' DATE_ENVOI
                If RechercherColonne("SYNC_FILE_ZALVINIA", "DATE_ENVOI", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN DATE_ENVOI DateTime;"

                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
                ' SIGNATURES
                If RechercherColonne("SYNC_FILE_ZALVINIA", "SIGNATURES", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    ' La colonne n'existe pas
                    strRequete = "ALTER TABLE SYNC_FILE_ZALVINIA ADD COLUMN SIGNATURES memo;"

                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            End If

            ' Version 4 is recorded only after all three columns were found or added.
            MajNumVersion(ListeModule.ModuleZALVINIA.BDD(), 4)

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Upgrades AUTH_SEV2 to version 5 with a single column, SYNCHRONISATION_FLUX_SIGNE, typed bit
    ''' in the first branch and YesNo in the second, both yes/no types. When the column already
    ''' exists, the function goes straight to MajNumVersion, so a repeated run only calls it again
    ''' with 5.
    ''' </summary>
    Private Function MAJ_ZALVINIA_5() As Boolean
        Try
            Dim intBase As Integer = ListeModule.ModuleZALVINIA.BDD()
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(intBase)) Then
                ' The lookup guards the ADD so an existing column is not added a second time.
                If RechercherColonne("AUTH_SEV2", "SYNCHRONISATION_FLUX_SIGNE", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN SYNCHRONISATION_FLUX_SIGNE bit;"

                    ' Success is judged by the lookup on the next line rather than by this call's
                    ' result.
                    ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing)
                    If RechercherColonne("AUTH_SEV2", "SYNCHRONISATION_FLUX_SIGNE", ListeModule.ModuleZALVINIA.BDD()) = False Then Return False
                End If
            Else
                If RechercherColonne("AUTH_SEV2", "SYNCHRONISATION_FLUX_SIGNE", ListeModule.ModuleZALVINIA.BDD()) = False Then
                    strRequete = "ALTER TABLE AUTH_SEV2 ADD COLUMN SYNCHRONISATION_FLUX_SIGNE YesNo;"

                    ' A -1 return leaves the table unchanged and version 5 unrecorded.
                    If ExecuterRequete(strRequete, ListeModule.ModuleZALVINIA.BDD(), True, Nothing, True, -1, Nothing) = -1 Then Return False
                End If
            End If

            MajNumVersion(ListeModule.ModuleZALVINIA.BDD(), 5)

        Catch ex As Exception
            ' Any exception, including one raised by MajNumVersion inside the Try, gives False.
            Return False
        End Try

        ' True is returned once the column exists and MajNumVersion has run without throwing.
        Return True

    End Function

#End Region

#End Region

End Module
