' Turns a SEPA XML remittance file, either credit transfers (SCT) or direct debits (SDD), into a
' CLSContenuFichier summary that holds the issuer account, one Remise per payment-information
' block and, on request, one Operation per transaction. Both functions take the same path:
' deserialize through a file helper, return an "INCONNU" placeholder when that yields no document,
' and otherwise fill header fields, walk each block and its transactions, then compare totals with
' the group header. Each check assigns Commentaire rather than appending to it, so when several
' checks fail the caller sees the last assignment. Any exception inside the Try is turned into an
' "INCONNU" result that records the exception type.
Partial Public Module ContenuFichier

#Region "Domaine SEPA"

    ''' <summary>
    ''' Builds the SCT summary. blnFullDetail decides whether Operations are built, and
    ''' blnAddDomicialiationOperation only has an effect inside that branch. Amounts are summed from
    ''' the transactions themselves, not taken from any control sum in the file.
    ''' </summary>
    Function ExtractionDetailRemiseSCT(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier

        Dim objContenuFichier As New CLSContenuFichier
        objContenuFichier.FullDetail = blnFullDetail

        Dim strDetailErreur As String = ""
        ' The path handed to the deserializer comes from the helper's
        ' RecupererCheminFichierRemise, not from Nom_fichier directly.
        Dim objGestionFichierXML As New GestionDesFichiers.GestionFichier(System.IO.Path.GetDirectoryName(Nom_fichier), System.IO.Path.GetFileName(Nom_fichier))

        ' strDetailErreur is read back in the failure branch below, so the error text shown there
        ' comes from the deserializer.
        Dim objDocumentXML As SCT.Document = CreditTransfert.DeserialiserXMLCreditTransfert(objGestionFichierXML, objGestionFichierXML.RecupererCheminFichierRemise(), strDetailErreur)

        ' A missing document returns before the Try, so "INCONNU" here means the XML could not be
        ' read, not that the analysis failed.
        If IsNothing(objDocumentXML) Then
            With objContenuFichier
                .Type_Fichier = "INCONNU"
                .Commentaire = Traduire("Erreur dans le fichier : ") & strDetailErreur
                With .Compte_Emetteur
                    .Numero_Compte = "-"
                    .Libelle_Agence = "-"
                    .Libelle_Compte = Traduire("Analyse du Fichier impossible")
                End With
                .Montant_Global.Value = 0
                .Montant_Global.Currency = ""
            End With
            Return objContenuFichier
        End If

        Try
            objContenuFichier.Type_Fichier = "SCT"
            objContenuFichier.Montant_Global.Currency = "EUR"
            ' The file reference is the group header message id.
            objContenuFichier.Reference = objDocumentXML.pain00100102.GrpHdr.MsgId

            ' The file-level issuer comes from the first block only; an empty block list fails
            ' here and ends in the Catch branch.
            objContenuFichier.Compte_Emetteur = Recuperation_Info_Compte(objDocumentXML.pain00100102.PmtInf(0).DbtrAcct.Id.Item, "EUR", "")
            ' The debtor agent id of the first block is used only when the account lookup supplied
            ' no BIC.
            If IsNothing(objContenuFichier.Compte_Emetteur.Code_Bic) Then
                objContenuFichier.Compte_Emetteur.Code_Bic = TransformeCStr(objDocumentXML.pain00100102.PmtInf(0).DbtrAgt.FinInstnId.Item, False, True)
            End If

            'Gestion des décimales
            Dim strDeviseEC As String = ""
            ' strDeviseEC and intNbDecimaleEC cache the last currency across all blocks, so the
            ' database is queried only when the currency changes and is not EUR. For example, EUR,
            ' USD, USD, EUR, USD causes two USD lookups.
            Dim intNbDecimaleEC As Integer = 2

            ' pour Chaque PmtInf dans le document
            objContenuFichier.Montant_Global.Value = 0
            ' Each PmtInf block becomes exactly one Remise.
            For Each objInfoPaiemnt As SCT.PaymentInstructionInformation1 In objDocumentXML.pain00100102.PmtInf

                ' CodeOperation changes only for CASH, TREA and SALA; any other category leaves it
                ' as it was. Category_Purpose is file-level, so the last block's value is what
                ' remains.
                If Not IsNothing(objInfoPaiemnt.PmtTpInf) AndAlso objInfoPaiemnt.PmtTpInf.CtgyPurpSpecified Then
                    objContenuFichier.Category_Purpose = objInfoPaiemnt.PmtTpInf.CtgyPurp.ToString

                    Select Case objInfoPaiemnt.PmtTpInf.CtgyPurp
                        Case SCT.PaymentCategoryPurpose1Code.CASH
                            objContenuFichier.CodeOperation = TypeFichier.SCTv3_CASH
                        Case SCT.PaymentCategoryPurpose1Code.TREA
                            objContenuFichier.CodeOperation = TypeFichier.SCTv3_TREA
                        Case SCT.PaymentCategoryPurpose1Code.SALA
                            objContenuFichier.CodeOperation = TypeFichier.SCTv3_Salaire
                    End Select
                Else
                    ' Resetting to empty stops the previous block's category from driving this
                    ' block's remittance type.
                    objContenuFichier.Category_Purpose = ""
                End If

                Dim objRemise As New Remise

                ' Si le bloc PmtInf contient une remise , on le traite
                ' à ce stade , les coordonnees de la société sont connue
                objRemise.Reference_Remise = objInfoPaiemnt.PmtInfId
                objRemise.Type_Remise = Traduire("Remise de Virement SEPA")
                ' SALA gives the salary label and Type_Fichier "SALA"; TREA or CASH give "VSOT".
                ' Nothing resets Type_Fichier to "SCT" later, so one such block marks the whole
                ' file.
                If Not IsNothing(objContenuFichier.Category_Purpose) AndAlso objContenuFichier.Category_Purpose = "SALA" Then
                    objRemise.Type_Remise = Traduire("Remise de Virement SEPA de Salaire")
                    objContenuFichier.Type_Fichier = "SALA"
                ElseIf Not IsNothing(objContenuFichier.Category_Purpose) AndAlso (objContenuFichier.Category_Purpose = "TREA" OrElse objContenuFichier.Category_Purpose = "CASH") Then
                    objRemise.Type_Remise = Traduire("Remise de Virement de Trésorerie (XML)")
                    objContenuFichier.Type_Fichier = "VSOT"
                End If
                objRemise.DateExecution = objInfoPaiemnt.ReqdExctnDt

                ' Each Remise gets its own account lookup from its own debtor IBAN, separate from
                ' the file-level issuer.
                objRemise.Compte_Emetteur = Recuperation_Info_Compte(objInfoPaiemnt.DbtrAcct.Id.Item, "EUR", "")

                ' A non-empty message counts as a problem and replaces Commentaire.
                Dim strMessageIBANControlerValidite As String = GeneralControlerValiditeIBAN(objInfoPaiemnt.DbtrAcct.Id.Item)
                If strMessageIBANControlerValidite <> "" Then
                    objContenuFichier.Commentaire = strMessageIBANControlerValidite & " pour le compte " & objInfoPaiemnt.DbtrAcct.Id.Item
                End If

                ' Unlike the file-level fallback above, this always overwrites the BIC from the
                ' lookup. "NOTPROVIDED" marks a missing agent.
                If Not IsNothing(objInfoPaiemnt.DbtrAgt) AndAlso Not IsNothing(objInfoPaiemnt.DbtrAgt.FinInstnId) AndAlso Not IsNothing(objInfoPaiemnt.DbtrAgt.FinInstnId.Item) Then
                    objRemise.Compte_Emetteur.Code_Bic = TransformeCStr(objInfoPaiemnt.DbtrAgt.FinInstnId.Item, False, True)
                Else
                    objRemise.Compte_Emetteur.Code_Bic = "NOTPROVIDED"
                End If

                objRemise.CodeOperationPourEcriture = "06"

                ' The count is the real number of transactions in the block. These counts are
                ' summed later and compared with the header NbOfTxs.
                objRemise.Nombre_Operations = objInfoPaiemnt.CdtTrfTxInf.Length

                'on parcourt toutes les Transactions
                For Each objInfoCreditTransfert As SCT.CreditTransferTransactionInformation1 In objInfoPaiemnt.CdtTrfTxInf
                    ' The amount choice is converted to CurrencyAndAmount; any other type throws
                    ' and the whole file is reported "INCONNU".
                    Dim objCurrencyAmount As SCT.CurrencyAndAmount = objInfoCreditTransfert.Amt.Item
                    ' Only building the Operation depends on FullDetail; the IBAN check and totals
                    ' below run for every transaction.
                    If objContenuFichier.FullDetail Then
                        Dim objOperation As New ZALVINIA.Operation
                        objOperation.Nom_Operant = objInfoCreditTransfert.Cdtr.Nm
                        objOperation.Montant = CType(objInfoCreditTransfert.Amt.Item, SCT.CurrencyAndAmount).Value
                        objOperation.Date_Valeur = objInfoPaiemnt.ReqdExctnDt
                        objOperation.Reference = objInfoCreditTransfert.PmtId.EndToEndId
                        If Not IsNothing(objInfoCreditTransfert.RmtInf) AndAlso (Not objInfoCreditTransfert.RmtInf.Ustrd Is Nothing) Then
                            ' Only the first unstructured remittance line becomes the label.
                            objOperation.Libelle = objInfoCreditTransfert.RmtInf.Ustrd(0)
                        End If
                        objOperation.Devise_Operation = objCurrencyAmount.Ccy
                        If objOperation.Devise_Operation <> strDeviseEC Then
                            strDeviseEC = objOperation.Devise_Operation
                            If strDeviseEC = "EUR" Then
                                intNbDecimaleEC = 2
                            Else
                                ' Decimals for a non-EUR currency come from DEV_DECIMALE in the
                                ' DEVISE table. Single quotes are doubled so the ISO code stays
                                ' inside the SQL literal.
                                intNbDecimaleEC = RecupererDonneeChamp(ListeBDD.PAYSDEVISE, "DEVISE", "DEV_DECIMALE", "DEV_ISO_DEVISE = '" & Replace(strDeviseEC, "'", "''") & "'", "", Nothing, Nothing)
                            End If
                        End If
                        objOperation.Nb_Decimale = intNbDecimaleEC

                        ' Si on a demandé de remonter la domiciliation de l'operation, alors on crée un compte_emetteur
                        If blnAddDomicialiationOperation Then
                            ' Each operation gets a fresh account holding the creditor account
                            ' number and the creditor's bank identifier.
                            objOperation.Compte_Destinataire = New Compte_Emetteur
                            With objOperation.Compte_Destinataire
                                .Numero_Compte = objInfoCreditTransfert.CdtrAcct.Id.Item
                                ' on recupere le BIC de la banque du destinataire
                                If Not IsNothing(objInfoCreditTransfert.CdtrAgt) AndAlso Not IsNothing(objInfoCreditTransfert.CdtrAgt.FinInstnId) Then
                                    ' Only a GenericIdentification3 id or a plain BIC is copied.
                                    ' Any other identifier form leaves Code_Bic as the new
                                    ' Compte_Emetteur holds it.
                                    If TypeOf objInfoCreditTransfert.CdtrAgt.FinInstnId.Item Is SCT.GenericIdentification3 Then
                                        ' Only a GenericIdentification3 id or a plain string is
                                        ' copied; any other identifier form leaves Code_Bic as the
                                        ' new account holds it.
                                        .Code_Bic = CType(objInfoCreditTransfert.CdtrAgt.FinInstnId.Item, SCT.GenericIdentification3).Id
                                    ElseIf TypeOf objInfoCreditTransfert.CdtrAgt.FinInstnId.Item Is String Then
                                        .Code_Bic = TransformeCStr(objInfoCreditTransfert.CdtrAgt.FinInstnId.Item, False, True)
                                    End If
                                Else
                                    ' "NOTPROVIDED" is set only when the agent or its FinInstnId
                                    ' is missing.
                                    .Code_Bic = "NOTPROVIDED"
                                End If
                            End With
                        End If
                        ' On ajoute l'opération à la collection
                        If objRemise.Operations Is Nothing Then objRemise.Operations = New List(Of ZALVINIA.Operation)
                        ' The list is created on the first operation, so Operations stays Nothing
                        ' when FullDetail is off or a block has no transactions.
                        objRemise.Operations.Add(objOperation)
                    End If

                    ' POUR L'ANALYSE

                    Dim strMessageIBANControlerValiditeOperation As String = GeneralControlerValiditeIBAN(objInfoCreditTransfert.CdtrAcct.Id.Item)
                    ' The creditor IBAN is checked for every transaction even without FullDetail,
                    ' and each failure replaces the previous comment.
                    If strMessageIBANControlerValiditeOperation <> "" Then
                        objContenuFichier.Commentaire = strMessageIBANControlerValiditeOperation & " pour le compte " & objInfoCreditTransfert.CdtrAcct.Id.Item
                    End If

                    ' Receives every transaction's amount and creditor account, whatever the
                    ' FullDetail setting.
                    SetPaysMontantMax(objContenuFichier, objCurrencyAmount.Value, objInfoCreditTransfert.CdtrAcct.Id.Item)
                    ' The remittance total is built only from transaction amounts.
                    objRemise.Montant_Remise.Value += objCurrencyAmount.Value
                    ' FIN ANALYSE
                Next objInfoCreditTransfert

                objContenuFichier.RemiseCollection.Add(objRemise)
                ' The global total is the sum of remittance totals. For example, blocks of 100.50
                ' and 20.00 give 120.50, which is then checked against CtrlSum.
                objContenuFichier.Montant_Global.Value += objRemise.Montant_Remise.Value
            Next objInfoPaiemnt

            ' POUR L'ANALYSE
            If objDocumentXML.pain00100102.GrpHdr.CtrlSumSpecified Then
                ' The check runs only when the header declares CtrlSum, and it is an exact
                ' inequality.
                If objDocumentXML.pain00100102.GrpHdr.CtrlSum <> objContenuFichier.Montant_Global.Value Then
                    objContenuFichier.Commentaire = Traduire("Somme de contrôle incohérente. Montant indiqué : ") & objDocumentXML.pain00100102.GrpHdr.CtrlSum & Traduire("     Montant calculé : ") & objContenuFichier.Montant_Global.Value
                End If
            End If

            ' Vérifier le nombre d'opérations
            Dim intNbOpe As Integer = 0
            ' Adds up the real transaction counts per block. For example, blocks with 3 and 2
            ' transactions give 5, which matches a header NbOfTxs of 5.
            For Each objRemise As Remise In objContenuFichier.RemiseCollection
                intNbOpe += objRemise.Nombre_Operations
            Next

            If objDocumentXML.pain00100102.GrpHdr.NbOfTxs = intNbOpe Then
                ' TOUT est OK 
            Else
                objContenuFichier.Commentaire = Traduire("Nombre d'opération incohérent. Nombre indiqué : ") & objDocumentXML.pain00100102.GrpHdr.NbOfTxs & Traduire("     Nombre trouvé : ") & intNbOpe
            End If
        Catch ex As Exception
            Dim strMessageException As String = ex.Message & ex.StackTrace

            With objContenuFichier
                .Type_Fichier = "INCONNU"
                .Commentaire = Traduire("Analyse du Fichier impossible - erreur : ") & ex.Message
                ' The exception type is kept next to the message. Here the failure text goes in
                ' Libelle_Agence, while the null-document branch puts it in Libelle_Compte.
                .TypeExceptionAnalyse = ex.GetType
                With .Compte_Emetteur
                    .Numero_Compte = "-"
                    .Libelle_Agence = Traduire("Analyse du Fichier impossible")
                    .Libelle_Compte = "-"
                End With
                .Montant_Global.Value = 0
                .Montant_Global.Currency = ""
            End With
        End Try

        Return objContenuFichier
    End Function


    ''' <summary>
    ''' Builds the SDD summary. Unlike SCT, each remittance amount is the block's declared CtrlSum,
    ''' duplicate block ids are reported, and the total transaction count is not compared with the
    ''' header.
    ''' </summary>
    Function ExtractionDetailRemiseSDD(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier

        Dim objContenuFichier As New CLSContenuFichier
        objContenuFichier.FullDetail = blnFullDetail

        ' This flag controls the duplicate-reference check below. It turns False after the first
        ' duplicate, so later blocks are no longer checked.
        Dim blnCorrectMandats As Boolean = True
        Dim strDetailErreur As String = ""

        Dim objGestionFichierXML As New GestionDesFichiers.GestionFichier(System.IO.Path.GetDirectoryName(Nom_fichier), System.IO.Path.GetFileName(Nom_fichier))

        ' As for SCT, a null result means deserialization failed, and strDetailErreur carries its
        ' message.
        Dim objDocumentXML As SDD.Document = DebitDirect.DeserialiserXMLDebitDirect(objGestionFichierXML, objGestionFichierXML.RecupererCheminFichierRemise(), strDetailErreur)

        If IsNothing(objDocumentXML) Then
            With objContenuFichier
                .Type_Fichier = "INCONNU"
                .Commentaire = Traduire("Erreur dans le fichier : ") & strDetailErreur
                With .Compte_Emetteur
                    .Numero_Compte = "-"
                    .Libelle_Agence = "-"
                    .Libelle_Compte = "Analyse du Fichier impossible"
                End With
                .Montant_Global.Value = 0
                .Montant_Global.Currency = ""
            End With
            Return objContenuFichier
        End If

        Try
            objContenuFichier.Type_Fichier = "SDD"
            ' This header value is replaced by 0 further down before the blocks are accumulated,
            ' so the final total is the sum of the block CtrlSums.
            objContenuFichier.Montant_Global.Value = objDocumentXML.CstmrDrctDbtInitn.GrpHdr.CtrlSum
            objContenuFichier.Montant_Global.Currency = "EUR"
            objContenuFichier.Reference = objDocumentXML.CstmrDrctDbtInitn.GrpHdr.MsgId

            ' The file-level issuer, its IBAN check and its BIC all come from the first block
            ' only; an empty collection throws and ends in Catch.
            objContenuFichier.Compte_Emetteur = Recuperation_Info_Compte(objDocumentXML.CstmrDrctDbtInitn.PmtInfCollection(0).CdtrAcct.Id.IBAN, "EUR", "")

            Dim strMessageIBANControlerValidite As String = GeneralControlerValiditeIBAN(objDocumentXML.CstmrDrctDbtInitn.PmtInfCollection(0).CdtrAcct.Id.IBAN)
            If strMessageIBANControlerValidite <> "" Then
                objContenuFichier.Commentaire = strMessageIBANControlerValidite & " pour le compte " & objDocumentXML.CstmrDrctDbtInitn.PmtInfCollection(0).CdtrAcct.Id.IBAN
            End If

            If Not IsNothing(objDocumentXML.CstmrDrctDbtInitn.PmtInfCollection(0).CdtrAgt) AndAlso Not IsNothing(objDocumentXML.CstmrDrctDbtInitn.PmtInfCollection(0).CdtrAgt.FinInstnId) AndAlso Not IsNothing(objDocumentXML.CstmrDrctDbtInitn.PmtInfCollection(0).CdtrAgt.FinInstnId.BIC) Then
                objContenuFichier.Compte_Emetteur.Code_Bic = TransformeCStr(objDocumentXML.CstmrDrctDbtInitn.PmtInfCollection(0).CdtrAgt.FinInstnId.BIC, False, True)
            Else
                objContenuFichier.Compte_Emetteur.Code_Bic = "NOTPROVIDED"
            End If

            'Gestion des décimales
            Dim strDeviseEC As String = ""
            Dim intNbDecimaleEC As Integer = 2

            objContenuFichier.Montant_Global.Value = 0
            ' Keyed by PmtInfId; Hashtable.Add throws ArgumentException on a duplicate key, and
            ' that is how repeated references are detected.
            Dim objHashRemise As New Collections.Hashtable
            For Each objInfoPaiemnt As SDD.PaymentInstructionInformation4 In objDocumentXML.CstmrDrctDbtInitn.PmtInfCollection
                Dim objRemise As New Remise

                ' Si le bloc PmtInf contient une remise , on le traite
                ' à ce stade , les coordonnees de la société sont connue
                objRemise.Reference_Remise = objInfoPaiemnt.PmtInfId
                ' SeqTp and the local instrument are empty when the block has no PmtTpInf.
                objRemise.SeqTp_Remise = If(objInfoPaiemnt.PmtTpInf Is Nothing, "", objInfoPaiemnt.PmtTpInf.SeqTp.ToString)
                objRemise.LclInstr_Remise = If(objInfoPaiemnt.PmtTpInf Is Nothing, "", objInfoPaiemnt.PmtTpInf.LclInstrm.Cd)
                ' The file-level LclInstrm is overwritten by each block, but the B2B test below
                ' uses the current block's value.
                objContenuFichier.LclInstrm = If(objInfoPaiemnt.PmtTpInf Is Nothing, "", objInfoPaiemnt.PmtTpInf.LclInstrm.Cd)

                ' Valeur par défaut pour Particulier
                objRemise.CodeOperationPourEcriture = "A1"
                ' A B2B block gives code "A2" instead of the "A1" default. Type_Fichier "SDD B2B"
                ' is never reset, so one B2B block marks the whole file.
                If objContenuFichier.LclInstrm = "B2B" Then
                    ' Valeur par défaut pour Entreprise 
                    objContenuFichier.Type_Fichier = "SDD B2B"
                    objContenuFichier.CodeOperation = TypeFichier.SDD_B2B
                    objRemise.CodeOperationPourEcriture = "A2"
                End If

                ' Example: a B2B block with sequence type RCUR yields "Remise de Prélèvement SEPA
                ' B2B (RCUR)"; a block without PmtTpInf yields "Remise de Prélèvement SEPA ()".
                objRemise.Type_Remise = "Remise de Prélèvement SEPA" & If(objContenuFichier.LclInstrm = "B2B", " B2B", "") & " (" & objRemise.SeqTp_Remise & ")"
                objRemise.DateExecution = objInfoPaiemnt.ReqdColltnDt
                ' The declared block sum is trusted as is; the transactions are not summed to
                ' check it.
                objRemise.Montant_Remise.Value = objInfoPaiemnt.CtrlSum
                objRemise.Montant_Remise.Currency = "EUR"
                ' A count of zero or less leaves Nombre_Operations at its default and only sets
                ' the comment.
                If objInfoPaiemnt.NbOfTxs > 0 Then objRemise.Nombre_Operations = objInfoPaiemnt.NbOfTxs Else objContenuFichier.Commentaire = "Nombre de transactions de la remise absent"
                objRemise.Compte_Emetteur = Recuperation_Info_Compte(objInfoPaiemnt.CdtrAcct.Id.IBAN, "EUR", "")
                ' The creditor scheme number is the first Othr id, or empty when none is present.
                objRemise.Compte_Emetteur.Numero_Emetteur = If(objInfoPaiemnt.CdtrSchmeId.Id.PrvtId.OthrCollection.Count > 0, objInfoPaiemnt.CdtrSchmeId.Id.PrvtId.OthrCollection(0).Id, "")
                If Not IsNothing(objInfoPaiemnt.CdtrAgt) AndAlso Not IsNothing(objInfoPaiemnt.CdtrAgt.FinInstnId) AndAlso Not IsNothing(objInfoPaiemnt.CdtrAgt.FinInstnId.BIC) Then
                    objRemise.Compte_Emetteur.Code_Bic = TransformeCStr(objInfoPaiemnt.CdtrAgt.FinInstnId.BIC, False, True)
                Else
                    objRemise.Compte_Emetteur.Code_Bic = "NOTPROVIDED"
                End If

                ' on parcourt toutes les Transactions
                For Each objInfoDebitTransfert As SDD.DirectDebitTransactionInformation9 In objInfoPaiemnt.DrctDbtTxInfCollection
                    If objContenuFichier.FullDetail Then
                        Dim objOperation As New ZALVINIA.Operation
                        objOperation.Nom_Operant = objInfoDebitTransfert.Dbtr.Nm
                        objOperation.Montant = objInfoDebitTransfert.InstdAmt.Value
                        objOperation.Date_Valeur = objInfoPaiemnt.ReqdColltnDt
                        objOperation.Reference = objInfoDebitTransfert.PmtId.EndToEndId
                        ' An absent or empty remittance collection simply leaves Libelle unset.
                        If Not IsNothing(objInfoDebitTransfert.RmtInf) AndAlso Not IsNothing(objInfoDebitTransfert.RmtInf.UstrdCollection) AndAlso objInfoDebitTransfert.RmtInf.UstrdCollection.Count > 0 Then
                            objOperation.Libelle = objInfoDebitTransfert.RmtInf.UstrdCollection(0)
                        End If
                        objOperation.Devise_Operation = objInfoDebitTransfert.InstdAmt.Ccy
                        If objOperation.Devise_Operation <> strDeviseEC Then
                            strDeviseEC = objOperation.Devise_Operation
                            If strDeviseEC = "EUR" Then
                                intNbDecimaleEC = 2
                            Else
                                ' Same cached DEV_DECIMALE lookup as for SCT, shared across all
                                ' blocks of this file.
                                intNbDecimaleEC = RecupererDonneeChamp(ListeBDD.PAYSDEVISE, "DEVISE", "DEV_DECIMALE", "DEV_ISO_DEVISE = '" & Replace(strDeviseEC, "'", "''") & "'", "", Nothing, Nothing)
                            End If
                        End If
                        objOperation.Nb_Decimale = intNbDecimaleEC

                        ' Si on a demandé de remonter la domiciliation de l'operation, alors on crée un compte_emetteur
                        If blnAddDomicialiationOperation Then
                            objOperation.Compte_Destinataire = New Compte_Emetteur
                            With objOperation.Compte_Destinataire
                                .Numero_Compte = objInfoDebitTransfert.DbtrAcct.Id.IBAN
                                ' on recupere le BIC de la banque du destinataire
                                If Not IsNothing(objInfoDebitTransfert.DbtrAgt) AndAlso Not IsNothing(objInfoDebitTransfert.DbtrAgt.FinInstnId) AndAlso Not IsNothing(objInfoDebitTransfert.DbtrAgt.FinInstnId.BIC) Then
                                    ' The debtor BIC is copied without going through
                                    ' TransformeCStr, unlike the block-level BIC.
                                    .Code_Bic = objInfoDebitTransfert.DbtrAgt.FinInstnId.BIC
                                Else
                                    .Code_Bic = "NOTPROVIDED"
                                End If
                            End With
                        End If
                        ' The mandate reference is read only in full-detail mode.
                        objOperation.Reference_Mandat = objInfoDebitTransfert.DrctDbtTx.MndtRltdInf.MndtId
                        ' On ajoute l'opération à la collection
                        If objRemise.Operations Is Nothing Then objRemise.Operations = New List(Of ZALVINIA.Operation)
                        objRemise.Operations.Add(objOperation)
                    End If

                    ' POUR L'ANALYSE
                    Dim strMessageIBANControlerValiditeOperation As String = GeneralControlerValiditeIBAN(objInfoDebitTransfert.DbtrAcct.Id.IBAN)
                    ' Every debtor IBAN is checked whatever the FullDetail setting, and each
                    ' failure replaces the previous comment.
                    If strMessageIBANControlerValiditeOperation <> "" Then
                        objContenuFichier.Commentaire = strMessageIBANControlerValiditeOperation & " pour le compte " & objInfoDebitTransfert.DbtrAcct.Id.IBAN
                    End If
                    ' FIN ANALYSE
                Next objInfoDebitTransfert

                ' Example: ids A, B, A make the third Add throw, so the comment names A and no
                ' later block is checked.
                If blnCorrectMandats Then
                    Try
                        objHashRemise.Add(objRemise.Reference_Remise, objRemise)
                    Catch ex As System.ArgumentException
                        blnCorrectMandats = False ' On clos le Try pour les futurs passages
                        objContenuFichier.Commentaire = "La référence de remise " & objRemise.Reference_Remise & " n'est pas unique"
                    End Try
                End If


                ' A block with a duplicate reference is still added and counted in the total.
                objContenuFichier.RemiseCollection.Add(objRemise)
                objContenuFichier.Montant_Global.Value += objRemise.Montant_Remise.Value
            Next objInfoPaiemnt

            ' POUR L'ANALYSE
            'ici, comparer CtrlSum de la racine avec objDocumentXML.CstmrDrctDbtInitn.GrpHdr.CtrlSum
            If objDocumentXML.CstmrDrctDbtInitn.GrpHdr.objCtrlSumSpecified Then
                ' Compares the header CtrlSum with the sum of block CtrlSums. For example, a
                ' header of 150 with blocks of 100 and 40 gives the mismatch message.
                If objDocumentXML.CstmrDrctDbtInitn.GrpHdr.CtrlSum <> objContenuFichier.Montant_Global.Value Then
                    objContenuFichier.Commentaire = "Somme de contrôle incohérente. Montant indiqué : " & objDocumentXML.CstmrDrctDbtInitn.GrpHdr.CtrlSum & "     Montant calculé : " & objContenuFichier.Montant_Global.Value
                End If
            End If

            ' gblnMandatOK is only read here; nothing in this function sets it.
            If Not gblnMandatOK Then
                objContenuFichier.Commentaire = "Caractère interdit dans les références de mandats "
            End If
        Catch ex As Exception
            With objContenuFichier
                .Type_Fichier = "INCONNU"
                ' Same fallback as for SCT, but with untranslated text and the failure message in
                ' Libelle_Compte.
                .Commentaire = "Analyse du Fichier SDD impossible - erreur : " & ex.Message
                .TypeExceptionAnalyse = ex.GetType
                With .Compte_Emetteur
                    .Numero_Compte = "-"
                    .Libelle_Agence = "-"
                    .Libelle_Compte = "Analyse du Fichier impossible"
                End With
                .Montant_Global.Value = 0
                .Montant_Global.Currency = ""
            End With
        End Try

        Return objContenuFichier
    End Function

#End Region

End Module
