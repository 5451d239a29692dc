' Reads a commercial-transfer EDIFACT file into a CLSContenuFichier holding one remise, and looks
' up the ordering account in the SOCIETE and DOMICILIATION_SOCIETE tables.
' ExtractionDetailRemiseEdifact splits the interchange into segments and treats each UNH segment
' as the start of one operation. It calls Recuperation_Info_Compte for the first FII+OR account it
' meets, and both account lookups fall back to a placeholder marked "-" and code -1 instead of
' failing. A module-level ParapheurValideur object is cached per file path until
' ResetAvailableObjParapheurValideur clears it, and ResetContenuFichier deletes stored analysis
' rows keyed by the hash from CalculHashSHA1Fichier. SetPaysMontantMax feeds SetCodesPays and
' SetMontantMax, then keeps a per-country maximum in PaysMontant entries.
Imports Proxy_Declarations
Imports System.IO
Imports System.Runtime.InteropServices
Imports SoldeLia.Interop
Imports System.Xml.Serialization
Imports ADODB
Imports SoldeLia.Fichier_Retour
Imports Tools_dotNET
Imports System.Security.Cryptography
Imports System.Text.Encoding
Imports EDI
Imports System.Data.SqlClient


Partial Public Module ContenuFichier

#Region "Variables globales accessibles mais réservées au module"
#End Region

#Region "Méthode d'extraction des remises dans un fichier EDIFACT"

    ''' <summary>
    ''' Builds a CLSContenuFichier of type VCOM with a single remise. With blnFullDetail set, it
    ''' also builds one Operation per UNH message with date, reference, amount, currency, decimals
    ''' and beneficiary name. Without it, only the remise totals, first date, first reference and
    ''' account are filled. Any exception in either branch makes the function return Nothing instead
    ''' of a partly filled object.
    ''' </summary>
    Function ExtractionDetailRemiseEdifact(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean) As CLSContenuFichier
        Dim clscontenu As New CLSContenuFichier
        clscontenu.Type_Fichier = "VCOM"
        clscontenu.FullDetail = blnFullDetail

        ' Shared by both branches: only the first MOA amount fixes Montant_Global.Currency, and
        ' later amounts compare against it.
        Dim first As Boolean = True


        If clscontenu.FullDetail = True Then
            Try
                Dim remise As New Remise
                remise.Type_Remise = "Virement commercial EDIFACT"
                Using sr As StreamReader = New StreamReader(Nom_fichier)
                    ' Only the first line of the file is read, so the whole interchange must sit
                    ' on that single line; a file with line breaks between segments would lose
                    ' every segment after the first line.
                    Dim Line As String = sr.ReadLine
                    Dim SplitLine As String() = SplitEdifact(Line, CChar("'"))
                    ' Records the segment index of every UNH, so that positionUNH.Count is the
                    ' number of operations and consecutive entries bound each message.
                    Dim positionUNH As New List(Of Integer)
                    Dim i As Integer = 0
                    For Each Segment As String In SplitLine
                        If Segment.StartsWith("UNH") Then
                            positionUNH.Add(i)
                        End If
                        i += 1
                    Next

                    remise.Nombre_Operations = positionUNH.Count
                    ' This fixed operation code is set only in full-detail mode; the summary
                    ' branch leaves it at its default.
                    remise.CodeOperationPourEcriture = "06"

                    Dim vDevise As String = ""
                    ' Caches the decimal count for the last currency seen, so the database is
                    ' queried only when the currency changes between operations.
                    Dim decinb As Integer = 2
                    For j As Integer = 0 To positionUNH.Count - 1
                        Dim operation As New ZALVINIA.Operation
                        Dim indexdebutSegment As Integer = positionUNH(j) + 1
                        ' A message is scanned from the segment after its UNH up to and including
                        ' the next UNH index, or up to the last segment for the final message.
                        ' Example: with UNH at 3 and 12 in 20 segments, message 0 covers 4..12 and
                        ' message 1 covers 13..19. The UNH at the upper bound matches no case
                        ' below.
                        Dim indexFinSegment As Integer = If(j < positionUNH.Count - 1, positionUNH(j + 1), SplitLine.Length - 1)
                        For k As Integer = indexdebutSegment To indexFinSegment
                            ' Each segment is cut at "+" into its tag (index 0) and data elements,
                            ' and components inside an element are then cut at ":".
                            Dim subSplitline As String() = SplitEdifact(SplitLine(k), CChar("+"))
                            Select Case subSplitline(0)
                                Case "DTM"
                                    Dim SubSubSplitLine As String() = subSplitline(1).Split(":")
                                    Select Case SubSubSplitLine(0)
                                        Case "203"
                                            ' The same DTM 203 date is written to the operation
                                            ' and to the remise, so the remise keeps the date of
                                            ' the last message that carries one.
                                            operation.Date_Valeur = GetDateTimeEdifact(SubSubSplitLine(1))
                                            remise.DateExecution = GetDateTimeEdifact(SubSubSplitLine(1))
                                    End Select
                                Case "RFF"
                                    Dim SubSubSplitLine As String() = subSplitline(1).Split(":".ToCharArray)
                                    Select Case SubSubSplitLine(0)
                                        Case "CR" 'référence unique de l'opération
                                            operation.Reference = SubSubSplitLine(1)
                                    End Select
                                Case "MOA"
                                    Dim SubSubSplitLine As String() = subSplitline(1).Split(":".ToCharArray)
                                    ' Guarantees index 2 exists when the currency component is
                                    ' absent. Example: "9:150,00" becomes {"9","150,00",""}, so
                                    ' the currency reads as empty instead of raising an index
                                    ' error.
                                    If SubSubSplitLine.Length < 3 Then ReDim Preserve SubSubSplitLine(2) : SubSubSplitLine(2) = ""
                                    Select Case SubSubSplitLine(0)
                                        Case "9" 'montant de l'opération
                                            operation.Montant = TransformeCDec(SubSubSplitLine(1))
                                            ' Amounts are summed both per remise and globally.
                                            ' Example: 100,50 then 20 gives 120,50 on each total.
                                            remise.Montant_Remise.Value = remise.Montant_Remise.Value + operation.Montant
                                            remise.Montant_Remise.Currency = SubSubSplitLine(2) 'devise de l'opération
                                            clscontenu.Montant_Global.Value = clscontenu.Montant_Global.Value + TransformeCDec(SubSubSplitLine(1))

                                            ' A changed currency turns both totals into the
                                            ' "(Multi-devises)" label. Example: EUR then USD sets
                                            ' the global currency to "(Multi-devises)". A later
                                            ' EUR still differs from that label, so the label
                                            ' stays.
                                            If first Then
                                                first = False
                                                clscontenu.Montant_Global.Currency = SubSubSplitLine(2) 'devise de l'opération
                                            Else
                                                'Gestion des informations si l'on change de devise d'une remise à une autre
                                                If clscontenu.Montant_Global.Currency <> SubSubSplitLine(2) Then
                                                    clscontenu.Montant_Global.Currency = "(Multi-devises)"
                                                    remise.Montant_Remise.Currency = "(Multi-devises)"
                                                End If
                                            End If
                                            operation.Devise_Operation = SubSubSplitLine(2) 'devise de l'opération
                                            'Activation du nombre de décimale en fonction de la devise
                                            If operation.Devise_Operation <> vDevise Then
                                                ' An empty currency or EUR uses 2 decimals without
                                                ' any lookup; any other code is uppercased before
                                                ' the query.
                                                vDevise = operation.Devise_Operation.ToUpper
                                                If vDevise = "EUR" OrElse vDevise = "" Then
                                                    decinb = 2
                                                Else
                                                    ' Reads DEV_DECIMALE from the DEVISE table of the
                                                    ' PAYSDEVISE base for the ISO code, with quotes
                                                    ' doubled to keep the value inside the literal. A
                                                    ' failure here or in CInt lands in the Catch, so the
                                                    ' whole extraction returns Nothing.
                                                    decinb = CInt(RecupererDonneeChamp(BaseDeDonnees.ListeBDD.PAYSDEVISE, "DEVISE", "DEV_DECIMALE", "DEV_ISO_DEVISE = '" & Replace(vDevise, "'", "''") & "'"))
                                                End If
                                            End If
                                            ' Every operation gets the current decimal count,
                                            ' including operations that had no MOA 9 segment,
                                            ' which inherit the value from the previous one.
                                            operation.Nb_Decimale = decinb
                                    End Select

                                'Informations du débiteur
                                Case "FII"
                                    Select Case subSplitline(1)
                                        Case "BF"
                                            'Information non exploitable

                                        Case "OR"
                                            'Recherche de l'existance d'une ligne  déjà présente sur la remise
                                            If clscontenu.Compte_Emetteur.Numero_Compte = "" Then
                                                ' The account is the first ":" component of the
                                                ' element after the OR qualifier. A 23-character
                                                ' value is cut to its first 21 characters before
                                                ' lookup, dropping the last two.
                                                Dim numeroCompte As String = subSplitline(2).Split(":".ToArray)(0)
                                                If numeroCompte.Length = 23 Then
                                                    numeroCompte = numeroCompte.Substring(0, 21)
                                                End If
                                                ' Currency defaults to EUR and is taken from the
                                                ' fourth ":" component only when at least four
                                                ' components are present.
                                                Dim strDevise As String = "EUR"
                                                If subSplitline(2).Split(":".ToCharArray).Length > 3 Then
                                                    strDevise = subSplitline(2).Split(":".ToCharArray)(3)
                                                End If
                                                ' The lookup runs twice so the content object and
                                                ' the remise each get their own Compte_Emetteur
                                                ' instance. numeroCompte is passed ByRef, so it may
                                                ' come back with spaces removed.
                                                clscontenu.Compte_Emetteur = Recuperation_Info_Compte(numeroCompte, strDevise)
                                                remise.Compte_Emetteur = Recuperation_Info_Compte(numeroCompte, strDevise)
                                                ' An empty account number after lookup is replaced
                                                ' by "-" placeholders. This also makes the emptiness
                                                ' check above false, so no later FII+OR segment
                                                ' triggers another lookup.
                                                If clscontenu.Compte_Emetteur.Numero_Compte = "" Then
                                                    With clscontenu.Compte_Emetteur
                                                        .Numero_Compte = "-"
                                                        .Libelle_Agence = "-"
                                                        .Libelle_Compte = "-"
                                                    End With
                                                End If
                                            End If
                                    End Select
                                Case "NAD"
                                    Select Case subSplitline(1)
                                        Case "OY"
                                            'Information non exploitable
                                        Case "BE"
                                            ' The beneficiary name is read from the fourth element
                                            ' after the BE qualifier. A NAD+BE segment with fewer
                                            ' elements would raise an index error and return
                                            ' Nothing.
                                            operation.Nom_Operant = subSplitline(4)

                                    End Select

                            End Select
                        Next
                        ' The list is created lazily on the first operation, so a file without any
                        ' UNH leaves Operations as Nothing.
                        If remise.Operations Is Nothing Then
                            remise.Operations = New List(Of ZALVINIA.Operation)
                        End If

                        remise.Operations.Add(operation)
                    Next
                End Using

                ' The remise is added only after the reader closes without error, so a failed
                ' parse never leaves a partial remise in the collection.
                clscontenu.RemiseCollection.Add(remise)
            Catch ex As Exception
                Return Nothing
            End Try
        Else
            ' Summary mode parses the same segments but creates no Operation objects and skips the
            ' decimal lookup.
            Try
                Dim remise As New Remise
                remise.Type_Remise = "Virement commercial EDIFACT"
                Using sr As StreamReader = New StreamReader(Nom_fichier)
                    Dim Line As String = sr.ReadLine
                    Dim SplitLine As String() = SplitEdifact(Line, CChar("'"))
                    Dim positionUNH As New List(Of Integer)
                    Dim i As Integer = 0
                    For Each Segment As String In SplitLine
                        If Segment.StartsWith("UNH") Then
                            positionUNH.Add(i)
                        End If
                        i += 1
                    Next

                    ' The operation count is still the UNH count, and it also drives the loop
                    ' below.
                    remise.Nombre_Operations = positionUNH.Count

                    For j As Integer = 0 To remise.Nombre_Operations - 1
                        Dim indexdebutSegment As Integer = positionUNH(j) + 1
                        Dim indexFinSegment As Integer = If(j < positionUNH.Count - 1, positionUNH(j + 1), SplitLine.Length - 1)
                        For k As Integer = indexdebutSegment To indexFinSegment
                            Dim subSplitline As String() = SplitEdifact(SplitLine(k), CChar("+"))
                            Select Case subSplitline(0)
                                Case "DTM"
                                    Dim SubSubSplitLine As String() = subSplitline(1).Split(":")
                                    Select Case SubSubSplitLine(0)
                                        Case "203"
                                            ' Only the first DTM 203 date found becomes the
                                            ' execution date; later messages cannot overwrite it.
                                            If remise.DateExecution = Nothing Then
                                                remise.DateExecution = GetDateTimeEdifact(SubSubSplitLine(1))
                                            End If
                                    End Select
                                Case "RFF"
                                    Dim SubSubSplitLine As String() = subSplitline(1).Split(":".ToCharArray)
                                    Select Case SubSubSplitLine(0)
                                        Case "CR" 'référence unique de l'opération
                                            ' The first RFF CR reference becomes the remise
                                            ' reference; in full-detail mode this value goes to
                                            ' each operation instead.
                                            If remise.Reference_Remise = "" Then
                                                remise.Reference_Remise = SubSubSplitLine(1)
                                            End If
                                    End Select
                                Case "MOA"
                                    Dim SubSubSplitLine As String() = subSplitline(1).Split(":".ToCharArray)
                                    If SubSubSplitLine.Length < 3 Then ReDim Preserve SubSubSplitLine(2) : SubSubSplitLine(2) = ""
                                    Select Case SubSubSplitLine(0)
                                        Case "9" 'montant de l'opération
                                            ' The amount is parsed twice by TransformeCDec, once
                                            ' for each total, with the same result added to both.
                                            remise.Montant_Remise.Value = remise.Montant_Remise.Value + TransformeCDec(SubSubSplitLine(1))
                                            remise.Montant_Remise.Currency = SubSubSplitLine(2) 'devise de l'opération
                                            clscontenu.Montant_Global.Value = clscontenu.Montant_Global.Value + TransformeCDec(SubSubSplitLine(1))

                                            If first Then
                                                first = False
                                                clscontenu.Montant_Global.Currency = SubSubSplitLine(2) 'devise de l'opération
                                            Else
                                                'Gestion des informations si l'on change de devise d'une remise à une autre
                                                If clscontenu.Montant_Global.Currency <> SubSubSplitLine(2) Then
                                                    clscontenu.Montant_Global.Currency = "(Multi-devises)"
                                                    remise.Montant_Remise.Currency = "(Multi-devises)"
                                                End If
                                            End If
                                    End Select

                                'Informations du débiteur
                                Case "FII"
                                    Select Case subSplitline(1)
                                        Case "BF"
                                            'Information non exploitable

                                        Case "OR"
                                            'Recherche de l'existance d'une ligne  déjà présente sur la remise
                                            If clscontenu.Compte_Emetteur.Numero_Compte = "" Then
                                                Dim numeroCompte As String = subSplitline(2).Split(":".ToArray)(0)
                                                If numeroCompte.Length = 23 Then
                                                    numeroCompte = numeroCompte.Substring(0, 21)
                                                End If
                                                Dim strDevise As String = "EUR"
                                                If subSplitline(2).Split(":".ToCharArray).Length > 3 Then
                                                    strDevise = subSplitline(2).Split(":".ToCharArray)(3)
                                                End If
                                                clscontenu.Compte_Emetteur = Recuperation_Info_Compte(numeroCompte, strDevise)
                                                remise.Compte_Emetteur = Recuperation_Info_Compte(numeroCompte, strDevise)
                                                If clscontenu.Compte_Emetteur.Numero_Compte = "" Then
                                                    With clscontenu.Compte_Emetteur
                                                        .Numero_Compte = "-"
                                                        .Libelle_Agence = "-"
                                                        .Libelle_Compte = "-"
                                                    End With
                                                End If
                                            End If
                                    End Select

                            End Select
                        Next
                    Next
                End Using

                clscontenu.RemiseCollection.Add(remise)
            Catch ex As Exception
                ' In summary mode any parsing error returns Nothing. Full-detail mode does the
                ' same.
                Return Nothing
            End Try
        End If

        ' Reached only when no exception occurred; the object then holds exactly one remise.
        Return clscontenu
    End Function

#End Region

#Region "Méthodes permettant de récupérer les informations d'un compte"

    ''' <summary>
    ''' Resolves an account number to company and bank details. RIBOrIBAN and Devise_Compte are
    ''' ByRef, so the caller's variables see the rebuilt IBAN and the space-stripped value. Every
    ''' failure path returns a placeholder account instead of raising.
    ''' </summary>
    Function Recuperation_Info_Compte(ByRef RIBOrIBAN As String, Optional ByRef Devise_Compte As String = "EUR", Optional ByVal TypeCompteInternational As String = "") As Compte_Emetteur

        Dim Requete As String = ""
        Dim rs As New DataTable
        Dim Compte_SG As New Compte_Emetteur

        ' Only when TypeCompteInternational is "0" and the value has exactly 23 characters is an
        ' IBAN built: "FR", the key computed by CalculerClefIban on "FR00" plus the value, then
        ' the value itself.
        If TypeCompteInternational = "0" AndAlso Not (IsEmpty(RIBOrIBAN, True)) AndAlso RIBOrIBAN.Length = 23 Then
            'Calcul de la clef IBAN à la volée
            Dim strIban As String = "FR" & CalculerClefIban("FR00" & RIBOrIBAN) & RIBOrIBAN
            If Not (IsEmpty(strIban, True)) Then
                RIBOrIBAN = strIban
            End If
        End If

        Try
            ' An empty number jumps straight to the placeholder in the Catch, so Numero_Compte
            ' comes back empty. ExtractionDetailRemiseEdifact then replaces it with "-".
            If RIBOrIBAN = "" Then
                Throw New Exception("Compte non renseigné")
            End If

            ' Spaces are removed before matching, so "FR76 3000 ..." and "FR763000..." match the
            ' same stored account.
            RIBOrIBAN = Replace(RIBOrIBAN, " ", "")

            ' The SQL Server form of the query concatenates DOS_CB, DOS_CG and DOS_COMPTE with
            ' "+". The other form uses "&" for the same concatenation.
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleSociete.BDD())) Then
                ' Matches on the given currency, and on either the concatenated
                ' bank/branch/account fields against the full value or a CutString cut of it, or
                ' on DOS_IBAN equal to the full value.
                Requete = "SELECT DOMICILIATION_SOCIETE.DOS_CODE as DOS_CODE,DOMICILIATION_SOCIETE.SOC_CODE as SOC_CODE, DOMICILIATION_SOCIETE.DOS_BIC AS BIC, SOCIETE.SOC_NOM AS Societe_Nom, DOMICILIATION_SOCIETE.DOS_BANQUE as Libelle_Banque, DOMICILIATION_SOCIETE.DOS_INTITULE as Libelle_Compte, DOMICILIATION_SOCIETE.DOS_AGENCE as Libelle_Agence" & _
                    " FROM SOCIETE, DOMICILIATION_SOCIETE" & _
                    " WHERE SOCIETE.SOC_CODE = DOMICILIATION_SOCIETE.SOC_CODE AND DOMICILIATION_SOCIETE.DOS_DEVISE = '" & Replace(Devise_Compte, "'", "''") & "' AND ((DOS_CB + DOS_CG + DOS_COMPTE ) IN ('" & Replace(RIBOrIBAN, "'", "''") & "','" & Replace(CutString(RIBOrIBAN, 4, 21), "'", "''") & "') OR DOS_IBAN = '" & Replace(RIBOrIBAN, "'", "''") & "');"
            Else
                Requete = "SELECT DOMICILIATION_SOCIETE.DOS_CODE as DOS_CODE,DOMICILIATION_SOCIETE.SOC_CODE as SOC_CODE, DOMICILIATION_SOCIETE.DOS_BIC AS BIC, SOCIETE.SOC_NOM AS Societe_Nom, DOMICILIATION_SOCIETE.DOS_BANQUE as Libelle_Banque, DOMICILIATION_SOCIETE.DOS_INTITULE as Libelle_Compte, DOMICILIATION_SOCIETE.DOS_AGENCE as Libelle_Agence" & _
            " FROM SOCIETE, DOMICILIATION_SOCIETE" & _
            " WHERE SOCIETE.SOC_CODE = DOMICILIATION_SOCIETE.SOC_CODE AND DOMICILIATION_SOCIETE.DOS_DEVISE = '" & Replace(Devise_Compte, "'", "''") & "' AND ((DOS_CB & DOS_CG & DOS_COMPTE ) IN ('" & Replace(RIBOrIBAN, "'", "''") & "','" & Replace(CutString(RIBOrIBAN, 4, 21), "'", "''") & "') OR DOS_IBAN = '" & Replace(RIBOrIBAN, "'", "''") & "');"
            End If

            ' RecupererDonneesBase reads the rows from the company module's base.
            rs = RecupererDonneesBase(Requete, ListeModule.ModuleSociete.BDD(), True)

            ' Only the first matching row is used when several domiciliations match.
            If rs IsNot Nothing AndAlso rs.Rows.Count > 0 Then
                With Compte_SG

                    ' The stored number is the normalised input, not a value read from the table.
                    .Numero_Compte = RIBOrIBAN
                    .Devise_Compte = Devise_Compte
                    .Libelle_Compte = CStr(rs.Rows(0)("Libelle_Compte"))
                    .Societe_Nom = CStr(rs.Rows(0)("Societe_Nom"))
                    .Libelle_Banque = CStr(rs.Rows(0)("Libelle_Banque"))
                    .Libelle_Agence = CStr(rs.Rows(0)("Libelle_Agence"))
                    .Code_Bic = CStr(rs.Rows(0)("BIC"))
                    .Dos_Code = TransformeCInt(rs.Rows(0)("DOS_CODE"))
                    .Soc_Code = TransformeCInt(rs.Rows(0)("SOC_CODE"))

                End With
            Else
                'Création d'un compte bidon pour permettre la création des fichiers PDF malgré un compte inconnu
                Throw New Exception("Compte Inconnu")
            End If
        Catch ex As Exception
            ' Placeholder used for an empty number, an unknown account or any query error. Labels
            ' are "-" and both codes are -1, while Code_Bic keeps its default.
            With Compte_SG
                .Numero_Compte = RIBOrIBAN
                .Devise_Compte = Devise_Compte
                .Libelle_Compte = "-"
                .Societe_Nom = "-"
                .Libelle_Banque = "-"
                .Libelle_Agence = "-"
                .Dos_Code = -1
                .Soc_Code = -1
            End With
        End Try
        ' Always returns an object, never Nothing.
        Return Compte_SG

    End Function

    ''' <summary>
    ''' Variant of Recuperation_Info_Compte that also joins COMPTE_RFT on DOS_CODE. A row is found
    ''' only when the support account matches and a COMPTE_RFT row has DOS_IBAN_RFT equal to
    ''' RIBOrIBANADEBITER. Unlike the other lookup, it applies no currency filter.
    ''' </summary>
    Function Recuperation_Info_Compte_MT101(ByRef RIBOrIBAN As String, ByRef RIBOrIBANADEBITER As String, Optional ByRef Devise_Compte As String = "EUR", Optional ByVal TypeCompteInternational As String = "") As Compte_Emetteur

        Dim Requete As String = ""
        Dim rs As New DataTable
        Dim Compte_SG As New Compte_Emetteur

        If TypeCompteInternational = "0" AndAlso Not (IsEmpty(RIBOrIBAN, True)) AndAlso RIBOrIBAN.Length = 23 Then
            'Calcul de la clef IBAN à la volée
            Dim strIban As String = "FR" & CalculerClefIban("FR00" & RIBOrIBAN) & RIBOrIBAN
            If Not (IsEmpty(strIban, True)) Then
                RIBOrIBAN = strIban
            End If
        End If

        Try
            If RIBOrIBAN = "" Then
                Throw New Exception("Compte non renseigné")
            End If

            RIBOrIBAN = Replace(RIBOrIBAN, " ", "")

            ' The two query forms differ only in the concatenation operator used for DOS_CB,
            ' DOS_CG and DOS_COMPTE.
            If glstBddSql IsNot Nothing AndAlso glstBddSql.Contains(SQLGetDbNameFromModule(ListeModule.ModuleSociete.BDD())) Then
                Requete = "SELECT DOMICILIATION_SOCIETE.DOS_CODE as DOS_CODE,DOMICILIATION_SOCIETE.SOC_CODE as SOC_CODE, DOMICILIATION_SOCIETE.DOS_BIC AS BIC, SOCIETE.SOC_NOM AS Societe_Nom, DOMICILIATION_SOCIETE.DOS_BANQUE as Libelle_Banque, DOMICILIATION_SOCIETE.DOS_INTITULE as Libelle_Compte, DOMICILIATION_SOCIETE.DOS_AGENCE as Libelle_Agence, COMPTE_RFT.DOS_BANQUE_RFT as Libelle_Compte_A_Debiter" & _
                                        " FROM SOCIETE, DOMICILIATION_SOCIETE, COMPTE_RFT" & _
                                        " WHERE SOCIETE.SOC_CODE = DOMICILIATION_SOCIETE.SOC_CODE AND COMPTE_RFT.DOS_CODE = DOMICILIATION_SOCIETE.DOS_CODE AND COMPTE_RFT.DOS_IBAN_RFT = '" & Replace(RIBOrIBANADEBITER, "'", "''") & "' AND ((DOS_CB + DOS_CG + DOS_COMPTE ) IN ('" & Replace(RIBOrIBAN, "'", "''") & "','" & Replace(CutString(RIBOrIBAN, 4, 21), "'", "''") & "') OR DOS_IBAN = '" & Replace(RIBOrIBAN, "'", "''") & "');"
            Else
                Requete = "SELECT DOMICILIATION_SOCIETE.DOS_CODE as DOS_CODE,DOMICILIATION_SOCIETE.SOC_CODE as SOC_CODE, DOMICILIATION_SOCIETE.DOS_BIC AS BIC, SOCIETE.SOC_NOM AS Societe_Nom, DOMICILIATION_SOCIETE.DOS_BANQUE as Libelle_Banque, DOMICILIATION_SOCIETE.DOS_INTITULE as Libelle_Compte, DOMICILIATION_SOCIETE.DOS_AGENCE as Libelle_Agence, COMPTE_RFT.DOS_BANQUE_RFT as Libelle_Compte_A_Debiter" & _
            " FROM SOCIETE, DOMICILIATION_SOCIETE, COMPTE_RFT" & _
            " WHERE SOCIETE.SOC_CODE = DOMICILIATION_SOCIETE.SOC_CODE AND COMPTE_RFT.DOS_CODE = DOMICILIATION_SOCIETE.DOS_CODE AND COMPTE_RFT.DOS_IBAN_RFT = '" & Replace(RIBOrIBANADEBITER, "'", "''") & "' AND ((DOS_CB & DOS_CG & DOS_COMPTE ) IN ('" & Replace(RIBOrIBAN, "'", "''") & "','" & Replace(CutString(RIBOrIBAN, 4, 21), "'", "''") & "') OR DOS_IBAN = '" & Replace(RIBOrIBAN, "'", "''") & "');"
            End If


            rs = RecupererDonneesBase(Requete, ListeModule.ModuleSociete.BDD(), True)

            If rs IsNot Nothing AndAlso rs.Rows.Count > 0 Then
                With Compte_SG

                    .Numero_Compte = RIBOrIBAN
                    ' The account to debit is stored as Numero_Emetteur only on success; the
                    ' placeholder branch leaves it unset.
                    .Numero_Emetteur = RIBOrIBANADEBITER
                    .Devise_Compte = Devise_Compte
                    ' Builds the label as the COMPTE_RFT bank label followed by the support
                    ' account label in parentheses, concatenated without CStr.
                    .Libelle_Compte = rs.Rows(0)("Libelle_Compte_A_Debiter") & " (compte support : " & rs.Rows(0)("Libelle_Compte") & ")"
                    .Societe_Nom = CStr(rs.Rows(0)("Societe_Nom"))
                    .Libelle_Banque = CStr(rs.Rows(0)("Libelle_Banque"))
                    .Libelle_Agence = CStr(rs.Rows(0)("Libelle_Agence"))
                    .Code_Bic = CStr(rs.Rows(0)("BIC"))
                    .Dos_Code = TransformeCInt(rs.Rows(0)("DOS_CODE"))
                    .Soc_Code = TransformeCInt(rs.Rows(0)("SOC_CODE"))

                End With
            Else
                'Création d'un compte bidon pour permettre la création des fichiers PDF malgré un compte inconnu
                Throw New Exception("Compte Inconnu")
            End If
        Catch ex As Exception
            With Compte_SG
                .Numero_Compte = RIBOrIBAN
                .Devise_Compte = Devise_Compte
                ' The fallback label keeps the same shape using the raw numbers, for example "X
                ' (compte support : Y)".
                .Libelle_Compte = RIBOrIBANADEBITER & " (compte support : " & RIBOrIBAN & ")"
                .Societe_Nom = "-"
                .Libelle_Banque = "-"
                .Libelle_Agence = "-"
                .Dos_Code = -1
                .Soc_Code = -1
            End With
        End Try
        Return Compte_SG

    End Function

#End Region


#Region "Gestion des méthodes des objets ParapheurValideur"

    ''' <summary>
    ''' Returns the module-level ParapheurValideur for this path and builds a new one when the cache
    ''' is empty, has no content, either path is Nothing, or the paths differ. Paths are compared
    ''' case-insensitively, so "C:\A.TXT" and "c:\a.txt" reuse the same object.
    ''' </summary>
    Public Function GetAvailableObjParapheurValideur(ByVal strCheminFichier As String) As ParapheurValideur.ClassParapheurValideur
        If gcurrentObjParapheurValideur Is Nothing OrElse gcurrentObjParapheurValideur.Contenu_Fichier Is Nothing OrElse (gcurrentObjParapheurValideur.Contenu_Fichier.Chemin_Fichier Is Nothing OrElse strCheminFichier Is Nothing) OrElse gcurrentObjParapheurValideur.Contenu_Fichier.Chemin_Fichier.ToUpper <> strCheminFichier.ToUpper Then
            gcurrentObjParapheurValideur = New ParapheurValideur.ClassParapheurValideur(strCheminFichier)
        End If
        GetAvailableObjParapheurValideur = gcurrentObjParapheurValideur
    End Function

    ''' <summary>
    ''' Clears the cache, so the next GetAvailableObjParapheurValideur call always builds a new
    ''' object.
    ''' </summary>
    Public Sub ResetAvailableObjParapheurValideur()
        gcurrentObjParapheurValideur = Nothing
    End Sub

#End Region

    'Gestion des objets Contenu_Fichier stockés sur le serveur SQL


    ''' <summary>
    ''' Supprimer de la base de données les traces de l'analyse du fichier de la base Contenu Fichier
    ''' </summary>
    ''' <param name="strFichier">Chemin d'accès au fichier à analyser</param>
    ''' <remarks></remarks>
    Sub ResetContenuFichier(ByVal strFichier As String)
        ' Nothing is deleted when the path is Nothing or isLectureFichierAuthorisee refuses the
        ' read.
        If strFichier IsNot Nothing AndAlso isLectureFichierAuthorisee(strFichier) Then
            ' The hash of the file content, not the path, is the key, so every stored row for
            ' identical content is removed.
            Dim strSHA1 As String = CalculHashSHA1Fichier(strFichier, "FORCESHA1")


            ' On a SQL Server LOG base the hash is passed as the @HASH parameter. Otherwise it is
            ' inlined into the literal.
            If SQLHelper.IsBaseSQL(BaseDeDonnees.ListeBDD.LOG) Then
                Dim lstParam As New List(Of SqlParameter)
                lstParam.Add(New SqlParameter("@HASH", strSHA1))
                Dim srequete As String = "DELETE FROM Contenu_Fichier WHERE HASH = @HASH;"
                ExecuterRequete(srequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, lstParam)
            Else
                Dim srequete As String = "DELETE FROM Contenu_Fichier WHERE HASH = '" & strSHA1 & "';"
                ExecuterRequete(srequete, BaseDeDonnees.ListeBDD.LOG, True, Nothing, True, -1, Nothing)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Appends the first two characters of Compte to the comma-separated CodesPays list when they
    ''' are not already contained. Example: "FR76..." then "DE89..." then "FR14..." gives "FR,DE".
    ''' </summary>
    Sub SetCodesPays(ByRef clscontenu As CLSContenuFichier, ByRef Compte As String)
        ' Initialises the list so the Contains and Length calls below never run on Nothing.
        If clscontenu.CodesPays Is Nothing Then clscontenu.CodesPays = ""
        ' Values shorter than two characters add nothing.
        If Trim(Compte.Length) >= 2 Then
            If Not clscontenu.CodesPays.Contains(Trim$(Left$(Compte, 2))) Then
                ' The first code is added without a leading comma; later codes are preceded by
                ' one.
                If clscontenu.CodesPays.Length = 0 Then
                    clscontenu.CodesPays &= Left$(Compte, 2)
                Else
                    clscontenu.CodesPays &= "," & Left$(Compte, 2)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the largest amount seen; amounts not greater than the current maximum leave it
    ''' unchanged.
    ''' </summary>
    Sub SetMontantMax(ByRef clscontenu As CLSContenuFichier, ByRef Montant As Double)
        If Montant > clscontenu.MontantMax Then clscontenu.MontantMax = Montant
    End Sub

    ''' <summary>
    ''' Updates the global country list and the global maximum, then raises or creates the
    ''' PaysMontant entry for the first two characters of IBANOrPays. Example: FR 100, DE 50, FR 300
    ''' yields FR=300 and DE=50.
    ''' </summary>
    Sub SetPaysMontantMax(ByRef clscontenu As CLSContenuFichier, ByRef Montant As Double, ByRef IBANOrPays As String)
        If clscontenu.ListeMontantMaxParPays Is Nothing Then clscontenu.ListeMontantMaxParPays = New List(Of PaysMontant)

        ' These two updates run before the length check, so the global maximum still counts an
        ' amount whose country code is too short.
        SetCodesPays(clscontenu, IBANOrPays)
        SetMontantMax(clscontenu, Montant)

        If Trim(IBANOrPays.Length) < 2 Then Exit Sub
        Dim codePaysConso As String = Left$(Trim$(IBANOrPays), 2)
        ' At most one entry per country: a match raises the stored amount if needed and returns
        ' without adding.
        For Each objPaysMontant As PaysMontant In clscontenu.ListeMontantMaxParPays
            If codePaysConso = objPaysMontant.Pays Then
                If Montant > objPaysMontant.Montant Then objPaysMontant.Montant = Montant
                Exit Sub
            End If
        Next

        ' Reached only for a country not yet in the list.
        clscontenu.ListeMontantMaxParPays.Add(New PaysMontant(Montant, codePaysConso))
    End Sub


#Region "Objet PaysMontant"
    ''' <summary>
    ''' Pairs a country code with the highest amount seen for it, in a form that can be serialised
    ''' to XML under the PaysMontant element name.
    ''' </summary>
    <Serializable()>
    <XmlType("PaysMontant")>
    Public Class PaysMontant
        Public Montant As Double
        Public Pays As String

        ''' <summary>
        ''' The parameterless constructor lets XmlSerializer create instances when reading the list
        ''' back.
        ''' </summary>
        Public Sub New()

        End Sub
        Public Sub New(_montant As Double, _pays As String)
            Montant = _montant
            Pays = _pays

        End Sub
    End Class
#End Region

End Module
