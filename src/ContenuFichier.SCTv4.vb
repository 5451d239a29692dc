' Reads a SEPA credit transfer file in its v4 XML layout and turns it into a CLSContenuFichier
' summary: the issuing account, one Remise per payment information block, optionally one Operation
' per transaction, and a global total. The function deserialises the file, then walks the payment
' blocks in order. For each block it works out the kind of transfer from the category purpose and
' local instrument codes, looks up the debtor account through Recuperation_Info_Compte and checks
' IBANs with GeneralControlerValiditeIBAN. Category_Purpose, CodeOperation and Type_Fichier live
' on the shared result object and carry over from one block to the next, so the last block
' processed decides the file-level type. A file that cannot be deserialised, or an exception
' raised while walking it, yields a result typed INCONNU with an explanatory comment instead of an
' error.
Imports SoldeLia.Tiers
Imports SoldeLia.BaseDeDonnees
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.IO
Imports SoldeLia.General
Imports System.Data.SqlClient

Partial Public Module ContenuFichier

#Region "Recuperation du contenu des fichiers"

#Region "Sepa v4"
    ''' <summary>
    ''' Returns the parsed summary of the file at Nom_fichier. blnFullDetail asks for one Operation
    ''' per transaction on each Remise. blnAddDomicialiationOperation also attaches the creditor
    ''' IBAN and BIC to each of those operations, so it has no effect unless blnFullDetail is True.
    ''' </summary>
    Public Function ExtractionDetailRemiseSCTv4(ByVal Nom_fichier As String, ByVal blnFullDetail As Boolean, ByVal blnAddDomicialiationOperation As Boolean) As CLSContenuFichier

        ' FullDetail is stored on the result and read back further down to decide whether
        ' operations are built, so the flag travels with the returned object.
        Dim InfosFichier As New CLSContenuFichier
        InfosFichier.FullDetail = blnFullDetail
        Dim msgResult As String = ""

        ' The deserialiser is given the path returned by RecupererCheminFichierRemise rather than
        ' Nom_fichier itself. msgResult is handed along, and its text is what ends up in the error
        ' comment when no document comes back.
        Dim GestionnaireFich As New GestionDesFichiers.GestionFichier(Path.GetDirectoryName(Nom_fichier), Path.GetFileName(Nom_fichier))
        Dim objDoc As SCTv4.Document = CreditTransfert.DeserialiserXMLCreditTransferSCTv4(GestionnaireFich.RecupererCheminFichierRemise, msgResult)

        ' A Nothing document means the XML could not be read. The result is filled with
        ' placeholder account values and a zero amount with no currency, so callers can still
        ' display it. Only this failure branch passes its messages through General.Traduire.
        If IsNothing(objDoc) Then
            With InfosFichier
                .Type_Fichier = "INCONNU"
                .Commentaire = General.Traduire("Erreur dans le fichier : ") & msgResult
                With .Compte_Emetteur
                    .Numero_Compte = "-"
                    .Libelle_Agence = "-"
                    .Libelle_Compte = General.Traduire("Analyse du Fichier impossible")
                End With
                .Montant_Global.Value = 0
                .Montant_Global.Currency = ""
            End With

        Else
            Try
                ' Defaults applied before the blocks are classified: a readable v4 file starts as
                ' SCT in euros, and the group header message id becomes the file reference.
                ' Type_Fichier may be replaced later by the purpose-based branches.
                InfosFichier.Type_Fichier = "SCT"
                InfosFichier.Montant_Global.Currency = "EUR"
                InfosFichier.Reference = objDoc.CstmrCdtTrfInitn.GrpHdr.MsgId

                ' The issuing account of the whole file is taken from the first payment block
                ' only. An empty PmtInfCollection throws here and ends in the Catch.
                InfosFichier.Compte_Emetteur = Recuperation_Info_Compte(objDoc.CstmrCdtTrfInitn.PmtInfCollection(0).DbtrAcct.Id.IBAN, "EUR", "")
                ' The BIC from the block's debtor agent is used only when the account lookup did
                ' not supply one. When there is no agent or no institution id, the marker
                ' NOTPROVIDED is stored instead.
                If IsNothing(InfosFichier.Compte_Emetteur.Code_Bic) Then
                    If Not objDoc.CstmrCdtTrfInitn.PmtInfCollection(0).DbtrAgt Is Nothing AndAlso Not objDoc.CstmrCdtTrfInitn.PmtInfCollection(0).DbtrAgt.FinInstnId Is Nothing Then
                        InfosFichier.Compte_Emetteur.Code_Bic = General.TransformeCStr(objDoc.CstmrCdtTrfInitn.PmtInfCollection(0).DbtrAgt.FinInstnId.BIC, False, True)
                    Else
                        InfosFichier.Compte_Emetteur.Code_Bic = "NOTPROVIDED"
                    End If
                End If
                ' The global amount is rebuilt from the individual transaction amounts below
                ' rather than taken from the header, so it can be checked against the header
                ' control sum at the end.
                InfosFichier.Montant_Global.Value = 0

                For Each PmtInf As SCTv4.PaymentInstructionInformation3 In objDoc.CstmrCdtTrfInitn.PmtInfCollection

                    ' As soon as a block is recognised by IsXCT, the function returns with
                    ' Type_Fichier XCT. Remise objects added for earlier blocks stay in
                    ' RemiseCollection, and Montant_Global then holds only their partial total.
                    If Not IsNothing(PmtInf.PmtTpInf) AndAlso IsXCT(PmtInf) Then
                        InfosFichier.Type_Fichier = "XCT"
                        Return InfosFichier
                    End If

                    ' gotCategoryPurpose records whether this block supplied its own code, so the
                    ' INST handling below knows whether to add a suffix to the code or replace it.
                    Dim gotCategoryPurpose As Boolean = False
                    ' Category_Purpose is not cleared between blocks, so a block without a
                    ' category purpose keeps the code of the previous block. The Select Case sets
                    ' CodeOperation only for CASH, TREA and SALA. For other codes, CodeOperation
                    ' keeps its existing value until a branch of the chain below sets it.
                    If Not IsNothing(PmtInf.PmtTpInf) AndAlso Not IsNothing(PmtInf.PmtTpInf.CtgyPurp) AndAlso Not IsNothing(PmtInf.PmtTpInf.CtgyPurp.Cd) AndAlso PmtInf.PmtTpInf.CtgyPurp.Cd.Length > 0 Then
                        InfosFichier.Category_Purpose = PmtInf.PmtTpInf.CtgyPurp.Cd.ToString
                        gotCategoryPurpose = True
                        Select Case PmtInf.PmtTpInf.CtgyPurp.Cd
                            Case "CASH"
                                InfosFichier.CodeOperation = TypeFichier.SCTv4_CASH
                            Case "TREA"
                                InfosFichier.CodeOperation = TypeFichier.SCTv4_TREA
                            Case "SALA"
                                InfosFichier.CodeOperation = TypeFichier.SCTv4_Salaire
                        End Select
                    End If

                    ' The local instrument code INST marks an instant transfer. The purpose is
                    ' then turned into its instant variant, so SALA becomes SALA_INST. When this
                    ' block has no purpose of its own, the value becomes plain INST, which also
                    ' overwrites any code left by a previous block.
                    If Not IsNothing(PmtInf.PmtTpInf) AndAlso Not IsNothing(PmtInf.PmtTpInf.LclInstrm) AndAlso Not IsNothing(PmtInf.PmtTpInf.LclInstrm.Cd) AndAlso PmtInf.PmtTpInf.LclInstrm.Cd.Length > 0 Then
                        If PmtInf.PmtTpInf.LclInstrm.Cd.ToString.Equals("INST") Then
                            InfosFichier.CodeOperation = TypeFichier.SCTv4_INST
                            InfosFichier.Type_Fichier = "INST"
                            InfosFichier.LclInstrm = "INST"
                            If gotCategoryPurpose Then
                                InfosFichier.Category_Purpose = InfosFichier.Category_Purpose & "_INST"
                            Else
                                InfosFichier.Category_Purpose = "INST"
                            End If
                        End If
                    End If

                    ' One Remise is created per payment block. It keeps the generic label when no
                    ' branch of the chain below matches.
                    Dim Rmse As New Remise
                    Rmse.Reference_Remise = PmtInf.PmtInfId
                    Rmse.Type_Remise = "Virement SEPA v4"

                    ' The chain maps Category_Purpose to a label, a Type_Fichier and usually a
                    ' CodeOperation. Branches are tested from the top and the first match wins. A
                    ' code that is not listed leaves Type_Fichier as it was, which is SCT, INST or
                    ' the value from a previous block.
                    If Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "SALA" Then
                        Rmse.Type_Remise = "Virement SEPA v4 de Salaire"
                        InfosFichier.Type_Fichier = "SALA"
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso (InfosFichier.Category_Purpose = "TREA" OrElse InfosFichier.Category_Purpose = "CASH") Then
                        ' TREA and CASH are both matched at this branch. Either one gives
                        ' Type_Fichier VSOT, and CodeOperation keeps the value set by the Select
                        ' Case above.
                        Rmse.Type_Remise = "Virement de Trésorerie (XML v4)"
                        InfosFichier.Type_Fichier = "VSOT"
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso (InfosFichier.Category_Purpose = "VSOT" OrElse InfosFichier.Category_Purpose = "TREA") Then
                        Rmse.Type_Remise = "Virement de Trésorerie"
                        InfosFichier.Type_Fichier = "TREA"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_TREA
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "CASH" Then
                        Rmse.Type_Remise = "Virement de Nivellement"
                        InfosFichier.Type_Fichier = "CASH"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_CASH
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "GOVT" Then
                        Rmse.Type_Remise = "Virement Administratif"
                        InfosFichier.Type_Fichier = "GOVT"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_GOVT
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "SUPP" Then
                        Rmse.Type_Remise = "Virement Fournisseur"
                        InfosFichier.Type_Fichier = "SUPP"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_SUPP

                        'Nouvelles Purposes du Code :
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "CORT" Then
                        Rmse.Type_Remise = "Virement SEPA (Virement de règlement d'une opé. de marché)"
                        InfosFichier.Type_Fichier = "CORT"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_CORT
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "DIVI" Then
                        Rmse.Type_Remise = "Virement SEPA (Paiement d'un dividende)"
                        InfosFichier.Type_Fichier = "DIVI"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_DIVI
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "INTE" Then
                        Rmse.Type_Remise = "Virement SEPA (Paiement d'intérêts)"
                        InfosFichier.Type_Fichier = "INTE"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_INTE
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "LOAN" Then
                        Rmse.Type_Remise = "Virement SEPA (Virement de prêt ou emprunt)"
                        InfosFichier.Type_Fichier = "LOAN"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_LOAN
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "PENS" Then
                        Rmse.Type_Remise = "Virement SEPA (Paiement de pension)"
                        InfosFichier.Type_Fichier = "PENS"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_PENS
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "SECU" Then
                        Rmse.Type_Remise = "Virement SEPA (Paiement de titres)"
                        InfosFichier.Type_Fichier = "SECU"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_SECU
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "SSBE" Then
                        Rmse.Type_Remise = "Virement SEPA (Paiement des aides sociales)"
                        InfosFichier.Type_Fichier = "SSBE"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_SSBE
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "TAXS" Then
                        Rmse.Type_Remise = "Virement SEPA (Paiement de taxes)"
                        InfosFichier.Type_Fichier = "TAXS"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_TAXS
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "TRAD" Then
                        Rmse.Type_Remise = "Virement SEPA (Paiement commercial)"
                        InfosFichier.Type_Fichier = "TRAD"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_TRAD
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "VATX" Then
                        Rmse.Type_Remise = "Virement SEPA (Paiement de TVA)"
                        InfosFichier.Type_Fichier = "VATX"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_VATX
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "HEDG" Then
                        Rmse.Type_Remise = "Virement SEPA (Paiement de dérivés)"
                        InfosFichier.Type_Fichier = "HEDG"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_HEDG
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "INTC" Then
                        Rmse.Type_Remise = "Virement SEPA (Paiement intracompagnie hors trésorerie)"
                        InfosFichier.Type_Fichier = "INTC"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_INTC
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "WHLD" Then
                        Rmse.Type_Remise = "Virement SEPA (Paiement de retenues à la source)"
                        InfosFichier.Type_Fichier = "WHLD"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_WHLD

                        ' now lets check for instant transfer :
                        ' transfert instantané
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "INST" Then
                        ' Plain INST comes from an instant transfer with no category purpose. This
                        ' branch does not touch CodeOperation, which keeps SCTv4_INST from the
                        ' local instrument check.
                        Rmse.Type_Remise = "Virement Instantané"
                        InfosFichier.Type_Fichier = "INST"
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "SALA_INST" Then
                        Rmse.Type_Remise = "Virement de Salaire (instantané)"
                        InfosFichier.Type_Fichier = "SALA_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_SALA_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso (InfosFichier.Category_Purpose = "VSOT_INST" OrElse InfosFichier.Category_Purpose = "TREA_INST") Then
                        ' VSOT_INST arises when the file itself carries VSOT as its category
                        ' purpose with the INST instrument. It maps to the same treasury instant
                        ' type as TREA_INST.
                        Rmse.Type_Remise = "Virement de Trésorerie (instantané)"
                        InfosFichier.Type_Fichier = "TREA_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_TREA_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "CASH_INST" Then
                        Rmse.Type_Remise = "Virement de Nivellement (instantané)"
                        InfosFichier.Type_Fichier = "CASH_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_CASH_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "GOVT_INST" Then
                        Rmse.Type_Remise = "Virement Administratif (instantané)"
                        InfosFichier.Type_Fichier = "GOVT_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_GOVT_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "SUPP_INST" Then
                        Rmse.Type_Remise = "Virement Fournisseur (instantané)"
                        InfosFichier.Type_Fichier = "SUPP_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_SUPP_INST

                        'Nouvelles Purposes du Code :
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "CORT_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Virement de règlement d'une opé. de marché)"
                        InfosFichier.Type_Fichier = "CORT_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_CORT_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "DIVI_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Paiement d'un dividende)"
                        InfosFichier.Type_Fichier = "DIVI_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_DIVI_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "INTE_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Paiement d'intérêts)"
                        InfosFichier.Type_Fichier = "INTE_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_INTE_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "LOAN_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Virement de prêt ou emprunt)"
                        InfosFichier.Type_Fichier = "LOAN_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_LOAN_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "PENS_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Paiement de pension)"
                        InfosFichier.Type_Fichier = "PENS_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_PENS_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "SECU_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Paiement de titres)"
                        InfosFichier.Type_Fichier = "SECU_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_SECU_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "SSBE_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Paiement des aides sociales)"
                        InfosFichier.Type_Fichier = "SSBE_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_SSBE_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "TAXS_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Paiement de taxes)"
                        InfosFichier.Type_Fichier = "TAXS_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_TAXS_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "TRAD_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Paiement commercial)"
                        InfosFichier.Type_Fichier = "TRAD_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_TRAD_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "VATX_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Paiement de TVA)"
                        InfosFichier.Type_Fichier = "VATX_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_VATX_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "HEDG_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Paiement de dérivés)"
                        InfosFichier.Type_Fichier = "HEDG_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_HEDG_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "INTC_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Paiement intracompagnie hors trésorerie)"
                        InfosFichier.Type_Fichier = "INTC_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_INTC_INST
                    ElseIf Not InfosFichier.Category_Purpose Is Nothing AndAlso InfosFichier.Category_Purpose = "WHLD_INST" Then
                        Rmse.Type_Remise = "Virement Instantané (Paiement de retenues à la source)"
                        InfosFichier.Type_Fichier = "WHLD_INST"
                        InfosFichier.CodeOperation = TypeFichier.SCTv4_WHLD_INST

                    End If

                    ' The remise amount is the block's declared CtrlSum and its count is the
                    ' declared NbOfTxs. Neither is recomputed from the transactions.
                    Rmse.DateExecution = PmtInf.ReqdExctnDt
                    Rmse.Montant_Remise.Value = PmtInf.CtrlSum
                    Rmse.Montant_Remise.Currency = "EUR"
                    Rmse.Nombre_Operations = CDec(PmtInf.NbOfTxs)

                    ' Each remise looks up its own debtor account, which may differ from the
                    ' file-level account taken from the first block.
                    Rmse.Compte_Emetteur = Recuperation_Info_Compte(PmtInf.DbtrAcct.Id.IBAN, "EUR", "")

                    ' A non-empty message means the IBAN failed validation. Commentaire is
                    ' assigned, not appended, so only the most recent failing debtor or creditor
                    ' IBAN is reported.
                    Dim msg_result As String = GeneralControlerValiditeIBAN(PmtInf.DbtrAcct.Id.IBAN)
                    If msg_result <> "" Then
                        InfosFichier.Commentaire = msg_result & " pour le compte " & PmtInf.DbtrAcct.Id.IBAN
                    End If

                    ' Unlike the file-level account, the remise BIC is always overwritten here,
                    ' either from the debtor agent or with NOTPROVIDED.
                    If Not PmtInf.DbtrAgt Is Nothing AndAlso Not PmtInf.DbtrAgt.FinInstnId Is Nothing AndAlso Not PmtInf.DbtrAgt.FinInstnId.BIC Is Nothing Then
                        Rmse.Compte_Emetteur.Code_Bic = General.TransformeCStr(PmtInf.DbtrAgt.FinInstnId.BIC, False, True)
                    Else
                        Rmse.Compte_Emetteur.Code_Bic = "NOTPROVIDED"
                    End If
                    ' Every v4 remise receives the same code 06, whatever its category purpose.
                    Rmse.CodeOperationPourEcriture = "06"

                    If InfosFichier.FullDetail Then
                        ' The decimal count is cached per block, because codeDevisePrecedente and
                        ' newNbDec are reset for each payment block. The database is queried for
                        ' the first currency seen and again each time a transaction's currency
                        ' differs from the previous one. For the currencies EUR, EUR, USD, EUR
                        ' that makes three queries: the first EUR, then USD, then EUR again.
                        Dim codeDevisePrecedente As String = ""
                        Dim newNbDec As Integer = 2
                        For Each CctTRf As SCTv4.CreditTransferTransactionInformation10 In PmtInf.CdtTrfTxInfCollection
                            Dim Op As New ZALVINIA.Operation
                            Op.Nom_Operant = CctTRf.Cdtr.Nm
                            Op.Montant = CctTRf.Amt.InstdAmt.Value
                            Op.Date_Valeur = PmtInf.ReqdExctnDt
                            Op.Reference = CctTRf.PmtId.EndToEndId
                            ' Only the first unstructured remittance line becomes the label.
                            ' Further lines are ignored, and the label stays unset when there are
                            ' none.
                            If Not IsNothing(CctTRf.RmtInf) AndAlso Not IsNothing(CctTRf.RmtInf.UstrdCollection) AndAlso CctTRf.RmtInf.UstrdCollection.Count > 0 Then
                                Op.Libelle = CctTRf.RmtInf.UstrdCollection(0)
                            End If
                            Op.Devise_Operation = CctTRf.Amt.InstdAmt.Ccy
                            If Op.Devise_Operation <> codeDevisePrecedente Then
                                codeDevisePrecedente = Op.Devise_Operation
                                ' Reads DEV_DECIMALE from the DEVISE table for the ISO currency
                                ' code. Single quotes are doubled so the code can be embedded in
                                ' the SQL literal.
                                newNbDec = CInt(RecupererDonneeChamp(BaseDeDonnees.ListeBDD.PAYSDEVISE, "DEVISE", "DEV_DECIMALE", "DEV_ISO_DEVISE = '" & Replace(codeDevisePrecedente, "'", "''") & "'", "", Nothing, Nothing))
                            End If
                            Op.Nb_Decimale = newNbDec

                            ' SetPaysMontantMax receives the amount as a Double together with the
                            ' creditor IBAN. The Double is then converted back to Decimal and
                            ' stored in the transaction. Op.Montant was read before this call.
                            ' When FullDetail is set, the call runs twice per transaction: once
                            ' here and once in the totals loop.
                            Dim montant As Double = Convert.ToDouble(CctTRf.Amt.InstdAmt.Value)
                            SetPaysMontantMax(InfosFichier, montant, CctTRf.CdtrAcct.Id.IBAN)
                            CctTRf.Amt.InstdAmt.Value = CDec(montant)

                            ' Creditor details are copied as they appear in the file. The BIC is
                            ' not passed through TransformeCStr the way the debtor BIC is, and a
                            ' missing agent gives NOTPROVIDED.
                            If blnAddDomicialiationOperation Then
                                Op.Compte_Destinataire = New Compte_Emetteur
                                With Op.Compte_Destinataire
                                    .Numero_Compte = CctTRf.CdtrAcct.Id.IBAN
                                    If Not CctTRf.CdtrAgt Is Nothing AndAlso Not CctTRf.CdtrAgt.FinInstnId Is Nothing AndAlso Not CctTRf.CdtrAgt.FinInstnId.BIC Is Nothing Then
                                        .Code_Bic = CctTRf.CdtrAgt.FinInstnId.BIC
                                    Else
                                        .Code_Bic = "NOTPROVIDED"
                                    End If
                                End With
                            End If
                            ' The operations list is only created here when the remise does not
                            ' have one yet.
                            If Rmse.Operations Is Nothing Then
                                Rmse.Operations = New List(Of ZALVINIA.Operation)
                            End If
                            Rmse.Operations.Add(Op)

                        Next
                    End If

                    ' This loop runs whatever the value of FullDetail. It adds each instructed
                    ' amount to the file total, passes each amount through SetPaysMontantMax and
                    ' validates every creditor IBAN. For example, one block with a transaction of
                    ' 100.00 and another with 250.50 and 49.50 give a Montant_Global of 400.00.
                    For Each CctTRf As SCTv4.CreditTransferTransactionInformation10 In PmtInf.CdtTrfTxInfCollection
                        ' The amount is added to the total before this loop's SetPaysMontantMax
                        ' call writes its value back.
                        InfosFichier.Montant_Global.Value += CctTRf.Amt.InstdAmt.Value

                        Dim montant As Double = Convert.ToDouble(CctTRf.Amt.InstdAmt.Value)
                        SetPaysMontantMax(InfosFichier, montant, CctTRf.CdtrAcct.Id.IBAN)
                        CctTRf.Amt.InstdAmt.Value = CDec(montant)

                        ' The same overwrite rule applies as for the debtor IBAN: a later failing
                        ' IBAN replaces the earlier message.
                        Dim msg_result_ As String = GeneralControlerValiditeIBAN(CctTRf.CdtrAcct.Id.IBAN)
                        If msg_result_ <> "" Then
                            InfosFichier.Commentaire = msg_result_ & " pour le compte " & CctTRf.CdtrAcct.Id.IBAN
                        End If
                    Next

                    ' The remise is added only after all its transactions have been processed. An
                    ' exception part-way through a block leaves that block out of
                    ' RemiseCollection.
                    InfosFichier.RemiseCollection.Add(Rmse)
                Next

                ' The header control sum is compared only when the file flags it as present. For
                ' example, a declared 1500.00 against transactions summing to 1400.00 appends both
                ' figures to Commentaire, after any IBAN message already there.
                If objDoc.CstmrCdtTrfInitn.GrpHdr.objCtrlSumSpecified AndAlso objDoc.CstmrCdtTrfInitn.GrpHdr.CtrlSum <> InfosFichier.Montant_Global.Value Then
                    InfosFichier.Commentaire &= "Somme de contrôle incohérente. Montant indiqué : " & CStr(objDoc.CstmrCdtTrfInitn.GrpHdr.CtrlSum) & "     Montant calculé : " & CStr(InfosFichier.Montant_Global.Value)
                End If

            Catch ex As Exception
                ' Any exception raised while walking the document ends here, such as a missing
                ' debtor or creditor account id. The result is reset to INCONNU with the exception
                ' message and type. Remises and operations already collected stay in
                ' RemiseCollection.
                With InfosFichier
                    .Type_Fichier = "INCONNU"
                    .Commentaire = "Analyse du Fichier SCT impossible - erreur : " & ex.Message
                    .TypeExceptionAnalyse = ex.GetType
                    .Compte_Emetteur.Numero_Compte = "-"
                    .Compte_Emetteur.Libelle_Agence = "-"
                    .Compte_Emetteur.Libelle_Compte = "Analyse du Fichier impossible"
                    .Montant_Global.Value = 0
                    .Montant_Global.Currency = ""
                End With

            End Try
        End If

        ' Both the failed-deserialisation path and the parsed path return here; only the XCT case
        ' returns earlier.
        Return InfosFichier

    End Function

#End Region

#End Region

End Module
