Imports System.IO
Imports System.Xml
Imports SoldeLia.General
Imports SoldeLia.Connexion
Imports SoldeLia.Bourse
Imports SoldeLia.ZALVINIA
Imports DevExpress.Utils
Imports ControlUtil
Imports DevExpress.XtraReports.UI

Partial Public Module ContenuFichier


    ''' <summary>
    ''' Builds a CLSContenuFichier from an SCT v4 credit-transfer XML file, with one Remise per
    ''' payment instruction and one Operation per transaction. A failed deserialization and any
    ''' exception during analysis both give a result typed INCONNU with a zero global amount, and
    ''' the error is not passed on, so callers must test Type_Fichier instead of catching.
    ''' Operations are always built here, whatever blnFullDetail says; the flag is only stored on
    ''' the result.
    ''' </summary>
    Public Function ExtractionDetailRemiseXCTv4(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier

        Dim tmpContenuFichier As New CLSContenuFichier
        tmpContenuFichier.Type_Fichier = "ETR"
        tmpContenuFichier.FullDetail = blnFullDetail

        Dim ListeCommentaires As New List(Of String)
        Dim strMessageError As String = ""

        Dim FichierXML As New GestionDesFichiers.GestionFichier(System.IO.Path.GetDirectoryName(Nom_fichier), System.IO.Path.GetFileName(Nom_fichier))

        ' The deserializer reports failure by returning Nothing and putting the reason in
        ' strMessageError. The path comes from the GestionFichier wrapper, not straight from
        ' Nom_fichier.
        Dim Document As SoldeLia.SCTv4.Document = CreditTransfert.DeserialiserXMLCreditTransferSCTv4(FichierXML.RecupererCheminFichierRemise, strMessageError)

        ' This early return sits outside the Try, and its message goes through General.Traduire,
        ' unlike the message built in the Catch below.
        If IsNothing(Document) Then
            With tmpContenuFichier
                .Type_Fichier = "INCONNU"
                .Commentaire = General.Traduire("Erreur dans le fichier : ") & strMessageError
                With .Compte_Emetteur
                    .Numero_Compte = "-"
                    .Libelle_Agence = "-"
                    .Libelle_Compte = "Analyse du Fichier impossible"
                End With
                With .Montant_Global
                    .Value = 0
                    .Currency = ""
                End With
            End With
            Return tmpContenuFichier
        End If

        Try
            tmpContenuFichier.Montant_Global.Currency = ""

            ' Header-level data comes from the first payment instruction only. An empty
            ' PmtInfCollection makes the index raise, which the Catch turns into an INCONNU
            ' result.
            tmpContenuFichier.Reference = Document.CstmrCdtTrfInitn.GrpHdr.MsgId
            ' EUR is the fallback when the debtor account of the first instruction carries no
            ' currency.
            Dim strDevise As String = "EUR"
            If Document.CstmrCdtTrfInitn.PmtInfCollection(0).DbtrAcct.Ccy IsNot Nothing Then
                strDevise = Document.CstmrCdtTrfInitn.PmtInfCollection(0).DbtrAcct.Ccy
            End If
            tmpContenuFichier.Compte_Emetteur = Recuperation_Info_Compte(Document.CstmrCdtTrfInitn.PmtInfCollection(0).DbtrAcct.Id.IBAN, strDevise, "")
            ' At file level the BIC found by the account lookup wins. The agent BIC from the XML
            ' is used only when the lookup returned none, and NOTPROVIDED marks the case where
            ' neither exists.
            If tmpContenuFichier.Compte_Emetteur.Code_Bic Is Nothing Then
                If Document.CstmrCdtTrfInitn.PmtInfCollection(0).DbtrAgt IsNot Nothing AndAlso Document.CstmrCdtTrfInitn.PmtInfCollection(0).DbtrAgt.FinInstnId IsNot Nothing Then
                    tmpContenuFichier.Compte_Emetteur.Code_Bic = TransformeCStr(Document.CstmrCdtTrfInitn.PmtInfCollection(0).DbtrAgt.FinInstnId.BIC, False, True)
                Else
                    tmpContenuFichier.Compte_Emetteur.Code_Bic = "NOTPROVIDED"
                End If
            End If
            tmpContenuFichier.Montant_Global.Value = 0

            '# Boucle sur les remises
            For Each monPaymentInstructionInformation As SoldeLia.SCTv4.PaymentInstructionInformation3 In Document.CstmrCdtTrfInitn.PmtInfCollection
                Dim uneRemise As New Remise
                uneRemise.Type_Remise = "Remise de Virement International (XCT)"
                uneRemise.Reference_Remise = monPaymentInstructionInformation.PmtInfId
                uneRemise.Montant_Remise.Currency = ""
                uneRemise.DateExecution = monPaymentInstructionInformation.ReqdExctnDt
                uneRemise.Montant_Remise.Value = 0
                uneRemise.Nombre_Operations = IIf(monPaymentInstructionInformation.CdtTrfTxInfCollection IsNot Nothing, monPaymentInstructionInformation.CdtTrfTxInfCollection.Count, 0)
                ' Unlike the file-level account, the instruction's currency is passed as found,
                ' with no EUR default.
                uneRemise.Compte_Emetteur = Recuperation_Info_Compte(monPaymentInstructionInformation.DbtrAcct.Id.IBAN, monPaymentInstructionInformation.DbtrAcct.Ccy, "")
                ' At remise level the order is reversed: a BIC in the instruction overrides the
                ' looked-up one. NOTPROVIDED is set only when both are missing.
                If (monPaymentInstructionInformation.DbtrAgt IsNot Nothing AndAlso monPaymentInstructionInformation.DbtrAgt.FinInstnId IsNot Nothing AndAlso monPaymentInstructionInformation.DbtrAgt.FinInstnId.BIC IsNot Nothing) Then
                    uneRemise.Compte_Emetteur.Code_Bic = General.TransformeCStr(monPaymentInstructionInformation.DbtrAgt.FinInstnId.BIC, False, True)
                ElseIf uneRemise.Compte_Emetteur.Code_Bic Is Nothing Then
                    uneRemise.Compte_Emetteur.Code_Bic = "NOTPROVIDED"
                End If

                Dim strDeviseRemise As String = ""
                Dim monV As Integer = 0

                '# Boucle sur les opérations de chaque remise
                For Each monCreditTransfer As SoldeLia.SCTv4.CreditTransferTransactionInformation10 In monPaymentInstructionInformation.CdtTrfTxInfCollection
                    Dim tmpOperation As New ZALVINIA.Operation
                    monV = monV + 1
                    tmpOperation.Nom_Operant = monCreditTransfer.Cdtr.Nm
                    tmpOperation.Montant = monCreditTransfer.Amt.InstdAmt.Value
                    ' Montant_Remise adds instructed amounts in their own currencies. With mixed
                    ' currencies it is a raw sum, which is why the Currency label below becomes
                    ' "(multi-devises)".
                    uneRemise.Montant_Remise.Value = uneRemise.Montant_Remise.Value + tmpOperation.Montant
                    tmpOperation.Date_Valeur = monPaymentInstructionInformation.ReqdExctnDt
                    ' EndToEndId becomes the operation reference. Only the first unstructured
                    ' remittance line becomes the label; any further lines are dropped.
                    tmpOperation.Reference = monCreditTransfer.PmtId.EndToEndId
                    If Not IsNothing(monCreditTransfer.RmtInf) AndAlso Not IsNothing(monCreditTransfer.RmtInf.UstrdCollection) AndAlso monCreditTransfer.RmtInf.UstrdCollection.Count > 0 Then
                        tmpOperation.Libelle = monCreditTransfer.RmtInf.UstrdCollection.Item(0)
                    End If
                    tmpOperation.Devise_Operation = monCreditTransfer.Amt.InstdAmt.Ccy


                    '# Gestion des devises
                    If strDeviseRemise = "" Then
                        uneRemise.Montant_Remise.Currency = tmpOperation.Devise_Operation
                        strDeviseRemise = tmpOperation.Devise_Operation
                    ElseIf tmpOperation.Devise_Operation <> strDeviseRemise Then
                        uneRemise.Montant_Remise.Currency = "(multi-devises)"
                        strDeviseRemise = tmpOperation.Devise_Operation
                    End If

                    '# Gestion de la contrevaleur en Euro
                    Dim blnContreValeurOK As Boolean = True
                    tmpOperation.ContreValeurEur = General.getContreValeurMontantEnEuros(tmpOperation.Montant, tmpOperation.Devise_Operation, blnContreValeurOK)
                    tmpOperation.isContreValeurOK = blnContreValeurOK
                    uneRemise.ContreValeur_Remise.Value = uneRemise.ContreValeur_Remise.Value + tmpOperation.ContreValeurEur
                    If Not tmpOperation.isContreValeurOK Then
                        If uneRemise.ContreValeur_Remise.isContreValeurOK Then
                            uneRemise.ContreValeur_Remise.isContreValeurOK = False
                        End If
                    End If

                    '# Gestion de la liste des pays des remises
                    Dim strCountryCode = String.Empty
                    ' The country is found in this order: the first two IBAN characters, else
                    ' characters 5–6 of the creditor agent BIC (Substring(4, 2), so "AAAABBCCXXX"
                    ' gives "BB"), else the agent's postal country. If none exists, the exception
                    ' turns the whole file into INCONNU, not only this operation.
                    If monCreditTransfer.CdtrAcct.Id.IBAN IsNot Nothing Then
                        strCountryCode = Left(monCreditTransfer.CdtrAcct.Id.IBAN, 2)
                    ElseIf monCreditTransfer.CdtrAgt.FinInstnId.BIC IsNot Nothing Then
                        strCountryCode = monCreditTransfer.CdtrAgt.FinInstnId.BIC.Substring(4, 2)
                    ElseIf monCreditTransfer.CdtrAgt.FinInstnId.PstlAdr.Ctry IsNot Nothing Then
                        strCountryCode = monCreditTransfer.CdtrAgt.FinInstnId.PstlAdr.Ctry
                    Else
                        Throw New Exception("Code Pays non déterminé")
                    End If
                    ' Every operation reports its euro equivalent and its country to
                    ' SetPaysMontantMax on the file object, whether or not domiciliation is
                    ' requested.
                    SetPaysMontantMax(tmpContenuFichier, tmpOperation.ContreValeurEur, strCountryCode)

                    '#########################################################
                    '# Domiciliation de l'opération
                    If (blnAddDomicialiationOperation = True) Then
                        '# Nouveau procédé de Domiciliation 
                        tmpOperation.Compte_Destinataire = New Compte_Emetteur
                        With tmpOperation.Compte_Destinataire
                            .Numero_Compte = monCreditTransfer.CdtrAcct.Id.IBAN
                            If monCreditTransfer.CdtrAgt IsNot Nothing AndAlso monCreditTransfer.CdtrAgt.FinInstnId IsNot Nothing AndAlso monCreditTransfer.CdtrAgt.FinInstnId.BIC IsNot Nothing Then
                                .Code_Bic = monCreditTransfer.CdtrAgt.FinInstnId.BIC
                            Else
                                .Code_Bic = "NOTPROVIDED"
                            End If
                        End With
                    Else
                    End If

                    '# On ajoute l'opération dans la collection de la Remise
                    If uneRemise.Operations Is Nothing Then
                        uneRemise.Operations = New List(Of Operation)
                    End If
                    uneRemise.Operations.Add(tmpOperation)

                Next

                ' A second pass over the same transactions feeds the file total. Montant_Global
                ' sums raw instructed amounts across all remises and currencies, with no euro
                ' conversion. The country code is worked out again, so a missing country also
                ' raises here.
                For Each monCreditTransfer As SoldeLia.SCTv4.CreditTransferTransactionInformation10 In monPaymentInstructionInformation.CdtTrfTxInfCollection

                    tmpContenuFichier.Montant_Global.Value = tmpContenuFichier.Montant_Global.Value + monCreditTransfer.Amt.InstdAmt.Value

                    Dim strCountryCode = String.Empty

                    If monCreditTransfer.CdtrAcct.Id.IBAN IsNot Nothing Then
                        strCountryCode = Left(monCreditTransfer.CdtrAcct.Id.IBAN, 2)
                    ElseIf monCreditTransfer.CdtrAgt.FinInstnId.BIC IsNot Nothing Then
                        strCountryCode = monCreditTransfer.CdtrAgt.FinInstnId.BIC.Substring(4, 2)
                    ElseIf monCreditTransfer.CdtrAgt.FinInstnId.PstlAdr.Ctry IsNot Nothing Then
                        strCountryCode = monCreditTransfer.CdtrAgt.FinInstnId.PstlAdr.Ctry
                    Else
                        Throw New Exception("Code Pays non déterminé")
                    End If

                Next

                ' The remise is added only after both passes succeed. If an exception occurs
                ' partway through, that partial remise is not added, but earlier remises stay in
                ' RemiseCollection.
                tmpContenuFichier.RemiseCollection.Add(uneRemise)
            Next

            '# Boucle pour recuperer la devise par Defaut
            Dim strDeviseGlobale As String = ""
            For Each uneRemise As Remise In tmpContenuFichier.RemiseCollection
                If strDeviseGlobale = "" Then
                    tmpContenuFichier.Montant_Global.Currency = uneRemise.Montant_Remise.Currency
                    strDeviseGlobale = uneRemise.Montant_Remise.Currency
                End If
                If uneRemise.Montant_Remise.Currency <> strDeviseGlobale Then
                    tmpContenuFichier.Montant_Global.Currency = "(multi-devises)"
                    Exit For
                End If
            Next


            '#########################################################
            '# Cohérence de la somme de controle
            If (Document.CstmrCdtTrfInitn.GrpHdr.objCtrlSumSpecified AndAlso Document.CstmrCdtTrfInitn.GrpHdr.CtrlSum <> tmpContenuFichier.Montant_Global.Value) Then
                tmpContenuFichier.Commentaire &= "Somme de contrôle incohérente. Montant indiqué : " & Document.CstmrCdtTrfInitn.GrpHdr.CtrlSum & "     Montant calculé : " & tmpContenuFichier.Montant_Global.Value
            End If

        Catch ex As Exception
            ' Any failure after deserialization lands here. The type becomes INCONNU, the
            ' exception type is kept in TypeExceptionAnalyse and the amounts are reset, but
            ' RemiseCollection is not cleared.
            With tmpContenuFichier
                .Type_Fichier = "INCONNU"
                .Commentaire = "Analyse du Fichier XCT impossible - erreur : " & ex.Message
                .TypeExceptionAnalyse = ex.GetType()
                With .Compte_Emetteur
                    .Numero_Compte = "-"
                    .Libelle_Agence = "-"
                    .Libelle_Compte = "Analyse du Fichier impossible"
                End With
                With .Montant_Global
                    .Value = 0
                    .Currency = ""
                End With
            End With

        End Try

        Return tmpContenuFichier

    End Function

    ''' <summary>
    ''' Extraction du contenu d'une Réponse LCR
    ''' </summary>
    ''' <param name="Nom_fichier"></param>
    ''' <param name="blnFullDetail"></param>
    ''' <param name="blnAddDomicialiationOperation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExtractionDetailReponseLCR(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier

        ' Reads a fixed-width text file line by line. The first two characters pick the record
        ' type, and fields are taken at 1-based Mid positions.
        Dim tmpContenuFichier As New CLSContenuFichier()
        tmpContenuFichier.FullDetail = blnFullDetail
        tmpContenuFichier.Type_Fichier = "RLC"

        ' FreeFile and FileOpen use the VB runtime file-number table. The Finally releases that
        ' number even when parsing fails. There is no Catch, so errors here reach the caller,
        ' unlike in the XML extractors.
        Dim NumeroFichier As Integer = FreeFile()
        Dim NumeroLigne As Long = 0
        Try
            FileOpen(NumeroFichier, Nom_fichier, OpenMode.Input)

            ' A Remise exists before any "03" header, so "06" lines met first still add into it.
            ' It joins the result only if an "08" line follows.
            Dim maRemise As New Remise

            Do While Not EOF(NumeroFichier)

                NumeroLigne = NumeroLigne + 1
                Dim NewLine As String = LineInput(NumeroFichier)

                '# détection d'une ligne d'entete d'une remise
                If Left(NewLine, 2) = "03" Then

                    ' Each "03" header starts a new remise. Lines with any prefix other than 03,
                    ' 06 or 08 are ignored.
                    maRemise = New Remise
                    maRemise.Numero_Ligne_Debut = NumeroLigne
                    maRemise.Montant_Remise.Currency = "EUR"
                    tmpContenuFichier.Montant_Global.Currency = "EUR"
                    ' The account key is 21 characters joined from columns 77, 82 and 87. The
                    ' file-level account is overwritten by each header, so with several remises
                    ' the last header wins.
                    tmpContenuFichier.Compte_Emetteur = Recuperation_Info_Compte(Mid(NewLine, 77, 5) & Mid(NewLine, 82, 5) & Mid(NewLine, 87, 11), "EUR", "")
                    maRemise.Compte_Emetteur = Recuperation_Info_Compte(Mid(NewLine, 77, 5) & Mid(NewLine, 82, 5) & Mid(NewLine, 87, 11), "EUR", "")
                    maRemise.Reference_Remise = Trim(Mid(NewLine, 17, 8))
                    ' Six characters from column 11 are passed to TransmissionFormaterDates for
                    ' conversion.
                    maRemise.DateExecution = Transmission.TransmissionFormaterDates(Mid(NewLine, 11, 6))

                    maRemise.Type_Remise = "Réponse aux LCR"
                    maRemise.CodeOperationPourEcriture = "07"

                ElseIf Left(NewLine, 2) = "06" Then

                    ' The count and the total grow for every "06" line, even when FullDetail is
                    ' off and no Operation is built.
                    maRemise.Nombre_Operations = maRemise.Nombre_Operations + 1

                    ' The remise amount is the difference of two 12-digit fields in cents: column
                    ' 229 minus column 191, divided by 100. Example: "000000012500" and
                    ' "000000002500" give (12500 - 2500) / 100 = 100.00. CDec raises on a
                    ' non-numeric field.
                    maRemise.Montant_Remise.Value = maRemise.Montant_Remise.Value + (CDec(Trim(Mid(NewLine, 229, 12))) - CDec(Trim(Mid(NewLine, 191, 12)))) / 100

                    '# Alimente la collection des opérations
                    If tmpContenuFichier.FullDetail Then
                        Dim tmpOperation As New ZALVINIA.Operation
                        tmpOperation.Date_Valeur = Transmission.TransmissionFormaterDates(Trim(Mid(NewLine, 67, 6)))
                        tmpOperation.Nom_Operant = Trim(Mid(NewLine, 43, 24))
                        tmpOperation.Reference = Trim(Mid(NewLine, 123, 8))
                        tmpOperation.Libelle = Trim(Mid(NewLine, 131, 8))
                        ' This second assignment replaces the value date taken from column 67, so
                        ' the operation keeps the date from column 155.
                        tmpOperation.Date_Valeur = Transmission.TransmissionFormaterDates(Trim(Mid(NewLine, 155, 6)))
                        ' The operation amount uses only the column 229 field. When the column 191
                        ' field is not zero, the operations do not add up to Montant_Remise.
                        tmpOperation.Montant = Transmission.TransmissionFormaterMontant(Trim(Mid(NewLine, 229, 12)), 2)
                        tmpOperation.Devise_Operation = "EUR"
                        tmpOperation.Nb_Decimale = 2

                        '#########################################################
                        '# Domiciliation de l'opération
                        If (blnAddDomicialiationOperation = True) Then
                            '# Nouveau procédé de Domiciliation 
                            tmpOperation.Compte_Destinataire = New Compte_Emetteur
                            With tmpOperation.Compte_Destinataire
                                ' The destination number joins trimmed fields at columns 78, 83
                                ' and 88, one column to the right of the header's account fields.
                                ' No BIC is set for these operations.
                                .Numero_Compte = Trim(Mid(NewLine, 78, 5)) & Trim(Mid(NewLine, 83, 5)) & Trim(Mid(NewLine, 88, 11))
                            End With
                        End If


                        If maRemise.Operations Is Nothing Then
                            maRemise.Operations = New List(Of Operation)
                        End If
                        maRemise.Operations.Add(tmpOperation)
                    End If
                ElseIf Left(NewLine, 2) = "08" Then
                    ' The "08" trailer closes the remise, and only here does its total join the
                    ' global amount. A remise without a trailer adds nothing to the result.
                    maRemise.Numero_Ligne_Fin = NumeroLigne
                    tmpContenuFichier.Montant_Global.Value = tmpContenuFichier.Montant_Global.Value + maRemise.Montant_Remise.Value

                    tmpContenuFichier.RemiseCollection.Add(maRemise)
                End If

            Loop

        Finally
            FileClose(NumeroFichier)
        End Try

        ' If no "08" line was met, the result is returned with an empty RemiseCollection and no
        ' amount added.
        Return tmpContenuFichier

    End Function


    ''' <summary>
    ''' Sorts a camt.054 notification file by the bank transaction codes of its transactions. It
    ''' fills Type_Fichier, and on failure the INCONNU fields, but it fills no accounts, amounts or
    ''' remises.
    ''' </summary>
    Public Function ExtractionDetailCAMT054(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier

        Dim tmpContenuFichier As New CLSContenuFichier()
        ' No Type_Fichier is set here, so when no transaction matches a tested code the result
        ' keeps whatever value CLSContenuFichier starts with.
        tmpContenuFichier.FullDetail = blnFullDetail

        Dim strMessageError As String = ""

        Dim FichierXML As New GestionDesFichiers.GestionFichier(System.IO.Path.GetDirectoryName(Nom_fichier), System.IO.Path.GetFileName(Nom_fichier))

        Try
            Dim objFileStream As FileStream = Nothing
            Dim objXmlTextReader As XmlTextReader = Nothing
            Dim objSerializer As Xml.Serialization.XmlSerializer = Nothing

            Dim blnIsAVP As Boolean = False
            Dim blnIsSCT As Boolean = False
            Dim blnIsSDD As Boolean = False
            Dim blnIsB2B As Boolean = False
            Dim blnIsVir As Boolean = False
            Dim blnIsVirRecus As Boolean = False

            '#####################################################
            Try
                ' The serializer targets the camt.054.001.02 schema. Malformed XML or a document
                ' the serializer does not accept makes Deserialize raise, and the outer Catch
                ' reports it.
                objSerializer = New Xml.Serialization.XmlSerializer(GetType(SoldeLia.camt_054_001_02.Document))
                objFileStream = New FileStream(Nom_fichier, FileMode.Open, FileAccess.Read)
                objXmlTextReader = New XmlTextReader(objFileStream)
                ' Setting XmlResolver to Nothing stops the reader from fetching external DTDs or
                ' entities that the file refers to.
                objXmlTextReader.XmlResolver = Nothing

                '#####################################################
                Dim monDocument As SoldeLia.camt_054_001_02.Document = Nothing

                monDocument = objSerializer.Deserialize(objXmlTextReader)

                'Comptage AVP/SDD/SCT/Virement
                Dim intV_Avp As Integer = 0
                Dim intV_Sdd As Integer = 0
                Dim intV_B2B As Integer = 0
                Dim intV_Sct As Integer = 0
                Dim intV_Vir As Integer = 0
                Dim intV_Autres As Integer = 0
                Dim intV_VirRecus As Integer = 0
                Dim intTotalV As Integer = 0  ' compteur de sécurité , en cas de valeurs  commence par "B4" et autrs valeurs 05 et 12

                For Each monAccountNotification As SoldeLia.camt_054_001_02.AccountNotification2 In monDocument.BkToCstmrDbtCdtNtfctn.NtfctnCollection

                    For Each monReportEntry As SoldeLia.camt_054_001_02.ReportEntry2 In monAccountNotification.NtryCollection
                        ' The code returned by BankTransactionCodeIntegrable drives the counters
                        ' below. Every transaction under an entry shares that entry's code, and
                        ' codes other than the four tested are not counted.
                        Dim strValeurBankTransactionCode As String = SoldeLia.Releve.BankTransactionCodeIntegrable(monReportEntry.BkTxCd.Prtry.Cd, monReportEntry.BkTxCd.Domn.Cd, monReportEntry.BkTxCd.Domn.Fmly.Cd, monReportEntry.BkTxCd.Domn.Fmly.SubFmlyCd)

                        ' Only the first NtryDtls block of each entry is examined. Entries with an
                        ' empty collection add nothing.
                        If monReportEntry.NtryDtlsCollection.Count > 0 Then
                            Dim monEntryDetails As SoldeLia.camt_054_001_02.EntryDetails1
                            monEntryDetails = monReportEntry.NtryDtlsCollection(0)

                            For Each monTransactionDetails As SoldeLia.camt_054_001_02.EntryTransaction2 In monEntryDetails.TxDtlsCollection
                                If strValeurBankTransactionCode = "B3" Then
                                    blnIsSDD = True
                                    intTotalV = intTotalV + 1
                                    ' Traitement équivalent a C19
                                    intV_Sdd = intV_Sdd + 1

                                ElseIf strValeurBankTransactionCode = "B4" Then
                                    '# Prelevement B2B
                                    blnIsB2B = True
                                    intTotalV = intTotalV + 1
                                    ' Traitement Equivalent à C19
                                    intV_B2B = intV_B2B + 1
                                ElseIf strValeurBankTransactionCode = "12" Then
                                    '# Virement SCT
                                    blnIsSCT = True
                                    intTotalV = intTotalV + 1
                                    intV_Sct = intV_Sct + 1
                                ElseIf strValeurBankTransactionCode = "05" Then
                                    '# Virement reçu
                                    blnIsVirRecus = True
                                    intTotalV = intTotalV + 1
                                    intV_VirRecus = intV_VirRecus + 1
                                End If
                            Next
                        End If
                    Next
                Next
                '#########################################################

                With tmpContenuFichier
                    ' The type depends on the total count, not on the kinds. One transaction gives
                    ' a specific type, chosen in the order of the ElseIf chain. Two transactions,
                    ' even both "B3", give "CAMT054 MULTIPLE". Zero leaves Type_Fichier untouched.
                    If intTotalV = 0 Then
                        '#  Aucun commentaire en particulier
                    ElseIf intTotalV = 1 Then
                        If blnIsAVP Then
                            .Type_Fichier = "CAMT054 AVP"
                        ElseIf blnIsSCT Then
                            .Type_Fichier = "CAMT054 SCT"
                        ElseIf blnIsB2B Then
                            .Type_Fichier = "CAMT054 B2B"
                        ElseIf blnIsSDD Then
                            .Type_Fichier = "CAMT054 SDD"
                        ElseIf blnIsVir Then
                            .Type_Fichier = "CAMT054 VIR"
                        ElseIf blnIsVirRecus Then
                            .Type_Fichier = "CAMT054 VIR RECU"
                        End If


                    ElseIf intTotalV > 1 Then
                        .Type_Fichier = "CAMT054 MULTIPLE"
                    End If
                End With

            Catch ex As Exception
                ' A bare Throw keeps the original stack trace. The Finally closes the stream
                ' before the outer Catch builds the INCONNU result.
                Throw
            Finally
                If objFileStream IsNot Nothing Then
                    objFileStream.Close()
                End If
            End Try

            '#####################################################
        Catch ex As Exception
            ' Here the messages go through General.Traduire, and the exception type is stored in
            ' TypeExceptionAnalyse next to the translated message.
            With tmpContenuFichier
                .Type_Fichier = "INCONNU"
                .Commentaire = General.Traduire("Analyse du Fichier CAMT054 impossible - erreur : ") & ex.Message
                .TypeExceptionAnalyse = ex.GetType
                With .Compte_Emetteur
                    .Numero_Compte = "-"
                    .Libelle_Agence = "-"
                    .Libelle_Compte = General.Traduire("Analyse du Fichier impossible")
                End With
                With .Montant_Global
                    .Value = 0
                    .Currency = ""
                End With
            End With
        End Try

        Return tmpContenuFichier

    End Function



    ''' <summary>
    ''' True when the debtor IBAN is not empty and starts with a letter: "FR76…" passes, while
    ''' "3000…" fails. RltdPties, DbtrAcct and Id must all be non-Nothing, or the access raises.
    ''' </summary>
    Public Function IsSepa(ByVal txDtls As SoldeLia.camt_054_001_02.EntryTransaction2) As Boolean
        Return Not General.IsEmpty(txDtls.RltdPties.DbtrAcct.Id.IBAN, True) AndAlso txDtls.RltdPties.DbtrAcct.Id.IBAN.Length > 0 AndAlso Char.IsLetter(txDtls.RltdPties.DbtrAcct.Id.IBAN(0))
    End Function

    ''' <summary>
    ''' Decides whether a payment instruction counts as XCT by ruling out certain cases. Anything
    ''' not ruled out is XCT.
    ''' </summary>
    Public Function IsXCT(ByVal PmtInf As SoldeLia.SCTv4.PaymentInstructionInformation3) As Boolean

        'Règle 1: On test Service Level dans PmdTpInf ::> Si SEPA donc c'est pas de l'XCT
        If PmtInf.PmtTpInf IsNot Nothing AndAlso PmtInf.PmtTpInf.SvcLvl IsNot Nothing AndAlso PmtInf.PmtTpInf.SvcLvl.Cd IsNot Nothing AndAlso PmtInf.PmtTpInf.SvcLvl.Cd = "SEPA" Then
            Return False
        End If

        'Règle 2: Si ChrgBr est SLEV ==> pas de l'XCT
        If PmtInf.objChrgBrSpecified Then
            If PmtInf.ChrgBr = SoldeLia.SCTv4.ChargeBearerType1Code.SLEV Then
                Return False
            ElseIf PmtInf.ChrgBr = SoldeLia.SCTv4.ChargeBearerType1Code.SHAR Then
                ' SHAR is excluded only together with the category purpose TREA. SHAR without it,
                ' and any other charge bearer except SLEV, fall through to True.
                If Not (PmtInf.PmtTpInf Is Nothing) AndAlso Not (PmtInf.PmtTpInf.CtgyPurp Is Nothing) AndAlso PmtInf.PmtTpInf.CtgyPurp.Cd = "TREA" Then
                    Return False
                End If
            End If
        End If

        ' Example: no service level and no ChrgBr gives True, while a service level of SEPA
        ' returns False before the charges are looked at.
        Return True
    End Function

End Module
