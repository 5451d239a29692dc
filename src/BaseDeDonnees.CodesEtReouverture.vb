' Turns storage and module codes into readable labels, normalises amount strings for SQL text, and
' decides whether a database connection must be opened again. The two NeedToBeOpen overloads use
' the same per-module last-check date. Once more than LIMIT_SECONDE_CHECK_CONNECTION seconds have
' passed, they reset that date and probe the module, returning True when the probe fails.
' Otherwise they judge only by the connection's State. Option Strict Off is what lets the Object
' overload read State late-bound.
Option Strict Off
Option Explicit On

Imports SoldeLia.Log
Imports ADODB
Imports System.Data.SqlClient
Imports SoldeLia.BDD.OBJETS
Imports SoldeLia.BDD.NOMS_HISTORIQUES

Partial Public Module BaseDeDonnees

    '' Liste nom fichier man/soc

    Public Function CodeToBDD(ByVal strCodeBdd As String) As String
        ' Several codes map to one label: a module's ValeurModule and the related ListeBDDMemoire
        ' tables share a label. For example, ListeBDDMemoire.SE_SOC gives "Société", the same
        ' label as the Société module value. The first matching Case wins, so a value listed twice
        ' takes the earlier label.
        Select Case strCodeBdd
            Case AccesModules.ListeModule.ModulePortefeuille.ValeurModule
                Return "Portefeuille"
            Case AccesModules.ListeModule.ModuleVirement.ValeurModule, ListeBDDMemoire.SE_VIR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIR_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.VIR_BENEFICIAIRE, ListeBDDMemoire.VIR_REPERE_BENEFICIAIRE
                Return "Virement"
            Case AccesModules.ListeModule.ModuleVIRINT.ValeurModule, ListeBDDMemoire.SE_VIREUR_SOCIETE_BENEFICIAIRE, ListeBDDMemoire.SE_VIREUR_DOMICILIATION_BENEFICIAIRE
                Return "Virement international"
            Case AccesModules.ListeModule.ModulePrelevement.ValeurModule, ListeBDDMemoire.PRE_DESTINATAIRE, ListeBDDMemoire.PRE_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.PRE_REPERE_DESTINATAIRE, ListeBDDMemoire.PRE_SOCIETE_DESTINATAIRE
                Return "Prélèvement"
            ' The Relevé and Trésorerie modules both give the label "Relevé".
            Case AccesModules.ListeModule.ModuleReleve.ValeurModule, AccesModules.ListeModule.ModuleTresorerie.ValeurModule, ListeBDDMemoire.SE_REL_RELEVE
                Return "Relevé"
            Case AccesModules.ListeModule.ModuleTransmission.ValeurModule, ListeBDDMemoire.ETEW_SIGN_SERVICE, ListeBDDMemoire.ETEW_SIGN_SUPER_SIGNATAIRE, ListeBDDMemoire.ETEW_SIGN_PROFIL, ListeBDDMemoire.ETEW_SIGN_P2P, ListeBDDMemoire.ETEW_SIGN_PANIER, ListeBDDMemoire.ETEW_SIGN_COLLEGE
                Return "Transmission"
            Case AccesModules.ListeModule.ModuleSociete.ValeurModule, ListeBDDMemoire.SE_SOC, ListeBDDMemoire.SE_SOC_DOMICILIATION, ListeBDDMemoire.SE_SOC_NO_EMETTEUR
                Return "Société"
            Case ListeBDD.CONNEXION
                Return "Connexion"
            Case ListeBDD.BPEURO
                Return "BPEuro"
            Case ListeBDD.BPBQUEAG, ListeBDDMemoire.BANQUE_BANQUE, ListeBDDMemoire.BANQUE_AGENCE
                Return "Banque-Agence"
            Case ListeBDD.BPCPVille
                Return "Code Postal-Ville"
            Case ListeBDD.PAYSDEVISE
                Return "Pays-Devise"
            Case ListeBDD.BPBQUEINT
                Return "Banque internationale"
            Case ListeBDD.COFACERATING
                Return "Cofacerating"
            Case ListeBDD.RELEVELCR
                Return "Relevé de LCR"
            Case ListeBDD.SEMAPHORE
                Return "Semaphore"
            Case AccesModules.ListeModule.ModuleSEPACreditTransfert.ValeurModule, ListeBDDMemoire.SCT_DOMICILIATION_BENEFICIAIRE, ListeBDDMemoire.SCT_BENEFICIAIRE, ListeBDDMemoire.SCT_BANQUE, ListeBDDMemoire.SCT_REPERE_BENEFICIAIRE, ListeBDDMemoire.SCT_SOCIETE_BENEFICIAIRE
                Return "SCT"
            Case AccesModules.ListeModule.ModuleSEPAmailRUBIS.ValeurModule, ListeBDDMemoire.SMR_BANQUE, ListeBDDMemoire.SMR_DESTINATAIRE, ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SMR_REPERE_DESTINATAIRE, ListeBDDMemoire.SMR_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT, ListeBDDMemoire.SMR_HISTO_DRE, ListeBDDMemoire.SMR_REMISE_DRE, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID, ListeBDDMemoire.SMR_PARAMS_DIVERS
                Return "SMR"
            Case AccesModules.ListeModule.ModuleSEPADebitDirect.ValeurModule, ListeBDDMemoire.SDD_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_DESTINATAIRE, ListeBDDMemoire.SDD_HISTO_MANDAT, ListeBDDMemoire.SDD_BANQUE, ListeBDDMemoire.SDD_MANDAT, ListeBDDMemoire.SDD_SOCIETE_DESTINATAIRE
                Return "SDD"
            Case AccesModules.ListeModule.ModuleSEPADebitDirectB2B.ValeurModule, ListeBDDMemoire.SDD_B2B_DOMICILIATION_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_BANQUE, ListeBDDMemoire.SDD_B2B_MANDAT, ListeBDDMemoire.SDD_B2B_SOCIETE_DESTINATAIRE, ListeBDDMemoire.SDD_B2B_HISTO_MANDAT
                Return "SDD B2B"
            Case ListeBDD.SWIFT_BICPlusIBAN, ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque, ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque
                Return "Bic-Iban"
            Case ListeBDDMemoire.BPBICSEPA, ListeBDD.BPBICSEPA
                Return "Bic sepable"
            Case ListeBDD.LOG, ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER
                Return "Log"
            Case ListeBDD.ZALVINIA, ListeBDDMemoire.ZALVINIA_SMARTPHONES, ListeBDDMemoire.ZALVINIA_VALID_PROFIL, ListeBDDMemoire.ZALVINIA_SYNC_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_LISTEUR_FILE_ZALVINIA, ListeBDDMemoire.ZALVINIA_VALID_SERVICE, ListeBDDMemoire.ZALVINIA_VALID_VALIDEUR, ListeBDDMemoire.ZALVINIA_AUTH_SEV2, ListeBDDMemoire.ZALVINIA_SYNC_REL_ZALVINIA
                Return "ZALVINIA"
            Case ListeBDD.CUSTOM
                Return "Custom"
            Case ListeBDD.MANDATS
                Return "Mandat"

        End Select
        ' An unrecognised code is returned unchanged, so callers can always display the result.
        Return strCodeBdd
    End Function


    ''' <summary>
    ''' Decimal.Parse uses the current culture, and ToString keeps the parsed scale. In a
    ''' comma-decimal culture, "12,50" becomes 12.50 and then "12.50" once the comma is replaced. If
    ''' parsing fails, the error is ignored and the raw text gets the same replacements. The input
    ''' must not be Nothing, because Replace is then called on it.
    ''' </summary>
    Function FormaterMontantSQL(ByVal strMontant As String) As String
        Try
            strMontant = Decimal.Parse(strMontant).ToString()
        Catch ex As Exception
        End Try
        Return strMontant.Replace(",", ".").Replace(" ", "")
    End Function

    ''' <summary>
    ''' Returns a boxed Boolean, where True means the caller must open the connection. Some module
    ''' codes get a fixed answer before the connection is looked at.
    ''' </summary>
    Function NeedToBeOpen(ByRef objConn As Object, Optional ByVal strModule As String = Nothing) As Object
        ' For the Relevé and Mandats bases, when they are SQL bases, the answer is always True,
        ' whatever state objConn is in.
        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD) AndAlso strModule = AccesModules.ListeModule.ModuleReleve.BDD Then
            Return True
        ElseIf SQLHelper.IsBaseSQL(ListeBDD.MANDATS) AndAlso strModule = ListeBDD.MANDATS Then
            Return True
        ElseIf strModule = "CUSTOM" AndAlso IsFullSQL() Then
            Return False
        ElseIf strModule = "SEMAPHORE" AndAlso IsFullSQL() Then
            Return False
        Else
            If strModule IsNot Nothing Then
                ' The periodic probe runs only when a module code is given; without one, only the
                ' connection state is checked.
                Dim dateDerniereVerif As Date = RecupererDateDerniereVerifConnBases(strModule)
                ' The check runs at most once per module per minute, and only when strictly more
                ' than LIMIT_SECONDE_CHECK_CONNECTION seconds have passed since the stored date.
                If (Now - dateDerniereVerif).TotalSeconds > LIMIT_SECONDE_CHECK_CONNECTION Then
                    ' The date is reset before the probe, whatever its result. So a failing module
                    ' is not probed again until the limit passes once more.
                    ResetDateDerniereVerifConnBases(strModule)
                    ' A failed probe returns True at once, without looking at objConn.
                    If Not IsConnectionOK(strModule) Then
                        Return True
                    End If
                End If
            End If

            ' State is read late-bound and compared with the System.Data.ConnectionState values.
            ' Open, Connecting, Executing and Fetching count as usable. Any other state, or a
            ' Nothing connection, gives True.
            Return Not (Not objConn Is Nothing AndAlso (objConn.State = ConnectionState.Open OrElse objConn.State = ConnectionState.Connecting OrElse _
                                                          objConn.State = ConnectionState.Executing OrElse objConn.State = ConnectionState.Fetching))
        End If
    End Function
    ''' <summary>
    ''' The typed overload has no module-specific shortcuts. It runs the same periodic probe and
    ''' then the same state test, written out directly.
    ''' </summary>
    Function NeedToBeOpen(ByRef objConn As SqlConnection, Optional ByVal strModule As String = Nothing) As Object
        If strModule IsNot Nothing Then
            Dim dateDerniereVerif As Date = RecupererDateDerniereVerifConnBases(strModule)
            If (Now - dateDerniereVerif).TotalSeconds > LIMIT_SECONDE_CHECK_CONNECTION Then
                ResetDateDerniereVerifConnBases(strModule)
                If Not IsConnectionOK(strModule) Then
                    Return True
                End If
            End If
        End If

        ' OrElse stops at a Nothing connection, so State is never read on it, and Nothing gives
        ' True.
        Return objConn Is Nothing OrElse _
        (objConn.State <> ConnectionState.Open AndAlso objConn.State <> ConnectionState.Connecting AndAlso _
         objConn.State <> ConnectionState.Executing AndAlso objConn.State <> ConnectionState.Fetching)
    End Function

End Module
