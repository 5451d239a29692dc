' Finds remittance files waiting for validation and registers them by content hash, with helpers
' for the listing and validation flow. LoadFilesWithoutSmartphones and
' RecupererListeFichierAValider walk rows whose SENS_TRANSFERT is "A" and read each NOM_FICHIER as
' a directory plus a search pattern. They skip .BAK and .SIG files and files already seen, then
' register each file. Registration writes one SYNC_FILE_ZALVINIA row per hash, commits it, reads
' its ID back by hash, then adds a LISTEUR_FILE_ZALVINIA row for that ID unless ListeurFileExiste
' already finds one. The other functions shorten remittance labels, list profiles with a working
' smartphone, build RSA public keys from the cached smartphone list, and answer questions on
' pending files, statement dates and account titles.
Imports System.io
Imports System.Security.Cryptography.X509Certificates
Imports System.security.cryptography
Imports System.xml
Imports SoldeLia.ReleveZALVINIA
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Data
Imports System.Linq


Partial Public Module ZALVINIA


    ''' <summary>
    ''' Charge les données concernant les fichiers en attente de signature, mais ne possédant pas de smartphone associé (téléphones en off)
    ''' </summary>
    ''' <remarks>
    ''' Sert uniquement dans le cas d'une gestion par listeur
    ''' </remarks>
    Public Sub LoadFilesWithoutSmartphones()

        ' The LEFT JOINs keep every OPERATION row, even one with no ETEBAC, EBICS, FTP or server
        ' row, so each operation gives at least one row to scan below.
        Dim strQuery As String
        strQuery = "SELECT * FROM (((OPERATION LEFT JOIN OPE_ETEBAC ON OPE_ETEBAC.ID_OPERATION=OPERATION.ID_OPERATION)" & _
                " LEFT JOIN OPE_EBICS ON OPE_EBICS.ID_OPERATION=OPERATION.ID_OPERATION)" & _
                " LEFT JOIN OPE_FTP ON OPE_FTP.ID_OPERATION=OPERATION.ID_OPERATION)" & _
                " LEFT JOIN SERVEUR ON OPERATION.ID_SERVEUR=SERVEUR.ID_SERVEUR ORDER BY NOM_OPERATION;"
        ' Operations are read from the transmission module's database, while every insert in this
        ' method goes to the ZALVINIA database.
        Dim dtbDonneesZALVINIA As DataTable = BaseDeDonnees.RecupererDonneesBase(strQuery, AccesModules.ListeModule.ModuleTransmission.BDD)

        'ajout des données des fichiers à créer dans les profils
        For Each pp As GestionFichierXML.PROFILS In GestionFichierXML.ConfigXMLSe.PROFILSCollection
            ' Only the left side is upper-cased, so a profile matches only when gstrCheminDonnees
            ' is itself upper case and equal to the profile's data path.
            If pp.CHEMINDONNEES.ToUpper = BaseDeDonnees.gstrCheminDonnees Then
                ' The added row sets only SENS_TRANSFERT and NOM_FICHIER, and its other columns
                ' stay DBNull. For example, CHEMINREMISES "c:\remises" gives "C:\REMISES\*.*".
                ' GetDirectoryName then returns "C:\REMISES" and GetFileName returns the search
                ' pattern "*.*", so every file in the folder is listed.
                Dim rw As DataRow = dtbDonneesZALVINIA.NewRow
                rw.Item("SENS_TRANSFERT") = "A"
                rw.Item("NOM_FICHIER") = pp.CHEMINREMISES.ToUpper & "\*.*"
                dtbDonneesZALVINIA.Rows.Add(rw)
            End If
        Next

        ' Holds full paths in the order they are found. A path reached through two rows, such as a
        ' profile folder that is also an operation's folder, is kept once and hashed once.
        Dim strListFichierAConcerver As New List(Of String)
        For Each rwFichierALister As DataRow In dtbDonneesZALVINIA.Rows
            ' Only rows marked "A" name files to pick up. Rows with any other direction are
            ' skipped.
            If DirectCast(rwFichierALister.Item("SENS_TRANSFERT"), String) = "A" Then
                ' Read rights are checked on the folder and on the pattern path before the disk is
                ' touched. Each concrete file is checked again further down.
                If General.isLectureRepertoireAuthorisee(Path.GetDirectoryName(rwFichierALister.Item("NOM_FICHIER"))) AndAlso _
                    General.isLectureFichierAuthorisee(rwFichierALister.Item("NOM_FICHIER")) Then
                    ' Directory.Exists comes first so that GetFiles is never called on a missing
                    ' folder, where it would throw DirectoryNotFoundException.
                    If IO.Directory.Exists(Path.GetDirectoryName(rwFichierALister.Item("NOM_FICHIER"))) AndAlso _
                     IO.Directory.GetFiles(Path.GetDirectoryName(rwFichierALister.Item("NOM_FICHIER")), Path.GetFileName(rwFichierALister.Item("NOM_FICHIER"))).Length > 0 Then
                        Dim aFich() As String = IO.Directory.GetFiles(Path.GetDirectoryName(rwFichierALister.Item("NOM_FICHIER")), Path.GetFileName(rwFichierALister.Item("NOM_FICHIER")))
                        For Each strFichier As String In aFich
                            ' Extensions are compared in upper case, so ".bak" and ".Sig" are
                            ' excluded too.
                            If UCase(Path.GetExtension(strFichier)) <> ".BAK" AndAlso UCase(Path.GetExtension(strFichier)) <> ".SIG" AndAlso Not strListFichierAConcerver.Contains(strFichier) Then
                                If General.isLectureFichierAuthorisee(strFichier) Then
                                    strListFichierAConcerver.Add(strFichier)
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next
        Dim lstQuery As New List(Of String)
        For Each strFichier As String In strListFichierAConcerver
            ' The key is the file's content hash in Base64. Two files with identical bytes under
            ' different names get the same key and share one SYNC_FILE_ZALVINIA row.
            Dim hash As String = Convert.ToBase64String(CalculHashFichierAValider(strFichier))
            ' A SYNC_FILE_ZALVINIA row is written only when FluxEnvoyeExist reports nothing for
            ' this hash. It stores only the file name, not its folder, with quotes doubled and
            ' DATE_DERNIER_ENVOI left NULL.
            If Not FluxEnvoyeExist(hash) Then
                strQuery = String.Format("INSERT INTO SYNC_FILE_ZALVINIA (HASH_B64, NOM_FICHIER, DATE_DERNIER_ENVOI) VALUES ( '{0}', '{1}', NULL)", hash, Replace(Path.GetFileName(strFichier), "'", "''"))
                BaseDeDonnees.ExecuterRequete(strQuery, AccesModules.ListeModule.ModuleZALVINIA.BDD)
            End If
            ' The ID is read back by hash, so the SYNC_FILE_ZALVINIA insert above must run at once
            ' rather than go into the batch. Otherwise the row would not exist yet and the
            ' LISTEUR_FILE_ZALVINIA insert would get no ID.
            Dim strIdSyncFile As String = BaseDeDonnees.RecupererDonneeChamp(AccesModules.ListeModule.ModuleZALVINIA.BDD, "SYNC_FILE_ZALVINIA", "ID", "HASH_B64='" & hash & "'")
            ' ID_DONNEE is written unquoted, as a number. The profile is always "ALL", and
            ' ListeurFileExiste is queried with that same value. Two files with the same content
            ' share one row, so an insert already queued is not queued again.
            strQuery = String.Format("INSERT INTO LISTEUR_FILE_ZALVINIA ( ID_SUITE,NOM_MACHINE,NOM_USER, PROFIL_SE, ID_DONNEE) VALUES('{0}','{1}','{2}','{3}',{4})", Replace(gstrId, "'", "''"), Replace(Environment.MachineName, "'", "''"), Replace(Environment.UserName, "'", "''"), "ALL", strIdSyncFile)
            ' lstQuery.Contains compares the whole SQL text. Since the machine, user and profile
            ' parts are fixed for the run, two statements match exactly when their IDs match.
            If Not ListeurFileExiste(gstrId, Environment.MachineName, Environment.UserName, "ALL", strIdSyncFile) AndAlso Not lstQuery.Contains(strQuery) Then
                lstQuery.Add(strQuery)
            End If
        Next
        ' All new LISTEUR_FILE_ZALVINIA rows go in one transaction, whose list is empty when every file
        ' is already listed. The SYNC_FILE_ZALVINIA rows above are already committed one by one.
        BaseDeDonnees.ExecuterTransaction(lstQuery, AccesModules.ListeModule.ModuleZALVINIA.BDD)

    End Sub

    ''' <summary>
    ''' Exact, case-sensitive matches map known long labels to short display names, and the SEPA
    ''' codes "SCT" and "SDD" share their labels' short forms. Any other text falls through to the
    ''' generic prefix and suffix removal below.
    ''' </summary>
    Public Function TypeDeRemisePrettyName(ByVal strTypeRemise As String) As String
        Select Case (strTypeRemise)
            Case "Remise de virements ordinaires"
                Return "Virement"
            Case "Remise de virements à échéance 2 jours"
                Return "Virement (éch. 2j)"
            Case "Remise de virements à échéance 3 jours"
                Return "Virement (éch. 3j)"
            Case "Remise de Virement de Trésorerie"
                Return "Virement Trésorerie"
            Case "Remise de prélèvements ordinaires"
                Return "Prélèvement"
            Case "Remise de prélèvements accélérés"
                Return "Prélèvement accéléré"
            Case "Remise de télérèglements"
                Return "Télérèglement"
            Case "Remise de LCR à l'escompte"
                Return "LCR à l'escompte"
            Case "Remise de LCR à l'escompte valeur"
                Return "LCR à l'escompte (valeur)"
            Case "Remise de LCR à l'encaissement"
                Return "LCR à l'encaissement"
            Case "Remise de MT101 (SWIFT)"
                Return "MT101"
            Case "Remise de virement international"
                Return "Virement International"
            Case "Virement multi-ordonnateurs (VMO)"
                Return "Virement multi-ordo."
            Case "Remise de Virement SEPA"
                Return "Virement SEPA"
            Case "SCT"
                Return "Virement SEPA"
            Case "Remise de Prélèvement SEPA"
                Return "Prélèvement SEPA"
            Case "SDD"
                Return "Prélèvement SEPA"

        End Select
        ' A Nothing label matches no Case and is returned as Nothing. An empty label passes
        ' through every Replace unchanged.
        If Not strTypeRemise Is Nothing Then
            ' "Remise d'" is handled first. Its upper-case replacement is not touched by the
            ' case-sensitive removal of "Remise de " on the next line.
            strTypeRemise = strTypeRemise.Replace("Remise d'", "REMISE DE FICHIER")
            strTypeRemise = strTypeRemise.Replace("Remise de ", "")
            ' These remove the SEPA sequence suffixes only in their exact " (XXXX)" form with a
            ' leading space. For example, "Remise de prélèvements SEPA (RCUR)" becomes
            ' "prélèvements SEPA".
            strTypeRemise = strTypeRemise.Replace(" (FRST)", "")
            strTypeRemise = strTypeRemise.Replace(" (RCUR)", "")
            strTypeRemise = strTypeRemise.Replace(" (FNAL)", "")
            strTypeRemise = strTypeRemise.Replace(" (OOFF)", "")
        End If
        Return strTypeRemise
    End Function

    ''' <summary>
    ''' Returns the paths of files the profile may validate, in the order found. The DataTable is
    ''' only read. lstFichierMiniComplete is passed to each file's parser. When blnSaveNew is True,
    ''' accepted files are also registered the same way as in LoadFilesWithoutSmartphones. A Nothing
    ''' table gives an empty list.
    ''' </summary>
    Public Function RecupererListeFichierAValider(ByVal strProfil As String, ByRef DataTableTraitementOperations As System.Data.DataTable, ByRef lstFichierMiniComplete As List(Of Fichier_Mini), Optional blnSaveNew As Boolean = False) As List(Of String)
        Dim lstRetour As New List(Of String)

        AddEntreeRapport("RecupererListeFichierAValider, récupération de la datatable de traitement d'opérations")
        If Not DataTableTraitementOperations Is Nothing Then
            AddEntreeRapport("RecupererListeFichierAValider, la datatable contient des éléments")
            Dim strListSocCode As New List(Of Integer)
            Dim strListDosCode As New List(Of Integer)

            'Restriction des comptes 
            Dim Indice As Integer = GestionFichierXML.ConfigXMLSe.RecupIndexProfils(strProfil)

            Dim Emetteur As GestionFichierXML.PROFILS = Nothing


            If Indice < 0 Then
                Emetteur = General.LoadProfilXmlFromBase(strProfil)
            Else
                Emetteur = GestionFichierXML.ConfigXMLSe.PROFILSCollection(Indice)
            End If

            ' The method stops only when neither the configuration nor the database gives a
            ' profile.
            If Emetteur Is Nothing Then
                Throw New Exception("Aucun paramétrage de droit trouvé pour le profil '" & strProfil & "'")
            End If


            AddEntreeRapport("RecupererListeFichierAValider, Récupération du paramétrage SQL Server pour le profil " & Emetteur.NOM)
            ' A failure here is only logged, and listing goes on with whatever SQL Server settings
            ' the profile already holds.
            Try
                SQLHelper.GetParametresSQLServer(Emetteur)
            Catch ex As Exception
                AddEntreeRapport("RecupererListeFichierAValider > Erreur > " & ex.Message & ex.StackTrace)
            End Try

            Dim blnRestrictCompte As Boolean = Emetteur.RESTREINDRE_SOCIETES_COMPTES
            If blnRestrictCompte Then
                AddEntreeRapport("La restriction des comptes est activée")
            End If
            ' The account lists are filled only when profile management decrypts to "oui" and the
            ' profile restricts accounts. blnRestrictCompte alone still drives the filter further
            ' down, so with empty lists every file fails the account test.
            If DeCrypter(GestionFichierXML.ConfigXMLSe.GESTION_DES_PROFILS) = "oui" AndAlso blnRestrictCompte Then


                For Each compte As GestionFichierXML.SOCIETE_COMPTE In Emetteur.LISTE_SOCIETES_COMPTES
                    If Not strListSocCode.Contains(compte.SOC_CODE) Then
                        strListSocCode.Add(compte.SOC_CODE)
                    End If
                    If Not strListDosCode.Contains(compte.DOS_CODE) Then
                        strListDosCode.Add(compte.DOS_CODE)
                    End If
                Next

            End If

            ' When this value is True, the final filter also requires the file to be signed, as
            ' the first log message states. When it is False, signed and unsigned files both pass.
            Dim blnCeProfileAccepteFluxNonSigne As Boolean = CType(BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.ZALVINIA_AUTH_SEV2, "SYNCHRONISATION_FLUX_SIGNE", Nothing, Nothing), Boolean)
            If blnCeProfileAccepteFluxNonSigne Then
                AddEntreeRapport("Synchronisation des flux signés uniquement")
            Else
                AddEntreeRapport("Synchronisation de tous les flux (signés et non signés")
            End If

            ' Records every path reached, .BAK and .SIG included, so a file reached through
            ' several operation rows is parsed once. lstRetour holds only the accepted files.
            Dim aListeFichiers As New List(Of String)
            For Each rw As DataRow In DataTableTraitementOperations.Rows
                If DirectCast(rw.Item("SENS_TRANSFERT"), String) = "A" Then
                    If General.isLectureRepertoireAuthorisee(Path.GetDirectoryName(rw.Item("NOM_FICHIER"))) AndAlso _
                    General.isLectureFichierAuthorisee(rw.Item("NOM_FICHIER")) Then
                        If IO.Directory.Exists(Path.GetDirectoryName(rw.Item("NOM_FICHIER"))) AndAlso _
                         IO.Directory.GetFiles(Path.GetDirectoryName(rw.Item("NOM_FICHIER")), Path.GetFileName(rw.Item("NOM_FICHIER"))).Length > 0 Then
                            Dim aFich() As String = IO.Directory.GetFiles(Path.GetDirectoryName(rw.Item("NOM_FICHIER")), Path.GetFileName(rw.Item("NOM_FICHIER")))
                            For Each strFichier As String In aFich
                                AddEntreeRapport("Cas du fichier " & strFichier & " : ")
                                If aListeFichiers.Contains(strFichier) Then
                                    AddEntreeRapport("Le fichier a déjà été traité, passage au suivant")
                                    Continue For
                                Else
                                    AddEntreeRapport("Le fichier n'a pas déjà été traité, ajout à la liste des fichiers traités")
                                    aListeFichiers.Add(strFichier)
                                End If


                                If UCase(Path.GetExtension(strFichier)) <> ".BAK" AndAlso UCase(Path.GetExtension(strFichier)) <> ".SIG" AndAlso Not lstRetour.Contains(strFichier) Then


                                    If General.isLectureFichierAuthorisee(strFichier) Then
                                        AddEntreeRapport("Vérification que le profil en cours est habilité à valider le fichier traité")
                                        ' Each file is parsed by the constructor. Its
                                        ' Contenu_Fichier, intRetour, FluxSigne and FluxEnvoye
                                        ' results drive the filter and the saving below.
                                        Dim parapheur As New ParapheurValideur.ClassParapheurValideur(strFichier, lstFichierMiniComplete)
                                        If General.IsExceptionAcces(parapheur.Contenu_Fichier.TypeExceptionAnalyse) Then
                                            AddEntreeRapport("Erreur lors de l'accès au fichier")
                                        End If
                                        ' This block only writes the codes, the authorisation and
                                        ' the signature state to the report. The decision is made
                                        ' in the condition further down.
                                        If blnRestrictCompte Then
                                            AddEntreeRapport("La restriction des comptes est active")
                                            If Not strListDosCode Is Nothing Then
                                                Dim strDosCodeListe As String = ""
                                                Dim strLiaison As String = ""
                                                For Each DosCode In strListDosCode
                                                    strDosCodeListe &= strLiaison & DosCode.ToString
                                                    strLiaison = ","
                                                Next
                                                AddEntreeRapport("Liste des DosCode Ok = " & strDosCodeListe)
                                                AddEntreeRapport("DosCode du fichier = " & parapheur.Contenu_Fichier.Compte_Emetteur.Dos_Code)
                                            End If

                                            If Not strListSocCode Is Nothing Then
                                                Dim strSocCodeListe As String = ""
                                                Dim strLiaison As String = ""
                                                For Each SocCode In strListSocCode
                                                    strSocCodeListe &= strLiaison & SocCode.ToString
                                                    strLiaison = ","
                                                Next
                                                AddEntreeRapport("Liste des SocCode Ok = " & strSocCodeListe)
                                                AddEntreeRapport("SocCode du fichier = " & parapheur.Contenu_Fichier.Compte_Emetteur.Soc_Code)
                                            End If

                                            If parapheur.IsProfilAutoriseValidation(strProfil) Then
                                                AddEntreeRapport("Le profil " & strProfil & " est autorisé à valider")
                                            Else
                                                AddEntreeRapport("Le profil " & strProfil & " n'est pas autorisé à valider")
                                            End If
                                            If parapheur.FluxSigne Then
                                                AddEntreeRapport("Le flux est signé")
                                            Else
                                                AddEntreeRapport("Le flux n'est pas signé")
                                            End If
                                        End If
                                        ' A file is accepted only when all of these hold: no
                                        ' access exception, account restriction off or both codes
                                        ' in the lists, intRetour equal to 0, the profile allowed
                                        ' to validate, and the file signed whenever the
                                        ' signed-only flag is set. For example, with DOS codes
                                        ' {12,15} and SOC codes {3}, a file with DOS 15 and SOC 4
                                        ' is rejected.
                                        If Not General.IsExceptionAcces(parapheur.Contenu_Fichier.TypeExceptionAnalyse) AndAlso _
                                            (Not blnRestrictCompte OrElse _
                                             (strListDosCode.Contains(parapheur.Contenu_Fichier.Compte_Emetteur.Dos_Code) AndAlso _
                                           strListSocCode.Contains(parapheur.Contenu_Fichier.Compte_Emetteur.Soc_Code))) AndAlso parapheur.intRetour = 0 AndAlso parapheur.IsProfilAutoriseValidation(strProfil) AndAlso (Not blnCeProfileAccepteFluxNonSigne OrElse parapheur.FluxSigne) Then

                                            AddEntreeRapport("Le profil est bien habilité")

                                            lstRetour.Add(strFichier)


                                            ' Inserts here run at once, one by one, with no batch.
                                            ' The LISTEUR row always uses profile "ALL", not
                                            ' strProfil, and this matches the existence check just
                                            ' before the insert.
                                            If blnSaveNew Then
                                                AddEntreeRapport("Enregistrement dans la table SYNC_FILE_ZALVINIA du nouveaux flux à valider")
                                                Dim strQuery As String = Nothing
                                                ' Becomes True only when this call creates the
                                                ' SYNC_FILE_ZALVINIA row, so signature details are
                                                ' written at most once for each hash.
                                                Dim blnFluxNonEnregistre As Boolean = False
                                                If Not FluxEnvoyeExist(parapheur.Contenu_Fichier.Hash_Fichier_Valide) Then
                                                    strQuery = String.Format("INSERT INTO SYNC_FILE_ZALVINIA (HASH_B64, NOM_FICHIER, DATE_DERNIER_ENVOI) VALUES ( '{0}', '{1}', NULL)", Replace(parapheur.Contenu_Fichier.Hash_Fichier_Valide, "'", "''"), Replace(Path.GetFileName(strFichier), "'", "''"))
                                                    AddEntreeRapport("Ajout du fichier dans SYNC_FILE_ZALVINIA")
                                                    BaseDeDonnees.ExecuterRequete(strQuery, AccesModules.ListeModule.ModuleZALVINIA.BDD)
                                                    blnFluxNonEnregistre = True
                                                End If
                                                ' The ID is looked up by the parser's
                                                ' Hash_Fichier_Valide after the insert above has
                                                ' been committed.
                                                Dim strIdSyncFile As String = BaseDeDonnees.RecupererDonneeChamp(AccesModules.ListeModule.ModuleZALVINIA.BDD, "SYNC_FILE_ZALVINIA", "ID", "HASH_B64='" & parapheur.Contenu_Fichier.Hash_Fichier_Valide & "'")

                                                If Not ListeurFileExiste(gstrId, Environment.MachineName, Environment.UserName, "ALL", strIdSyncFile) Then
                                                    strQuery = String.Format("INSERT INTO LISTEUR_FILE_ZALVINIA ( ID_SUITE,NOM_MACHINE,NOM_USER, PROFIL_SE, ID_DONNEE) VALUES('{0}','{1}','{2}','{3}',{4})", Replace(gstrId, "'", "''"), Replace(Environment.MachineName, "'", "''"), Replace(Environment.UserName, "'", "''"), "ALL", strIdSyncFile)

                                                    AddEntreeRapport("Ajout du fichier dans LISTEUR_FILE_ZALVINIA")
                                                    BaseDeDonnees.ExecuterRequete(strQuery, AccesModules.ListeModule.ModuleZALVINIA.BDD)
                                                End If
                                                ' Signature details are recorded only for a file
                                                ' just registered, not yet sent and signed. Their
                                                ' hash is computed again from the file's path.
                                                If blnFluxNonEnregistre Then
                                                    If Not parapheur.FluxEnvoye Then
                                                        If parapheur.FluxSigne Then

                                                            Dim lstSignatures As New List(Of SignatureZalvinia)
                                                            ' The signatures are read from the file's own path.
                                                            ' The empty list created on the line above is
                                                            ' replaced at once.
                                                            lstSignatures = SigToListOfZALVINIASignature(parapheur.Contenu_Fichier.Chemin_Fichier)
                                                            InsertionInformationEnvoiFlux(ToBase64(CalculHashFichierAValider(parapheur.Contenu_Fichier.Chemin_Fichier)), Nothing, Nothing, lstSignatures)

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        ElseIf General.IsExceptionAcces(parapheur.Contenu_Fichier.TypeExceptionAnalyse) Then
                                            ' Only access failures are reported as errors. Files
                                            ' rejected for accounts, rights, intRetour or
                                            ' signature are dropped without a message beyond the
                                            ' ones already logged.
                                            AddEntreeRapport("Problème de listage du fichier '" & strFichier & "' : " & parapheur.Contenu_Fichier.TypeExceptionAnalyse.ToString, , False, True)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        End If
        ' Paths come back in the order the operation rows and GetFiles produced them.
        Return lstRetour


    End Function



    ''' <summary>
    ''' Builds a comma-separated list of profiles that have at least one smartphone with STATE "OK"
    ''' in the in-memory tables. For example, with profiles A, B and C where only A and C have such
    ''' a phone, it returns "A,C". With none, it returns an empty string.
    ''' </summary>
    Public Function GetProfilWithSmartphoneForRequest() As String
        Dim aProfil() As DataRowView
        aProfil = BaseDeDonnees.RecupererDonneesBaseMemoire(Nothing, Nothing, BaseDeDonnees.ListeBDDMemoire.ZALVINIA_VALID_PROFIL, True)

        Dim strListeProfil As String = ""
        For Each drvProfil As DataRowView In aProfil
            ' Filters on profile and state together, so a profile whose phones all have another
            ' state is left out.
            Dim aSmartphone() As DataRowView = BaseDeDonnees.RecupererDonneesBaseMemoire(New Object() {drvProfil.Item("PROFIL_SE"), "OK"}, New String() {"PROFIL_SE", "STATE"}, BaseDeDonnees.ListeBDDMemoire.ZALVINIA_SMARTPHONES, True)
            If Not aSmartphone.Length < 1 Then
                If strListeProfil.Length > 0 Then
                    strListeProfil &= ","
                End If
                strListeProfil &= drvProfil.Item("PROFIL_SE")
            End If

        Next
        Return strListeProfil
    End Function





    ''' <summary>
    ''' Contrôle qu'un fichier donnée n'est pas déjà présent dans la table ListeurFile
    ''' </summary>
    ''' <param name="strIdSuite">ID du process en cours</param>
    ''' <param name="strMachineName">Machine impliqué</param>
    ''' <param name="strUserName">Utilisateur associé</param>
    ''' <param name="strProfilSE">Profil associé au fichier</param>
    ''' <param name="strIdDonnee">Identifiant SQL de la donnée</param>
    ''' <returns>Vrai si fichier déjà en attente de traitement</returns>
    ''' <remarks></remarks>
    Public Function ListeurFileExiste(ByVal strIdSuite As String, ByVal strMachineName As String, ByVal strUserName As String, ByVal strProfilSE As String, ByVal strIdDonnee As String) As Boolean

        ' If any argument is blank, the method returns False without querying, so the file counts
        ' as not yet listed.
        If General.IsEmpty(strIdDonnee, True) OrElse General.IsEmpty(strIdSuite, True) OrElse General.IsEmpty(strMachineName, True) OrElse General.IsEmpty(strUserName, True) OrElse General.IsEmpty(strProfilSE, True) Then
            Return False
        End If

        ' ID_DONNEE is compared unquoted as a number, while the text columns have their quotes
        ' doubled. The file counts as listed when the lookup returns any ID.
        Dim strQuery As String = String.Format("ID_SUITE = '{0}' AND NOM_MACHINE = '{1}' AND NOM_USER = '{2}' AND PROFIL_SE = '{3}' AND ID_DONNEE = {4}", Replace(strIdSuite, "'", "''"), Replace(strMachineName, "'", "''"), Replace(strUserName, "'", "''"), Replace(strProfilSE, "'", "''"), strIdDonnee)
        If BaseDeDonnees.RecupererDonneeChamp(AccesModules.ListeModule.ModuleZALVINIA.BDD, "LISTEUR_FILE_ZALVINIA", "ID", strQuery) Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Récupération de la clef chez le smartphone
    ''' </summary>
    ''' <param name="strID_ZALVINIA">Utilisateur associé au smartphone</param>
    ''' <returns></returns>
    ''' <remarks>Doit être assez efficace, on ne doit pas ouvrir une base à chaque fois</remarks>
    Public Function RecupererRSACrypto(ByVal strID_ZALVINIA As String) As RSACryptoServiceProvider

        ' ghtSmartList may be Nothing or lack this key. Either case falls through to the "ZALVINIA"
        ' certificate test, then to the exception below.
        Dim sem As Sem = CType(If(ghtSmartList Is Nothing, Nothing, ghtSmartList(strID_ZALVINIA)), Sem)
        ' The stored key type chooses how the provider is built: from an XML key string, from
        ' Base64 key bytes through DecodeX509PublicKey, or from a Base64 certificate.
        If Not sem Is Nothing Then
            Select Case (sem.Public_Key.Type)
                Case TypeCryptage.XML_KEY
                    Dim rsa As New RSACryptoServiceProvider
                    rsa.FromXmlString(sem.Public_Key.Key)
                    Return rsa
                Case TypeCryptage.PEM_KEY
                    Return General.DecodeX509PublicKey(Convert.FromBase64String(sem.Public_Key.Key))
                Case TypeCryptage.X509
                    Dim certificateTMP As New X509Certificate2(Convert.FromBase64String(sem.Public_Key.Key))
                    ' The CType cast throws InvalidCastException if the certificate's key is not
                    ' an RSACryptoServiceProvider.
                    Return CType(certificateTMP.PublicKey.Key, RSACryptoServiceProvider)
            End Select
        ElseIf strID_ZALVINIA = "ZALVINIA" Then
            'On passe par un certificat
            Dim cert As New X509Certificate2(Convert.FromBase64String(gstrB64CertificatZALVINIA))
            ' The built-in certificate is decoded again from its Base64 string on every call. This
            ' branch is reached only when no cached entry exists for "ZALVINIA".
            Return CType(cert.PublicKey.Key, RSACryptoServiceProvider)

        End If

        ' An unknown id throws. A known id with an unhandled key type is only logged and gives
        ' Nothing, so callers must check for Nothing.
        If sem Is Nothing Then
            AddEntreeRapport("Le SEM '" & strID_ZALVINIA & "' n'est pas reconnu", , False, True)
            Throw New Exception("Le SEM '" & strID_ZALVINIA & "' n'est pas reconnu")
        Else
            AddEntreeRapport("Le type de clef '" & CStr(sem.Public_Key.Type) & "' n'est pas géré", , False, True)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Cette fonction renvoie true si il y a des fichiers à valider.
    ''' </summary>
    ''' <returns>booleen</returns>
    ''' <remarks></remarks>
    Public Function IsFluxAValider() As Boolean
        ' True as soon as any SYNC_FILE_ZALVINIA row has no DATE_ACTION. A Nothing table counts as
        ' nothing to validate.
        Dim dt As DataTable = BaseDeDonnees.RecupererDonneesBase("SELECT ID FROM SYNC_FILE_ZALVINIA WHERE DATE_ACTION IS NULL", AccesModules.ListeModule.ModuleZALVINIA.BDD)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Contrôle d'antériorité des relevés
    ''' </summary>
    ''' <param name="drReleve">Releve que l'ont souhaite importer</param>
    ''' <returns>VRAI si le relevé est plus récent, FAUX sinon</returns>
    Public Function IsRelevePlusRecent(ByVal drReleve As DataRow) As Boolean
        ' DOS_CODE is put into the query unquoted as a number. Only the first row returned is
        ' compared, and the query has no ORDER BY.
        Dim dt As DataTable = BaseDeDonnees.RecupererDonneesBase("SELECT * FROM SYNC_REL_ZALVINIA WHERE DOS_COMPTE = " & drReleve.Item("DOS_CODE").ToString, AccesModules.ListeModule.ModuleZALVINIA.BDD)
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            ' The comparison is strict, so a stored date equal to the statement's start date gives
            ' False. A stored date one day earlier gives True.
            If CDate(dt.Rows(0).Item("DATE_RELEVE")) < CDate(drReleve.Item("REL_DATE_DEBUT")) Then
                Return True
            End If
        Else
            ' An account with no stored statement accepts any statement.
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Turns "code;code" into "code;title;code;title". For example, "12;abc;15", where 12 has the
    ''' title "Main" and 15 has no row, gives "12;Main". Empty input gives an empty string.
    ''' </summary>
    Public Function ListDosCodeToListDosCodeEtNom(ByVal strDosCodes As String) As String
        '"DOS_CODE;DOS_INTITULE;DOS_CODE;DOS_INTITULE"
        Dim arrDosCodes() As String = Split(strDosCodes, ";")
        Dim strRetour As String = ""

        For Each strDosCode As String In arrDosCodes
            Dim objIntitule As Object = Nothing
            Dim intDosCode As Integer
            ' NumberStyles.Integer allows surrounding spaces and a sign. The output keeps the
            ' original text, so " 12" comes back with its space.
            If Integer.TryParse(strDosCode, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, intDosCode) Then
                objIntitule = BaseDeDonnees.RecupererDonneeChamp(AccesModules.ListeModule.ModuleSociete.BDD, "DOMICILIATION_SOCIETE", "DOS_INTITULE", "DOS_CODE = " & intDosCode.ToString(System.Globalization.CultureInfo.InvariantCulture))
            End If
            ' Entries that are not integers, or codes with no DOMICILIATION_SOCIETE row, are
            ' dropped with no separator, so the output always holds whole pairs.
            If objIntitule IsNot Nothing Then
                If strRetour.Length > 0 Then
                    strRetour &= ";"
                End If
                strRetour &= strDosCode & ";" & objIntitule.ToString
            End If
        Next

        Return strRetour

    End Function
End Module
