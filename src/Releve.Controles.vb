' Checks the fixed-width records of extracted bank statement files, decodes their signed amounts,
' and matches each statement to an account in the company database. A caller passes each
' 120-character line to RelevesControlerEnregistrementsFichiersExtraits, which returns an empty
' string or a coded error message; it relies on RelevesControlerDates, RelevesControlerSoldes and
' RelevesControlerMontant. RelevesControleExistenceCompte finds or initialises the account, then
' RelevesControleContinuite compares the new statement with the stored last date and balance.
' ReleveDecalerDate and ReleveDecalageDate share module-level caches: dvListeDecalage,
' strLastDosCode and strLastDosBanque. Rejections are logged through AddEntreeErreurIntegration.
Imports System.Text.RegularExpressions
Imports Melvedor.Service

Partial Public Module Releve

    '20-03-2017 - Release 1 retour de cette modif par un autre développeur 20170317
    Public Function RelevesControlerEnregistrementsFichiersExtraits(ByVal strLigneExtrait As String, ByVal strEnregistrementAttendu As String, ByVal strCompteTraite As String, dblSommeDesMontants As Double, strNumCompte As String) As String

        ' An empty result means the line passed every check; each failing check sets a coded
        ' message and exits at once, so only the first error found is reported.
        RelevesControlerEnregistrementsFichiersExtraits = ""

        ' Every record must be exactly 120 characters; the field positions read below with Mid are
        ' 1-based offsets inside that fixed layout.
        If Len(strLigneExtrait) <> 120 Then
            RelevesControlerEnregistrementsFichiersExtraits = "1003 : Longueur des enregistrements <> 120."

            Exit Function
        End If
        '20-03-2017 - Release 1 retour de cette modif par un autre développeur 20170317
        '13-02-2018 - Release 2 Ajout 05
        If strEnregistrementAttendu = "01" And InStr(strEnregistrementAttendu, Left(strLigneExtrait, 2)) = 0 Then
            RelevesControlerEnregistrementsFichiersExtraits = "1004 : Alternance des enregistrements 01 et 07 incorrecte."

            Exit Function
        End If

        '20-03-2017 - Release 1 retour de cette modif par un autre développeur 20170317
        '13-02-2018 - Release 2 Ajout 05
        If InStr("01/04/05/07", Left(strLigneExtrait, 2)) = 0 Then
            RelevesControlerEnregistrementsFichiersExtraits = "1004 : Alternance des enregistrements 01 et 07 incorrecte."

            Exit Function
        End If

        ' The caller passes the type, or list of types, allowed at this point of the file; the
        ' check is a substring search of the record type within that list.
        If InStr(strEnregistrementAttendu, Left(strLigneExtrait, 2)) = 0 Then
            RelevesControlerEnregistrementsFichiersExtraits = "1005 : Alternance des enregistrements 04 et 05 incorrecte."

            Exit Function
        End If

        ' Dates are read as the 6 characters at position 35, and amounts as the 14 characters at
        ' position 91, in every record type that carries them.
        Select Case Left(strLigneExtrait, 2)
            '----------------------------------------------------------------------
            ' Enregistrement 01 récupération du compte et de la devise du relevés
            '----------------------------------------------------------------------
            Case "01"

                If RelevesControlerDates(Trim(Mid(strLigneExtrait, 35, 6))) = False Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1007 : Date de début de relevé non valide."

                    Exit Function
                End If

                If RelevesControlerSoldes(Trim(Mid(strLigneExtrait, 91, 14))) = False Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1011 : Solde de début de relevé non valide."

                    Exit Function
                End If

                ' The currency is the 3 characters at position 17; a blank value or "FRF" is
                ' refused.
                If Trim(Mid(strLigneExtrait, 17, 3)) = "" Or Trim(Mid(strLigneExtrait, 17, 3)) = "FRF" Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1001 : La devise n'est pas renseignée ou inconnue."

                    Exit Function
                End If

            Case "04"
                '--------------------------------------------------------
                ' Enregistrement 04, vérification montant et date
                '--------------------------------------------------------

                If RelevesControlerDates(Trim(Mid(strLigneExtrait, 35, 6))) = False Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1009 : Date comptable non valide."

                    Exit Function
                End If

                If RelevesControlerDates(Trim(Mid(strLigneExtrait, 43, 6))) = False Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1009 : Date de valeur non valide."

                    Exit Function
                End If

                If RelevesControlerSoldes(Trim(Mid(strLigneExtrait, 91, 14))) = False Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1013 : Montant d'écriture non valide."

                    Exit Function
                End If

                ' The fields at positions 3 (5 characters), 12 (5 characters) and 22 (11
                ' characters) are joined, with every non-alphanumeric character replaced by "0",
                ' and must equal strNumCompte. For example, "12345", "6789 " and "00012345678"
                ' give "123456789000012345678", so a trailing space counts as a zero.
                If Regex.Replace(Mid(strLigneExtrait, 3, 5), "[^A-Za-z0-9]", "0") & Regex.Replace(Mid(strLigneExtrait, 12, 5), "[^A-Za-z0-9]", "0") & Regex.Replace(Mid(strLigneExtrait, 22, 11), "[^A-Za-z0-9]", "0") <> strNumCompte Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1006 : Discontinuité de domiciliation."

                    Exit Function
                End If

            Case "05"

                ' Record 05 carries no date or amount to check here, only the same account
                ' identity as record 04.
                If Regex.Replace(Mid(strLigneExtrait, 3, 5), "[^A-Za-z0-9]", "0") & Regex.Replace(Mid(strLigneExtrait, 12, 5), "[^A-Za-z0-9]", "0") & Regex.Replace(Mid(strLigneExtrait, 22, 11), "[^A-Za-z0-9]", "0") <> strNumCompte Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1006 : Discontinuité de domiciliation."

                    Exit Function
                End If


            Case "07"
                '-------------------------------------------------------------------------------------
                ' Enregistrement 07, vérification cohérence solde de fin - solde de début + mouvements
                '-------------------------------------------------------------------------------------
                Dim intNBDeDecimal As Integer = 2

                If RelevesControlerDates(Trim(Mid(strLigneExtrait, 35, 6))) = False Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1008 : Date de fin de relevé non valide."

                    Exit Function
                End If

                If RelevesControlerSoldes(Trim(Mid(strLigneExtrait, 91, 14))) = False Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1008 : Date de fin de relevé non valide."

                    Exit Function
                End If

                ' Position 20 holds the number of decimals used in the closing amount; when it is
                ' blank, the default of 2 applies. A non-digit there makes CInt throw rather than
                ' return an error code.
                If Trim(Mid(strLigneExtrait, 20, 1)) <> "" Then
                    intNBDeDecimal = CInt(Trim(Mid(strLigneExtrait, 20, 1)))
                End If

                ' dblSommeDesMontants must already be in currency units, comparable with the
                ' decoded closing balance. CLng rounds the difference to the nearest integer, with
                ' ties going to even, so any gap up to 0.5 passes. For example, 100.30 against
                ' 100.00 gives 0.30, which rounds to 0 and is accepted, while a gap of 1.5 rounds
                ' to 2 and is rejected.
                If CLng(dblSommeDesMontants - RelevesControlerMontant(Trim(Mid(strLigneExtrait, 91, 14)), intNBDeDecimal)) <> 0 Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1014 : Le solde de fin n'est pas cohérent avec le solde de début de relevé."

                    Exit Function
                End If

                ' Régle métier 21/06/2012 Pas de rupture de domiciliation
                If Regex.Replace(Mid(strLigneExtrait, 3, 5), "[^A-Za-z0-9]", "0") & Regex.Replace(Mid(strLigneExtrait, 12, 5), "[^A-Za-z0-9]", "0") & Regex.Replace(Mid(strLigneExtrait, 22, 11), "[^A-Za-z0-9]", "0") <> strNumCompte Then
                    RelevesControlerEnregistrementsFichiersExtraits = "1006 : Discontinuité de domiciliation."

                    Exit Function
                End If

        End Select

    End Function
    ''' <summary>
    ''' A balance field is valid when it has exactly 14 characters, the first 13 are numeric, and
    ''' the last one is a sign-and-digit character that RelevesControlerMontant can decode.
    ''' </summary>
    Public Function RelevesControlerSoldes(ByVal strSoldeAVerifier As String) As Boolean

        Dim strDerniereValeur As String


        ' The length test comes first, so the Left call below always takes 13 characters.
        If Not (strSoldeAVerifier.Length = 14) OrElse IsNumeric(Left(strSoldeAVerifier, Len(strSoldeAVerifier) - 1)) = False Then

            RelevesControlerSoldes = False
            Exit Function

        End If

        strDerniereValeur = Right(strSoldeAVerifier, 1)

        ' The accepted final characters are exactly those mapped by RelevesControlerMontant; the
        ' comparison uses the upper-cased character, so lower-case letters pass too.
        If InStr("{ABCDEFGHI}JKLMNOPQRÉÈ", UCase(strDerniereValeur)) = 0 Then
            RelevesControlerSoldes = False
            Exit Function
        End If

        RelevesControlerSoldes = True

    End Function
    ''' <summary>
    ''' Returns dtDateOrigine shifted by the number of days configured for the account's bank and
    ''' operation code. It returns the date unchanged when the configuration is empty or has no
    ''' matching row.
    ''' </summary>
    Public Function ReleveDecalerDate(ByVal dtDateOrigine As Date, ByVal strCodeOpe As String, ByVal strDosCode As String) As Date

        Dim intDecalage As Integer
        Dim strModeCalcul As String

        ' The shift table is loaded once and kept in dvListeDecalage; the shown code reloads it
        ' only while it is Nothing. The sort on DOS_BANQUE then ECR_CODEOPE is what lets FindRows
        ' search on that pair of keys below.
        If dvListeDecalage Is Nothing Then
            Dim dt As DataTable = BaseDeDonnees.RecupererDonneesBase("SELECT * FROM DECALAGE_INTEGRATION_PREV", ListeModule.ModuleReleve.BDD, True, Nothing, -1, Nothing, Nothing)
            dvListeDecalage = New DataView(dt, "", "DOS_BANQUE ASC, ECR_CODEOPE", DataViewRowState.CurrentRows)
        End If

        If dvListeDecalage Is Nothing OrElse dvListeDecalage.Count = 0 Then
            Return dtDateOrigine
        End If

        ' Last Dossier
        If strLastDosCode <> strDosCode Then
            strLastDosBanque = General.TransformeCStr(BaseDeDonnees.RecupererDonneeChamp(ListeModule.ModuleSociete.BDD, "DOMICILIATION_SOCIETE", "DOS_BANQUE", "DOS_CODE = " & strDosCode, "", Nothing, Nothing), False, True)
            strLastDosCode = strDosCode
        End If

        ' The operation code is converted with CInt for the search, so a non-numeric strCodeOpe
        ' throws here.
        Dim drFind() As DataRowView = dvListeDecalage.FindRows(New Object() {strLastDosBanque, CInt(strCodeOpe)})

        If drFind.Length = 0 Then
            Return dtDateOrigine
        End If

        intDecalage = CInt(drFind(0)("NB_J_DECALAGE"))
        strModeCalcul = General.TransformeCStr(drFind(0)("MODE_CALCUL"), False, True)

        ' Any mode other than "Calendaire" replaces the configured count with the value returned
        ' by General.DecalageDateJourOuvre. The result is still applied with AddDays, so in
        ' calendar mode a count of 3 moves 10 March to 13 March.
        If strModeCalcul <> "Calendaire" Then
            intDecalage = General.DecalageDateJourOuvre(dtDateOrigine, intDecalage)
        End If

        Return dtDateOrigine.AddDays(intDecalage)

    End Function
    Public Function RelevesControlerMontant(ByVal strMontantATraiter As String, ByVal intNBDeDecimal As Integer) As Double

        Dim i As Integer
        Dim intPosNum As Integer
        Dim intSigneNum As Integer

        i = Asc(UCase(Right(strMontantATraiter, 1)))

        Select Case i
            Case 65 To 73
                intSigneNum = 1
                intPosNum = i - 64

            Case 123, 201
                intSigneNum = 1
                intPosNum = 0

            Case 74 To 82
                intSigneNum = -1
                intPosNum = i - 73

            Case 125, 200
                intSigneNum = -1
                intPosNum = 0

        End Select

        ' The decoded last digit is appended as text before conversion, so it becomes the units
        ' digit of the integer value, and the decimal point is applied only afterwards by the
        ' division.
        RelevesControlerMontant = intSigneNum * CDbl(Left(strMontantATraiter, Len(strMontantATraiter) - 1) & intPosNum)
        RelevesControlerMontant = RelevesControlerMontant / (10 ^ intNBDeDecimal)

    End Function
    ''' <summary>
    ''' Turns a code into an SQL literal: "AB" gives "'AB'", and an empty string gives the keyword
    ''' NULL. A Nothing value also compares equal to "" in Visual Basic, so it gives NULL as well.
    ''' </summary>
    Public Function ReleveControlerECR_05_CODE(ByVal strECR_05_CODE As String) As String

        If strECR_05_CODE <> "" Then
            ReleveControlerECR_05_CODE = "'" & strECR_05_CODE & "'"
        Else
            ReleveControlerECR_05_CODE = "NULL"
        End If

    End Function

    ''' <summary>
    ''' Returns 0 when the account exists and already has a previous statement. It returns 1 when
    ''' this is the account's first statement and the account row was initialised. It returns 2
    ''' whenever the statement cannot be integrated. The ByRef arguments intIDCompte and
    ''' blnPremierReleveAIntegerPourLeCompte are set as side results.
    ''' </summary>
    Public Function RelevesControleExistenceCompte(ByRef intIDCompte As Integer, _
                                                   ByRef strCodeBanque As String, ByRef strCodeGuichet As String, ByRef strCompte As String, _
                                                   ByRef strCleRIB As String, ByRef strDeviseExtrait As String, ByRef intNBDeDecimal As Integer, _
                                                   ByRef blnPremierReleveAIntegerPourLeCompte As Boolean, dblSoldeIniDuCompte As Double, _
                                                   strNomFichierExtrait As String, _
                                                   Optional ByVal intTypeReleve As Integer = 0) As Integer

        Dim strReq As String
        Dim rs As DataTable

        Dim blnPremierReleve As Boolean = False

        If dblSoldeIniDuCompte = 0 Then
            dblSoldeIniDuCompte = 0
        End If

        ' The account must match on bank, branch, account number, RIB key, currency and number of
        ' decimals; each text value has its single quotes doubled before being embedded.
        strReq = "SELECT * FROM Domiciliation_Societe, Societe " & _
                 "WHERE Domiciliation_Societe.DOS_CB='" & Replace(strCodeBanque, "'", "''") & "' AND " & _
                 "Domiciliation_Societe.DOS_CG='" & Replace(strCodeGuichet, "'", "''") & "' AND " & _
                 "Domiciliation_Societe.DOS_COMPTE='" & Replace(strCompte, "'", "''") & "' AND " & _
                 "Domiciliation_Societe.DOS_CLERIB='" & Replace(strCleRIB, "'", "''") & "' AND " & _
                 "Domiciliation_Societe.DOS_DEVISE='" & Replace(strDeviseExtrait, "'", "''") & "' AND " & _
                 "Domiciliation_Societe.DOS_NBDECIMALE=" & intNBDeDecimal & " AND " & _
                 "domiciliation_societe.SOC_CODE=societe.SOC_CODE "

        'Ajout "ORDER BY DOS_DATE_DERN_RLV DESC;" pour avoir le Dos_code des comptes non supprimés
        'si on a supprimé et re-créé un compte
        strReq = strReq & " ORDER BY DOS_DATE_DERN_RLV DESC;"

        rs = BaseDeDonnees.RecupererDonneesBase(strReq, ListeModule.ModuleSociete.BDD, True, Nothing, -1, Nothing, Nothing)

        If rs Is Nothing Then
            Return 2
        End If

        Select Case rs.Rows.Count()

            Case Is >= 1
                ' With several matching rows, the first row of the DOS_DATE_DERN_RLV descending
                ' order is taken.
                intIDCompte = CInt(rs.Rows(0)("DOS_CODE"))

                If rs.Rows(0)("DOS_DATE_DERN_RLV") Is DBNull.Value Then
                    ' Premier relevé
                    Select Case intTypeReleve
                        ' Statement types 2 and 3 never initialise an account on their first
                        ' statement: they log message 1126 and are refused.
                        Case 2, 3
                            ' Relevé EBICS 
                            AddEntreeErreurIntegration(Alerte1.GetMessageInformation(1126, strCodeBanque & " " & strCodeGuichet & " " & strCompte & " (" & strDeviseExtrait & ")", ""))
                            Return 2
                        Case Else
                            blnPremierReleveAIntegerPourLeCompte = True
                            ' For other types, the first statement writes the currency, the
                            ' decimals and the opening balance into the account row; if that
                            ' update fails, the statement is refused.
                            If ReleveMAJDomiciliationSocietePremierReleve(intIDCompte, strDeviseExtrait, intNBDeDecimal, dblSoldeIniDuCompte) = False Then
                                Return 2
                            End If

                    End Select
                Else
                    blnPremierReleveAIntegerPourLeCompte = False
                End If


            Case 0

                ' No account matched with this currency. Types 2 and 3 stop here, while the others
                ' retry the search against accounts whose currency has never been set.
                If intTypeReleve = 2 Or intTypeReleve = 3 Then
                    ' Relevé EBICS 
                    AddEntreeErreurIntegration(Alerte1.GetMessageInformation(1126, strCodeBanque & " " & strCodeGuichet & " " & strCompte & " (" & strDeviseExtrait & ")", ""))
                    Return 2
                End If
                strReq = "SELECT * FROM Domiciliation_Societe, Societe " & _
                     "WHERE Domiciliation_Societe.DOS_CB='" & Replace(strCodeBanque, "'", "''") & "' AND " & _
                     "Domiciliation_Societe.DOS_CG='" & Replace(strCodeGuichet, "'", "''") & "' AND " & _
                     "Domiciliation_Societe.DOS_COMPTE='" & Replace(strCompte, "'", "''") & "' AND " & _
                     "Domiciliation_Societe.DOS_CLERIB='" & Replace(strCleRIB, "'", "''") & "' AND " & _
                     "(Domiciliation_Societe.DOS_DEVISE IS NULL or " & _
                     "Domiciliation_Societe.DOS_DEVISE='') AND " & _
                     "domiciliation_societe.SOC_CODE=societe.SOC_CODE"
                Dim dtCompte As DataTable = BaseDeDonnees.RecupererDonneesBase(strReq, ListeModule.ModuleSociete.BDD, True, Nothing, -1, Nothing, Nothing)

                If dtCompte Is Nothing Then
                    Return 2
                End If


                Select Case dtCompte.Rows.Count
                    Case 0

                        AddEntreeErreurIntegration(Alerte1.GetMessageErreur(83390, strCodeBanque & " " & strCodeGuichet & " " & strCompte, ""))
                        Return 2

                    Case Else

                End Select

                ' Even when an account without a currency is found, the result is 2. The account
                ' id and first-statement flag are still set and message 83391 is logged with the
                ' account label, so the statement is not integrated on this call.
                intIDCompte = CInt(dtCompte.Rows(0)("DOS_CODE"))
                blnPremierReleveAIntegerPourLeCompte = True
                AddEntreeErreurIntegration(Alerte1.GetMessageErreur(83391, dtCompte.Rows(0)("DOS_INTITULE"), ""))

                Return 2
        End Select

        ' Only the matched-account branch reaches this point: 0 when a previous statement exists,
        ' 1 after a successful first-statement initialisation.
        If blnPremierReleveAIntegerPourLeCompte = False Then
            Return 0
        Else
            Return 1
        End If

    End Function

    ''' <summary>
    ''' Stores the statement's currency, decimals and opening balance on the account row, using the
    ''' same currency for the opening balance. A result of -1 from ExecuterRequete counts as
    ''' failure.
    ''' </summary>
    Public Function ReleveMAJDomiciliationSocietePremierReleve(ByVal intIDCompte As Integer, ByVal strDevise As String, ByVal intNBDecimale As Integer, dblSoldeIniDuCompte As Double) As Boolean

        Dim strReq As String

        strReq = "UPDATE DOMICILIATION_SOCIETE SET " & _
                    "DOS_DEVISE='" & Replace(strDevise, "'", "''") & "', " & _
                    "DOS_NBDECIMALE=" & CStr(intNBDecimale) & ", " & _
                    "DOS_SOLDE_INI=" & BaseDeDonnees.FormaterMontantSQL(dblSoldeIniDuCompte) & ", " & _
                    "DOS_SOLDE_DEVISE_INI='" & Replace(strDevise, "'", "''") & "' " & _
                 "WHERE DOS_CODE=" & CStr(intIDCompte) & ";"

        If BaseDeDonnees.ExecuterRequete(strReq, ListeModule.ModuleSociete.BDD, True, Nothing, True, -1, Nothing) = -1 Then
            Return False
        End If

        ' Mise à jour systématique, cf. ticket 10742, 1er paragraphe (« Quand on enrole un client ... »), point 2
        ReleveAjouterApplication(intIDCompte)

        Return True

    End Function

    ''' <summary>
    ''' Makes sure the account has a NO_EMETTEUR row for application 'TRVW', inserting one with an
    ''' empty DOS_EMETTEUR only when none exists. Repeated calls therefore create a single row.
    ''' </summary>
    Public Function ReleveAjouterApplication(ByVal intIDCompte As Integer) As Boolean

        Dim strReq As String
        Dim dt As DataTable = New DataTable()

        strReq = "SELECT * FROM NO_EMETTEUR WHERE DOS_CODE=" & CStr(intIDCompte) & " AND APPL_CODE='TRVW';"
        dt = BaseDeDonnees.RecupererDonneesBase(strReq, ListeModule.ModuleSociete.BDD, True, Nothing, -1, Nothing, Nothing)

        If dt.Rows.Count = 0 Then

            strReq = "INSERT INTO NO_EMETTEUR ( DOS_CODE, APPL_CODE, DOS_EMETTEUR ) VALUES ( '" & CStr(intIDCompte) & "', " & "'TRVW', '' );"
            If (BaseDeDonnees.ExecuterRequete(strReq, ListeModule.ModuleSociete.BDD, True, Nothing, True, -1, Nothing)) = -1 Then
                Return False
            End If
            Return True

        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Same check-then-insert as the single-argument overload, but the list of applications depends
    ''' on the statement type. Types 0, 4, 5 and 6 give 'TRVW', and type 7 gives 'TRVW', 'VIREUR'
    ''' and 'VIRINT'.
    ''' </summary>
    Public Function ReleveAjouterApplication(ByVal intIDCompte As Integer, ByVal intTypeReleve As Integer) As Boolean

        Dim strReq As String = ""
        Dim dt As DataTable = New DataTable()
        Dim ListeProgramme() As String = Nothing

        Select Case intTypeReleve
            Case 0, 4, 5, 6
                ReDim Preserve ListeProgramme(0)
                ListeProgramme(0) = "TRVW"
            Case 7
                ReDim Preserve ListeProgramme(2)
                ListeProgramme(0) = "TRVW"
                ListeProgramme(1) = "VIREUR"
                ListeProgramme(2) = "VIRINT"
        End Select

        ' Applications are handled in order, and the loop stops at the first failed insert; rows
        ' inserted before it are kept.
        For i As Integer = 0 To ListeProgramme.Length - 1
            strReq = "SELECT * FROM NO_EMETTEUR WHERE DOS_CODE=" & CStr(intIDCompte) & " AND APPL_CODE='" & ListeProgramme(i) & "';"
            dt = Nothing
            dt = BaseDeDonnees.RecupererDonneesBase(strReq, ListeModule.ModuleSociete.BDD, True, Nothing, -1, Nothing, Nothing)

            If dt.Rows.Count = 0 Then
                strReq = "INSERT INTO NO_EMETTEUR ( DOS_CODE, APPL_CODE, DOS_EMETTEUR ) VALUES ( '" & CStr(intIDCompte) & "', " & "'" & ListeProgramme(i) & "', '' );"
                If (BaseDeDonnees.ExecuterRequete(strReq, ListeModule.ModuleSociete.BDD, True, Nothing, True, -1, Nothing)) = -1 Then
                    Return False
                End If
            End If
        Next

        Return True

    End Function
    ''' <summary>
    ''' Returns the highest ECR_NUM in ECRITURE, or 0 when the query fails, the table is empty or
    ''' MAX yields NULL.
    ''' </summary>
    Public Function RelevesRecupererIDDerniereEcritureInseree() As Integer

        Dim strReq As String
        Dim rs As DataTable

        ' On an SQL Server base, the table is qualified with the SE_RELW database and dbo schema;
        ' otherwise the plain table name is used.
        If SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD) Then
            strReq = "SELECT MAX(ECRITURE.ECR_NUM) AS DernierIDEcriture FROM SE_RELW.dbo.ECRITURE"
        Else
            strReq = "SELECT MAX(ECRITURE.ECR_NUM) AS DernierIDEcriture FROM ECRITURE;"
        End If

        rs = BaseDeDonnees.RecupererDonneesBase(strReq, ListeModule.ModuleReleve.BDD, True, Nothing, -1, Nothing, Nothing)

        If rs Is Nothing Then
            Return 0
        End If

        If rs.Rows.Count = 0 Or rs.Rows(0)("DernierIDEcriture") Is DBNull.Value Then
            Return 0
        Else
            ' DirectCast needs the value to be boxed as an Integer; a Long or Decimal from the
            ' provider would raise InvalidCastException.
            Return DirectCast(rs.Rows(0)("DernierIDEcriture"), Integer)
        End If

    End Function

    'fonction de recupération du num de reléve - UTILISEE EN BDD SQL
    Public Function RecupererIdReleve(ByVal intIDCompte As Integer, ByVal DateAncienSolde As Date, ByVal strMontantAncienSolde As String, ByVal strDeviseReleve As String) As Integer

        Dim rs As DataTable
        Dim strReq As String

        If SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD) Then
            ' strMontantAncienSolde is embedded as is, so it must already be a numeric SQL
            ' literal. The date is formatted by the helper matching the database type, and the
            ' descending sort makes the first row the most recent statement.
            strReq = "SELECT REL_NUM FROM RELEVE WHERE DOS_CODE = " & intIDCompte _
                   & " AND REL_DATE_DEBUT = " & General.SQLFormaterDate(DateAncienSolde) _
                   & " And REL_SOLDE_DEBUT = " & strMontantAncienSolde _
                   & " AND REL_DEVISE = '" & Replace(strDeviseReleve, "'", "''") & "' ORDER BY REL_NUM DESC;"
        Else
            strReq = "SELECT REL_NUM FROM RELEVE WHERE DOS_CODE = " & intIDCompte _
                   & " AND REL_DATE_DEBUT = " & General.FormaterDate(DateAncienSolde, False) _
                   & " And REL_SOLDE_DEBUT = " & strMontantAncienSolde _
                   & " AND REL_DEVISE = '" & Replace(strDeviseReleve, "'", "''") & "' ORDER BY REL_NUM DESC;"
        End If
        rs = Nothing
        rs = BaseDeDonnees.RecupererDonneesBase(strReq, ListeModule.ModuleReleve.BDD, True, Nothing, -1, Nothing, Nothing)

        If rs Is Nothing Then
            Return 0
        End If

        If rs.Rows.Count = 0 Then
            Return 0
        End If

        ' Returns 0 when no statement matches or the query fails.
        Return CInt(rs.Rows(0)("REL_NUM"))

    End Function

    '#############################################################################################################################################################
    '#############################################################################################################################################################
    '#############################################################################################################################################################
    '#############################################################################################################################################################
    Public Function RelevesControleContinuite(ByVal intIDCompte As String, ByVal DateDebutDuReleveSuivant As Date, ByVal dblSoldeDebutDuReleveSuivant As Double, _
                                              ByVal strNomFichierExtrait As String, Optional ByVal intTypeReleve As Integer = 0, Optional ByRef blnStopperIntegration As Boolean = False) As Integer
        ' on controle l'intégration du releve
        ' solde de début = solde final du releve precedent
        ' date debut du releve = date derniere fin du releve


        Dim strReq As String
        Dim rs As DataTable

        Dim blnPremierReleve As Boolean = False

        Dim dblSoldeFinPrecedentReleve As Double
        Dim DateFinPrecedentReleve As Date

        ' Statement types 2 and 3 skip the continuity test and are always accepted.
        If intTypeReleve = 2 Or intTypeReleve = 3 Then
            ' EBICS, on intègre toujours
            Return 1
        End If

        strReq = "SELECT * FROM Domiciliation_Societe " & _
                 "WHERE Domiciliation_Societe.DOS_CODE=" & intIDCompte & ";"

        rs = BaseDeDonnees.RecupererDonneesBase(strReq, ListeModule.ModuleSociete.BDD, True, Nothing, -1, Nothing, Nothing)

        If rs Is Nothing Then
            Return 0
        End If

        ' An unknown account gives 0 without setting blnStopperIntegration.
        If rs.Rows.Count() = 0 Then
            Return 0
        Else
            ' NULL columns leave the locals at their defaults, an empty date and a zero balance.
            If Not (rs.Rows(0)("DOS_DATE_DERN_RLV") Is DBNull.Value) Then DateFinPrecedentReleve = CDate(rs.Rows(0)("DOS_DATE_DERN_RLV"))
            If Not (rs.Rows(0)("DOS_SOLDE_DERN_RLV") Is DBNull.Value) Then dblSoldeFinPrecedentReleve = CDbl(rs.Rows(0)("DOS_SOLDE_DERN_RLV"))
        End If
        'ajout 20/03/2013 tin 5939 on met 1 sir la date fin pr relevé nul et l'ancien solde zero aussi
        If DateFinPrecedentReleve = Nothing And dblSoldeFinPrecedentReleve = 0 Then
            Return 1
        End If

        'ajout 20/03/2013 fin

        'test si la dernier date de relevé faite = date de début du prochain rleeévé
        '   et si le dernier solde fait = solde de début du prochain relevé
        If DateDiff(DateInterval.Day, DateFinPrecedentReleve, DateDebutDuReleveSuivant) <> 0 Or _
           dblSoldeFinPrecedentReleve <> dblSoldeDebutDuReleveSuivant Then
            ' il y a énormément d'appels à cette fonction ds différentes méthodes de réception d'un relevé.
            ' il conviendra de faire un traitement spécifique lors d'un appel depuis le Desktop.
            AddEntreeErreurIntegration("Problème dans la continuité de l'extrait (Compte " & rs.Rows(0)("DOS_CB") & rs.Rows(0)("DOS_CG") & rs.Rows(0)("DOS_COMPTE") & rs.Rows(0)("DOS_CLERIB") & ")")
            ' On a break in continuity, the caller is told through the ByRef flag to stop
            ' integrating, in addition to the 0 result.
            blnStopperIntegration = True

            Return 0
        End If

        Return 1

    End Function
    ''' <summary>
    ''' The search is case-insensitive and matches anywhere in the text: "Ref /ecm/yes" gives 1, and
    ''' an empty value gives 0.
    ''' </summary>
    Public Function AdditionalEntryInformationToIndicateurExoneration(strAddtlNtryInf As String) As Integer
        '1 = exonération, 0 sinon
        If General.IsEmpty(strAddtlNtryInf, True) Then
            Return 0
        Else
            If strAddtlNtryInf.ToUpper.Contains("/ECM/YES") Then
                Return 1
            Else
                Return 0
            End If

        End If
    End Function
    ''' <summary>
    ''' Looks up the same shift configuration as ReleveDecalerDate and shares its caches. It returns
    ''' the raw day count and passes back the calculation mode through strMode without applying
    ''' either. On no match, strMode becomes Nothing and the result is 0.
    ''' </summary>
    Public Function ReleveDecalageDate(ByVal strCodeOpe As String, ByVal strDosCode As String, ByRef strMode As String) As Integer

        Dim intDecalage As Integer

        If dvListeDecalage Is Nothing Then
            Dim dt As DataTable = BaseDeDonnees.RecupererDonneesBase("SELECT * FROM DECALAGE_INTEGRATION_PREV", ListeModule.ModuleReleve.BDD, True, Nothing, -1, Nothing, Nothing)
            dvListeDecalage = New DataView(dt, "", "DOS_BANQUE ASC, ECR_CODEOPE", DataViewRowState.CurrentRows)
        End If

        ' Last Dossier
        If strLastDosCode <> strDosCode Then
            strLastDosBanque = General.TransformeCStr(BaseDeDonnees.RecupererDonneeChamp(ListeModule.ModuleSociete.BDD, "DOMICILIATION_SOCIETE", "DOS_BANQUE", "DOS_CODE = " & strDosCode, "", Nothing, Nothing), False, True)
            strLastDosCode = strDosCode
        End If

        ' Unlike ReleveDecalerDate, the operation code is used as a string key here.
        Dim drFind() As DataRowView = dvListeDecalage.FindRows(New Object() {strLastDosBanque, strCodeOpe.ToString})

        If drFind.Length = 0 Then
            strMode = Nothing
            Return 0
        End If

        intDecalage = CInt(drFind(0)("NB_J_DECALAGE"))
        strMode = General.TransformeCStr(drFind(0)("MODE_CALCUL"), False, True)

        Return intDecalage

    End Function

    ''' <summary>
    ''' Maps a domain, family and sub-family code combination to a two-character operation code, and
    ''' returns Nothing for every other combination. PMNT/RCDT/RRTN gives "12", and PMNT/RCDT/ESCT
    ''' gives "05".
    ''' </summary>
    Public Function BankTransactionCodeIntegrable(ByVal strCodeProprietaire As String, _
                                                  ByVal strDomainCode As String, _
                                                  ByVal strFamilyCode As String, _
                                                  ByVal strSubFamilyCode As String) As String

        Select Case strDomainCode

            Case "PMNT"
                Select Case strFamilyCode
                    Case "RCDT"
                        Select Case strSubFamilyCode
                            Case "RRTN"
                                Return "12"
                            Case "ESCT"
                                Return "05"
                        End Select

                    Case "IDDT"

                        Select Case strSubFamilyCode
                            Case "UPDD"
                                ' For PMNT/IDDT/UPDD, the result depends on the proprietary code:
                                ' "B4" when the upper-cased value of General.CutString with length
                                ' 2 is "B4", and "B3" for any other value.
                                Select Case UCase(General.CutString(strCodeProprietaire, 2))
                                    Case "B4"
                                        Return "B4" 'Créance ncessitant un accord de prélèvement
                                    Case Else
                                        Return "B3" 'Créance ne nécessitant pas un accord de prélèvement
                                End Select

                        End Select
                End Select

        End Select

        Return Nothing

    End Function
End Module
