''' <summary>
''' Starts the console program and prepares it before one task runs. Main splits the arguments into
''' a profile name and slash switches. ChargementConfigXML then validates the XML configuration and
''' the ini file, collects the database paths from the profiles, checks the serial number, reads the
''' connection parameters and compares the configuration hash. LanceurGeneralMainZALVINIA next sets
''' module rights, reads the ini and checks the databases, and Main then updates the databases and
''' dispatches the module. The steps share the module fields, ConfigXMLSe and global variables, so
''' they must run in this order: a later step reads what an earlier one loaded.
''' </summary>
Module LanceurGeneral

    'DEBUG uniquement
    Public strModuleALancer As String

    Private CleRegistre As Microsoft.Win32.RegistryKey

    ''' <summary>
    ''' Start time of the current stage; it is reset before each stage, and
    ''' LanceurGeneralMainZALVINIA prints Now minus this value to the console as the elapsed time.
    ''' </summary>
    Public tempsdebut As DateTime

    ''' <summary>
    ''' Chargement de la configuration XML et des paramètres de connexion
    ''' </summary>
    ''' <param name="strNomProfil"> Nom du profil ou utilisateur à lancer</param>
    Public Function ChargementConfigXML(Optional ByVal strNomProfil As String = Nothing)

        tempsdebut = Now
        ' Loading stops here, before any deserialization, when either the XML configuration or the
        ' ini check fails; that check has already shown its own alerts.
        If Not LanceurGeneralTestPresenceConfiguration() Then
            Return False
        End If
        tempsdebut = Now
        'Lance Config XML
        If System.IO.File.Exists(ConfigXMLSe.FichierConfig) Then
            ' If deserialization fails, loading ends with False and no database path or connection
            ' parameter is read.
            If Not ConfigXMLSe.Deserialize(Nothing, False) Then
                Return False
            End If

            ' The profile setting is stored encrypted. Only the decrypted values "oui" and "non"
            ' are handled; any other value leaves gblnGestionDesProfilsActivee and
            ' glstCheminBaseDeDonnee unchanged and loading goes on.
            If General.DeCrypter(ConfigXMLSe.GESTION_DES_PROFILS) = "oui" Then
                gblnGestionDesProfilsActivee = True
                For Each leProfil As PROFILS In ConfigXMLSe.PROFILSCollection
                    ' Paths are compared in upper case, so two profiles whose paths differ only by
                    ' case add one entry. With no profile name, every profile except _DEFAULT_
                    ' (any case) is kept; with a name, only the profile with that name is kept.
                    ' Example: profiles _DEFAULT_ at c:\a and Paie at c:\b, no name given, yield
                    ' the single entry C:\B.
                    If Not glstCheminBaseDeDonnee.Contains(leProfil.CHEMINDONNEES.ToUpper) Then
                        If (strNomProfil Is Nothing AndAlso leProfil.NOM.ToUpper <> "_DEFAULT_") OrElse _
                           (strNomProfil IsNot Nothing AndAlso strNomProfil.ToUpper = leProfil.NOM.ToUpper) Then
                            glstCheminBaseDeDonnee.Add(leProfil.CHEMINDONNEES.ToUpper)
                        End If
                    End If
                Next

            ElseIf General.DeCrypter(ConfigXMLSe.GESTION_DES_PROFILS) = "non" Then
                gblnGestionDesProfilsActivee = False
                Dim blnProfilDefaultTrouve As Boolean = False
                For Each leProfil As PROFILS In ConfigXMLSe.PROFILSCollection
                    ' Here the name must be exactly "_DEFAULT_", case included, and each such
                    ' profile adds its path without a duplicate check.
                    If leProfil.NOM = "_DEFAULT_" Then
                        glstCheminBaseDeDonnee.Add(leProfil.CHEMINDONNEES.ToUpper)
                        blnProfilDefaultTrouve = True
                    End If
                Next
                ' Without profile management, the _DEFAULT_ profile is the only source of a
                ' database path, so loading fails when it is absent.
                If Not blnProfilDefaultTrouve Then
                    Return False
                End If

            End If

            Randomize()
            If Not IsNothing(ConfigXMLSe.NUM_SERIE) Then
                Dim strNumSerie As String = (ConfigXMLSe.NUM_SERIE)
                ' An empty serial number, or one that Controle_Numero_serie rejects, shows alert
                ' 8204 and fails loading. A Nothing serial number skips this check entirely.
                If strNumSerie = "" OrElse Not Controle_Numero_serie(strNumSerie) Then
                    Alerte1.AlerteAfficherMessage(8204, "", "", "")
                    Return False
                End If
            End If

        End If

        ' Without a profile name, the connection parameters are read with Nothing. With a name,
        ' only the first profile matching it case-insensitively is used; if no profile matches,
        ' GetParametresSQLServer is not called.
        If String.IsNullOrEmpty(strNomProfil) Then
            'Lire les paramètres de connexion
            SQLHelper.GetParametresSQLServer(Nothing)
        Else
            'Lire les paramètres de connexion
            'existe-il un profil existant sur lequel se connecter ?
            For Each leProfil As PROFILS In ConfigXMLSe.PROFILSCollection
                If leProfil.NOM.Equals(strNomProfil, StringComparison.InvariantCultureIgnoreCase) Then
                    SQLHelper.GetParametresSQLServer(leProfil)
                    Exit For
                End If
            Next
        End If

        tempsdebut = Now
        Dim blnGenererHashingSiInexistant As Boolean = False
        ' Only a decrypted "oui" lets the hash comparison create a missing hash; any other value,
        ' including an unreadable one, passes False.
        If General.DeCrypter(ConfigXMLSe.SECURISER_CONFIG) = "oui" Then
            blnGenererHashingSiInexistant = True
        End If

        'Gestion de la présence du fichier XML et de sa clé (le hash de la table SECURITE suit la liste SQL lue ci-dessus)
        If Not ComparerHashingConfigXMLSe(blnGenererHashingSiInexistant) Then
            Return False
        End If

        Return True

    End Function

    Public Function LanceurGeneralMainZALVINIA(Optional ByVal strSlashModule As String() = Nothing) As Boolean

        ' Each stage is timed and printed as its label followed by a TimeSpan. Any exception shows
        ' alert 8324 with its message and returns False.
        Try
            tempsdebut = Now
            ' The rights come from the serial number that ChargementConfigXML loaded, so this call
            ' must follow it.
            LanceurGeneralMAJPosteAccesModule()
            Console.Write("LanceurGeneralMAJPosteAccesModule ")
            Console.WriteLine(Now - tempsdebut)

            'lire le fichier ini
            tempsdebut = Now
            LireFichierIniBpeuro()
            Console.Write("LireFichierIniBpeuro ")
            Console.WriteLine(Now - tempsdebut)

            '2011 12 01 : la gestion des BDD est réalisée ici !
            tempsdebut = Now
            ' A failed database check returns False before the memory database is purged.
            If Not BaseDeDonnees.TestPresenceBaseDeDonnees(Nothing, True, True) Then
                Return False
            End If

            'Purge de la BDD Mémoire des fichiers
            BaseDeDonnees.PurgeBddMemoire(Nothing)
            Console.Write("TestPresenceBaseDeDonnees ")
            Console.WriteLine(Now - tempsdebut)

            gblnIsSeparationRoleValideurSignataire = Nothing
        Catch ex As Exception
            Alerte1.AlerteAfficherMessage(8324, ex.Message, "", "")
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Droits des modules du poste : chaque drapeau de AccesModule.NumeroSerie est lu dans le numéro de série de
    ''' Config.XML par Controle_Habilitation. Un numéro absent ou illisible n'ouvre aucun module.
    ''' </summary>
    Public Sub LanceurGeneralMAJPosteAccesModule()
        ' InitialiserAccesModule runs first, so any flag not assigned below keeps its initialised
        ' value. Each other flag is the result of Controle_Habilitation applied to the serial
        ' number and that module's index.
        With AccesModule.NumeroSerie
            .InitialiserAccesModule()
            ' A missing serial number becomes an empty string, so Controle_Habilitation never
            ' receives Nothing.
            .Numero = If(ConfigXMLSe.NUM_SERIE, "")
            .Virement = Controle_Habilitation(.Numero, Index_Virement)
            .VirementEuropeen = Controle_Habilitation(.Numero, Index_Virement_Europeen)
            .Portefeuille = Controle_Habilitation(.Numero, Index_Effet)
            .Prelevement = Controle_Habilitation(.Numero, Index_Prelevement)
            .Releve = Controle_Habilitation(.Numero, Index_releve)
            .Transmission = Controle_Habilitation(.Numero, Index_teletransmission)
            .VirementInternational = Controle_Habilitation(.Numero, Index_Virement_International)
            .ReleveLCR = Controle_Habilitation(.Numero, Index_RLC)
            .Actiflow = Controle_Habilitation(.Numero, Index_ACTIFLOW)
            .OperationSwift = Controle_Habilitation(.Numero, Index_SWIFT)
            .SEPACreditTransfert = Controle_Habilitation(.Numero, Index_SCT)
            .SEPADebitDirect = Controle_Habilitation(.Numero, Index_SDD)
            .EBICS = Controle_Habilitation(.Numero, Index_EBICS)
            .Parapheur = Controle_Habilitation(.Numero, Index_Parapheur)
            .SEPADebitDirectB2b = Controle_Habilitation(.Numero, Index_SDD_B2B)
            .Rapprochement = Controle_Habilitation(.Numero, index_Rapprochement)
            .SWIFTNet = Controle_Habilitation(.Numero, index_SWIFTNet)
            .ConvertisseurSCT = Controle_Habilitation(.Numero, index_Convertisseur_SCT)
            ' SMARTPHONE (ZALVINIA) : la suite de validation par smartphone suit le même rang
            .Smartphone = Controle_Habilitation(.Numero, index_Smartphone)
            ' ZALVINIA copies Smartphone instead of reading its own index, so the two flags are
            ' always equal.
            .ZALVINIA = .Smartphone
            .Virements_Equilibrage = Controle_Habilitation(.Numero, index_Virements_Equilibrage)
            .Placement_OPCVM = Controle_Habilitation(.Numero, index_Placement_OPCVM)
            .Pivot_BP = Controle_Habilitation(.Numero, index_Pivot_BP)
            .Restitution_SEPA = Controle_Habilitation(.Numero, index_Restitution_SEPA)
            .ConvertisseurSDD = Controle_Habilitation(.Numero, index_Convertisseur_SDD)
            .ArchivageMandatsDemat = Controle_Habilitation(.Numero, index_Archivage_Mandats_Demat)
            .SEPAmailRUBIS = Controle_Habilitation(.Numero, Index_SMR)
            .VirementInstantane = Controle_Habilitation(.Numero, index_VirementInstantane)
        End With
    End Sub

    ''' <summary>
    ''' Godet afin de vérifier la validité du paramétrage de ton XML commun et du fichier ini 
    ''' de la copie d'accès au module
    ''' </summary>
    ''' <returns>Boolean</returns>
    Function LanceurGeneralTestPresenceConfiguration() As Boolean

        ' Despite its name, blnFichierIniVide ends True only when the ini check succeeds.
        Dim blnFichierIniVide As Boolean = False
        Dim blnConfigXmlOK As Boolean = False

        ' Only Correcte lets the check pass; the other three results all count as failure. The
        ' sharing check is on, so this call may redirect ConfigXMLSe.FichierConfig to the shared
        ' file.
        Select Case LanceurGeneralTestPresenceConfigXML(True)
            Case PresenceValiditeConfigXML.Correcte
                blnConfigXmlOK = True
            Case PresenceValiditeConfigXML.DonneesManquantes
                blnConfigXmlOK = False
            Case PresenceValiditeConfigXML.NonValide
                blnConfigXmlOK = False
            Case PresenceValiditeConfigXML.FichierManquant
                blnConfigXmlOK = False
        End Select

        If Not blnConfigXmlOK Then
            Alerte1.AlerteAfficherMessage(8308, ConfigXMLSe.FichierConfig, "", "")
        End If

        ' Both checks always run, so the configuration alert and the ini alert can both appear in
        ' one start.
        If Not LanceurGeneralTestPresenceBPeuro() Then
            blnFichierIniVide = False
            If blnFichierIniVide = False Then
                Alerte1.AlerteAfficherMessage(8328, "", "", "")
            End If
        Else
            blnFichierIniVide = True
        End If

        ' The result is True only when both the XML configuration and the ini check passed.
        If blnFichierIniVide And blnConfigXmlOK Then
            Return True
        Else
            Return False
        End If

    End Function

    Public Function LanceurGeneralTestPresenceBPeuro() As Boolean

        'Récupérer le path du fonctionnement de l'application

        Dim Chemin_BPEURO_INI As String

        ' The ini file is looked for in the directory of the running executable, not in the
        ' current working directory.
        Chemin_BPEURO_INI = IO.Path.Combine(My.Application.Info.DirectoryPath, "BPEuro.ini")

        Dim FichierIni As New GestionDesFichiersIni.GestionFichierIni(Chemin_BPEURO_INI)
        'Pas de fichier Config ?
        If Not System.IO.File.Exists(Chemin_BPEURO_INI) Then
            Try
                ' Create returns an open FileStream; closing it releases the handle so the file
                ' can be opened again afterwards.
                IO.File.Create(Chemin_BPEURO_INI).Close()
            Catch ex As Exception
                Return False
            End Try

            VerifierFichierIniBpeuro()

        Else
            VerifierFichierIniBpeuro()
        End If

        Return True

    End Function

    ''' <summary>
    ''' Godet afin de vérifier le contenu minimum du fichier ConfigXML
    ''' </summary>
    ''' <returns>Boolean ; True ou False, OK ou KO</returns>
    Public Function LanceurGeneralTestPresenceConfigXML(Optional ByVal blnVerifierPartageConfigXml As Boolean = True) As PresenceValiditeConfigXML

        ' The checks run in order and the first one that fails decides the result. Any exception
        ' is traced and reported as NonValide.
        Try
            Dim blnConfigXmlOK As Boolean = False

            'vérifier la présence du fichier XML puis sa validité
            If Not System.IO.File.Exists(ConfigXMLSe.FichierConfig) Then
                Return PresenceValiditeConfigXML.FichierManquant
            End If

            If Not ConfigXMLSe.Deserialize(ConfigXMLSe.FichierConfig, False) Then
                Return PresenceValiditeConfigXML.NonValide
            End If

            ' A required setting that is Nothing was absent from the file, which counts as
            ' DonneesManquantes rather than NonValide.
            If IsNothing(ConfigXMLSe.NUM_SERIE) Then
                Return PresenceValiditeConfigXML.DonneesManquantes
            End If

            'Gestion des profils ?
            If IsNothing(ConfigXMLSe.GESTION_DES_PROFILS) Then
                Return PresenceValiditeConfigXML.DonneesManquantes
            End If

            'Parametrage par l'administrateur
            If IsNothing(ConfigXMLSe.PARAMETRAGE_PAR_ADMINISTRATEUR) Then
                Return PresenceValiditeConfigXML.DonneesManquantes
            End If

            Dim blnProfilExistant As Boolean = False
            ' At least one profile named exactly "_DEFAULT_" is required, case included.
            For Each leProfil As PROFILS In ConfigXMLSe.PROFILSCollection
                If leProfil.NOM = "_DEFAULT_" Then
                    blnProfilExistant = True
                    Exit For
                End If
            Next

            'Les données sont manquantes ?
            If Not blnProfilExistant Then
                Return PresenceValiditeConfigXML.DonneesManquantes
            End If

            ' When sharing is on (decrypted "oui") and a shared path is set, the shared file must
            ' exist and deserialize. FichierConfig is then pointed at it and the whole check runs
            ' again with sharing off. The recursion therefore stops after one level: the shared
            ' file's own sharing setting is not followed.
            If blnVerifierPartageConfigXml AndAlso _
               Not IsNothing(ConfigXMLSe.PARTAGE_CONFIG) AndAlso Not IsNothing(ConfigXMLSe.CONFIG_PATH) Then
                If General.DeCrypter(ConfigXMLSe.PARTAGE_CONFIG) = "oui" Then
                    ' The path is read before the shared file is deserialized, because that load
                    ' may replace CONFIG_PATH in ConfigXMLSe.
                    Dim sver_Fic_PathConfigHide As String = (ConfigXMLSe.CONFIG_PATH)

                    If Not System.IO.File.Exists(ConfigXMLSe.CONFIG_PATH) OrElse _
                      Not ConfigXMLSe.Deserialize(ConfigXMLSe.CONFIG_PATH, False) Then
                        Return PresenceValiditeConfigXML.NonValide
                    Else
                        ConfigXMLSe.FichierConfig = sver_Fic_PathConfigHide
                        Return LanceurGeneralTestPresenceConfigXML(False)
                    End If
                End If
            End If

        Catch ex As Exception
            ' The full exception text goes only to the trace; callers just see NonValide.
            General.AddTrace("Test Présence ConfigXml : " & ex.ToString, "trace")
            Return PresenceValiditeConfigXML.NonValide
        End Try

        Return PresenceValiditeConfigXML.Correcte

    End Function

    ''' <summary>
    ''' Selects what GestionSecuriteConfigXML does with the SECURITE table: compare the stored hash
    ''' or replace it.
    ''' </summary>
    Enum GestionSecuriteConfigXMLAction
        VerifierValiditeeDuHash
        SupprimerLeHashEtRemplacer
    End Enum

    ''' <summary>
    ''' Vérifie le hash et on récupère le nouveau hash que lorsqu'il y a eu un changement de Database
    ''' </summary>
    ''' <param name="strNouveauHash">Nouveau Hash correspondant au nouveau Fichier ConfigXML</param>
    ''' <returns>True si tous OK sinon False</returns>
    Public Function GestionSecuriteConfigXML(ByVal GestionSecuriteConfigXMLActionPP As GestionSecuriteConfigXMLAction, Optional ByVal strNouveauHash As String = Nothing) As Boolean
        ' Only one of the two connections is opened. The Finally block closes whichever one is not
        ' Nothing.
        Dim dbConnOLE As System.Data.OleDb.OleDbConnection = Nothing
        Dim dbConnSQL As System.Data.SqlClient.SqlConnection = Nothing
        Dim sqlcmdSQLAxess As System.Data.SqlClient.SqlCommand
        Dim OleCmdSQLAxess As System.Data.OleDb.OleDbCommand
        Dim dtRet As New DataTable
        Dim strNomBase As String = ""
        Dim strChaineConnexionOlE As String = ""
        Dim strRequeteSQL As String = ""

        Try
            If Not IsNothing(BaseDeDonnees.glstBddSql) AndAlso _
               BaseDeDonnees.glstBddSql.Contains("SE_SOCW") Then
                ' SQL Server is used when SE_SOCW is listed in glstBddSql. Otherwise the Access
                ' file SE_SOCW.accdb in gstrCheminDonnees is opened.
                dbConnSQL = BaseDeDonnees.RecupererObjConnBases(AccesModules.ListeModule.ModuleSociete.BDD(), True, -1)
            Else
                strNomBase = "SE_SOCW.accdb"
                strChaineConnexionOlE = "Provider=Microsoft.ACE.OLEDB.12.0;Jet OLEDB:Database Password=" & getBddPass() & ";Data Source=" & System.IO.Path.Combine(BaseDeDonnees.gstrCheminDonnees, strNomBase) & ";Mode=" & CInt(3) & ";Persist Security Info=False"

                dbConnOLE = New System.Data.OleDb.OleDbConnection(strChaineConnexionOlE)
                dbConnOLE.Open()
            End If

            ' When verifying, a missing result or an empty table leads to a recursive call that
            ' writes the new hash. That call's result is ignored, so the verification still
            ' returns True. With exactly one row, the hash is compared. With several rows, no
            ' comparison is made and the result is True.
            Select Case GestionSecuriteConfigXMLActionPP
                Case GestionSecuriteConfigXMLAction.VerifierValiditeeDuHash
                    'Lecture du chemin des BDD
                    strRequeteSQL = "SELECT * FROM SECURITE;"

                    If Not IsNothing(dbConnOLE) Then
                        dtRet = BaseDeDonnees.RecupererDonneesBase(strRequeteSQL, Nothing, True, dbConnOLE, -1, Nothing, Nothing)
                    ElseIf Not IsNothing(dbConnSQL) Then
                        dtRet = BaseDeDonnees.RecupererDonneesBase(strRequeteSQL, Nothing, True, Nothing, -1, dbConnSQL, Nothing)
                    End If

                    If IsNothing(dtRet) OrElse dtRet.Rows.Count = 0 Then
                        'Gestion d'erreur de la présence de la table SECURITE
                        GestionSecuriteConfigXML(GestionSecuriteConfigXMLAction.SupprimerLeHashEtRemplacer, strNouveauHash)
                    ElseIf dtRet.Rows.Count = 1 Then
                        ' A mismatch between the hash of the file and the stored SECU_HASH
                        ' returns False.
                        If Not strNouveauHash = CStr(dtRet.Rows(0).Item("SECU_HASH")) Then
                            Return False
                        End If
                    End If
                ' Deleting every row before the insert leaves the table with a single row, which
                ' is the case the verification compares.
                Case GestionSecuriteConfigXMLAction.SupprimerLeHashEtRemplacer
                    '2 chemins : Soit on est en Access classique soit en SQL
                    If Not IsNothing(dbConnOLE) Then
                        strRequeteSQL = "DELETE FROM SECURITE;"
                        OleCmdSQLAxess = New OleDb.OleDbCommand(strRequeteSQL, dbConnOLE)
                        OleCmdSQLAxess.ExecuteNonQuery()

                        ' OLE DB binds "?" placeholders by position, not by name, so the two
                        ' AddWithValue calls must stay in column order.
                        strRequeteSQL = "INSERT INTO SECURITE (SECU_HASH, SECU_CONFIG_PATH) VALUES ( ?, ?);"
                        OleCmdSQLAxess = New OleDb.OleDbCommand(strRequeteSQL, dbConnOLE)
                        ' A Nothing hash or configuration path is stored as an empty string, not
                        ' as a database null.
                        OleCmdSQLAxess.Parameters.AddWithValue("@SECU_HASH", If(strNouveauHash, ""))
                        OleCmdSQLAxess.Parameters.AddWithValue("@SECU_CONFIG_PATH", If(ConfigXMLSe.FichierConfig, ""))
                        OleCmdSQLAxess.ExecuteNonQuery()

                    ElseIf Not IsNothing(dbConnSQL) Then
                        strRequeteSQL = "DELETE FROM SECURITE;"
                        sqlcmdSQLAxess = New SqlClient.SqlCommand(strRequeteSQL, dbConnSQL)
                        sqlcmdSQLAxess.ExecuteNonQuery()

                        ' SqlClient binds these parameters by their names, so the names must match
                        ' the placeholders in the query.
                        strRequeteSQL = "INSERT INTO SECURITE (SECU_HASH, SECU_CONFIG_PATH) VALUES ( @SECU_HASH, @SECU_CONFIG_PATH);"
                        sqlcmdSQLAxess = New SqlClient.SqlCommand(strRequeteSQL, dbConnSQL)
                        sqlcmdSQLAxess.Parameters.AddWithValue("@SECU_HASH", If(strNouveauHash, ""))
                        sqlcmdSQLAxess.Parameters.AddWithValue("@SECU_CONFIG_PATH", If(ConfigXMLSe.FichierConfig, ""))
                        sqlcmdSQLAxess.ExecuteNonQuery()
                    End If
            End Select
        Catch ex As Exception
            ' Any exception during connection, reading or writing shows alert 8337 with its
            ' message and stack trace and returns False.
            Alerte1.AlerteAfficherMessage(8337, ex.Message, ex.StackTrace, "")
            'Erreur de traitement
            Return False
        Finally
            If Not IsNothing(dbConnOLE) Then
                dbConnOLE.Close()
            End If
            If Not IsNothing(dbConnSQL) Then
                dbConnSQL.Close()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Point d'entrée : SoldeLia.exe [PROFIL] [/MODULE ...]. Le premier argument sans "/" nomme le profil, le
    ''' premier "/" le traitement du module lancé après le chargement de la configuration et la mise à jour des bases.
    ''' </summary>
    Public Sub Main(ByVal args As String())
        ' The first argument without "/" is the profile. Every "/" argument is kept, and the
        ' module is the first of them, without the slash and in upper case. Example: {"/releves",
        ' "Paie"} gives profile "Paie" and module "RELEVES". With no arguments, both are Nothing
        ' and no module case runs.
        Dim strNomProfil As String = args.FirstOrDefault(Function(a) Not a.StartsWith("/"))
        Dim strSlashModule As String() = args.Where(Function(a) a.StartsWith("/")).ToArray()
        strModuleALancer = strSlashModule.Select(Function(a) a.Substring(1).ToUpper).FirstOrDefault()
        gstrNomUtilisateurProfilEnCours = strNomProfil

        ' OrElse skips startup when the configuration did not load. Either failure sets exit code
        ' 1 and ends before any database update.
        If Not ChargementConfigXML(strNomProfil) OrElse Not LanceurGeneralMainZALVINIA(strSlashModule) Then
            Environment.ExitCode = 1
            Exit Sub
        End If
        ' The statistics flag is set before the database update, so that update runs with it
        ' already known.
        gblnEnvoiStats = (strModuleALancer = "STATISTIQUES")
        ' The database update runs for every launch that got this far, including one with no
        ' module or an unknown module.
        MiseAJourBases.MiseAJourBasesDeDonnees(False)

        ' An unknown or missing module does nothing more. Only ZALVINIA sets the exit code here,
        ' to 0 or 1 from the result of SynchronisationSEM.
        Select Case strModuleALancer
            Case "STATISTIQUES" : gCurrentStatistic = New StatisticClient : gCurrentStatistic.Load() : UploadStatistic()
            Case "ZALVINIA" : gstrId = RecupererID() : Environment.ExitCode = If(SynchronisationSEM(), 0, 1)
            Case "RELEVES" : RelevesGestionFichiersExtraits(False) : RelevesIntegrationImpayes(False) : GenerationDesSoldes()
            Case "SEPAMAIL" : RelevesGestionFichiersSEPAmail(False)
            Case "REMISES" : LanceurGeneralAfficherRemises(Transmission.TransmissionVerifierLesFichiersDeRemise())
            Case "ENVOI" : Transmission.EnvoyerToutFichiers(strNomProfil)
        End Select
    End Sub

    ''' <summary>
    ''' Pour chaque fichier du dossier de remises du profil : ce que l'analyse de son contenu a trouvé, les limites de
    ''' l'abonnement et les enregistrements que le contrôle de conformité a écrits dans la table des remises.
    ''' </summary>
    Private Sub LanceurGeneralAfficherRemises(ByVal dtRemises As DataTable)
        ' Each file in the submissions folder produces one console line whose fields are joined by
        ' " | ".
        For Each strFichier As String In IO.Directory.GetFiles(gstrCheminRemises)
            Dim objContenu As New CLSContenuFichier(strFichier)
            Dim strLimites As String = Nothing
            ' strLimites is passed in as Nothing and printed afterwards, so any limit text comes
            ' from isFichierAutorise.
            Dim blnAutorise As Boolean = Acceuil.isFichierAutorise(objContenu, strLimites)
            ' The submissions are joined with "/". Example: a submission of 3 operations for 150
            ' EUR and one of 1 operation for 20 EUR give "3 opération(s) 150 EUR/1 opération(s) 20
            ' EUR".
            Dim strRemises As String = String.Join("/", objContenu.RemiseCollection.Select(Function(r) r.Nombre_Operations & " opération(s) " & r.Montant_Remise.Value & " " & r.Montant_Remise.Currency))
            ' Rows are matched on the full file path exactly as GetFiles returns it. Each row
            ' gives its record code, followed by ":" and the report when the report is not empty,
            ' and rows are joined by spaces. Example: codes 03 and 07, with report X on 07 only,
            ' give "03 07:X".
            Dim strConformite As String = String.Join(" ", dtRemises.Rows.Cast(Of DataRow).Where(Function(r) r("CHEMIN_COMPLET_FICHIER") = strFichier).Select(Function(r) r("CODE_ENREGISTREMENT") & If(r("RAPPORT_CONFORMITE_REMISE") = "", "", ":" & r("RAPPORT_CONFORMITE_REMISE"))))
            Console.WriteLine(String.Join(" | ", IO.Path.GetFileName(strFichier), objContenu.Type_Fichier, objContenu.RemiseCollection.Count & " remise(s) de " & strRemises,
                                          "total " & objContenu.Montant_Global.Value & " " & objContenu.Montant_Global.Currency,
                                          "compte " & objContenu.Compte_Emetteur.Numero_Compte & " " & objContenu.Compte_Emetteur.Libelle_Compte,
                                          objContenu.Commentaire, "limites " & blnAutorise & " " & strLimites, "conformité " & strConformite))
        Next
    End Sub

    ''' <summary>
    ''' The values are explicit, so DonneesManquantes, at 0, is also the default value of any
    ''' variable of this type that is never assigned.
    ''' </summary>
    Enum PresenceValiditeConfigXML
        DonneesManquantes = 0
        Correcte = 1
        NonValide = 2
        FichierManquant = 3
    End Enum

End Module
