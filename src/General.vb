Imports System.Windows.Forms
Imports System.IO

Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI

Imports System.Drawing.Printing
Imports System.Net.Mail
Imports DevExpress.XtraPrinting



Imports DevExpress.XtraSplashScreen

Imports ADODB
Imports System.Data.SqlClient

Partial Public Module General

#Region "Fonctions statiques"

    Private _strCodesBicACorrigerSystematiquement As String
    Public log As ResultatLog

#Region "Gestion des IBAN, BIC et codes pays"

    Private Function ProtegerApostrophesSql(ByVal strValeur As String) As String
        If strValeur Is Nothing Then Return strValeur
        Return strValeur.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns Nothing for non-FR numbers and for bank codes without an active entry. It returns a
    ''' blocking message once the old code's DateBlocage is reached, otherwise a warning once its
    ''' DateAlerte is reached. The bank code is the five characters after the country and check
    ''' digits, so "FR7611907..." gives "11907".
    ''' </summary>
    Public Function GeneralControlerValiditeIBAN(ByVal strNumeroCompte As String) As String

        If strNumeroCompte.Length < 9 OrElse Not strNumeroCompte.StartsWith("FR") Then
            Return Nothing
        End If

        ' Numbers shorter than 9 characters returned Nothing above, so the bank code is always
        ' present here.
        Dim strCodeBanque = strNumeroCompte.Substring(4, 5)
        Dim strcheminFichier As String = ""
        Dim DtCorrespondanceBanque As New DataTable
        Dim strNouveauCodeBanque As String
        Dim strMessage As String

        Dim objIniFile As New GestionDesFichiersIni.GestionFichierIni(GestionDesFichiersIni.gstrPathBPEuroIni)
        ' A missing MIGRATION_BPAURA key reads as "NO", which gives the later alert date for 11907
        ' and 13907.
        Dim MigrationBpAura As String = objIniFile.LireINI("GENERAL", "MIGRATION_BPAURA", "NO")

        Try
            '------------------------------------------------------------------------------------------------------------
            ' Code banque spécifique pour BPDECEMBRE2018/BPJUIN2018 : considéré comme non existant
            '------------------------------------------------------------------------------------------------------------

            Dim BpAura_AlerteDeb As New DateTime(2015, 1, 1)
            Dim BpAura_BlocageDeb As New DateTime(2017, 6, 26)

            Dim Bpro_AlerteDeb As New DateTime(2017, 11, 20)
            Dim Bpro_BlocageDeb As New DateTime(2018, 6, 8)
            Dim Bpro_BlocageDebBis As New DateTime(2018, 5, 22)

            Dim Bpmp_AlerteDeb As New DateTime(2018, 9, 15)
            Dim Bpmp_BlocageDeb As New DateTime(2018, 11, 18)

            Dim Bpdo_AlerteDeb As New DateTime(2019, 12, 31)
            Dim Bpdo_BlocageDeb As New DateTime(2020, 5, 1)
            Dim Bpdo_BlocageFin As New DateTime(2022, 5, 1)

            Dim Bpgcm_BlocageDeb As New DateTime(2019, 6, 17)


            If DtCorrespondanceBanque Is Nothing OrElse DtCorrespondanceBanque.Rows.Count = 0 Then

                DtCorrespondanceBanque.Columns.Add("AncienCodeBanque", GetType(System.String))
                DtCorrespondanceBanque.Columns.Add("NouveauCodeBanque", GetType(System.String))
                DtCorrespondanceBanque.Columns.Add("DateAlerte", GetType(System.DateTime))
                DtCorrespondanceBanque.Columns.Add("DateBlocage", GetType(System.DateTime))

                ' Each row is old code, new code, alert date, blocking date, in the column order
                ' added just above. Before its alert date an old code is accepted silently.
                DtCorrespondanceBanque.Rows.Add({"17607", "14707", BpAura_AlerteDeb, BpAura_BlocageDeb})

                ' Alert and blocking dates are equal here and on the row for 14559. Because
                ' blocking is tested first, these codes go straight from accepted to blocked with
                ' no warning period.
                DtCorrespondanceBanque.Rows.Add({"10638", "10907", BpAura_AlerteDeb, BpAura_AlerteDeb})
                DtCorrespondanceBanque.Rows.Add({"13607", "10907", BpAura_AlerteDeb, BpAura_AlerteDeb})

                DtCorrespondanceBanque.Rows.Add({"17169", "10907", Bpmp_BlocageDeb, Bpdo_AlerteDeb})

                DtCorrespondanceBanque.Rows.Add({"16707", "13807", Bpmp_AlerteDeb, Bpgcm_BlocageDeb})
                DtCorrespondanceBanque.Rows.Add({"17219", "13807", Bpmp_AlerteDeb, Bpgcm_BlocageDeb})
                DtCorrespondanceBanque.Rows.Add({"17149", "13807", Bpmp_AlerteDeb, Bpgcm_BlocageDeb})

                DtCorrespondanceBanque.Rows.Add({"10178", "14607", BpAura_AlerteDeb, Bpro_BlocageDebBis})
                DtCorrespondanceBanque.Rows.Add({"15607", "14607", BpAura_AlerteDeb, Bpro_BlocageDebBis})

                DtCorrespondanceBanque.Rows.Add({"11749", "11315", BpAura_AlerteDeb, Bpro_BlocageDebBis})
                DtCorrespondanceBanque.Rows.Add({"12169", "11315", BpAura_AlerteDeb, Bpro_BlocageDebBis})

                ' Only the exact, case-sensitive value "YES" selects the earlier alert date for
                ' 11907 and 13907. The blocking date for these two codes is the same in both
                ' branches.
                If MigrationBpAura.Equals("YES") Then
                    DtCorrespondanceBanque.Rows.Add({"11907", "16807", BpAura_AlerteDeb, Bpro_BlocageDeb})
                    DtCorrespondanceBanque.Rows.Add({"13907", "16807", BpAura_AlerteDeb, Bpro_BlocageDeb})
                Else
                    DtCorrespondanceBanque.Rows.Add({"11907", "16807", Bpro_AlerteDeb, Bpro_BlocageDeb})
                    DtCorrespondanceBanque.Rows.Add({"13907", "16807", Bpro_AlerteDeb, Bpro_BlocageDeb})
                End If

                ' The end date is stored as the blocking date, so these codes are blocked from
                ' that date on with no earlier warning.
                DtCorrespondanceBanque.Rows.Add({"13379", "16607", Bpdo_BlocageDeb, Bpdo_BlocageFin})
                DtCorrespondanceBanque.Rows.Add({"12939", "16607", Bpdo_BlocageDeb, Bpdo_BlocageFin})
                DtCorrespondanceBanque.Rows.Add({"17179", "16607", Bpdo_BlocageDeb, Bpdo_BlocageFin})

                DtCorrespondanceBanque.Rows.Add({"14559", "30438", BpAura_AlerteDeb, BpAura_AlerteDeb}) ' Ticket NSAV #38691

            End If

            ' The blocking filter is tried before the alert filter, so a code past both of its
            ' dates gets the blocking message and never the warning. Only the first matching row's
            ' new code is reported.
            Dim StrFilter As String = "AncienCodeBanque='" & strCodeBanque & "' AND DateBlocage <= '" & System.DateTime.Now.ToString & "'"
            Dim RowInterdit() As System.Data.DataRow = DtCorrespondanceBanque.Select(StrFilter)
            If RowInterdit.Length <> 0 Then
                strNouveauCodeBanque = DirectCast(RowInterdit(0)("NouveauCodeBanque"), String)
                strMessage = "Le code banque " & strCodeBanque & " n’est plus valide suite à une fusion ou une renumérotation. " & vbCrLf & " Merci de contacter votre destinataire pour obtenir ses nouvelles coordonnées bancaires. ( Code banque correct : " & strNouveauCodeBanque & ")"
                Return strMessage
            Else
                StrFilter = "AncienCodeBanque='" & strCodeBanque & "' AND DateAlerte <= '" & System.DateTime.Now.ToString & "'"
                Dim RowAlerte() As System.Data.DataRow = DtCorrespondanceBanque.Select(StrFilter)
                If RowAlerte.Length <> 0 Then
                    strNouveauCodeBanque = DirectCast(RowAlerte(0)("NouveauCodeBanque"), String)
                    strMessage = "Attention, le code banque " & strCodeBanque & " ne sera bientôt plus valide" & vbCrLf & " Merci de contacter votre destinataire pour obtenir ses nouvelles coordonnées bancaires. ( Code banque correct : " & strNouveauCodeBanque & ")"
                    Return strMessage
                Else
                    Return Nothing
                End If
            End If
            '------------------------------------------------------------------------------------------------------------
            '------------------------------------------------------------------------------------------------------------

        Catch ex As Exception
            ' Errors are logged at severity 2 rather than raised to the caller.
            AddErreurSev2ToLog("GeneralControlerValiditeIBAN : Erreur : " & ex.Message & ex.StackTrace)
        End Try

        Return strcheminFichier

    End Function

    ''' <summary>
    ''' DtLongIban starts as Nothing, so the table is queried on every call. It returns -1 for an
    ''' empty table, an unknown country or any exception.
    ''' </summary>
    Public Function GeneralGetLongueurIban(strCodePays As String) As Integer

        Dim DtLongIban As DataTable = Nothing

        Try
            If DtLongIban Is Nothing Then
                Dim strQuery = "SELECT FOR_CODE,FOR_LONGUEUR FROM CODE_PAYS_EUROPE "
                DtLongIban = BaseDeDonnees.RecupererDonneesBase(strQuery, BaseDeDonnees.ListeBDD.BPEURO, True, Nothing, -1, Nothing, Nothing)
            End If

            If DtLongIban Is Nothing OrElse DtLongIban.Rows.Count = 0 Then
                Return -1
            End If

            Dim strFilter As String = "FOR_CODE='" & strCodePays & "'"
            Dim RowLongueur() As DataRow = DtLongIban.Select(strFilter)
            If RowLongueur.Length <> 0 Then
                ' The field is converted to Integer implicitly.
                Return RowLongueur(0)("FOR_LONGUEUR")
            Else
                Return -1
            End If

        Catch ex As Exception
        End Try

        Return -1

    End Function

    ''' <summary>
    ''' Returns Nothing when the length matches or when the reference table cannot be loaded. When
    ''' objTable is Nothing, the loaded table is handed back through it, so callers checking many
    ''' IBANs can pass it again and skip the query. For example, an FR IBAN of 27 characters passes
    ''' if FOR_LONGUEUR for FR is 27.
    ''' </summary>
    Public Function GeneralControlerLongueurIban(ByVal strNumeroCompte As String, Optional ByRef objTable As DataTable = Nothing) As String

        ' Cut inside the Try, so an input under 2 characters ends in the Catch.
        Dim strCodePays As String
        Dim strErreur As String = ""
        Dim strQuery As String
        Dim IntLongueurEgale As Integer


        Try


            strCodePays = strNumeroCompte.Substring(0, 2)
            If objTable Is Nothing Then
                strQuery = "SELECT FOR_CODE,FOR_LONGUEUR FROM CODE_PAYS_EUROPE "
                objTable = BaseDeDonnees.RecupererDonneesBase(strQuery, BaseDeDonnees.ListeBDD.BPEURO, True, Nothing, -1, Nothing, Nothing)
            End If


            If objTable Is Nothing OrElse objTable.Rows.Count = 0 Then
                Return Nothing
            End If

            Dim strFilter As String = "FOR_CODE='" & strCodePays & "'"
            Dim RowLongueur() As DataRow = objTable.Select(strFilter)
            If RowLongueur.Length <> 0 Then
                IntLongueurEgale = RowLongueur(0)("FOR_LONGUEUR")
                ' The length is compared as given, so spaces in the IBAN count toward it.
                If strNumeroCompte.Length = IntLongueurEgale Then
                    Return Nothing
                Else
                    Return "La longueur de l'IBAN saisi est incorrecte.( Longueur correcte : " & IntLongueurEgale & ")"
                End If
            Else
                Return "Code Pays inconnu"
            End If


        Catch ex As Exception
        End Try


        Return strErreur
    End Function

    ''' <summary>
    ''' Writes CODEBANQUE_OBSOLETE = TRUE at the first Access file holding such an IBAN, otherwise
    ''' FALSE. Files that are absent are skipped. If an exception occurs nothing is written, so the
    ''' key keeps its previous value.
    ''' </summary>
    Public Sub Detection_CodeBanque_Obsolete(ByVal CheminDonnees As String)

        'TKT #44497 - Requêtage sur les tables SEPA et SWIFT directes
        'TKT #31026 - Ajout vérifs format RCDebMar
        Try
            Dim strFichierSepaCT As String = Path.Combine(CheminDonnees, "SE_SEPA_CT.accdb")
            Dim strFichierSepaDD As String = Path.Combine(CheminDonnees, "SE_SEPA_DD.accdb")
            Dim strFichierSwift As String = Path.Combine(CheminDonnees, "SE_SOCW.accdb")

            Dim strFichierIniBpEuro As String = Path.Combine(Application.StartupPath, "bpeuro.ini")
            Dim strQuery As String = ""
            Dim DtRes As DataTable

            If File.Exists(strFichierSepaCT) Then
                ' Only IBANs beginning with exactly "FR76" followed by 11907 or 13907 match this
                ' pattern.
                strQuery = "SELECT DOB_IBAN FROM DOMICILIATION_BENEFICIAIRE WHERE DOB_IBAN LIKE 'FR7611907%' OR DOB_IBAN LIKE 'FR7613907%' ;"

                DtRes = BaseDeDonnees.RecupererDonneesBase(strQuery, strFichierSepaCT, True, Nothing, -1, Nothing, Nothing)
                If DtRes.Rows.Count > 0 Then
                    ' Later files are not queried once one has matched.
                    GestionDesFichiersIni.EcrireFichierINI(strFichierIniBpEuro, "GENERAL", "CODEBANQUE_OBSOLETE", "TRUE")
                    Exit Sub
                End If
            End If

            If File.Exists(strFichierSepaDD) Then
                strQuery = "SELECT DOD_IBAN FROM DOMICILIATION_DESTINATAIRE WHERE DOD_IBAN LIKE 'FR7611907%' OR DOD_IBAN LIKE 'FR7613907%' ;"

                DtRes = BaseDeDonnees.RecupererDonneesBase(strQuery, strFichierSepaDD, True, Nothing, -1, Nothing, Nothing)
                If DtRes.Rows.Count > 0 Then
                    GestionDesFichiersIni.EcrireFichierINI(strFichierIniBpEuro, "GENERAL", "CODEBANQUE_OBSOLETE", "TRUE")
                    Exit Sub
                End If
            End If


            If File.Exists(strFichierSwift) Then
                strQuery = "SELECT DOS_IBAN FROM DOMICILIATION_SOCIETE WHERE DOS_IBAN LIKE 'FR7611907%' OR DOS_IBAN LIKE 'FR7613907%' ;"

                DtRes = BaseDeDonnees.RecupererDonneesBase(strQuery, strFichierSwift, True, Nothing, -1, Nothing, Nothing)
                If DtRes.Rows.Count > 0 Then
                    GestionDesFichiersIni.EcrireFichierINI(strFichierIniBpEuro, "GENERAL", "CODEBANQUE_OBSOLETE", "TRUE")
                    Exit Sub
                End If
            End If

            GestionDesFichiersIni.EcrireFichierINI(strFichierIniBpEuro, "GENERAL", "CODEBANQUE_OBSOLETE", "FALSE")
            Return

        Catch ex As Exception

        End Try
        Return

    End Sub


    ''' <summary>
    ''' Direct-database variant. It returns Nothing when the BIC fits the IBAN or when the input
    ''' cannot be checked (IBAN of 4 characters or fewer, BIC under 4, country absent from
    ''' TAILLE_CODE_BANQUE, IBAN too short). strBicCorrige is set only on the mismatch paths that
    ''' find an expected BIC.
    ''' </summary>
    Public Function GeneralControlerBicIbanBDD(ByVal strIBAN As String, ByVal strBic As String, Optional ByRef strBicCorrige As String = "", Optional ByVal blnSiIbanInconnuPasProbleme As Boolean = False) As String
        ' strBicCorrige est un paramètre de retour facultatif de type [ByRef], déclaré ainsi afin de ne rien changer dans les appels existants
        ' Dans les appels existants, cette fonction retourne le BIC correct qu'il faudrait selon IBAN, Dans le paramètre [strBicCorrige] aussi (en tous cas pour les paramétrages actuels, sauf cas particuliers spécifiés), car ce n'est utile que lorsqu'il y a incohérence = erreur à afficher
        ' Mais dans certains cas, on veut récupérer le BIC correct sans interroger le retour de la fonction (dont le sens change selon le mode de fonctionnement), la c'est dans le paramètre [strBicCorrige] qu'il y a le BIC correct récupéré

        If strIBAN.Length <= 4 Then Return Nothing

        ' An 11-character BIC with branch "XXX" is reduced to its 8-character form, e.g.
        ' "ABCDFRPPXXX" becomes "ABCDFRPP". Other branch codes are kept.
        If strBic.Length = 11 AndAlso strBic.Substring(8, 3).ToUpper = "XXX" Then
            strBic = strBic.Substring(0, 8)
        End If

        Dim strPays As String = strIBAN.Substring(0, 2)

        If strPays = "" Then Return Nothing
        If strBic.Length < 4 Then Return Nothing

        Dim strQuery As String = ""
        Dim dtTailleBanque As New DataTable
        dtTailleBanque = Nothing
        Dim intTailleCodeBanque As Integer
        Dim intDebCodeBanque As Integer

        ' BANQUE columns hold values in Crypter form. Inputs are therefore encoded before
        ' comparison and results decoded, and the encoded text is escaped because it is embedded
        ' in a SQL literal.
        strQuery = "SELECT TAILLE, BankIdentifierPosition FROM TAILLE_CODE_BANQUE WHERE CODE_PAYS = '" & ProtegerApostrophesSql(strPays) & "';"
        dtTailleBanque = BaseDeDonnees.RecupererDonneesBase(strQuery, BaseDeDonnees.ListeBDD.SWIFT_BICPlusIBAN, True, Nothing, -1, Nothing, Nothing)

        If dtTailleBanque Is Nothing OrElse dtTailleBanque.Rows.Count = 0 Then Return Nothing
        ' The IBAN must hold at least the country code and check digits plus the bank identifier.
        ' For example, TAILLE 5 needs at least 9 characters.
        If strIBAN.Length < CInt(dtTailleBanque.Rows(0)("TAILLE")) + 4 Then Return Nothing

        intDebCodeBanque = 0
        intDebCodeBanque = dtTailleBanque.Rows(0)("BankIdentifierPosition")

        ' BankIdentifierPosition is 1-based, hence the -1. With position 5 and size 5, characters
        ' 5 to 9 of the IBAN are taken.
        If strIBAN.Length < intDebCodeBanque - 1 + CInt(dtTailleBanque.Rows(0)("TAILLE")) Then Return Nothing
        Dim strCodeBanqueInternational As String = strIBAN.Substring(intDebCodeBanque - 1, dtTailleBanque.Rows(0)("TAILLE"))
        If strCodeBanqueInternational = "" Then Return Nothing

        ' On vérifie la présence du code pays + code banque international dans la base :
        strQuery = "SELECT ParentBankCode FROM BANQUE WHERE IbanCountryCode = '" & ProtegerApostrophesSql(Crypter(strPays)) & "' AND UniqueIbanNationalId = '" & ProtegerApostrophesSql(Crypter(strCodeBanqueInternational)) & "';"

        Dim dtCodeInternational As New DataTable
        dtCodeInternational = BaseDeDonnees.RecupererDonneesBase(strQuery, BaseDeDonnees.ListeBDD.SWIFT_BICPlusIBAN, True, Nothing, -1, Nothing, Nothing)

        ' When the caller sets blnSiIbanInconnuPasProbleme, an unknown bank identifier passes.
        ' GeneralControlerBicIban always passes False.
        If dtCodeInternational Is Nothing OrElse dtCodeInternational.Rows.Count = 0 Then
            If blnSiIbanInconnuPasProbleme Then
                Return Nothing
            Else
                Return "Le code BIC est incohérent avec l'IBAN saisi (IBAN introuvable dans le référentiel)."
            End If
        End If

        ' On vérifie la présence du code BIC dans la base :
        strQuery = "SELECT ParentBankCode FROM BANQUE WHERE UniqueBicCode = '" & ProtegerApostrophesSql(Crypter(strBic)) & "';"

        Dim dtBIC As New DataTable
        dtBIC = BaseDeDonnees.RecupererDonneesBase(strQuery, BaseDeDonnees.ListeBDD.SWIFT_BICPlusIBAN, True, Nothing, -1, Nothing, Nothing)

        ' The BIC is looked up first as UniqueBicCode, then as IbanBicCode. The third query below
        ' only retrieves the BIC expected for the IBAN so it can be shown in the message.
        If dtBIC Is Nothing OrElse dtBIC.Rows.Count = 0 Then
            strQuery = "SELECT ParentBankCode FROM BANQUE WHERE IbanBicCode = '" & ProtegerApostrophesSql(Crypter(strBic)) & "';"

            dtBIC = BaseDeDonnees.RecupererDonneesBase(strQuery, BaseDeDonnees.ListeBDD.SWIFT_BICPlusIBAN, True, Nothing, -1, Nothing, Nothing)

            If dtBIC Is Nothing OrElse dtBIC.Rows.Count = 0 Then
                ' Tip : on ne se préoccupe pas du RCDEBRECMAR ou RCDEBRAPMAR sur IbanBicCode : lorsqu'un de ces BIC est renseigné dans IbanBicCode, il y a forcément la même chose dans UniqueBicCode
                ' Donc si UniqueBicCode est incohérent aussi, ce sera bien un message d'erreur lorsque le BIC fourni sera ce BIC spécial pour le code banque concerné

                strQuery = "SELECT IbanBicCode FROM BANQUE WHERE IbanCountryCode = '" & ProtegerApostrophesSql(Crypter(strPays)) & "' AND UniqueIbanNationalId = '" & ProtegerApostrophesSql(Crypter(strCodeBanqueInternational)) & "';"

                ' Et dans IbanBicCode ne peut pas être renseigné si UniqueBicCode n'est pas toujours renseigné dans ce cas-là
                ' Donc ceci est une 3ème tentative, avant le traitement d'erreur, on ne cherche que le BIC pour voir si pas un cas connu ou ancien qui n'existe plus
                Dim dtBic3 As DataTable = BaseDeDonnees.RecupererDonneesBase(strQuery, BaseDeDonnees.ListeBDD.SWIFT_BICPlusIBAN, True, Nothing, -1, Nothing, Nothing)

                If dtBic3 Is Nothing OrElse dtBic3.Rows.Count = 0 Then
                    Return "Le code BIC est incohérent avec l'IBAN saisi."
                Else
                    strBicCorrige = DeCrypter(dtBic3.Rows(0).Item(0))
                    Return "Le code BIC est incohérent avec l'IBAN saisi.(BIC associé : " & strBicCorrige & ")"
                End If
            End If
        End If

        strQuery = "SELECT IbanBicCode, UniqueBicCode, ParentBankCode FROM BANQUE WHERE IbanCountryCode = '" & ProtegerApostrophesSql(Crypter(strPays)) & "' AND UniqueIbanNationalId = '" & ProtegerApostrophesSql(Crypter(strCodeBanqueInternational)) & "';"

        Dim dt As DataTable
        dt = BaseDeDonnees.RecupererDonneesBase(strQuery, BaseDeDonnees.ListeBDD.SWIFT_BICPlusIBAN, True, Nothing, -1, Nothing, Nothing)

        ' The BIC passes when its bank shares the ParentBankCode of the IBAN's bank. A BIC
        ' contained in _strCodesBicACorrigerSystematiquement must instead equal the IBAN bank's
        ' UniqueBicCode exactly.
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Return "Le code BIC est incohérent avec l'IBAN saisi."

        ElseIf TransformeCStr(dt.Rows(0).Item("ParentBankCode"), False, True) <> TransformeCStr(dtBIC.Rows(0).Item("ParentBankCode"), False, True) OrElse _strCodesBicACorrigerSystematiquement.Contains(strBic) Then

            ' On vérifie si le BIC concorde avec UniqueBicCode
            If Not IsEmpty((dt.Rows(0).Item(1)), True) Then
                If DeCrypter(dt.Rows(0).Item(1)).Trim = strBic Then Return Nothing
            End If

            strBicCorrige = DeCrypter(dt.Rows(0).Item(0))
            Return "Le code BIC est incohérent avec l'IBAN saisi.(BIC associé : " & strBicCorrige & ")"
        Else
            Return Nothing
        End If




    End Function

    ''' <summary>
    ''' In-memory variant. With blnModeSansAcces = False it delegates to GeneralControlerBicIbanBDD,
    ''' with an unknown IBAN treated as an error. Unlike that function, a BIC under 4 characters
    ''' returns a message, and "NOTPROVIDED" returns the expected BIC.
    ''' </summary>
    Public Function GeneralControlerBicIban(ByVal strIBAN As String, ByVal strBic As String, Optional ByRef strBicCorrige As String = "", Optional ByVal blnModeSansAcces As Boolean = True) As String
        ' strBicCorrige est un paramètre de retour facultatif de type [ByRef], déclaré ainsi afin de ne rien changer dans les appels existants
        ' Dans les appels existants, cette fonction retourne le BIC correct qu'il faudrait selon IBAN, Dans le paramètre [strBicCorrige] aussi (en tous cas pour les paramétrages actuels, sauf cas particuliers spécifiés), car ce n'est utile que lorsqu'il y a incohérence = erreur à afficher
        ' Mais dans certains cas, on veut récupérer le BIC correct sans interroger le retour de la fonction (dont le sens change selon le mode de fonctionnement), la c'est dans le paramètre [strBicCorrige] qu'il y a le BIC correct récupéré

        If blnModeSansAcces = False Then Return GeneralControlerBicIbanBDD(strIBAN, strBic, strBicCorrige, False)

        If strIBAN.Length <= 4 Then Return Nothing

        If strBic.Length = 11 AndAlso strBic.Substring(8, 3).ToUpper = "XXX" Then
            strBic = strBic.Substring(0, 8)
        End If

        Dim strPays As String = strIBAN.Substring(0, 2)

        If strPays = "" Then Return Nothing
        If strBic.Length < 4 Then Return "Aucun code bic de saisi" 'Pour le robot NSAV, ne change rien pour les appels GeneralControlerBicIban

        ' Key values and column names are parallel arrays. Nothing means no row matched.
        Dim rowTailleBanque As DataRowView = BaseDeDonnees.RecupererDonneesDataRowMemoire(New String() {strPays}, New String() {"CODE_PAYS"}, BaseDeDonnees.ListeBDDMemoire.SWIFT_BICPlusIBAN_TailleCodeBanque)
        If rowTailleBanque Is Nothing Then Return Nothing

        If strIBAN.Length < CInt(rowTailleBanque("TAILLE")) + 4 Then Return Nothing

        Dim intDebCodeBanque = 0
        intDebCodeBanque = rowTailleBanque("BankIdentifierPosition")

        If strIBAN.Length < intDebCodeBanque - 1 + CInt(rowTailleBanque("TAILLE")) Then Return Nothing
        Dim strCodeBanqueInternational As String = strIBAN.Substring(intDebCodeBanque - 1, rowTailleBanque("TAILLE"))
        If strCodeBanqueInternational = "" Then Return Nothing

        ' On vérifie la présence du code pays + code banque international dans la base :
        Dim rowPaysBanque As DataRowView = BaseDeDonnees.RecupererDonneesDataRowMemoire(New String() {Crypter(strPays), Crypter(strCodeBanqueInternational)}, New String() {"IbanCountryCode", "UniqueIbanNationalId"}, BaseDeDonnees.ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque)

        If rowPaysBanque Is Nothing Then Return "Le code BIC est incohérent avec l'IBAN saisi (IBAN introuvable dans le référentiel)."

        ' On vérifie la présence du code BIC dans la base :
        Dim strBicCrypte As String = Crypter(strBic)
        ' Checked only after the IBAN's bank is found, so an unknown IBAN gives the "introuvable"
        ' message even for NOTPROVIDED. The comparison uses the unencoded input.
        If strBic = "NOTPROVIDED" Then 'Pour le robot NSAV
            strBicCorrige = DeCrypter(rowPaysBanque("IbanBicCode"))
            Return "NOT PROVIDED - " & strBicCorrige
        End If
        ' A BIC equal to either BIC column of the IBAN's own bank is accepted before any group
        ' comparison.
        If rowPaysBanque("IbanBicCode") = strBicCrypte OrElse rowPaysBanque("UniqueBicCode") = strBicCrypte Then Return Nothing

        ' Tip : on ne se préoccupe pas du RCDEBMAR sur IbanBicCode : lorsqu'il est renseigné dans IbanBicCode, il y a forcément le même dans UniqueBicCode

        Dim rowBIC As DataRowView = BaseDeDonnees.RecupererDonneesDataRowMemoire(New String() {strBicCrypte}, New String() {"UniqueBicCode"}, BaseDeDonnees.ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque)

        If rowBIC Is Nothing Then
            rowBIC = BaseDeDonnees.RecupererDonneesDataRowMemoire(New String() {strBicCrypte}, New String() {"IbanBicCode"}, BaseDeDonnees.ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque)
            If rowBIC Is Nothing Then
                '********************************************************************************************
                ' Dernière tentative avant le traitement d'erreur : ou bien le BIC saisi a été détourné, ou bien c'est un code interdit suite à une fusion (fonction AvertirObsolete dans BaseDeDonnees)
                ' Dans tous les cas on cherche le BIC correct à récupérer pour l'IBAN sous forme de message à afficher à l'utilisateur ou en paramètre de retour [strBicCorrige]
                ' (du coup en appel Pour le PRELEVEMENT CP via WEB : ne doit plus se produire puisque les BIC détournés ne sont plus acceptés)
                '********************************************************************************************

                Dim dtBic3 As DataRowView = rowPaysBanque
                If dtBic3 Is Nothing Then Return "Le code BIC est incohérent avec l'IBAN saisi."
                strBicCorrige = DeCrypter(dtBic3("IbanBicCode"))
                Return "Le code BIC est incohérent avec l'IBAN saisi.(BIC erroné : " & strBic & " - BIC correct : " & strBicCorrige & ")"
                '********************************************************************************************
            End If
        End If

        ' On vérifie l'appartenance du BIC au même groupe (et donc au même établissement)
        If TransformeCStr(rowPaysBanque("ParentBankCode"), False, True) = TransformeCStr(rowBIC("ParentBankCode"), False, True) Then
            Return Nothing
        Else
            ' Si on arrive ici c'est que ce n'est pas le cas et pas un cas spécial RCDEBRECMAR : traitement d'erreur
            Dim dtBic3 As DataRowView = BaseDeDonnees.RecupererDonneesDataRowMemoire(New String() {Crypter(strPays), Crypter(strCodeBanqueInternational)}, New String() {"IbanCountryCode", "UniqueIbanNationalId"}, BaseDeDonnees.ListeBDDMemoire.SWIFT_BICPlusIBAN_Banque)
            If dtBic3 Is Nothing Then Return "Le code BIC est incohérent avec l'IBAN saisi."
            Return "Le code BIC est incohérent avec l'IBAN saisi.(BIC erroné : " & strBic & " - BIC correct : " & DeCrypter(dtBic3("IbanBicCode")) & ")"
        End If

        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' The cut must yield 8 or 11 characters, otherwise GetCodePaysFromBIC returns Nothing.
    ''' </summary>
    Public Function GetCodePaysFromQXBAN(ByVal strQXBAN As String) As String

        ' exemple : si la valeur en entrée est D20FR1234567891 la fonction doit renvoyer FR
        Return GetCodePaysFromBIC(CutString(strQXBAN, 4, 11))

    End Function

    ''' <summary>
    ''' Only 8- and 11-character BICs are looked up; any other length returns Nothing. An
    ''' 11-character BIC also matches an entry stored under CutString(strBIC, 8). An empty result
    ''' returns Nothing.
    ''' </summary>
    Public Function GetCodePaysFromBIC(ByVal strBIC As String) As String
        Dim strCodePays As String = Nothing

        If strBIC.Length = 11 Then
            strCodePays = BaseDeDonnees.RecupererDonneeChamp(BaseDeDonnees.ListeBDD.BPBQUEINT, "BANQUE", "BQE_CODEPAYS", "BQE_BIC = '" & ProtegerApostrophesSql(Crypter(CutString(strBIC, 8))) & "' OR BQE_BIC = '" & ProtegerApostrophesSql(Crypter(strBIC)) & "'", False, "")
        ElseIf strBIC.Length = 8 Then
            strCodePays = BaseDeDonnees.RecupererDonneeChamp(BaseDeDonnees.ListeBDD.BPBQUEINT, "BANQUE", "BQE_CODEPAYS", "BQE_BIC = '" & ProtegerApostrophesSql(Crypter(strBIC)) & "'", False, "")
        Else
            ' On n'est sur aucun des deux cas interprétables par la requête ci-dessus 
            Return strCodePays
        End If

        If Not IsEmpty(strCodePays, True) Then
            Return DeCrypter(strCodePays)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Listing the files proves read permission; the list itself is discarded. A missing folder or
    ''' any exception, such as access denied, returns False.
    ''' </summary>
    Public Function isLectureRepertoireAuthorisee(ByVal strDirectoryPath As String) As Boolean

        Dim blnDroitsOK As Boolean = True

        Try
            If IO.Directory.Exists(strDirectoryPath) Then Dim strToutesLesImages As String() = IO.Directory.GetFiles(strDirectoryPath) Else Return False
        Catch ex As Exception
            Return False
        End Try

        Return blnDroitsOK
    End Function

    Public Function isLectureFichierAuthorisee(ByVal strFilePath As String) As Boolean

        If strFilePath Is Nothing Then Return False
        ' Wildcard patterns cannot be opened as a file, so they are reported readable without any
        ' check.
        If strFilePath.Contains("*") OrElse strFilePath.Contains("?") Then Return True

        Dim blnDroitsOK As Boolean = True

        Dim oStream As FileStream = Nothing

        Try
            ' The stream is opened only to prove read access, and Finally closes it on success.
            ' This constructor shares the file for reading only, so a file another process holds
            ' open for writing reports False.
            oStream = New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
        Catch ex As Exception
            Return False
        Finally
            If oStream IsNot Nothing Then oStream.Close()
        End Try

        Return blnDroitsOK

    End Function


#Region "DEBUG visutable"

    ''' <summary>
    ''' Visualisation des données d'une ligne de table
    ''' </summary>
    ''' <param name="dr">Objet DataRow</param>
    ''' <remarks></remarks>
    Public Sub VisuDataRow_DEBUG(dr As DataRow)
        Try
            ' Each overload overwrites debug_table.csv in the application folder, writing one
            ' "index;column;value" line per field. Errors are swallowed.
            Using objWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\debug_table.csv")
                For index = 0 To dr.ItemArray.Length - 1
                    objWriter.WriteLine(index.ToString & ";" & dr.Table.Columns(index).ColumnName & ";" & dr(index).ToString)
                Next
                objWriter.Close()
            End Using
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Visualisation des données d'une ligne de table
    ''' </summary>
    ''' <param name="drv">Objet DataRowView</param>
    ''' <remarks></remarks>
    Public Sub VisuDataRow_DEBUG(drv As DataRowView)
        Try
            Using objWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\debug_table.csv")
                For index = 0 To drv.Row.ItemArray.Length - 1
                    objWriter.WriteLine(index.ToString & ";" & drv.Row.Table.Columns(index).ColumnName & ";" & drv.Row(index).ToString)
                Next
                objWriter.Close()
            End Using
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Visualisation des données d'un tableau de lignes de table
    ''' </summary>
    ''' <param name="drList">Tableau d'objet DataRow</param>
    ''' <remarks></remarks>
    Public Sub VisuDataRow_DEBUG(drList() As DataRow)
        Try
            Using objWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\debug_table.csv")
                Dim intRow As Integer = 0
                For Each dr As DataRow In drList
                    objWriter.WriteLine(intRow.ToString + "----------------------------------")
                    For index = 0 To dr.ItemArray.Length - 1
                        objWriter.WriteLine(index.ToString & ";" & dr.Table.Columns(index).ColumnName & ";" & dr(index).ToString)
                    Next
                    intRow += 1
                Next
                objWriter.Close()
            End Using
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Visualisation des données d'une Datatable
    ''' </summary>
    ''' <param name="dtTable">Objet DataTable</param>
    ''' <remarks></remarks>
    Public Sub VisuDataRow_DEBUG(dtTable As DataTable, Optional ColonneOnTop As Boolean = False)
        Try
            Using objWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\debug_table.csv")

                ' Values are not quoted, so a ';' inside data shifts the following columns.
                If ColonneOnTop = False Then
                    Dim intRow As Integer = 0
                    For Each dr As DataRow In dtTable.Rows
                        ' ";;" gives separator lines the same three fields as data lines.
                        objWriter.WriteLine(intRow.ToString + "----------------------------------;;")
                        For index = 0 To dr.ItemArray.Length - 1
                            objWriter.WriteLine(index.ToString & ";" & dtTable.Columns(index).ColumnName & ";" & dr(index).ToString)
                        Next
                        intRow += 1
                    Next
                Else
                    Dim strLineColonne As String = ""
                    Dim blnFisrtCol As Boolean = True
                    Dim column As DataColumn
                    For Each column In dtTable.Columns
                        If blnFisrtCol = False Then strLineColonne += ";"
                        blnFisrtCol = False
                        strLineColonne += column.ColumnName
                    Next
                    objWriter.WriteLine(strLineColonne)

                    For Each dr As DataRow In dtTable.Rows
                        Dim strLineDonnees As String = ""
                        Dim blnFisrtVal As Boolean = True
                        For Each dc In dr.ItemArray
                            If blnFisrtVal = False Then strLineDonnees += ";"
                            blnFisrtVal = False
                            strLineDonnees += dc.ToString
                        Next
                        objWriter.WriteLine(strLineDonnees)
                    Next
                End If

                objWriter.Close()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Visualisation des données d'un DataView (tableau de lignes de table)
    ''' </summary>
    ''' <param name="dvTable">Objet DataView</param>
    ''' <remarks></remarks>
    Public Sub VisuDataRow_DEBUG(dvTable As DataView)
        Dim intRow As Integer
        Try
            Using objWriter As New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "\debug_table.csv")
                intRow = 0
                For Each dr As DataRowView In dvTable
                    objWriter.WriteLine(intRow.ToString + "----------------------------------")
                    For index = 0 To dr.Row.ItemArray.Length - 1
                        ' Values are read through the view row, so its current row version is
                        ' written.
                        objWriter.WriteLine(index.ToString & ";" & dvTable.Table.Columns(index).ColumnName & ";" & dr(index).ToString)
                    Next
                    intRow += 1
                Next
                objWriter.Close()
            End Using
        Catch ex As Exception
            Dim strex As String = ex.Message
        End Try
    End Sub

#End Region

#Region "GESTION_TRACE"

    ''' <summary>
    ''' Procedure pour ajouter une trace
    ''' </summary>
    ''' <param name="strMessage"></param>
    ''' <param name="strNomFichier"></param>
    ''' <remarks></remarks>
    Public Sub AddTrace(ByVal strMessage As String, Optional ByVal strNomFichier As String = "trace")

        ' Appends one line, prefixed with the local time in the current culture, to
        ' log\<strNomFichier> beside the executable. The default name has no extension, and
        ' failures are ignored so tracing never interrupts the caller.
        Try
            ' creation repertoire si nécessaire
            If Not IO.Directory.Exists(IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "log")) Then IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "log"))
            ' écriture ligne trace 
            Using w1 As New IO.StreamWriter(IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "log\" & strNomFichier), True)
                w1.WriteLine(DateAndTime.Now.ToString + " : " + strMessage)
            End Using
        Catch ex As Exception
        End Try
    End Sub

#End Region

#End Region

End Module
