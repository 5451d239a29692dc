' Groups data-access helpers with the code tables the rest of the module uses to name data stores
' and element kinds. UpdateDonneesMemoire edits rows of an in-memory table, CheckDatabaseExists
' asks SQL Server whether a database exists, and ExecuterTransactionSQL runs a batch of statements
' in one transaction against the database mapped to a module name. The three nested classes hold
' only public code values. Each is reached through a lazily created shared instance from
' getInstance, so every caller reads the same object. Failures come back as return values (-1 or
' False) rather than exceptions, and the two SQL helpers also write them to the log.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports SoldeLia.CONST
Imports SoldeLia.TUNIVERSALIMPORTxml
Imports SoldeLia.TUniversalImportCsv
Imports System.Data.SqlTypes
Imports SoldeLia.pain013
Imports DevExpress.XtraEditors
Imports DevExpress.Data.PivotGrid.OlapProviders
Imports DevExpress.XtraPivotGrid.Data
Imports SoldeLia.BanqueDeFrance
Imports DevExpress.Utils
Imports System.Threading
Imports SoldeLia.SQLHelper

Partial Public Module BaseDeDonnees

#Region "Ajouter / Supprimer"

    ''' <summary>
    ''' Mets à jour une série d'enregistrement dans une Table mémoire, en utilsant les colonnes linkedColumn comme clés.
    ''' </summary>
    ''' <param name="conditions">Un tableau de valeurs qui correspondent aux valeurs des colonnes linkedColumn qui vont identifier une ligne.</param>
    ''' <returns>Le nombre de lignes modifiés si tout s'est bien passé.</returns>
    Public Function UpdateDonneesMemoire(ByVal conditions As Object(), ByVal linkedColumn() As String, _
                                        ByVal colonnes() As String, ByVal valeurs() As Object, _
                                        ByVal strNomTableDataView As String) As Integer

        ' Counts rows changed, not cells, so the result does not depend on how many columns are
        ' written.
        Dim intNbMaj As Integer
        Dim index As Integer

        intNbMaj = 0

        Try

            ' Columns and values are paired by index, so unequal or empty arrays return 0 before
            ' any table is touched. A Nothing array raises here and ends in the -1 of the Catch.
            If colonnes.Length <> valeurs.Length OrElse colonnes.Length = 0 Then
                Return 0
            End If

            '---- Initialisation (si la table mémoire existe déjà, cette fonction ne fera que rien )
            InitialisationBase(strNomTableDataView, linkedColumn, Nothing, False)

            ' Only the rows whose linkedColumn values match conditions come back, and only those
            ' rows are edited below. Each assignment goes to the row behind the view, and this
            ' method has no separate save step.
            Dim drvResultats As DataRowView() = _
                    RecupererDonneesBaseMemoire(conditions, linkedColumn, _
                                                strNomTableDataView, True, Nothing)

            ' Example: colonnes {"A","B"}, valeurs {1,"x"} and three matching rows set six cells
            ' and return 3. If no row matches, the loop is skipped and 0 is returned.
            For Each drv As DataRowView In drvResultats
                For index = 0 To colonnes.Length - 1
                    drv.Item(colonnes(index)) = valeurs(index)
                Next
                intNbMaj = intNbMaj + 1
            Next

        Catch ex As Exception
            ' Any exception, such as a column name the table lacks, yields -1. Cells already set
            ' on earlier rows keep their new values, because nothing is undone.
            Return -1
        End Try

        Return intNbMaj

    End Function


#End Region

    ''' <summary>
    ''' Returns True only when db_id finds the named database on the server the connection string
    ''' targets. A missing database, a failed connection and any other error all give False, so
    ''' False alone does not say which case occurred.
    ''' </summary>
    Public Function CheckDatabaseExists(ByVal connectionString As String, ByVal databaseName As String) As Boolean
        Try
            Using connection = New SqlConnection(connectionString)
                Using command = New SqlCommand("SELECT db_id(@databaseName)", connection)
                    ' A Nothing name is replaced by an empty string so the parameter is always
                    ' sent with a value.
                    command.Parameters.AddWithValue("@databaseName", If(databaseName, String.Empty))
                    Try
                        connection.Open()
                    Catch ex As Exception
                        AddErreurSev2ToLog("SQL : Erreur lors de l'ouverture de la connexion : " & ex.Message & ex.StackTrace)
                        ' Rethrown after logging, so the outer Catch logs it a second time and
                        ' turns it into False.
                        Throw
                    End Try

                    Dim o = command.ExecuteScalar()
                    ' db_id yields SQL NULL for an unknown name, which ExecuteScalar returns as
                    ' DBNull. Nothing is also checked, which ExecuteScalar returns when there is
                    ' no row.
                    If o Is Nothing OrElse IsDBNull(o) Then
                        Return False
                    Else
                        Return True
                    End If
                End Using
            End Using
        Catch ex As Exception
            AddErreurSev2ToLog("SQL : CheckDatabaseExists : Erreur : " & ex.Message & ex.StackTrace)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Runs each statement of requetesSQL in order inside one transaction and pairs statement i
    ''' with lstLstParams(i) when that entry exists. It returns the summed ExecuteNonQuery counts,
    ''' or -1 after rolling back if any step fails. Example: two UPDATEs touching 3 and 2 rows
    ''' return 5; if the second fails, the first is undone and -1 is returned.
    ''' </summary>
    Private Function ExecuterTransactionSQL(requetesSQL() As String, strBase As String, Optional lstLstParams As List(Of List(Of SqlParameter)) = Nothing) As Integer
        Dim intRowsAffected As Integer = 0
        Dim strCurrentRequeteSQL As String = String.Empty

        Try

            '---- Recuperation de chaine de connexion
            Dim cnbuilder As New SqlConnectionStringBuilder(gstrConnectionString)
            ' The global connection string is kept, but its catalog and credentials are
            ' overwritten. The database actually used is therefore the one SQLGetDbNameFromModule
            ' returns for strBase.
            cnbuilder.InitialCatalog = SQLGetDbNameFromModule(strBase)
            cnbuilder.UserID = getBddLoginSQLServer()
            cnbuilder.Password = getBddPassSQLServer()
            Dim currentConnectionString As String = cnbuilder.ToString


            Using sqlS As New SqlClient.SqlConnection(currentConnectionString)
                sqlS.Open()

                '---- Initialisation d'une transaction pour executer les updates et autres instructions

                Dim sqlTran As SqlClient.SqlTransaction = sqlS.BeginTransaction()
                ' One command object is reused for every statement. SqlClient refuses a command on
                ' a connection with a pending transaction unless the command carries that
                ' transaction, so it is assigned on each pass.
                Dim command As SqlCommand = sqlS.CreateCommand()
                ' Starts at -1 so the increment at the top of the loop gives index 0 to the first
                ' statement.
                Dim i As Integer = -1

                Try

                    '-- Boucle sur toutes les requetes à executer.
                    For Each s In requetesSQL

                        i = i + 1
                        Dim params As List(Of SqlParameter) = Nothing

                        ' The parameter list may be shorter than the statement array. Statements
                        ' past its end run without parameters, and a Nothing entry also means
                        ' none.
                        If lstLstParams IsNot Nothing AndAlso lstLstParams.Count > i Then
                            params = lstLstParams(i)
                        End If

                        SQLHelper.SQLServerUpdateRequete(s)
                        command.CommandText = s
                        ' Kept so both Catch blocks can log the statement that was running when
                        ' the error occurred.
                        strCurrentRequeteSQL = s
                        command.Transaction = sqlTran
                        If params IsNot Nothing Then
                            command.Parameters.AddRange(params.ToArray)
                        End If
                        ' ExecuteNonQuery reports -1 for statements that return no row count, such
                        ' as DDL, so each one lowers the total by one.
                        intRowsAffected += command.ExecuteNonQuery
                        ' Cleared after every statement so the next one does not inherit these
                        ' parameters.
                        command.Parameters.Clear()

                    Next

                    '--- Commit si ok.
                    sqlTran.Commit()
                Catch ex As Exception
                    ' Reached by a failing statement or a failing Commit. The statement logged is
                    ' the last one started.
                    LogSql("ExecuterTransaction > Erreur avec la requete suivante :")
                    LogSql(strCurrentRequeteSQL)
                    LogSql("ExecuterTransaction > Releve > Erreur 1 : " & ex.Message & ex.StackTrace)
                    '----- S'il y a eu un problème , rollback
                    Try
                        ' Only a SqlException from the rollback is caught here. Any other
                        ' exception type reaches the outer Catch, which also returns -1.
                        sqlTran.Rollback()
                    Catch e As SqlException
                        LogSql("ExecuterTransaction > Releve > Erreur 2 : " & e.Message & e.StackTrace)
                    End Try
                    ' Returning inside Using still disposes the connection, which closes it.
                    Return -1
                End Try

            End Using

            ' The sum is returned after the commit. An empty statement array commits nothing and
            ' returns 0.
            Return intRowsAffected

        Catch ex As Exception
            ' Catches errors outside the statement loop, such as building the connection string or
            ' opening the connection. The logged statement text is empty if no statement had
            ' started yet.
            LogSql("ExecuterTransaction > Erreur avec la requete suivante :")
            LogSql(strCurrentRequeteSQL)
            LogSql("ExecuterTransaction > Releve > Erreur 3 : " & ex.Message & ex.StackTrace)
            Return -1
        End Try

    End Function


    ''' <summary>
    ''' Holds one string code per kind of database as public fields of a single shared instance. The
    ''' numeric codes step by 100, while CUSTOM, MANDATS and PJ_SMR are plain words.
    ''' </summary>
    Public Class clsListeTypeBDD

        Public CONNEXION As String = "100"
        Public BPEURO As String = "200"
        Public BPBQUEAG As String = "300"
        Public BPCPVille As String = "400"
        Public PAYSDEVISE As String = "500"
        Public BPBQUEINT As String = "600"
        Public COFACERATING As String = "700"

        Public RELEVELCR As String = "800"

        Public SEMAPHORE As String = "900"
        Public SWIFT_BICPlusIBAN As String = "1000"
        Public BPBICSEPA As String = "1100"
        Public LOG As String = "1200"

        Public ZALVINIA As String = "1300"
        Public REFBIP As String = "1400"

        Public CUSTOM As String = "CUSTOM"
        Public MANDATS As String = "MANDATS"
        Public PJ_SMR As String = "PJ_SMR"
        ''' <summary>
        ''' Constructeur de la classe
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Stays Nothing until the first getInstance call. After that the same object is returned,
        ''' so a field changed by one caller is seen by all others.
        ''' </summary>
        Private Shared instance As clsListeTypeBDD

        ''' <summary>
        ''' Accès à l'instance
        ''' </summary>
        Public Shared Function getInstance() As clsListeTypeBDD
            ' The constructor is private, so this lazy check is the only place an instance is
            ' created.
            If IsNothing(instance) Then
                instance = New clsListeTypeBDD
            End If

            Return instance
        End Function


    End Class


    ''' <summary>
    ''' Holds the names used as keys for in-memory tables, through one shared instance. Several
    ''' values begin with a code from clsListeTypeBDD: 1000_BANQUE starts with SWIFT_BICPlusIBAN's
    ''' 1000, and 300_AGENCE with BPBQUEAG's 300.
    ''' </summary>
    Public Class clsListeTypeBDDInMemory
        Public SWIFT_BICPlusIBAN_TailleCodeBanque As String = "1000_TAILLE_CODE_BANQUE"
        Public SWIFT_BICPlusIBAN_Banque As String = "1000_BANQUE"

        ''' <summary>
        ''' This is not the same value as the plain 1100 held by clsListeTypeBDD.BPBICSEPA, even
        ''' though the two fields share a name.
        ''' </summary>
        Public BPBICSEPA As String = "1100_LISTE_BIC_SEPA"

        Public REFBIP As String = "1400_REFBIP"

        '---- Type Societe avec ses onglets
        Public SE_SOC As String = "7_SE_SOC"
        Public SE_SOC_DOMICILIATION As String = "7_SE_SOC_DOMICILIATION"
        Public SE_SOC_NO_EMETTEUR As String = "7_SE_SOC_NO_EMETTEUR"

        '---- Type Societé , ses Viremeurs 15/04/2008 et les domiciliations
        Public SE_VIR_SOCIETE_BENEFICIAIRE As String = "SE_VIR_SOCIETE_BENEFICIAIRE"
        Public SE_VIREUR_SOCIETE_BENEFICIAIRE As String = "SE_VIREUR_SOCIETE_BENEFICIAIRE"
        Public SE_VIR_DOMICILIATION_BENEFICIAIRE As String = "SE_VIR_DOMICILIATION_BENEFICIAIRE"
        Public SE_VIREUR_DOMICILIATION_BENEFICIAIRE As String = "SE_VIREUR_DOMICILIATION_BENEFICIARE"

        '--- signatures  04 03 09
        Public ETEW_SIGN_SERVICE As String = "ETEW_SIGN_SERVICE"
        Public ETEW_SIGN_SUPER_SIGNATAIRE As String = "ETEW_SIGN_SUPER_SIGNATAIRE"
        Public ETEW_SIGN_PROFIL As String = "ETEW_SIGN_PROFIL"
        Public ETEW_SIGN_P2P As String = "ETEW_SIGN_P2P"
        Public ETEW_SIGN_COLLEGE As String = "ETEW_SIGN_COLLEGE"
        Public ETEW_SIGN_PANIER As String = "ETEW_SIGN_PANIER"

        ''' <summary>
        ''' 02-11-2006
        ''' Banque émettrice des agences et des chèques 
        ''' </summary>
        Public BANQUE_BANQUE As String = "300_BANQUE"
        ''' <summary>
        ''' Pairs with BANQUE_BANQUE under the same 300 prefix.
        ''' </summary>
        Public BANQUE_AGENCE As String = "300_AGENCE"
        '---- Type Prelevement avec Destinataire et Domiciliation
        Public PRE_DESTINATAIRE = "PRE_DESTINATAIRE"
        Public PRE_DOMICILIATION_DESTINATAIRE = "PRE_DOMICILIATION_DESTINATAIRE"
        Public PRE_SOCIETE_DESTINATAIRE = "PRE_SOCIETE_DESTINATAIRE"
        Public PRE_REPERE_DESTINATAIRE = "PRE_REPERE_DESTINATAIRE"
        Public VIR_BENEFICIAIRE = "VIR_BENEFICIAIRE"
        Public VIR_REPERE_BENEFICIAIRE = "VIR_REPERE_BENEFICIAIRE"

        '---------------------------------------------------------------------
        ' Tous ce qui concerne la télésurveillance/commandes smartphones
        '---------------------------------------------------------------------
        Public ZALVINIA_SMARTPHONES As String = "ZALVINIA_SMARTPHONES"
        Public ZALVINIA_VALID_PROFIL As String = "ZALVINIA_VALID_PROFIL"
        Public ZALVINIA_SYNC_FILE_ZALVINIA As String = "ZALVINIA_SYNC_FILE_ZALVINIA"
        Public ZALVINIA_SYNC_REL_ZALVINIA As String = "ZALVINIA_SYNC_REL_ZALVINIA"
        Public ZALVINIA_LISTEUR_FILE_ZALVINIA As String = "ZALVINIA_LISTEUR_FILE_ZALVINIA"
        Public ZALVINIA_VALID_SERVICE As String = "ZALVINIA_VALID_SERVICE"
        Public ZALVINIA_VALID_VALIDEUR As String = "ZALVINIA_VALID_VALIDEUR"
        Public ZALVINIA_AUTH_SEV2 As String = "ZALVINIA_AUTH_SEV2"


        '--- Releve Interface  06/02/2008  stocké dans la table SE_REL_RELEVE
        Public SE_REL_RELEVE As String = "5_RELEVE"

        Public SDD_DOMICILIATION_DESTINATAIRE As String = "SDD_DOMICILIATION_DESTINATAIRE"
        Public SDD_HISTO_MANDAT As String = "SDD_HISTO_MANDAT"

        '--- Type Beneficiaire SCT 
        Public SCT_DOMICILIATION_BENEFICIAIRE As String = "SCT_DOMICILIATION_BENEFICIAIRE"
        Public SCT_BENEFICIAIRE As String = "SCT_BENEFICIAIRE"
        Public SCT_SOCIETE_BENEFICIAIRE As String = "SCT_SOCIETE_BENEFICIAIRE"
        Public SCT_BANQUE As String = "SCT_BANQUE"
        Public SCT_REPERE_BENEFICIAIRE As String = "SCT_REPERE_BENEFICIAIRE"

        '----- SMR
        Public SMR_DOMICILIATION_DESTINATAIRE As String = "SMR_DOMICILIATION_DESTINATAIRE"
        Public SMR_DESTINATAIRE As String = "SMR_DESTINATAIRE"
        Public LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER As String = "LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER"
        Public SMR_DEMANDE_REGLEMENT As String = "SMR_DEMANDE_REGLEMENT"
        Public SMR_DEMANDE_REGLEMENT_MSGID_MSVID As String = "SMR_DEMANDE_REGLEMENT_MSGID_MSVID"
        '--- 04/04/2011
        Public SMR_REMISE_DRE As String = "SMR_REMISE_DRE"
        Public SMR_PARAMS_DIVERS As String = "SMR_PARAMS_DIVERS"

        '--- 210714
        Public SMR_HISTO_DRE As String = "SMR_HISTO_DRE"

        ''' <summary>
        ''' Multi-Souetés : orange money
        ''' </summary>
        Public SMR_SOCIETE_DESTINATAIRE As String = "SMR_SOCIETE_DESTINATAIRE"

        Public SMR_BANQUE As String = "SMR_BANQUE"
        Public SMR_REPERE_DESTINATAIRE As String = "SMR_REPERE_DESTINATAIRE"

        '--- SDD métier SDD IMPAYE + banque + DomiciliationDestinataire
        Public SDD_DESTINATAIRE As String = "SDD_DESTINATAIRE"
        Public SDD_BANQUE As String = "SDD_BANQUE"
        Public SDD_MANDAT As String = "SDD_MANDAT"
        Public SDD_MANDAT_REF As String = "SDD_MANDAT_REF"
        ''' <summary>
        ''' Implémentation SDD Multisociétés + traitement impayé
        ''' </summary>
        Public SDD_SOCIETE_DESTINATAIRE As String = "SDD_SOCIETE_DESTINATAIRE"


        Public SDD_B2B_DOMICILIATION_DESTINATAIRE As String = "SDD_B2B_DOMICILIATION_DESTINATAIRE"
        ''' <summary>
        ''' The value repeats the field name, as with most entries here, so the key text can be read
        ''' straight from the field.
        ''' </summary>
        Public SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE As String = "SDD_DESTINATAIRE_LEFT_JOIN_DOMICILIATION_DESTINATAIRE"
        Public SDD_B2B_DESTINATAIRE As String = "SDD_B2B_DESTINATAIRE"
        Public SDD_B2B_BANQUE As String = "SDD_B2B_BANQUE"
        Public SDD_B2B_MANDAT As String = "SDD_B2B_MANDAT"
        Public SDD_B2B_HISTO_MANDAT As String = "SDD_B2B_HISTO_MANDAT"
        Public SDD_B2B_SOCIETE_DESTINATAIRE As String = "SDD_B2B_SOCIETE_DESTINATAIRE"

        Public COURS_DEVISES As String = "COURS_DEVISES"

        '--- Constructeur par défaut
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Explicitly Nothing until getInstance creates the only instance.
        ''' </summary>
        Private Shared instance As clsListeTypeBDDInMemory = Nothing

        '----- Acces à l'instance
        Public Shared Function getInstance() As clsListeTypeBDDInMemory
            ' Lazy creation on first use; every later call returns the same object.
            If IsNothing(instance) Then
                instance = New clsListeTypeBDDInMemory()
            End If
            Return instance
        End Function

    End Class

    ''' <summary>
    ''' Integer codes for element kinds. Within each family of ten, the tens digit picks the family
    ''' and the units digit picks the member: 21 and 22 for virement, and 81 to 84 for SDD.
    ''' </summary>
    Public Class clsListeTypeElement
        '--------------------------------
        '---- Type d'element
        '--------------------------------

        '------ Pour compatibilité
        Public TYPE_LCR As Integer = 11
        Public TYPE_CLIENT As Integer = 12
        '------ Type virement
        Public TYPE_VIR As Integer = 21
        Public TYPE_BENEF As Integer = 22
        '------ Type SCT
        Public TYPE_SCT As Integer = 31
        Public TYPE_BENEF_SCT As Integer = 32
        Public TYPE_BANQUE_SCT As Integer = 33
        '------ Type prélèvement
        Public TYPE_PREL As Integer = 41
        Public TYPE_DEST As Integer = 42
        '----- Type écriture
        Public TYPE_ECRITURE As Integer = 51
        '------- type releve
        Public TYPE_REL As Integer = 52
        Public TYPE_RELEVE_GROUPE1 As Integer = 53
        Public TYPE_RELEVE_GROUPE2 As Integer = 54
        Public TYPE_RELEVE_GROUPE3 As Integer = 55
        Public TYPE_RELEVE_GROUPE4 As Integer = 56

        '----- type service bancaire
        Public TYPE_SERV_BANCAIRE As Integer = 61
        Public TYPE_SCENARIO As Integer = 62
        Public TYPE_OPERATION As Integer = 63

        '---- Type -- virement international
        Public TYPE_VIRINT As Integer = 71
        Public TYPE_BENEFINT As Integer = 72 ' 72--- CORRECTION 282108
        Public TYPE_BANQUEINT As Integer = 73

        '---- Type -- SDD + Type Destinataire et Banque + Type mandat
        Public TYPE_SDD As Integer = 81
        Public TYPE_DEST_SDD As Integer = 82
        Public TYPE_BANQUE_SDD As Integer = 83
        Public TYPE_MANDAT_SDD As Integer = 84

        ''' <summary>
        ''' These B2B codes hold the same values as the SDD codes above (81 to 84). A stored code
        ''' alone therefore cannot distinguish a B2B element from a plain SDD one.
        ''' </summary>
        Public TYPE_SDD_B2B As Integer = 81
        Public TYPE_DEST_SDD_B2B As Integer = 82
        Public TYPE_BANQUE_SDD_B2B As Integer = 83
        Public TYPE_MANDAT_SDD_B2B As Integer = 84

        '-----------------------------------------------------------------------
        ' Remise (Portefeuille, Lots de DRE)
        '-----------------------------------------------------------------------
        Public TYPE_REMISE_PORT_PORTEFEUILLE As Integer = 91
        ''' <summary>
        ''' The remise codes 91 to 97 share one family, with the units digit telling the kind of
        ''' pending batch.
        ''' </summary>
        Public TYPE_REMISE_VIR_VIREMENT_EN_ATTENTE As Integer = 92
        Public TYPE_REMISE_PREL_PRELEVEMENT_EN_ATTENTE As Integer = 93
        Public TYPE_REMISE_VIRINT_VIREMENT_EN_STOCK As Integer = 94
        Public TYPE_REMISE_REL_REPONSE_AUX_LCR As Integer = 95
        Public TYPE_REMISE_SCT_EN_ATTENTE As Integer = 96
        Public TYPE_REMISE_SDD_EN_ATTENTE As Integer = 97


        '------ Type -- Pays et Devise
        Public TYPE_PAYS As Integer = 110
        ''' <summary>
        ''' The pays and devise codes use the 110 range rather than a single tens digit.
        ''' </summary>
        Public TYPE_DEVISE As Integer = 111

        '----- Télésurveillance
        Public TYPE_ZALVINIA As Integer = 666

        '---- SMR
        Public TYPE_SMR As Integer = 112

        ''' <summary>
        ''' The SMR codes continue at 112 to 114, right after the devise code 111, instead of
        ''' starting a new group of ten.
        ''' </summary>
        Public TYPE_DEST_SMR As Integer = 113
        Public TYPE_BANQUE_SMR As Integer = 114

        Private Sub New()

        End Sub

        ''' <summary>
        ''' Created on the first getInstance call and shared by every caller afterwards.
        ''' </summary>
        Private Shared instance As clsListeTypeElement

        ''' <summary>
        ''' The private constructor makes this the only way to get the codes.
        ''' </summary>
        Public Shared Function getInstance() As clsListeTypeElement
            If IsNothing(instance) Then
                instance = New clsListeTypeElement()
            End If

            Return instance
        End Function


    End Class

End Module
