' Gathers the shared state and helpers of the bank-statement module. Lookup functions turn cheque
' status codes, transaction codes and yyMMdd strings into labels, two-digit operation codes and
' Date values. Two migration functions rewrite a company's bank domiciliation (bank, branch, RIB
' key, IBAN, BIC) and then read it back. Every SQL text is built by concatenation, with
' ProtegerSql doubling quotes in each string value first. The rest is public fields holding
' counters, error flags and add choices for each kind of integrated message, plus report buffers
' and a DataTable of statement details; being module-level, they keep their values from one call
' to the next until reassigned.
Imports ADODB
Imports System.Data.OleDb
Imports System.Text
Imports ControlUtil.Utils
Imports AccesModules
Imports AccesModules.BaseDeDonnees
Imports SoldeLia.Module_Traitement
Imports Utils.ListeCodeEvenementACMT


Partial Public Module Releve

    Public DataViewCompte As DataView
    Public currentQuotaManager As QuotaManager


    ''' <summary>
    ''' Maps a one-character cheque status code to its French label. The match is exact and
    ''' case-sensitive, so a lowercase letter or any unlisted code falls to Case Else.
    ''' </summary>
    Public Function GetStatutLettreCheque(ByVal CodeStatut As String) As String
        Select Case CodeStatut
            Case "1"
                Return "RECU DU CLIENT - NON ENCORE FABRIQUE"
            Case "5"
                Return "RECU DU PRESTATAIRE - FABRIQUE"
            Case "6"
                Return "EN RETARD DE FABRICATION PAR LE PRESTATAIRE"
            Case "7"
                Return "PRESENTE A L'ENCAISSEMENT SANS FALSIFICATION"
            Case "A"
                Return "EXTRACTION POUR CONTROLE DU BENEFICIAIRE"
            Case "B"
                Return "FALSIFIE SUR LE BENEFICIAIRE"
            Case "L"
                Return "EXTRACTION POUR DIFFERENCE SUR MONTANT : A CONTROLER"
            Case "M"
                Return "FALSIFIE SUR MONTANT"
            Case "8"
                Return "PRESENTE A L'ENCAISSEMENT SANS FALSIF, CHEQUE CONTROLE OK"
            Case "E"
                Return "CHEQUE EGARE"
            Case "O"
                Return "CHEQUE OPPOSE"
            Case "X"
                Return "CHEQUE ANNULE"
            Case "P"
                Return "CHEQUE PERIME (PLUS D'UN AN ET 8 JOURS)"
            ' The label for C also mentions Y, which has its own case further down with only the
            ' cancelled-refunded text.
            Case "C"
                Return "CHEQUE PERIME REMBOURSE \ Y : CHEQUE ANNULE REMBOURSE"
            Case "R"
                Return "CHEQUE RETOURNE 'NPAI' (N'HABITE PAS A L'ADRESSE INDIQUEE)"
            Case "D"
                Return "CHEQUE A REMBOURSER"
            ' "Y" is a cancelled cheque that was refunded.
            Case "Y"
                Return "CHEQUE ANNULE REMBOURSE"
            Case "Q"
                Return "CHEQUE A REMBOURSER OPPOSE"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Builds the year by putting the first two digits of the current year before the yy part, so
    ''' the year is always placed in the current century. The month and day substrings reach the
    ''' DateTime constructor through implicit conversion, so an input shorter than six characters,
    ''' or an invalid month or day, raises an exception.
    ''' </summary>
    Public Function ConversionDateMT940(ByVal strdate As String) As Date 'date sous la forme yyMMdd
        Dim dateOper As DateTime = New DateTime(Now.Year.ToString.Substring(0, 2) + strdate.Substring(0, 2), strdate.Substring(2, 2), strdate.Substring(4, 2)) 'Convertir la chaine en date
        ' Round-trips through a yyyy-MM-dd string and CDate, which gives back the same day with no
        ' time part.
        Return CDate(dateOper.ToString("yyyy-MM-dd"))
    End Function

    ''' <summary>
    ''' Translates a transaction code (S, N or F followed by a three-letter code) and a direction, C
    ''' or D, into a two-digit operation code. For example NTRF gives 05 with C and 06 with D. FEX,
    ''' SEC, INT and CMI give the same code in both directions.
    ''' </summary>
    Public Function GetCodeOperationMT490(ByVal strCode As String, ByVal sens As String) As String

        ' Any other first letter, or a direction other than C or D, reaches the end of the
        ' function without a Return, so the caller gets Nothing.
        If strCode.StartsWith("S") OrElse strCode.StartsWith("N") OrElse strCode.StartsWith("F") Then

            Select Case sens

                Case "C"
                    ' Characters 1 to 3 hold the three-letter code, so strCode needs at least four
                    ' characters or Substring throws.
                    Select Case strCode.Substring(1, 3)
                        Case "CLR"
                            Return "02"
                        Case "MSC"
                            Return "04"
                        Case "TRF"
                            Return "05"

                        Case "DDT"
                            Return "09"
                        Case "RTI"
                            Return "10"

                        Case "BOE"
                            Return "31"
                        Case "FEX"
                            Return "42"

                        Case "SEC"
                            Return "51"
                        Case "INT"
                            Return "61"
                        Case "LDP"
                            Return "71"
                        Case "REC"
                            Return "89"
                        Case "CMI"
                            Return "92"

                        ' Unlisted credit codes fall back to 94; for example NCHK with C gives 94,
                        ' because CHK is listed only for debits.
                        Case Else
                            Return "94"
                    End Select

                Case "D"
                    Select Case strCode.Substring(1, 3)
                        Case "CHK"
                            Return "01"
                        Case "RTI"
                            Return "03"
                        Case "TRF"
                            Return "06"

                        Case "BOE"
                            Return "07"
                        Case "DDT"
                            Return "08"

                        Case "MSC"
                            Return "11"

                        Case "FEX"
                            Return "42"

                        Case "SEC"
                            Return "51"
                        Case "INT"
                            Return "61"

                        Case "COM"
                            Return "62"

                        Case "CMI"
                            Return "92"

                        ' Unlisted debit codes fall back to 95; for example SCLR or SREC with D
                        ' gives 95, because those codes are listed only for credits.
                        Case Else
                            Return "95"
                    End Select

            End Select

        End If

    End Function

#Region "Methodes utilisées dans integration des opérations batch MT940 "

    ''' <summary>
    ''' One switch per kind of message to integrate; all ten start True.
    ''' </summary>
    Public blnIntegrerSdd As Boolean = True
    Public blnIntegrerB2B As Boolean = True
    Public blnIntegrerSmr_P14 As Boolean = True
    Public blnIntegrerSmr_P13 As Boolean = True
    Public blnIntegrerSmr_Enroll As Boolean = True
    Public blnIntegrerSmr_ACK As Boolean = True
    Public blnIntegrerPrelevement As Boolean = True
    Public blnIntegrerSct As Boolean = True
    Public blnIntegrerVirement As Boolean = True
    Public blnIntegrerVirementRecu As Boolean = True
    ''' <summary>
    ''' Built once when the module initialises its fields. The same instance is reachable through
    ''' this public field, so rows added to it stay until they are removed.
    ''' </summary>
    Public TableDetailFichierAIntegrer As DataTable = NouvelleTableDetailFichierAIntegrer()

    ''' <summary>
    ''' Détail des relevés analysés (enregistrements 01, 04 et 05) ; Code_Integration passe à True pour ceux intégrés
    ''' </summary>
    Private Function NouvelleTableDetailFichierAIntegrer() As DataTable
        Dim dt As New DataTable()
        ' The column list is one space-separated string, so each concatenated piece must end with
        ' a space or two names would merge into one. Columns added by name alone get the String
        ' type.
        For Each strColonne As String In ("Code_Enregistrement Nom_Fichier RAPPORT_CONFORMITE_EXTRAIT REL_NUM DOS_CB DOS_CG DOS_COMPTE DOS_CLERIB DOS_IBAN DOS_INTITULE DOS_AGENCE DOS_BANQUE SOC_NOM " &
                                          "Date_Creation_Fichier REL_DEVISE DOS_NBDECIMALE REL_DATE_DEBUT REL_SOLDE_DEBUT REL_DATE_FIN REL_SOLDE_FIN Nb_Ecritures_Extrait " &
                                          "ECR_NUM ECR_DATEOPE ECR_DATEVAL ECR_LIBELLE ECR_REF ECR_NUMPIECE ECR_MONTANT ECR_CODEOPE").Split(" "c)
            dt.Columns.Add(strColonne)
        Next
        ' Only this column is typed, as Boolean, with False as its default so that a new row
        ' starts as not integrated.
        dt.Columns.Add("Code_Integration", GetType(Boolean)).DefaultValue = False
        Return dt
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example
    ''' l'agence becomes l''agence. Nothing is passed through unchanged.
    ''' </summary>
    Private Function ProtegerSql(ByVal valeur As String) As String
        Return If(valeur Is Nothing, Nothing, valeur.Replace("'", "''"))
    End Function

    ''' <summary>
    ''' Finds the domiciliation by old bank code, account, currency and decimal count. It rewrites
    ''' bank, branch, RIB key, IBAN and BIC on the newest match, then reads the row back under the
    ''' new codes. With no match, the lookup result itself (Nothing or an empty table) is returned.
    ''' If the update changes no row, Nothing is returned.
    ''' </summary>
    Function ReleveMigrationFusionBanque(ByRef strNouveauCodeBanque As String, strNouveauCodeGuichet As String, ByVal strCompte As String, ByVal strDeviseExtrait As String, ByVal intNBDeDecimal As Integer,
                                           ByVal strAncienCodeBanque As String, ByVal strNouveauBIC As String)

        Dim strRequete As String
        Dim tableSociete As DataTable
        ' When IsBaseSQL reports a SQL base for the statement module, the tables are named with
        ' the SE_SOCW database and dbo schema. The query itself always runs on the company
        ' module's database.
        If SQLHelper.IsBaseSQL(AccesModules.ListeModule.ModuleReleve.BDD()) Then
            strRequete = "SELECT * FROM SE_SOCW.dbo.Domiciliation_Societe, SE_SOCW.dbo.Societe WHERE Domiciliation_Societe.DOS_CB='" & ProtegerSql(strAncienCodeBanque) & "' AND Domiciliation_Societe.DOS_COMPTE='" &
                ProtegerSql(strCompte) & "' AND Domiciliation_Societe.DOS_DEVISE='" & ProtegerSql(strDeviseExtrait) & "' AND Domiciliation_Societe.DOS_NBDECIMALE=" & intNBDeDecimal &
                " AND domiciliation_societe.SOC_CODE=societe.SOC_CODE "
        Else
            strRequete = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_CB='" & ProtegerSql(strAncienCodeBanque) & "' AND Domiciliation_Societe.DOS_COMPTE='" &
                ProtegerSql(strCompte) & "' AND Domiciliation_Societe.DOS_DEVISE='" & ProtegerSql(strDeviseExtrait) & "' AND Domiciliation_Societe.DOS_NBDECIMALE=" & intNBDeDecimal &
                " AND domiciliation_societe.SOC_CODE=societe.SOC_CODE "
        End If

        ' Sorting by newest last statement first makes Rows(0) below the most recently used
        ' domiciliation when several rows match.
        strRequete &= " ORDER BY DOS_DATE_DERN_RLV DESC;"

        tableSociete = BaseDeDonnees.RecupererDonneesBase(strRequete, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)

        If Not tableSociete Is Nothing AndAlso tableSociete.Rows.Count > 0 Then
            ' The RIB key comes from GeneralControlerRib applied to new bank, new branch and the
            ' stored account, with 00 as a placeholder key. The account is read from the row, not
            ' taken from strCompte.
            Dim strCleRib = General.GeneralControlerRib(strNouveauCodeBanque & strNouveauCodeGuichet & tableSociete.Rows(0)("DOS_COMPTE") & "00")
            Dim strNouveauRib As String = strNouveauCodeBanque & strNouveauCodeGuichet & tableSociete.Rows(0)("DOS_COMPTE") & strCleRib
            Dim strNouvelIban As String = ""
            Dim strPays As String = "FR"
            ' The IBAN check digits are computed on FR, 00 and the new RIB, then take the place of
            ' the 00, giving FR, two check digits and the RIB.
            Dim clefIban As String = General.CalculerClefIban(strPays & "00" & strNouveauRib)
            strNouvelIban = strPays & clefIban & strNouveauRib
            Dim strReq As String = "UPDATE DOMICILIATION_SOCIETE SET DOS_IBAN = '" & ProtegerSql(strNouvelIban) & "', DOS_CB = '" & ProtegerSql(strNouveauCodeBanque) &
                            "', DOS_CG = '" & ProtegerSql(strNouveauCodeGuichet) & "', DOS_CLERIB = '" & ProtegerSql(strCleRib) & "', DOS_BIC = '" & ProtegerSql(strNouveauBIC) &
                            "' WHERE DOS_CODE = " & tableSociete.Rows(0)("DOS_CODE")
            ' The domiciliation is read back only when at least one row was updated. This read
            ' matches on the new bank, branch and key, and uses table names without the database
            ' prefix.
            If BaseDeDonnees.ExecuterRequete(strReq, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, True, -1, Nothing) > 0 Then
                strRequete = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_CB='" & ProtegerSql(strNouveauCodeBanque) & "' AND Domiciliation_Societe.DOS_CG='" &
                            ProtegerSql(strNouveauCodeGuichet) & "' AND Domiciliation_Societe.DOS_COMPTE='" & ProtegerSql(strCompte) & "' AND Domiciliation_Societe.DOS_CLERIB='" & ProtegerSql(strCleRib) &
                            "' AND Domiciliation_Societe.DOS_DEVISE='" & ProtegerSql(strDeviseExtrait) & "' AND Domiciliation_Societe.DOS_NBDECIMALE=" & intNBDeDecimal &
                            " AND domiciliation_societe.SOC_CODE=societe.SOC_CODE "
                strRequete &= " ORDER BY DOS_DATE_DERN_RLV DESC;"
                Return BaseDeDonnees.RecupererDonneesBase(strRequete, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)
            Else
                Return Nothing
            End If
        Else
            Return tableSociete
        End If
    End Function

    ''' <summary>
    ''' RecalculComptesPalatine gives, for each listed account, the value used as DOS_CODE in the
    ''' update. That row gets the supplied bank and branch, a recomputed RIB key and IBAN, DOS_TYPE
    ''' 2 and the fixed BIC. Accounts not in the dictionary, or whose update changes no row, are
    ''' looked up by account number alone, with no currency or bank filter.
    ''' </summary>
    Function ReleveMigrationFusionPalatine(ByVal strCodeBanque As String, strCodeGuichet As String, ByVal strCompte As String, ByVal strDeviseExtrait As String, ByVal intNBDeDecimal As Integer)
        Dim strRequete As String
        Dim tableSociete As DataTable

        Dim strCleRib As String
        Dim dicoComptes As Dictionary(Of String, String) = Nothing

        dicoComptes = General.RecalculComptesPalatine()

        Dim strPalatineBIC = "BSPFFRPP"
        Dim strNouveauRib = ""
        Dim strNouvelIban As String = ""
        Dim strCodeSociete As String = ""

        ' This account-only query is the one run at the end unless a successful update replaces it
        ' with the stricter query.
        strRequete = "SELECT *FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_Compte='" & ProtegerSql(strCompte) & "' AND domiciliation_societe.SOC_CODE=societe.SOC_CODE "

        If dicoComptes.ContainsKey(strCompte) Then

            strCodeSociete = dicoComptes(strCompte)

            strCleRib = General.GeneralControlerRib(strCodeBanque & strCodeGuichet & strCompte & "00")
            strNouveauRib = strCodeBanque & strCodeGuichet & strCompte & strCleRib
            Dim strPays As String = "FR"
            Dim clefIban As String = General.CalculerClefIban(strPays & "00" & strNouveauRib)
            strNouvelIban = strPays & clefIban & strNouveauRib

            ' The dictionary value follows DOS_CODE = without quotes, so it must be numeric text.
            Dim strReq As String = "UPDATE DOMICILIATION_SOCIETE SET DOS_Compte = '" & ProtegerSql(strCompte) & "', DOS_CB = '" & ProtegerSql(strCodeBanque) & "', DOS_IBAN= '" & ProtegerSql(strNouvelIban) &
                                    "', DOS_CG = '" & ProtegerSql(strCodeGuichet) & "', DOS_CLERIB = '" & ProtegerSql(strCleRib) & "',DOS_TYPE=2, DOS_BIC = '" & strPalatineBIC &
                                    "' WHERE DOS_CODE = " & strCodeSociete
            If BaseDeDonnees.ExecuterRequete(strReq, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, True, -1, Nothing) > 0 Then
                strRequete = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_CB='" & ProtegerSql(strCodeBanque) & "' AND Domiciliation_Societe.DOS_CG='" & ProtegerSql(strCodeGuichet) & "' AND Domiciliation_Societe.DOS_COMPTE='" & ProtegerSql(strCompte) & "' AND Domiciliation_Societe.DOS_CLERIB='" & ProtegerSql(strCleRib) & "' AND Domiciliation_Societe.DOS_DEVISE='" & ProtegerSql(strDeviseExtrait) & "' AND Domiciliation_Societe.DOS_NBDECIMALE=" & intNBDeDecimal &
                    " AND domiciliation_societe.SOC_CODE=societe.SOC_CODE "
                strRequete &= " ORDER BY DOS_DATE_DERN_RLV DESC;"
                tableSociete = BaseDeDonnees.RecupererDonneesBase(strRequete, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)

                ' A missing or empty result is returned at once. A non-empty one falls through,
                ' and the same strict query runs a second time for the final return.
                If tableSociete Is Nothing OrElse tableSociete.Rows.Count = 0 Then
                    Return tableSociete
                End If
            End If
        End If
        Return BaseDeDonnees.RecupererDonneesBase(strRequete, AccesModules.ListeModule.ModuleSociete.BDD(), True, Nothing, -1, Nothing, Nothing)
    End Function


    Public intNbPrelevementTotal As Integer = 0
    Public intNbPrelevementFait As Integer = 0

    Public blnErreurPrel As Boolean = False
    Public intNbCreationDest As Integer = 0

    ''' <summary>
    ''' Only the Prel group starts with both Toujours flags True. The B2B, Vir and SCT groups start
    ''' all False, while SDD, SMR_P13 and SMR_Enroll start with only their Dom flag True.
    ''' </summary>
    Public blnToujoursAjouterDomPrel As Boolean = True
    Public blnToujoursAjouterPrel As Boolean = True
    Public blnJamaisAjouterPrel As Boolean = False


#End Region

#Region "Integration des lettres chèques"

    'Variables de flags pour comptagetr des enregistrements
    Public intNbB2BTotal As Integer = 0
    Public intNbB2BFait As Integer = 0

    Public blnErreurB2B As Boolean = False
    Public intNbCreationDestB2B As Integer = 0

    Public blnToujoursAjouterDomB2B As Boolean = False
    Public blnToujoursAjouterB2B As Boolean = False
    Public blnJamaisAjouterB2B As Boolean = False

#End Region

#Region "Gestion des Rapports"

    ''' <summary>
    ''' Report state: current messages, formatted lines and a StringBuilder buffer, with
    ''' notification, transaction and entry indices that start at 1.
    ''' </summary>
    Public lstMessagesCourant As New List(Of String)
    Public intIndiceNotif As Integer = 1
    ''' <summary>
    ''' Both counts start at -1, a value distinct from any real count, zero included.
    ''' </summary>
    Public gintNbDonneeAIntegree As Integer = -1
    Public gintNbDonneeIntegree As Integer = -1
    Public gblnIntegrationOK As Boolean = False
    Public lstRapportFormate As New List(Of String)
    Public lstRapport As New StringBuilder
    Public strLigneCouranteRapport As String
    Public strFilePath As String
    Public intIndiceTransaction As Integer = 1
    Public intIndiceEntry As Integer = 1
#End Region

#Region "ACMT 02 et ACMT 024"

    ''' <summary>
    ''' Private to the module and Nothing until assigned.
    ''' </summary>
    Private docAcmt022 As SoldeLia.acmt_022_001_02.Document = Nothing
    Private docAcmt02z As SoldeLia.acmt_02z_001_01.Document = Nothing

    Public blnErreurVirRecu As Boolean = False
    Public intNbVirementRecuTotal As Integer = 0
    Public intNbVirementRecuFait As Integer = 0
    Public intNbVirementRecuRapproche As Integer = 0


#End Region


#Region "Util.MT940"

    Public dvListeDecalage As DataView = Nothing
    Public strLastDosCode As String = ""
    Public strLastDosBanque As String = ""
    ''' <summary>
    ''' Integrated and rejected statement counts, both starting at zero.
    ''' </summary>
    Public intNBExtraitsIntegres As Integer = 0
    Public intNBExtraitsRejetes As Integer = 0
    Public glstEntreeRapportIntegration As New List(Of String)

    ''' <summary>
    ''' Private values, Nothing until assigned.
    ''' </summary>
    Private gstrNomFichierEnCoursIntegration As String = Nothing
    Private gstrCompteEnCoursIntegration As String = Nothing

#End Region

    Public intNbEcrituresFaites As Integer = 0
    Public intNbEcrituresTotal As Integer = 0
#Region "SCT"

    'Variables de flags pour comptagetr des enregistrements
    Public blnErreurVir As Boolean = False
    Public intNbVirementTotal As Integer = 0
    Public intNbVirementFait As Integer = 0
    Public intNbCreationBenef As Integer = 0

    Public blnToujoursAjouterDomVir As Boolean = False
    Public blnToujoursAjouterVir As Boolean = False
    Public blnJamaisAjouterVir As Boolean = False

#End Region

#Region "TP SIMPLIFIEES"

    'Variables de flags pour comptagetr des enregistrements
    Public blnErreurSCT As Boolean = False
    Public intNbSCTTotal As Integer = 0
    Public intNbSCTFait As Integer = 0

    Public intNbCreationBenefSCT As Integer = 0

    Public blnToujoursAjouterDomSCT As Boolean = False
    Public blnToujoursAjouterSCT As Boolean = False
    Public blnJamaisAjouterSCT As Boolean = False


#End Region

#Region "N43 - SDD"

    'Variables de flags pour comptagetr des enregistrements
    Public blnErreurSDD As Boolean = False
    Public intNbSDDTotal As Integer = 0
    Public intNbSDDFait As Integer = 0

    Public intNbCreationDestSDD As Integer = 0

    Public blnToujoursAjouterDomSDD As Boolean = True
    Public blnToujoursAjouterSDD As Boolean = False
    Public blnJamaisAjouterSDD As Boolean = False


#End Region

#Region "SMR PAIN.014"

    ''' <summary>
    ''' SMR_P14 and SMR_ACK keep only an error flag, a total and a matched count. Unlike SMR_P13 and
    ''' SMR_Enroll, they have no done counter and no add choices.
    ''' </summary>
    Public blnErreurSMR_P14 As Boolean = False
    Public intNbSMR_P14Total As Integer = 0
    Public intNbSMR_P14_Rapproches As Integer = 0


#End Region

#Region "SMR PAIN.002"

    Public blnErreurSMR_ACK As Boolean = False
    Public intNbSMR_ACKTotal As Integer = 0
    Public intNbSMR_ACK_Rapproches As Integer = 0


#End Region

#Region "SMR PAIN.013"


    Public blnErreurSMR_P13 As Boolean = False
    Public intNbSMR_P13Total As Integer = 0
    Public intNbSMR_P13Fait As Integer = 0
    Public intNbCreationDestSMR_P13 As Integer = 0
    Public blnToujoursAjouterDomSMR_P13 As Boolean = True
    Public blnToujoursAjouterSMR_P13 As Boolean = False
    Public blnJamaisAjouterSMR_P13 As Boolean = False

    Public blnErreurSMR_Enroll As Boolean = False
    Public intNbSMR_EnrollTotal As Integer = 0
    Public intNbSMR_EnrollFait As Integer = 0
    Public intNbCreationDestSMR_Enroll As Integer = 0
    Public blnToujoursAjouterDomSMR_Enroll As Boolean = True
    Public blnToujoursAjouterSMR_Enroll As Boolean = False
    Public blnJamaisAjouterSMR_Enroll As Boolean = False


#End Region
End Module
