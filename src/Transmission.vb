' Builds and launches a teletransmission run and checks remittance files for conformity. Sending
' collects the files waiting in each outgoing operation's folder and in the current profile's
' remittance folder, keeps those whose signing and validation state allows it, writes that list to
' Scenario_Fichier.XML in the transmission log folder, and starts the external executable named in
' BPEuro.ini. It then stamps the last send attempt on each kept file's hash. Conformity checking
' fills a module-level DataTable whose 86-column schema is built by
' TransmissionCreerTableFichierDeRemise. An EBICS code lookup returns the code's label from the
' BPEURO base.
Imports System.IO
Imports System.Data.Odbc
Imports System.Data.OleDb

Imports SoldeLia.BaseDeDonnees
Imports SoldeLia.Alerte1
Imports SoldeLia.DecomposeFichierTod


Partial Public Module Transmission

   ''' <summary>
   ''' Shared by every conformity check in this module. It is created lazily and rebuilt in place by
   ''' TransmissionCreerTableFichierDeRemise. It is either handed out directly or snapshotted and
   ''' restored by TransmissionVerifierLesFichiersDeRemise.
   ''' </summary>
   Private TableDetailFichierDeRemise As DataTable = Nothing

   ''' <summary>
   ''' Returns the LIBELLE of the CODE_EBICS row whose code matches, passed through TransformeCStr.
   ''' </summary>
   Public Function GetMessageEbicsFromCode(ByVal strCodeEbics As String)
      ' The code is embedded in the WHERE clause with single quotes doubled, so a code such as O'K
      ' is queried as 'O''K' and cannot end the literal early.
      GetMessageEbicsFromCode = TransformeCStr(RecupererDonneeChamp(ListeBDD.BPEURO, "CODE_EBICS", "LIBELLE", "CODE_EBICS = '" & Replace(strCodeEbics, "'", "''") & "'", "", Nothing, Nothing), True, True)
   End Function

   '25/06/2012 : Méthode centralisée d'envoi (pour contourner les bugs cf ticket 10063)
   'Cette méthode est temporaire le temps de régler les bugs de Turbo_Teletransmission
   Public Sub EnvoyerToutFichiers(ByVal strProfilTransmission As String)

      'Construction du fichier d'aide pour Turbo_Teletransmission
      Dim ghDecoupeIniTeletrans As New GestionDesFichiersIni.GestionFichierIni(My.Application.Info.DirectoryPath & "\BPEuro.ini")
      ' Path of the executable to launch. The check below rejects only an empty value. Any other
      ' value, including the "-1" default passed here, carries on as the executable path.
      Dim strEtebac As String = ghDecoupeIniTeletrans.LireINI("GENERAL", "ETEBAC", "-1")

      If strEtebac = "" Then
         AlerteAfficherMessage(8120, "", "", "")
         Exit Sub
      End If

      ' Not read or written anywhere below.
      Dim strResultExec As String = ""
      ' Not read or written anywhere below.
      Dim strReturn As String = "" 'resultat de l'execution
      ' Filled only once the file list is built, just before the launch.
      Dim strParam As String = "" 'Paramètres

      'Suppression des opérations de remise en rapport avant envoi
      ExecuterRequete("DELETE * FROM SCE_OPE WHERE ID_Scenario=-1;", ListeModule.ModuleTransmission.BDD, True, Nothing, True, -1, Nothing)

      ' The left joins keep every OPERATION row even when it has no ETEBAC, EBICS, FTP or server
      ' detail. Ordering by NOM_OPERATION fixes the order in which files are collected and listed.
      Dim Strsql As String
      Strsql = "SELECT * " & _
      "FROM (((OPERATION" & " LEFT JOIN OPE_ETEBAC ON OPE_ETEBAC.ID_OPERATION=OPERATION.ID_OPERATION)" & _
      " LEFT JOIN OPE_EBICS ON OPE_EBICS.ID_OPERATION=OPERATION.ID_OPERATION)" & _
      " LEFT JOIN OPE_FTP ON OPE_FTP.ID_OPERATION=OPERATION.ID_OPERATION)" & _
      " LEFT JOIN SERVEUR ON OPERATION.ID_SERVEUR=SERVEUR.ID_SERVEUR" & _
      " ORDER BY NOM_OPERATION;"

      ' Ordered list of the files to send. It is serialized to XML for the executable, and its
      ' count is reported.
      Dim theListeFichier As New ListeFichier.Liste_Fichier
      ' The synthetic profile rows below are appended to this same table, so the loop that follows
      ' handles them exactly like database operations.
      Dim dt As DataTable = RecupererDonneesBase(Strsql, ListeModule.ModuleTransmission.BDD, True, Nothing, -1, Nothing, Nothing)
      For Each profils As GestionFichierXML.PROFILS In GestionFichierXML.ConfigXMLSe.PROFILSCollection
         ' The comparison is made on the upper-cased profile path, so gstrCheminDonnees must
         ' already be upper case for a profile to match.
         If profils.CHEMINDONNEES.ToUpper() = gstrCheminDonnees Then
            Dim dr As DataRow
            dr = dt.NewRow()
            ' Marked "A" so the collection loop treats the profile's remittance folder as an
            ' outgoing operation.
            dr("SENS_TRANSFERT") = "A"
            ' Stored as a folder plus the pattern *.*, so every file in that folder is a
            ' candidate.
            dr("NOM_FICHIER") = profils.CHEMINREMISES.ToUpper() & "\*.*"
            dt.Rows.Add(dr)
         End If
      Next

      ' Hash of each kept file, in the same order as theListeFichier. It is used after the launch
      ' to update SYNC_FILE_ZALVINIA.
      Dim lstHash As New List(Of String)

      ' Walks the database operations first and the profile rows last.
      For Each dtRowOperation As DataRow In dt.Rows

         ' Only rows marked "A" are collected. Rows with any other transfer direction are ignored.
         If CStr(dtRowOperation("SENS_TRANSFERT")) = "A" Then

            ' NOM_FICHIER is split into a folder and a file pattern, so C:\R\*.* gives folder C:\R
            ' and pattern *.*. The checks short-circuit in order, so GetFiles runs only once
            ' reading is allowed and the folder exists. A pattern with no match skips the row.
            If General.isLectureRepertoireAuthorisee(System.IO.Path.GetDirectoryName(dtRowOperation("NOM_FICHIER"))) AndAlso General.isLectureFichierAuthorisee(dtRowOperation("NOM_FICHIER")) AndAlso System.IO.Directory.Exists(Path.GetDirectoryName(dtRowOperation("NOM_FICHIER"))) = True AndAlso IO.Directory.GetFiles(Path.GetDirectoryName(dtRowOperation("NOM_FICHIER")), Path.GetFileName(dtRowOperation("NOM_FICHIER"))).Length > 0 Then
               ' The same enumeration is repeated to get the matching paths.
               Dim tabFichier() As String = IO.Directory.GetFiles(Path.GetDirectoryName(dtRowOperation("NOM_FICHIER")), Path.GetFileName(dtRowOperation("NOM_FICHIER")))

               ' Each match may also appear under another operation or profile. The duplicate scan
               ' below keeps only its first occurrence.
               For Each Fichier As String In tabFichier
                  ' The extension is upper-cased, so .bak, .Bak and .BAK are all skipped, and the
                  ' same holds for signature files.
                  If UCase(Path.GetExtension(Fichier)) <> ".BAK" AndAlso UCase(Path.GetExtension(Fichier)) <> ".SIG" Then
                     'On crée un parapheurvalideur pour connaitre la validité du flux
                     Dim theParapheurValideur As New ParapheurValideur.ClassParapheurValideur(Fichier, Nothing)
                     ' The test below adds a file only when all of the following hold. First, the
                     ' file is not yet in the list. Second, one of three cases applies: the signer
                     ' is inactive and the flow is unvalidated and never sent; or the signer is
                     ' active and the flow is signed, unvalidated and never sent; or the signer is
                     ' active and the flow is signed and needs no validation, whether or not it
                     ' was sent before.
                     Dim FichierDejaAjoutee As Boolean = False

                     ' Linear search on the full path string. Two spellings of the same path that
                     ' differ by case count as different files.
                     For Each FichierDejaPresent As SoldeLia.ListeFichier.Fichier In theListeFichier.FichierCollection
                        If FichierDejaPresent.Value = Fichier Then
                           FichierDejaAjoutee = True
                           Exit For
                        End If
                     Next

                     'Si je n'ai pas au parapheur OU si ma case a cocher n'est pas encore validé ou certifié et jamais envoyé OU si ma case à cocher est encore valider ou certifié OU au moins 1 fichier validé dans le lot
                     If (Not ParapheurValideur.Parapheur_fct_Parapheur_Active AndAlso theParapheurValideur.FluxValide = 0 AndAlso theParapheurValideur.FluxJamaisEnvoye OrElse ParapheurValideur.Parapheur_fct_Parapheur_Active AndAlso theParapheurValideur.FluxSigne AndAlso theParapheurValideur.FluxValide = 0 AndAlso theParapheurValideur.FluxJamaisEnvoye OrElse ParapheurValideur.Parapheur_fct_Parapheur_Active AndAlso theParapheurValideur.FluxSigne AndAlso theParapheurValideur.FluxValide = ParapheurValideur.EtatValidationFlux.ValidationNonNecessaire) AndAlso Not FichierDejaAjoutee Then
                        ' The file and its valid hash are appended together, keeping the two lists
                        ' aligned.
                        Dim TheFichier As New SoldeLia.ListeFichier.Fichier

                        TheFichier.Value = Fichier
                        theListeFichier.Add(TheFichier)
                        lstHash.Add(theParapheurValideur.Contenu_Fichier.Hash_Fichier_Valide)
                     End If
                  End If
               Next
            End If
         End If
      Next dtRowOperation

      ' Local log folder for this run, despite the g prefix.
      Dim gstrCheminTraceLog As String = Nothing
      ' The XML list and the log folder are produced only when the configured executable exists.
      ' The launch below is attempted either way.
      If File.Exists(strEtebac) Then
         'Choix du fichier bp_etew
         Dim strCheminFichierIniTeletrans = Path.Combine(Path.GetDirectoryName(strEtebac), "bp_etew.ini")
         ' A bp_etew.ini beside the executable decides the log folder. Its default is the
         ' application's own log subfolder.
         If File.Exists(strCheminFichierIniTeletrans) Then
            Dim ghDecoupeIniTrans As New GestionDesFichiersIni.GestionFichierIni(strCheminFichierIniTeletrans)
            Dim NomFichierIniTrans As String = My.Application.Info.DirectoryPath & "\log\"
            gstrCheminTraceLog = ghDecoupeIniTrans.LireINI("LOG", "PATH_LOG_TECHNIQUE", NomFichierIniTrans)
         Else
            ' Without bp_etew.ini, the log folder is the log subfolder of the executable's
            ' directory.
            gstrCheminTraceLog = Path.Combine(Path.GetDirectoryName(ghDecoupeIniTeletrans.LireINI("GENERAL", "ETEBAC", "-1")), "log")
         End If
         ' Created before serializing, so writing Scenario_Fichier.XML does not fail on a missing
         ' folder.
         If Not Directory.Exists(gstrCheminTraceLog) Then
            Directory.CreateDirectory(gstrCheminTraceLog)
         End If

         'Gestion du xml
         GestionFichierXML.SerializeObjectToFileXML(Path.Combine(gstrCheminTraceLog, "Scenario_Fichier.XML"), theListeFichier, GetType(ListeFichier.Liste_Fichier))
      End If

      ' Double quotes are stripped from the profile so it cannot close the quoted argument early.
      ' Profile My "P" gives /MOPE+ /reseau+ /FromZalvinia+ /profils+"My P".
      strParam = "/MOPE+ /reseau+ /FromZalvinia+ /profils+" & Chr(34) & Replace(strProfilTransmission, Chr(34), "") & Chr(34)

      ' Every failure from here on, including the launch and the database update, is caught and
      ' only reported.
      Try

         ' A running instance only changes the report message. The launch below happens in both
         ' branches.
         If Process.GetProcessesByName("Turbo_Teletransmission").Length > 0 Then
            AddEntreeRapport("Il y a déjà un executable de télétransmission de lancé.", Nothing, True, False, False)
         Else
            ' For example, 3 kept files give "Envoi de 3 fichier" followed by whatever Pluriel
            ' returns for 3.
            AddEntreeRapport("Envoi de " & theListeFichier.Count & " fichier" & Pluriel(theListeFichier.Count, False) & ".", Nothing, True, False, False)
         End If

         ' The executable path is quoted so that spaces survive. Because Wait is False, Shell
         ' returns at once, so the updates below record the moment of launch, not a finished or
         ' successful send.
         Call Shell(Chr(34) & strEtebac & Chr(34) & " " & strParam, AppWinStyle.MinimizedFocus, False, -1)

         'On met à jour l'envoi des fichiers
         Dim lstSql As New List(Of String)

         ' One UPDATE per kept file hash. The hash is quoted with single quotes doubled.
         For Each strHash As String In lstHash

            ' SQL bases take the server's CURRENT_TIMESTAMP. Other bases receive the local Now as
            ' a literal built by FormaterDate.
            If SQLHelper.IsBaseSQL(ListeModule.ModuleZALVINIA.BDD) Then
               lstSql.Add("UPDATE SYNC_FILE_ZALVINIA SET DERNIER_ESSAI_ENVOI = CURRENT_TIMESTAMP WHERE HASH_B64 = '" & Replace(strHash, "'", "''") & "'")
            Else
               lstSql.Add("UPDATE SYNC_FILE_ZALVINIA SET DERNIER_ESSAI_ENVOI = " & FormaterDate(Now, True) & " WHERE HASH_B64 = '" & Replace(strHash, "'", "''") & "'")
            End If

         Next strHash

         ' All updates go in a single transaction call. When no file was kept, the list is empty.
         ExecuterTransaction(lstSql, ListeModule.ModuleZALVINIA.BDD, Nothing)

      Catch ex As Exception
         'Pas de trace technique pour ne pas demander de relancer l'envoi
         AddEntreeRapport("Problème à l'éxécution de la télétransmission : " & ex.ToString(), Nothing, False, False, False)
      End Try

   End Sub

   '***** Vérification de conformité d'une remise *****'
   Public Function TransmissionVerifierLesFichiersDeRemise(Optional ByVal strCheminCompletFichierOperation As String = Nothing, Optional ByVal lstCheminFichier As List(Of String) = Nothing, Optional ByVal blnSaveTableDetailFichierDeRemise As Boolean = False) As DataTable

      ' When the remittance folder may not be read, the function returns Nothing and the shared
      ' table is left as it was.
      If Not General.isLectureRepertoireAuthorisee(gstrCheminRemises) Then
         Exit Function
      End If

      ' Used only in the full-folder scan, when neither a path nor a list is given.
      Dim ghDirectoryEtebac As New System.IO.DirectoryInfo(gstrCheminRemises)
      Dim ghFichierRemise As System.IO.FileInfo = Nothing

      ' The schema is built on first use, or rebuilt when the table has lost its columns.
      If TableDetailFichierDeRemise Is Nothing OrElse TableDetailFichierDeRemise.Columns.Count = 0 Then
         TransmissionCreerTableFichierDeRemise()
      End If

      ' Snapshot of the shared table taken before this call's checks, so it can be put back
      ' afterwards.
      Dim doteSauvegardeTableDetailFichierDeRemise As DataTable = Nothing

      ' DataTable.Copy duplicates both the structure and the rows, so later checks do not alter
      ' the snapshot.
      If blnSaveTableDetailFichierDeRemise = True Then
         doteSauvegardeTableDetailFichierDeRemise = TableDetailFichierDeRemise.Copy
      End If

      ' VB string equality treats Nothing and "" alike, so an empty path with no list also scans
      ' the whole remittance folder. When both a path and a list are given, the path branch wins
      ' and the list is ignored.
      If strCheminCompletFichierOperation = Nothing AndAlso IsNothing(lstCheminFichier) Then
         For Each ghFichierRemise In ghDirectoryEtebac.GetFiles("*.*")
            TransmissionControleConformiteFichiersDeRemise(ghFichierRemise.FullName)
         Next
      ElseIf Not IsNothing(strCheminCompletFichierOperation) Then
         ' Same four-step gate as in the send routine: the folder and the file must be allowed,
         ' the folder must exist, and at least one file must match the name or pattern.
         If General.isLectureRepertoireAuthorisee(System.IO.Path.GetDirectoryName(strCheminCompletFichierOperation)) AndAlso General.isLectureFichierAuthorisee(strCheminCompletFichierOperation) AndAlso System.IO.Directory.Exists(Path.GetDirectoryName(strCheminCompletFichierOperation)) AndAlso IO.Directory.GetFiles(Path.GetDirectoryName(strCheminCompletFichierOperation), Path.GetFileName(strCheminCompletFichierOperation)).Length > 0 Then
            Dim ghITDirectoryEtebac As New DirectoryInfo(Path.GetDirectoryName(strCheminCompletFichierOperation))

            ' The pattern gates the match test above. Every file of that folder matching it is
            ' checked.
            If strCheminCompletFichierOperation.Contains("*") OrElse strCheminCompletFichierOperation.Contains("?") Then
               ' Every file in the folder that matches the wildcard pattern is checked in turn.
               For Each ghFichierRemise In ghITDirectoryEtebac.GetFiles(Path.GetFileName(strCheminCompletFichierOperation))
                  TransmissionControleConformiteFichiersDeRemise(ghFichierRemise.FullName)
               Next
            Else
               ' A plain path that passed the gate is checked as given.
               TransmissionControleConformiteFichiersDeRemise(strCheminCompletFichierOperation)
            End If
         Else
            ' When the gate fails, for example because the folder is missing, reading is refused
            ' or nothing matches, the raw path still goes to the per-file check.
            TransmissionControleConformiteFichiersDeRemise(strCheminCompletFichierOperation)
         End If
      ElseIf Not IsNothing(lstCheminFichier) Then
         ' Each listed path is checked without the folder or permission gate applied to single
         ' paths.
         For Each CheminCompletFichierOperation As String In lstCheminFichier
            TransmissionControleConformiteFichiersDeRemise(CheminCompletFichierOperation)
         Next
      End If

      ' In save mode the caller receives a copy of the table as the checks left it. The shared
      ' table returns to its state before this call, so the results do not build up across calls.
      If blnSaveTableDetailFichierDeRemise = True Then
         Dim doteSauvegardeTableDetailFichierDeRemise2 As DataTable = TableDetailFichierDeRemise.Copy
         ' Restores the pre-call snapshot as the shared table.
         TableDetailFichierDeRemise = doteSauvegardeTableDetailFichierDeRemise
         TransmissionVerifierLesFichiersDeRemise = doteSauvegardeTableDetailFichierDeRemise2
      Else
         ' Hands out the live shared table itself. Later checks or schema rebuilds therefore
         ' change what the caller holds.
         TransmissionVerifierLesFichiersDeRemise = TableDetailFichierDeRemise
      End If


   End Function

   '***** Créer la table mère pour le détail du fichier de remise *****'
   Public Sub TransmissionCreerTableFichierDeRemise()

      ' Reused for each of the 86 columns built below.
      Dim objDataColumn As DataColumn
      Dim intColumn As Integer = 0

      ' Creating the table here lets the method serve both first use and a later rebuild of the
      ' same instance.
      If TableDetailFichierDeRemise Is Nothing Then
         TableDetailFichierDeRemise = New DataTable
      End If

      ' Reset drops the existing columns, rows and constraints. Without it, re-adding a column
      ' name already present would raise a DuplicateNameException.
      TableDetailFichierDeRemise.Reset()

      ' Indices 0 through 85 give 86 columns. Each column's ordinal equals its intColumn value, so
      ' ID_REMISE is column 0 and CATEGORY_PURPOSE is column 85.
      While intColumn <= 85
         objDataColumn = New DataColumn()
         Select Case intColumn
            ' Nine Int32 columns. ID_REMISE has no default, so new rows hold DBNull there. The
            ' other eight set their own default value.
            Case 0, 12, 13, 18, 37, 59, 64, 65, 74
               objDataColumn.DataType = System.Type.GetType("System.Int32")
               Select Case intColumn
                  Case 0
                     objDataColumn.Caption = "ID_REMISE" : objDataColumn.ColumnName = "ID_REMISE"
                  Case 12
                     ' Counters and numbers default to 0, so a new row can be summed or compared
                     ' without a null check.
                     objDataColumn.DefaultValue = 0
                     objDataColumn.Caption = "NUM_REMISE" : objDataColumn.ColumnName = "NUM_REMISE"
                  Case 13
                     objDataColumn.DefaultValue = 0
                     objDataColumn.Caption = "NB_OPERATIONS" : objDataColumn.ColumnName = "NB_OPERATIONS"
                  Case 18
                     objDataColumn.DefaultValue = 0
                     objDataColumn.Caption = "ID_LOT_OPERATION" : objDataColumn.ColumnName = "ID_LOT_OPERATION"
                  Case 37
                     objDataColumn.DefaultValue = 0
                     objDataColumn.Caption = "NUM_LIGNE" : objDataColumn.ColumnName = "NUM_LIGNE"
                  Case 59
                     ' New rows take 2 here, where the other counters take 0.
                     objDataColumn.DefaultValue = 2
                     objDataColumn.Caption = "VIR_NBDECIMALES" : objDataColumn.ColumnName = "VIR_NBDECIMALES"
                  Case 64
                     objDataColumn.DefaultValue = 0
                     objDataColumn.Caption = "NUM_DEBUT_REMISE" : objDataColumn.ColumnName = "NUM_DEBUT_REMISE"
                  Case 65
                     objDataColumn.DefaultValue = 0
                     objDataColumn.Caption = "NUM_FIN_REMISE" : objDataColumn.ColumnName = "NUM_FIN_REMISE"
                  Case 74
                     objDataColumn.DefaultValue = 0
                     objDataColumn.Caption = "NUM_SEQUENCE" : objDataColumn.ColumnName = "NUM_SEQUENCE"
               End Select
            ' Sixty-seven String columns default to an empty string. CODE_ENREGISTREMENT overrides
            ' that default with "0" below.
            Case 1 To 5, 7 To 11, 14, 17, 19 To 23, 25 To 30, 32 To 36, 38, 41 To 58, 60 To 63, 66, 69 To 73, 76 To 85
               objDataColumn.DefaultValue = ""
               objDataColumn.DataType = System.Type.GetType("System.String")
               Select Case intColumn
                  Case 1
                     objDataColumn.Caption = "NOM_FICHIER" : objDataColumn.ColumnName = "NOM_FICHIER"
                  Case 2
                     objDataColumn.Caption = "DOS_CB" : objDataColumn.ColumnName = "DOS_CB"
                  Case 3
                     objDataColumn.Caption = "DOS_CG" : objDataColumn.ColumnName = "DOS_CG"
                  Case 4
                     objDataColumn.Caption = "DOS_COMPTE" : objDataColumn.ColumnName = "DOS_COMPTE"
                  Case 5
                     objDataColumn.Caption = "DOS_CLERIB" : objDataColumn.ColumnName = "DOS_CLERIB"
                  Case 7
                     objDataColumn.Caption = "NUM_EMETTEUR" : objDataColumn.ColumnName = "NUM_EMETTEUR"
                  Case 8
                     objDataColumn.Caption = "RAISON_SOCIALE" : objDataColumn.ColumnName = "RAISON_SOCIALE"
                  Case 9
                     objDataColumn.Caption = "DOS_INTITULE" : objDataColumn.ColumnName = "DOS_INTITULE"
                  Case 10
                     objDataColumn.Caption = "DOS_BANQUE" : objDataColumn.ColumnName = "DOS_BANQUE"
                  Case 11
                     objDataColumn.Caption = "DOS_AGENCE" : objDataColumn.ColumnName = "DOS_AGENCE"
                  Case 14
                     objDataColumn.Caption = "REF_REMISE" : objDataColumn.ColumnName = "REF_REMISE"
                  Case 17
                     objDataColumn.Caption = "TYPE_REMISE" : objDataColumn.ColumnName = "TYPE_REMISE"
                  Case 19
                     objDataColumn.Caption = "NOM_OPERANT" : objDataColumn.ColumnName = "NOM_OPERANT"
                  Case 20
                     objDataColumn.Caption = "LIBELLE_OPERATION" : objDataColumn.ColumnName = "LIBELLE_OPERATION"
                  Case 21
                     objDataColumn.Caption = "DOM_BANCAIRE_OPERANT" : objDataColumn.ColumnName = "DOM_BANCAIRE_OPERANT"
                  Case 22
                     objDataColumn.Caption = "RIB_OPERANT" : objDataColumn.ColumnName = "RIB_OPERANT"
                  Case 23
                     objDataColumn.Caption = "REF_OPERATION" : objDataColumn.ColumnName = "REF_OPERATION"
                  Case 25
                     objDataColumn.Caption = "TYPE_FICHIER" : objDataColumn.ColumnName = "TYPE_FICHIER"
                  Case 26
                     objDataColumn.Caption = "ADRESSE_OPERANT" : objDataColumn.ColumnName = "ADRESSE_OPERANT"
                  Case 27
                     objDataColumn.Caption = "CODE_POSTAL_OPERANT" : objDataColumn.ColumnName = "CODE_POSTAL_OPERANT"
                  Case 28
                     objDataColumn.Caption = "VILLE_OPERANT" : objDataColumn.ColumnName = "VILLE_OPERANT"
                  Case 29
                     objDataColumn.Caption = "SIREN_OPERANT" : objDataColumn.ColumnName = "SIREN_OPERANT"
                  Case 30
                     objDataColumn.Caption = "ACCEPTATION_OPERATION" : objDataColumn.ColumnName = "ACCEPTATION_OPERATION"

                  Case 32
                     objDataColumn.Caption = "REF_TIRE" : objDataColumn.ColumnName = "REF_TIRE"
                  Case 33
                     objDataColumn.Caption = "REF_TIREUR" : objDataColumn.ColumnName = "REF_TIREUR"
                  Case 34
                     objDataColumn.Caption = "RAPPORT_CONFORMITE_REMISE" : objDataColumn.ColumnName = "RAPPORT_CONFORMITE_REMISE"
                  Case 35
                     ' Replaces the shared empty-string default for this column only.
                     objDataColumn.DefaultValue = "0"
                     objDataColumn.Caption = "CODE_ENREGISTREMENT" : objDataColumn.ColumnName = "CODE_ENREGISTREMENT"
                  Case 36
                     objDataColumn.Caption = "CODE_OPERATION" : objDataColumn.ColumnName = "CODE_OPERATION"
                  Case 38
                     objDataColumn.Caption = "DOS_NUMFAX" : objDataColumn.ColumnName = "DOS_NUMFAX"
                  Case 41
                     objDataColumn.Caption = "DOS_SIEGE" : objDataColumn.ColumnName = "DOS_SIEGE"
                  Case 42
                     objDataColumn.Caption = "SOC_AD1" : objDataColumn.ColumnName = "SOC_AD1"
                  Case 43
                     objDataColumn.Caption = "SOC_CP" : objDataColumn.ColumnName = "SOC_CP"
                  Case 44
                     objDataColumn.Caption = "SOC_VILLE" : objDataColumn.ColumnName = "SOC_VILLE"
                  Case 45
                     objDataColumn.Caption = "SOC_AD2" : objDataColumn.ColumnName = "SOC_AD2"
                  Case 46
                     objDataColumn.Caption = "DOS_IBAN" : objDataColumn.ColumnName = "DOS_IBAN"
                  Case 47
                     objDataColumn.Caption = "IBAN_OPERANT" : objDataColumn.ColumnName = "IBAN_OPERANT"
                  Case 48
                     objDataColumn.Caption = "NOM_BANQUE_OPERANT" : objDataColumn.ColumnName = "NOM_BANQUE_OPERANT"
                  Case 49
                     objDataColumn.Caption = "CTC_NOM" : objDataColumn.ColumnName = "CTC_NOM"
                  Case 50
                     objDataColumn.Caption = "CTC_TEL" : objDataColumn.ColumnName = "CTC_TEL"
                  Case 51
                     objDataColumn.Caption = "CTC_FAX" : objDataColumn.ColumnName = "CTC_FAX"
                  Case 52
                     objDataColumn.Caption = "CTC_EMAIL" : objDataColumn.ColumnName = "CTC_EMAIL"
                  Case 53
                     objDataColumn.Caption = "VIR_MOTIF1" : objDataColumn.ColumnName = "VIR_MOTIF1"
                  Case 54
                     objDataColumn.Caption = "VIR_MOTIF2" : objDataColumn.ColumnName = "VIR_MOTIF2"
                  Case 55
                     objDataColumn.Caption = "VIR_MOTIF3" : objDataColumn.ColumnName = "VIR_MOTIF3"
                  Case 56
                     objDataColumn.Caption = "VIR_MOTIF4" : objDataColumn.ColumnName = "VIR_MOTIF4"
                  Case 57
                     objDataColumn.Caption = "CODE_ECO" : objDataColumn.ColumnName = "CODE_ECO"
                  Case 58
                     objDataColumn.Caption = "VIR_DEVISE" : objDataColumn.ColumnName = "VIR_DEVISE"
                  Case 60
                     objDataColumn.Caption = "CODE_PAYS" : objDataColumn.ColumnName = "CODE_PAYS"
                  Case 61
                     objDataColumn.Caption = "TYPE_IBAN" : objDataColumn.ColumnName = "TYPE_IBAN"
                  Case 62
                     objDataColumn.Caption = "CODE_FRAIS_TEXT" : objDataColumn.ColumnName = "CODE_FRAIS_TEXT"
                  Case 63
                     objDataColumn.Caption = "MODE_REG_TEXT" : objDataColumn.ColumnName = "MODE_REG_TEXT"
                  Case 66
                     objDataColumn.DefaultValue = ""
                     objDataColumn.Caption = "DOS_DEVISE" : objDataColumn.ColumnName = "DOS_DEVISE"
                  Case 69
                     objDataColumn.Caption = "MOTIF_IMPAYE" : objDataColumn.ColumnName = "MOTIF_IMPAYE"
                  Case 70
                     objDataColumn.Caption = "NUM_ORDRE_ETABLISSEMENT" : objDataColumn.ColumnName = "NUM_ORDRE_ETABLISSEMENT"
                  Case 71
                     objDataColumn.Caption = "TYPE_IBAN_SUPL" : objDataColumn.ColumnName = "TYPE_IBAN_SUPL"
                  Case 72
                     objDataColumn.Caption = "DOS_IBAN_SUPL" : objDataColumn.ColumnName = "DOS_IBAN_SUPL"
                  Case 73
                     objDataColumn.Caption = "DOS_DEVISE_SUPL" : objDataColumn.ColumnName = "DOS_DEVISE_SUPL"
                  Case 76
                     objDataColumn.Caption = "NOM_OPERANT_BIS" : objDataColumn.ColumnName = "NOM_OPERANT_BIS"
                  Case 77
                     objDataColumn.Caption = "ADRESSE1_OPERANT_BIS" : objDataColumn.ColumnName = "ADRESSE1_OPERANT_BIS"
                  Case 78
                     objDataColumn.Caption = "ADRESSE2_OPERANT_BIS" : objDataColumn.ColumnName = "ADRESSE2_OPERANT_BIS"
                  Case 79
                     objDataColumn.Caption = "IDENTIFIANT_OPERANT_BIS" : objDataColumn.ColumnName = "IDENTIFIANT_OPERANT_BIS"
                  Case 80
                     objDataColumn.Caption = "CODE_PAYS_OPERANT_BIS" : objDataColumn.ColumnName = "CODE_PAYS_OPERANT_BIS"
                  Case 81
                     objDataColumn.Caption = "RAISON_SOCIALE_BIS" : objDataColumn.ColumnName = "RAISON_SOCIALE_BIS"
                  Case 82
                     objDataColumn.Caption = "SOC_AD1_BIS" : objDataColumn.ColumnName = "SOC_AD1_BIS"
                  Case 83
                     objDataColumn.Caption = "SOC_AD2_BIS" : objDataColumn.ColumnName = "SOC_AD2_BIS"
                  Case 84
                     objDataColumn.Caption = "CHEMIN_COMPLET_FICHIER" : objDataColumn.ColumnName = "CHEMIN_COMPLET_FICHIER"
                  Case 85
                     objDataColumn.Caption = "CATEGORY_PURPOSE" : objDataColumn.ColumnName = "CATEGORY_PURPOSE"
               End Select
            ' Six DateTime columns whose default is explicitly DBNull, so a date the check does
            ' not fill stays null instead of a sentinel value.
            Case 6, 15, 31, 39, 40, 75
               objDataColumn.DataType = System.Type.GetType("System.DateTime")
               objDataColumn.DefaultValue = System.DBNull.Value
               Select Case intColumn
                  Case 6
                     objDataColumn.Caption = "DATE_CREATION_FICHIER" : objDataColumn.ColumnName = "DATE_CREATION_FICHIER"
                  Case 15
                     objDataColumn.Caption = "DATE_REMISE" : objDataColumn.ColumnName = "DATE_REMISE"
                  Case 31
                     objDataColumn.Caption = "DATE_CREATION" : objDataColumn.ColumnName = "DATE_CREATION"
                  Case 39
                     objDataColumn.Caption = "DATE_VALEUR" : objDataColumn.ColumnName = "DATE_VALEUR"
                  Case 40
                     objDataColumn.Caption = "DATE_ECHEANCE" : objDataColumn.ColumnName = "DATE_ECHEANCE"
                  Case 75
                     objDataColumn.Caption = "DATE_CONVENTION" : objDataColumn.ColumnName = "DATE_CONVENTION"
               End Select
            ' Four Double amount columns with no default, so a new row holds DBNull until an
            ' amount is set.
            Case 16, 24, 67, 68
               objDataColumn.DataType = System.Type.GetType("System.Double")
               Select Case intColumn
                  Case 16
                     objDataColumn.Caption = "MONTANT_TOTAL_REMISE" : objDataColumn.ColumnName = "MONTANT_TOTAL_REMISE"
                  Case 24
                     objDataColumn.Caption = "MONTANT_OPERATION" : objDataColumn.ColumnName = "MONTANT_OPERATION"
                  Case 67
                     objDataColumn.Caption = "MONTANT_IMPAYE" : objDataColumn.ColumnName = "MONTANT_IMPAYE"
                  Case 68
                     objDataColumn.Caption = "MONTANT_A_PAYER" : objDataColumn.ColumnName = "MONTANT_A_PAYER"
               End Select
         End Select
         ' Every index from 0 to 85 falls into exactly one of the four type groups. Each pass
         ' therefore adds one named and typed column in index order.
         TableDetailFichierDeRemise.Columns.Add(objDataColumn)
         intColumn += 1
      End While

   End Sub

End Module
