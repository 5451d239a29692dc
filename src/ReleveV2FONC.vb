' Flags bank accounts in DOMICILIATION_SOCIETE for balance recalculation through DOS_GEN_SOLDE,
' and tells whether any flagged account or balancing group still needs statements generated. It
' also writes integration success and error entries to the log, records integrated files by hash
' in FICHIER_INTEGRE, and builds per-bank operation-code filters for SQL through QuotaManager.
' Every flag query checks SQLHelper.IsBaseSQL first, because true is stored as 1 on SQL Server and
' as -1 on the other backend. Writers and readers must use the same value, or flagged accounts are
' never found.
Imports System.IO
Imports System.Data.SqlClient
Imports GestionLogs
Imports GestionLogs.GestionLog

Partial Public Module Releve

    ''' <summary>
    ''' Active le calcul des soldes par relevé pour tous les relevés devant être génèrés
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ReleveActiverCalculSoldesToutCompte()

        ' The true value depends on the database type, and the readers below match on the same
        ' value.
        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD) Then
            ' There is no WHERE clause, so every account row is flagged, whatever its bank or
            ' emitter.
            ExecuterRequete("UPDATE DOMICILIATION_SOCIETE SET DOS_GEN_SOLDE = 1", AccesModules.ListeModule.ModuleSociete.BDD, True, Nothing, True, -1, Nothing)
        Else
            ExecuterRequete("UPDATE DOMICILIATION_SOCIETE SET DOS_GEN_SOLDE = -1", AccesModules.ListeModule.ModuleSociete.BDD, True, Nothing, True, -1, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' Active le calcul des soldes par relevé pour le compte renseigné
    ''' </summary>
    ''' <param name="intIdCompte">Code du compte à forcer à -1</param>
    ''' <remarks></remarks>
    Public Sub ReleveActiverCalculSoldes(intIdCompte As Integer)

        ' The integer is concatenated straight into the text, so account 42 gives "WHERE
        ' DOS_CODE=42;".
        Dim strSQL As String

        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD) Then
            strSQL = "UPDATE DOMICILIATION_SOCIETE SET DOS_GEN_SOLDE = 1 WHERE DOS_CODE=" & intIdCompte & ";"
        Else
            strSQL = "UPDATE DOMICILIATION_SOCIETE SET DOS_GEN_SOLDE = -1 WHERE DOS_CODE=" & intIdCompte & ";"
        End If

        ExecuterRequete(strSQL, AccesModules.ListeModule.ModuleSociete.BDD, True, Nothing, True, -1, Nothing)

    End Sub

    ''' <summary>
    ''' A Nothing or empty list returns before any SQL is built, so no "IN ()" clause, which would
    ''' be invalid, is ever sent.
    ''' </summary>
    Public Sub ReleveActiverCalculSoldes(lstDosCode As List(Of String))
        If lstDosCode Is Nothing OrElse lstDosCode.Count = 0 Then Exit Sub
        Dim strSQL As String
        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD) Then
            ' The helper joins the codes with a ", " separator, and the result is placed inside IN
            ' (...) as it comes.
            strSQL = "UPDATE DOMICILIATION_SOCIETE SET DOS_GEN_SOLDE = 1 WHERE DOS_CODE IN (" & ListOfStringToListWithComma(lstDosCode, ", ", "", False) & ");"
        Else
            strSQL = "UPDATE DOMICILIATION_SOCIETE SET DOS_GEN_SOLDE = -1 WHERE DOS_CODE IN (" & ListOfStringToListWithComma(lstDosCode, ", ", "", False) & ");"
        End If
        ExecuterRequete(strSQL, AccesModules.ListeModule.ModuleSociete.BDD, True, Nothing, True, -1, Nothing)
    End Sub

    ''' <summary>
    ''' The result is True as soon as any account is flagged, has a first statement number and is
    ''' linked to the 'TRVW' emitter. Otherwise it is False unless the Placement_OPCVM serial option
    ''' is on, in which case any GROUPE_EQUILIBRAGE row with CALCUL_SOLDE_NECESSAIRE set makes it
    ''' True.
    ''' </summary>
    Public Function ReleveGenerationNecessaire() As Boolean
        Dim dtComptePourGeneration As New DataTable
        Dim strSQLComptePourGeneration As String

        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD) Then
            strSQLComptePourGeneration = "SELECT DOMICILIATION_SOCIETE.DOS_CODE, DOMICILIATION_SOCIETE.DOS_INTITULE, DOS_CB, DOS_CG, DOS_COMPTE, DOS_CLERIB, DOS_DEVISE, DOS_SOLDE_INI, DOS_SOLDE_DEVISE_INI, DOS_NBDECIMALE " & _
                        "FROM DOMICILIATION_SOCIETE INNER JOIN NO_EMETTEUR ON DOMICILIATION_SOCIETE.DOS_CODE = NO_EMETTEUR.DOS_CODE " & _
            "WHERE NO_EMETTEUR.APPL_CODE = 'TRVW' AND DOS_GEN_SOLDE=1 AND NOT DOS_NUM_PREM_RLV IS NULL"
        Else
            strSQLComptePourGeneration = "SELECT DOMICILIATION_SOCIETE.DOS_CODE, DOMICILIATION_SOCIETE.DOS_INTITULE, DOS_CB, DOS_CG, DOS_COMPTE, DOS_CLERIB, DOS_DEVISE, DOS_SOLDE_INI, DOS_SOLDE_DEVISE_INI, DOS_NBDECIMALE " & _
                        "FROM DOMICILIATION_SOCIETE INNER JOIN NO_EMETTEUR ON DOMICILIATION_SOCIETE.DOS_CODE = NO_EMETTEUR.DOS_CODE " & _
            "WHERE NO_EMETTEUR.APPL_CODE = 'TRVW' AND DOS_GEN_SOLDE=-1 AND NOT DOS_NUM_PREM_RLV IS NULL"
        End If
        ' The selected columns are never read here; only the row count matters.
        dtComptePourGeneration = RecupererDonneesBase(strSQLComptePourGeneration, AccesModules.ListeModule.ModuleSociete.BDD, True, Nothing, -1, Nothing, Nothing)

        If dtComptePourGeneration.Rows.Count <> 0 Then
            ReleveGenerationNecessaire = True
        ElseIf Not AccesModules.AccesModule.NumeroSerie.Placement_OPCVM Then
            ReleveGenerationNecessaire = False
        Else
            ' This table lives in the ModuleReleve database, so its boolean literal ("1" or
            ' "True") is chosen from that database's type, independently of ModuleSociete.
            Dim drGroupeEquilibrage As DataRow = RecupererDonneesDataRow("SELECT * FROM GROUPE_EQUILIBRAGE WHERE CALCUL_SOLDE_NECESSAIRE = " & If(SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD), "1", "True"), AccesModules.ListeModule.ModuleReleve.BDD, Nothing, True, -1, Nothing, Nothing)
            If drGroupeEquilibrage IsNot Nothing Then
                ReleveGenerationNecessaire = True
            Else
                ReleveGenerationNecessaire = False
            End If
        End If

    End Function

    ''' <summary>
    ''' This uses the same filter as ReleveGenerationNecessaire but returns the account codes as
    ''' text, which is the form the list overload of ReleveActiverCalculSoldes accepts. It returns
    ''' Nothing when no table comes back and an empty list when no account qualifies.
    ''' </summary>
    Public Function GetCompteGenerationSoldeNecessaire() As List(Of String)
        Dim strRequete As String
        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleSociete.BDD) Then
            strRequete = "SELECT DOMICILIATION_SOCIETE.DOS_CODE " &
                        "FROM DOMICILIATION_SOCIETE INNER JOIN NO_EMETTEUR ON DOMICILIATION_SOCIETE.DOS_CODE = NO_EMETTEUR.DOS_CODE " &
            "WHERE NO_EMETTEUR.APPL_CODE = 'TRVW' AND DOS_GEN_SOLDE=1 AND NOT DOS_NUM_PREM_RLV IS NULL"
        Else
            strRequete = "SELECT DOMICILIATION_SOCIETE.DOS_CODE " &
            "FROM DOMICILIATION_SOCIETE INNER JOIN NO_EMETTEUR ON DOMICILIATION_SOCIETE.DOS_CODE = NO_EMETTEUR.DOS_CODE " &
            "WHERE NO_EMETTEUR.APPL_CODE = 'TRVW' AND DOS_GEN_SOLDE=-1 AND NOT DOS_NUM_PREM_RLV IS NULL"
        End If
        Dim dtDonneesCompteGenSolde As DataTable = RecupererDonneesBase(strRequete, AccesModules.ListeModule.ModuleSociete.BDD, True, Nothing, -1, Nothing, Nothing)
        If dtDonneesCompteGenSolde Is Nothing Then Return Nothing
        Dim lstDosCode As New List(Of String)
        For Each drDonneeCompte As DataRow In dtDonneesCompteGenSolde.Rows
            ' The join with NO_EMETTEUR can return one account several times, so codes are
            ' de-duplicated while keeping first-seen order.
            If Not lstDosCode.Contains(drDonneeCompte("DOS_CODE").ToString) Then lstDosCode.Add(drDonneeCompte("DOS_CODE").ToString)
        Next
        Return lstDosCode
    End Function

#Region "Log Intégration"


    ''' <summary>
    ''' strTexte has no declared type and is only concatenated. For file C:\in\a.txt, account 512
    ''' and text "X", the entry reads "Intégration automatique échouée : Fichier concerné : a.txt
    ''' Compte concerné : 512 - X". With no file and no account, only extra spaces and " - " come
    ''' before the text.
    ''' </summary>
    Public Sub AddEntreeErreurIntegration(ByVal strTexte)
        Dim strChaineErreur As String = "Intégration automatique échouée : " & If(Not IsEmpty(gstrNomFichierEnCoursIntegration, True), "Fichier concerné : " & Path.GetFileName(gstrNomFichierEnCoursIntegration), Nothing)
        If strChaineErreur IsNot Nothing Then strChaineErreur &= " "
        If Not IsEmpty(gstrCompteEnCoursIntegration, True) Then
            strChaineErreur = strChaineErreur & "Compte concerné : " & gstrCompteEnCoursIntegration
        End If
        If strChaineErreur IsNot Nothing Then strChaineErreur &= " - "
        strChaineErreur = strChaineErreur & strTexte
        ' Errors are logged under the Integration action for a Releve element, like successes, so
        ' both show up in the same log view.
        GestionLog.InsertLog("Relevé", CodeActionLog.Integration, TypeElementLog.Releve, Nothing, True, Nothing, True, Nothing, Nothing, strChaineErreur, True, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' This message embeds the whole path held in gstrNomFichierEnCoursIntegration, whereas the
    ''' error entry shows only the file name.
    ''' </summary>
    Public Sub AddEntreeIntegrationEffectuee()
        GestionLog.InsertLog("Relevé", CodeActionLog.Integration, TypeElementLog.Releve, Nothing, True, Nothing, True, Nothing, Nothing, "Intégration automatique du fichier '" & gstrNomFichierEnCoursIntegration & "' effectuée", True, Nothing, Nothing)
    End Sub
#End Region

    ''' <summary>
    ''' A file is identified by its fast hash, not by its name, so a renamed copy of an integrated
    ''' file is still found.
    ''' </summary>
    Public Function IsFichierDejaIntegre(ByVal strFilePath As String) As DataRow
        Dim strHashB64 As String = GestionDesFichiers.CalculHashRapideFichier(strFilePath, "")
        Return IsFichierDejaIntegre(strHashB64, True)
    End Function

    ''' <summary>
    ''' blnIsHashRapide picks the column to match, HASH_RAPIDE or HASH_FICHIER. Single quotes are
    ''' doubled so the hash can sit inside a SQL literal.
    ''' </summary>
    Public Function IsFichierDejaIntegre(ByVal strHashB64 As String, ByVal blnIsHashRapide As Boolean) As DataRow
        Dim strHashEchappe As String = If(strHashB64 Is Nothing, Nothing, strHashB64.Replace("'", "''"))
        ' Callers treat a Nothing result as "not integrated yet".
        Return RecupererDonneesDataRow(String.Format("SELECT * FROM FICHIER_INTEGRE WHERE {0}", If(blnIsHashRapide, "HASH_RAPIDE = '" & strHashEchappe & "'", "HASH_FICHIER = '" & strHashEchappe & "'")), BaseDeDonnees.ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' No full hash is computed on this path, so HASH_FICHIER is stored as NULL and only the fast
    ''' hash identifies the row.
    ''' </summary>
    Public Function AjoutIntegrationFichier(ByVal strFile As String) As Boolean
        Return AjoutIntegrationFichier(Nothing, CalculHashRapideFichier(strFile, ""), Path.GetFileName(strFile))
    End Function

    ''' <summary>
    ''' This is an upsert keyed on HASH_RAPIDE: a new row is inserted, or the date and profile of
    ''' the existing row are refreshed. It returns True when ExecuterRequete reports a count of zero
    ''' or more, and False on any exception.
    ''' </summary>
    Public Function AjoutIntegrationFichier(ByVal strHash As String, ByVal strHashRapide As String, ByVal strFileName As String) As Boolean
        Try
            Dim lstParam As New List(Of SqlClient.SqlParameter)
            Dim drFichierDejaIntegre As DataRow = IsFichierDejaIntegre(strHashRapide, True)
            Dim strRequete As String = Nothing
            If drFichierDejaIntegre Is Nothing Then
                If SQLHelper.IsBaseSQL(BaseDeDonnees.ListeBDD.LOG) Then
                    lstParam.Clear()
                    ' Empty hashes are stored as NULL rather than empty strings.
                    lstParam.Add(New SqlClient.SqlParameter("@HASH_FICHIER", If(Not IsEmpty(strHash, True), strHash, DBNull.Value)))
                    lstParam.Add(New SqlClient.SqlParameter("@HASH_RAPIDE", If(Not IsEmpty(strHashRapide, True), strHashRapide, DBNull.Value)))
                    lstParam.Add(New SqlClient.SqlParameter("@NOM_FICHIER", strFileName))
                    lstParam.Add(New SqlClient.SqlParameter("@PROFIL_INTEGRATEUR", gstrNomUtilisateurProfilEnCours))
                    strRequete = "INSERT INTO FICHIER_INTEGRE (HASH_FICHIER, HASH_RAPIDE, NOM_FICHIER, DATE_INTEGRATION, PROFIL_INTEGRATEUR) "
                    strRequete &= " VALUES (@HASH_FICHIER,@HASH_RAPIDE,@NOM_FICHIER,CURRENT_TIMESTAMP,@PROFIL_INTEGRATEUR)"
                Else
                    ' The non-SQL-Server branch inlines every value, doubling single quotes, and
                    ' uses NOW as the current-time function.
                    strRequete = String.Format("INSERT INTO FICHIER_INTEGRE (HASH_FICHIER, HASH_RAPIDE, NOM_FICHIER, DATE_INTEGRATION, PROFIL_INTEGRATEUR) VALUES ({0},{1},'{2}',NOW,'{3}')", If(IsEmpty(strHash, True), "NULL", "'" & strHash.Replace("'", "''") & "'"), If(IsEmpty(strHashRapide, True), "NULL", "'" & strHashRapide.Replace("'", "''") & "'"), If(strFileName Is Nothing, Nothing, strFileName.Replace("'", "''")), If(gstrNomUtilisateurProfilEnCours Is Nothing, Nothing, gstrNomUtilisateurProfilEnCours.Replace("'", "''")))
                End If
            Else
                If SQLHelper.IsBaseSQL(BaseDeDonnees.ListeBDD.LOG) Then
                    lstParam.Clear()
                    lstParam.Add(New SqlClient.SqlParameter("@PROFIL_INTEGRATEUR", gstrNomUtilisateurProfilEnCours))
                    ' Only the integration date and the profile change; the stored full hash and
                    ' file name stay as first recorded.
                    lstParam.Add(New SqlClient.SqlParameter("@HASH_RAPIDE", strHashRapide))
                    strRequete = "UPDATE FICHIER_INTEGRE SET DATE_INTEGRATION = CURRENT_TIMESTAMP, PROFIL_INTEGRATEUR = @PROFIL_INTEGRATEUR WHERE HASH_RAPIDE = @HASH_RAPIDE"
                Else
                    strRequete = String.Format("UPDATE FICHIER_INTEGRE SET DATE_INTEGRATION = NOW, PROFIL_INTEGRATEUR = '{0}' WHERE HASH_RAPIDE = '{1}'", If(gstrNomUtilisateurProfilEnCours Is Nothing, Nothing, gstrNomUtilisateurProfilEnCours.Replace("'", "''")), If(strHashRapide Is Nothing, Nothing, strHashRapide.Replace("'", "''")))
                End If
            End If
            ' Parameters are passed only on SQL Server, because the other branch already has its
            ' values inlined.
            If SQLHelper.IsBaseSQL(BaseDeDonnees.ListeBDD.LOG) Then Return ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, lstParam) >= 0
            Return ExecuterRequete(strRequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing) >= 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A report row serialised as eight semicolon-separated fields in declaration order; properties
    ''' left as Nothing give empty fields.
    ''' </summary>
    Private Class EntreeRapportSMR
        Public Property NomFichier As String
        Public Property TypeDonnee As String
        Public Property Destinataire As String
        Public Property QXBAN_Destinataire As String
        Public Property Emetteur As String
        Public Property QXBAN_Emetteur As String
        Public Property Resultat As String
        Public Property Commentaire As String
        Public Overrides Function ToString() As String
            Return Me.NomFichier & ";" & Me.TypeDonnee & ";" & Me.Destinataire & ";" & Me.QXBAN_Destinataire & ";" & Me.Emetteur & ";" & Me.QXBAN_Emetteur & ";" & Me.Resultat & ";" & Me.Commentaire
        End Function
    End Class

    ''' <summary>
    ''' ReleveCompteLibre is -1, the statement kinds run from 0 to 3, the remittance kinds from 4 to
    ''' 9, and the SMR kinds from 10 to 12.
    ''' </summary>
    Public Enum TypeReleve
        'enumération des différents types de relevés
        ReleveCompteLibre = -1
        Releve = 0
        ReleveInternational = 1
        ReleveJour = 2
        ReleveInternationalJour = 3
        RemiseVIR = 4
        RemisePREL = 5
        RemiseLCR = 6
        RemiseVIRINT = 7
        RemiseSCT = 8
        RemiseSDD = 9
        SMR_P14 = 10
        SMR_P13 = 11
        SMR_Enroll = 12
    End Enum

    ''' <summary>
    ''' The constructor reads three tables once and builds two maps: account code to trimmed bank
    ''' name, and bank name to a list of allowed operation codes. ToConditionSurCodeOpe joins these
    ''' maps to produce an SQL IN filter for one account.
    ''' </summary>
    Public Class QuotaManager

        ''' <summary>
        ''' Keys are trimmed bank names; values are List(Of String) of normalised operation codes,
        ''' possibly with repeats.
        ''' </summary>
        Private lstCodeOpeBanque As New Hashtable
        ''' <summary>
        ''' Keys are DOS_CODE as text; Hashtable.Add would throw on a duplicate code.
        ''' </summary>
        Private lstDosCodeBanque As New Hashtable
        Private strCodeOpeToCondition As String = Nothing
        Private strCodeOpeEtDosCodeToCondition As String = Nothing

        Public Sub New()
            Dim dtDecalageIntegration As DataTable = RecupererDonneesBase("SELECT DOS_BANQUE, ECR_CODEOPE, QUOTA FROM DECALAGE_INTEGRATION_PREV", AccesModules.ListeModule.ModuleReleve.BDD, True, Nothing, -1, Nothing, Nothing)
            ' Sorting by bank keeps each bank's accounts together, which the loop relies on. It
            ' closes a bank's list when the name changes, and a bank met twice would make
            ' Hashtable.Add throw.
            Dim dtDomiciliationSociete As DataTable = RecupererDonneesBase("SELECT DOS_CODE, DOS_BANQUE FROM DOMICILIATION_SOCIETE ORDER BY DOS_BANQUE ASC", AccesModules.ListeModule.ModuleSociete.BDD, True, Nothing, -1, Nothing, Nothing)
            Dim dtCodesOpeBPEURO As DataTable = RecupererDonneesBase("SELECT DISTINCT ECR_CODEOPE FROM OPERATION", BaseDeDonnees.ListeBDD.BPEURO, True, Nothing, -1, Nothing, Nothing)

            Dim strBanqueEncRecAjoutee As String = ""
            Dim lstCodeOpeBanqueEnCours As New List(Of String)
            For Each drDonneeSociete As DataRow In dtDomiciliationSociete.Rows
                ' Accounts with a blank bank appear in neither map, so their filter falls back to
                ' the placeholder.
                If drDonneeSociete("DOS_BANQUE").ToString.Trim = "" Then Continue For
                lstDosCodeBanque.Add(drDonneeSociete("DOS_CODE").ToString, drDonneeSociete("DOS_BANQUE").ToString.Trim)
                ' A bank listed in DECALAGE_INTEGRATION_PREV is limited to its codes with QUOTA
                ' true. Any other bank gets every distinct code found in the OPERATION table of
                ' BPEURO.
                Dim drDecalageIntegSociete() As DataRow = SelectionTable(dtDecalageIntegration, "DOS_BANQUE = '" & drDonneeSociete("DOS_BANQUE").ToString.Replace("'", "''") & "'", "")
                If drDecalageIntegSociete.Length > 0 Then
                    ' On a bank change, the previous bank's list is stored only if it has codes,
                    ' and a fresh list is started. Codes are appended again for each further
                    ' account of the same bank.
                    If Not strBanqueEncRecAjoutee = drDonneeSociete("DOS_BANQUE").ToString.Trim Then
                        If lstCodeOpeBanqueEnCours.Count > 0 Then lstCodeOpeBanque.Add(strBanqueEncRecAjoutee, lstCodeOpeBanqueEnCours)
                        strBanqueEncRecAjoutee = drDonneeSociete("DOS_BANQUE").ToString.Trim
                        lstCodeOpeBanqueEnCours = New List(Of String)
                    End If
                    ' Concatenating True yields "QUOTA = True" in the DataTable filter expression.
                    For Each drCodeOpeDecalageIntegSoc As DataRow In SelectionTable(dtDecalageIntegration, "DOS_BANQUE = '" & drDonneeSociete("DOS_BANQUE").ToString.Replace("'", "''") & "' AND QUOTA = " & True, "")
                        ' Both branches normalise codes with the same ComblerString call, so codes
                        ' from either source compare alike.
                        lstCodeOpeBanqueEnCours.Add(ComblerString(drCodeOpeDecalageIntegSoc("ECR_CODEOPE").ToString, True, "0", 2))
                    Next
                Else
                    If Not strBanqueEncRecAjoutee = drDonneeSociete("DOS_BANQUE").ToString.Trim Then
                        If lstCodeOpeBanqueEnCours.Count > 0 Then lstCodeOpeBanque.Add(strBanqueEncRecAjoutee, lstCodeOpeBanqueEnCours)
                        strBanqueEncRecAjoutee = drDonneeSociete("DOS_BANQUE").ToString.Trim
                        lstCodeOpeBanqueEnCours = New List(Of String)
                    End If
                    For Each drCodeOpeBpeuro As DataRow In dtCodesOpeBPEURO.Rows
                        lstCodeOpeBanqueEnCours.Add(ComblerString(drCodeOpeBpeuro("ECR_CODEOPE").ToString, True, "0", 2))
                    Next
                End If
            Next
            ' The last bank's list is never followed by a bank change, so it is stored after the
            ' loop.
            If lstCodeOpeBanqueEnCours.Count > 0 Then lstCodeOpeBanque.Add(strBanqueEncRecAjoutee, lstCodeOpeBanqueEnCours)
        End Sub

        ''' <summary>
        ''' Shifts a date by NB_J_DECALAGE days for the bank and operation code. With a shift of 2,
        ''' the 10th becomes the 12th. Any exception returns the date unchanged.
        ''' </summary>
        Public Shared Function GetDate(ByVal dtTime As DateTime, ByVal strCodeOpe As String, ByVal strBanque As String) As DateTime
            Try
                Return dtTime.AddDays(TransformeCInt(RecupererDonneeChamp(AccesModules.ListeModule.ModuleReleve.BDD, "DECALAGE_INTEGRATION_PREV", "NB_J_DECALAGE", "DOS_BANQUE = '" & If(strBanque Is Nothing, Nothing, strBanque.Replace("'", "''")) & "' AND ECR_CODEOPE = '" & If(strCodeOpe Is Nothing, Nothing, strCodeOpe.Replace("'", "''")) & "'", "", Nothing, Nothing), 0D))
            Catch ex As Exception
                Return dtTime
            End Try
        End Function

        ''' <summary>
        ''' Builds a fragment such as "AND ECR_CODEOPE IN ('01', '05') ". An unknown account, a bank
        ''' with no list or an empty list gives "IN ('rien')" instead, so the IN list is never
        ''' empty.
        ''' </summary>
        Public Function ToConditionSurCodeOpe(ByVal strDosCode As String) As String

            Dim retour As String = "AND ECR_CODEOPE IN ("
            Dim blnEnCoursAjoutCodeOpe As Boolean = False

            ' Hashtable.Item returns Nothing for a missing key, and CStr keeps it Nothing, which
            ' the next check catches.
            Dim strBanque As String = CStr(lstDosCodeBanque.Item(strDosCode))
            If strBanque Is Nothing Then Return retour & "'rien')"
            Dim objCodeOpeBanque As Object = lstCodeOpeBanque.Item(strBanque)
            If objCodeOpeBanque Is Nothing Then Return retour & "'rien')"
            Dim lstCodeOpeBanqueEnCours As List(Of String) = CType(objCodeOpeBanque, List(Of String))
            For Each strCodeOpe As String In lstCodeOpeBanqueEnCours
                ' Codes repeat when a bank has several accounts, so any code already in the text
                ' is skipped.
                If retour.Contains("'" & strCodeOpe & "'") Then Continue For
                ' The flag puts a separator before every code after the first one written.
                If blnEnCoursAjoutCodeOpe Then
                    retour &= ", "
                    blnEnCoursAjoutCodeOpe = False
                End If
                retour &= "'" & strCodeOpe & "'"
                blnEnCoursAjoutCodeOpe = True
            Next
            ' The text still ends with "(" only when no code was written.
            If retour.EndsWith("(") Then Return retour & "'rien')"
            ' The trailing space lets callers append further clauses directly.
            Return retour & ") "
        End Function

    End Class
End Module
