' Integrates received SEPAmail/SMR messages into the database and records one report entry per
' message. PSR status reports find the related payment requests and hand each one to
' RelevesIntegrationLigneSMRPSR. P14 activation reports update a DEMANDE_REGLEMENT row and add
' history to HISTO_DRE. P13 requests create a remittance, a request and its history. Enrollments
' set or clear the debtor's QXBAN. P13 and enrollment share SMRDomiciliationDestinataire, which
' finds a debtor's domiciliation or creates one. Callers pass counters and an error string ByRef,
' and a False result reports a blocking error.
Imports General
Imports CstCs
Imports System.Xml
Imports System.Runtime.InteropServices.Marshal

Partial Public Module Releve

    ''' <summary>
    ''' Cette Fonction gere l'intégration d'un PSR (pain.002).
    ''' Les Class utilisées pour l'import de fichier sont dans le DocSepamailFactory.
    ''' </summary>
    ''' <param name="strCheminFichier">Nom complet du fichier à intégrer dans la BDD. (Le fichier doit être copié dans le répertoire "AncienRepertoire")</param>
    ''' <param name="docPSR">Fichier au Format Xml à Intégrer en BDD. C'est un document Xml</param>
    ''' <param name="lstRapportFormate">Liste de Rapport Formaté, passé en paramètre ByRef. (chaque entrée de la liste correspond à un fichier) </param>
    ''' <returns>True si tout est OK, False en cas d'erreur </returns>
    ''' <remarks></remarks>
    Public Function RelevesIntegrationSMR_PSR(ByVal strCheminFichier As String, ByRef docPSR As pain_002_001_03.Document, ByRef lstRapportFormate As List(Of String)) As Boolean
        ' Any exception, including one raised inside a per-request call, is caught below and turns
        ' the whole result into False. The early exits and the end of the method all return True.
        Try
            ' A Nothing document is skipped silently: nothing is recorded and the function still
            ' returns True.
            If Not (docPSR Is Nothing) Then

                ' The file is recorded as integrated before its content is examined, so it is
                ' recorded even when no request matches.
                AjoutIntegrationFichier(strCheminFichier)

                ' This resets a module-level write counter at the start of each PSR file.
                intNbEcrituresFaites = 0 'Init nb ecritures;

                ' These values fill the fixed ten-column report line written when no request is
                ' found. Apart from the file path they keep their placeholder values, and
                ' intNumEcriture is still 0 at that point.
                Dim strSMR_FilePath As String = strCheminFichier
                Dim strPAIN_Journal_Code As String = "--"
                Dim strPAIN_Journal_Name As String = "--"
                Dim intNumEcriture As Integer = 0
                Dim intSlipNumber As Integer = 0
                Dim Libelle As String = "--"
                Dim Description As String = "--"
                Dim num_paiement As String = "0"
                Dim strREM_Id As String = String.Empty
                Dim strREM_Name As String = String.Empty
                Dim strRCV_Id As String = String.Empty

                ' The original message id links the status report back to the message that carried
                ' the payment request.
                Dim strOrgnlMsgId As String = TransformeCStr(docPSR.CstmrPmtStsRpt.OrgnlGrpInfAndSts.OrgnlMsgId, False, True)

                ' When the original message id is empty, nothing is written and the function
                ' returns True.
                If Not IsEmpty(strOrgnlMsgId, True) Then

                    Dim enumTypeACK As SEPAmailRUBIS.enumTypeSMRACK = SEPAmailRUBIS.enumTypeSMRACK.None
                    Dim drvDemande As DataRowView = Nothing
                    ' A 4-character id is looked up as an EBICS order id and any other length as a
                    ' SEPAmail missive id. The called lookup may also set enumTypeACK, which is
                    ' passed ByRef.
                    If strOrgnlMsgId.Length = 4 Then 'Message id EBICS
                        drvDemande = SEPAmailRUBIS.SMRGetDemandeReglementFromOrderIDEBICS(strOrgnlMsgId, enumTypeACK)
                    Else 'Idf Missive SEPAmail
                        drvDemande = SEPAmailRUBIS.SMRGetDemandeReglementFromMissiveId(strOrgnlMsgId, enumTypeACK)
                    End If
                    If Not (drvDemande Is Nothing) Then
                        ' The found row is used only for its REDRE_NUM. Every in-memory request
                        ' that shares that remittance number is then fetched, so a single status
                        ' report covers the whole remittance.
                        Dim tabDRV() As DataRowView = BaseDeDonnees.RecupererDonneesTabDataRowMemoire(New String() {drvDemande.Item("REDRE_NUM")}, New String() {"REDRE_NUM"}, BaseDeDonnees.ListeBDDMemoire.SMR_DEMANDE_REGLEMENT)
                        If tabDRV Is Nothing OrElse tabDRV.Length = 0 Then
                            ' Ten semicolon-separated fields, ending with the reason. An empty
                            ' remittance still counts as a normal outcome and returns True.
                            lstRapportFormate.Add(String.Format("{0};{1};{2};{3};{4};{5};{6};{7};{8};{9}", strSMR_FilePath, intSlipNumber, strPAIN_Journal_Code, strPAIN_Journal_Name, intNumEcriture, Libelle, Description, num_paiement, strREM_Id, "Aucune demande de règlement trouvée"))
                            Return True
                        End If

                        For Each dmdRglmt In tabDRV
                            ' Each request of the remittance gets its own entry number: 0 for the
                            ' first, 1 for the second, and so on. The slip number stays 0
                            ' throughout.
                            RelevesIntegrationLigneSMRPSR(intSlipNumber, intNumEcriture, strCheminFichier, docPSR, dmdRglmt, lstRapportFormate)
                            intNumEcriture += 1
                        Next
                    Else
                        ' An unmatched status report is only reported. Execution falls through to
                        ' Return True, so the remaining files continue.
                        lstRapportFormate.Add(String.Format("{0};{1};{2};{3};{4};{5};{6};{7};{8};{9}", strSMR_FilePath, intSlipNumber, strPAIN_Journal_Code, strPAIN_Journal_Name, intNumEcriture, Libelle, Description, num_paiement, strREM_Id, "Demande de règlement non trouvée"))
                    End If
                End If
            End If
        Catch ex As Exception
            ' The message and stack trace are written to the report, and False tells the caller a
            ' blocking error occurred.
            AddEntreeRapport("Erreur bloquante lors de l'intégration du PSR " & strCheminFichier & " : " & ex.Message & ex.StackTrace, False)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Fonction Qui gere l'intégration des répondus SMR_P14 en BDD
    ''' </summary>
    ''' <param name="missive_P14">Missive P14</param>
    ''' <param name="intNbSMR_P14_Rapproches">Compteur du nombre de P14 rapprochés</param>
    ''' <param name="strMessageErreur">Chaine de retour permettant la mise à jour l'erreur bloquante</param>
    ''' <param name="strCheminFichier">Chemin du fichier d'origine utile pour le mettre en archivage exploitable par snapshot</param>
    ''' <param name="docSMR" >Document de type SEPAmail SMR_P14</param>
    ''' <returns>Boolean (si la methode c'est bien passée ou pas, False stop l'integration des autres missives)</returns>
    ''' <remarks></remarks>
    Public Function RelevesIntegrationSMR_P14(ByVal missive_P14 As smr.Missive, ByRef intNbSMR_P14_Rapproches As Integer, ByRef strMessageErreur As String, ByVal strCheminFichier As String, ByRef docSMR As SEPAMAIL.SEPAMAIL_Fichier) As Boolean

        ' One report entry per P14 missive. Every exit path writes it, either directly or through
        ' the Catch.
        Dim rapportEntry As New EntreeRapport

        Dim strTabEntete() As String = {"Nom du fichier", "Type", "Destinataire", "QXBAN Destinataire", "Emetteur", "QXBAN Emetteur"}
        rapportEntry.addEnTetes(strTabEntete)

        Dim lstInfosEnTetes As New List(Of String)

        ' This runs outside the Try, so the file is recorded as integrated even when parsing the
        ' report fails afterwards.
        AjoutIntegrationFichier(strCheminFichier)

        Try
            Dim P14 As smr.sepamail_message_payment_activation_report_001 = missive_P14.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationReport.sepamail_message_payment_activation_report_001

            Dim drvDemande As DataRowView = SEPAmailRUBIS.SMRGetDemandeReglementFromMissiveP14(missive_P14)

            Dim listeTOinfos As List(Of String) = (New List(Of String) From {strCheminFichier, "Report", P14.RepCompl.Report.OrgnlPmtInfAndStsCollection(0).TxInfAndStsCollection(0).OrgnlTxRef.Dbtr.Nm, P14.RepCompl.Report.OrgnlPmtInfAndStsCollection(0).TxInfAndStsCollection(0).OrgnlTxRef.DbtrAcct.Id.IBAN, P14.RepCompl.Report.OrgnlPmtInfAndStsCollection(0).TxInfAndStsCollection(0).OrgnlTxRef.Cdtr.Nm, P14.RepCompl.Report.OrgnlPmtInfAndStsCollection(0).TxInfAndStsCollection(0).OrgnlTxRef.CdtrAcct.Id.IBAN})
            rapportEntry.setInfos(listeTOinfos)
            If Not drvDemande Is Nothing Then

                rapportEntry.isCorrect = True
                ' The counter increases as soon as the missive is matched, before any database
                ' write, so it stays incremented even if a later update fails.
                intNbSMR_P14_Rapproches += 1

                ' on met à jour la demande  et son état
                Dim strRequeteMAJDemnade As String
                strRequeteMAJDemnade = "UPDATE DEMANDE_REGLEMENT SET "

                'on récupère les parametres divers de la demande de règlement
                Dim hshParamsDivers As New Hashtable
                If Not IsEmpty(drvDemande.Item("DRE_PARAMS_DIVERS"), True) Then
                    hshParamsDivers = stringToHashTable(drvDemande.Item("DRE_PARAMS_DIVERS"))
                End If

                Dim Complements As smr.ReportComplements = P14.RepCompl.Complements

                '-----------------------------------------------------------------------------------
                '1) On calcule la date à stocké après mise à jour dans DATE_LAST_ETAT 
                '-----------------------------------------------------------------------------------
                Dim bolMAJDateLastState As Boolean = False
                ' A missing DATE_LAST_ETAT becomes Date.MinValue, so any decision date found below
                ' counts as newer and the state may change.
                Dim dtDateLastChange As Date = If(IsEmpty(drvDemande.Item("DATE_LAST_ETAT"), True), Date.MinValue, CDate(drvDemande.Item("DATE_LAST_ETAT").ToString()))
                Dim dtNouvelleDateLastChange As Date = Date.MinValue

                Dim dtDateReglementConvenue As Date = Date.MinValue

                ' The agreed settlement date is the requested execution date of the first
                ' transaction, read only when its "specified" flag is set.
                If P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Count > 0 AndAlso P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Item(0).TxInfAndStsCollection.Count > 0 AndAlso P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Item(0).TxInfAndStsCollection.Item(0).OrgnlTxRef IsNot Nothing AndAlso P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Item(0).TxInfAndStsCollection.Item(0).OrgnlTxRef.__ReqdExctnDtSpecified Then
                    dtDateReglementConvenue = P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Item(0).TxInfAndStsCollection.Item(0).OrgnlTxRef.ReqdExctnDt
                End If

                ' The decision date in the complements wins; otherwise the stored DRE_EXECUTION
                ' date is used as the new state date.
                If (Complements.__DecisionDateSpecified) Then
                    dtNouvelleDateLastChange = Complements.DecisionDate
                Else
                    dtNouvelleDateLastChange = TransformeCDateTime(drvDemande.Item("DRE_EXECUTION"))
                End If

                ' With no requested execution date, DATE_ACCEPTE ends up holding the same date as
                ' the new state date.
                If dtDateReglementConvenue = Date.MinValue Then 'Si on a pas la date de règlement convenue on la prends par defaut
                    dtDateReglementConvenue = dtNouvelleDateLastChange
                End If

                ' The date must be strictly newer. If the stored date is already two days after
                ' the decision date, or equal to it, bolMAJDateLastState stays False and ETAT_DRE
                ' is left alone. DATE_ACCEPTE, MONTANT_ACCEPTE and the history are still written.
                If dtDateLastChange < dtNouvelleDateLastChange Then
                    ' La date renseignée dans le Msg de réponse est plus récente que celle en base
                    ' --> on met à jour la date DATE_LAST_ETAT dans la Bdd
                    strRequeteMAJDemnade += "DATE_LAST_ETAT = " & FormaterDate(dtNouvelleDateLastChange, False) & ","
                    bolMAJDateLastState = True
                End If
                '-----------------------------------------------------------------------------------
                ' FIN 1)
                '-----------------------------------------------------------------------------------

                '-----------------------------------------------------------------------------------
                ' 2) On calcule le nouvel état à stocker dans la table DEMANDE_REGLEMENT 
                '-----------------------------------------------------------------------------------
                Dim stateStr As String = String.Empty
                stateStr = P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Item(0).TxInfAndStsCollection.Item(0).TxSts.ToString 'ACSP ou ACSC

                ' Decimal.Parse throws if DRE_MONTANT cannot be parsed, and the Catch then reports
                ' a blocking error.
                Dim montantDRE As Decimal = Decimal.Parse(drvDemande.Item("DRE_MONTANT"))
                Dim montantAccepte As Decimal = montantDRE

                ' The accepted amount defaults to the requested amount. Only a strictly positive
                ' amount in the first payment modification replaces it: with DRE_MONTANT 100 and a
                ' modification of 80, 80 is accepted, while a modification of 0 keeps 100.
                If Complements.PmtModifCollection.Count > 0 Then
                    If Complements.PmtModifCollection.Item(0).Amt IsNot Nothing Then
                        If Not IsEmpty(Complements.PmtModifCollection.Item(0).Amt.Value, True) Then
                            If Complements.PmtModifCollection.Item(0).Amt.Value > 0 Then
                                montantAccepte = Complements.PmtModifCollection.Item(0).Amt.Value
                            End If
                        End If
                    End If
                End If
                Select Case stateStr
                    Case "ACSC"
                        If bolMAJDateLastState Then
                            strRequeteMAJDemnade += "ETAT_DRE = 'PAYE',"
                        End If
                        lstInfosEnTetes.Add("Demande acceptée et payée|Accepté" & If(montantAccepte = montantDRE, "", " partiellement") & " et payé")
                        ' DATE_ACCEPTE and MONTANT_ACCEPTE are written in every accepting branch,
                        ' whether or not the state itself changes.
                        strRequeteMAJDemnade += "DATE_ACCEPTE = " & FormaterDate(dtDateReglementConvenue, False) & ","
                        strRequeteMAJDemnade += "MONTANT_ACCEPTE = " & BaseDeDonnees.FormaterMontantSQL(montantAccepte.ToString) & ","

                        rapportEntry.ajouterCommentaire("Demande acceptée" & If(montantAccepte = montantDRE, "", " partiellement") & " et payée")
                        rapportEntry.isCorrect = True

                    Case "ACSP"
                        If bolMAJDateLastState Then
                            strRequeteMAJDemnade += "ETAT_DRE = 'ACCEPTE',"
                        End If

                        lstInfosEnTetes.Add("Demande acceptée|Accepté" & If(montantAccepte = montantDRE, "", " partiellement"))
                        strRequeteMAJDemnade += "DATE_ACCEPTE = " & FormaterDate(dtDateReglementConvenue, False) & ","
                        strRequeteMAJDemnade += "MONTANT_ACCEPTE = " & BaseDeDonnees.FormaterMontantSQL(montantAccepte.ToString) & ","
                        rapportEntry.ajouterCommentaire("Demande acceptée")
                        rapportEntry.isCorrect = True

                    Case "ACWC"
                        Dim strNewState As String = "ACCEPTE"
                        ' Only a strictly lower accepted amount gives ACCEPTE_PARTIEL. An equal or
                        ' higher amount keeps ACCEPTE, and in both cases the accepted value is
                        ' still stored as MONTANT_ACCEPTE.
                        If montantAccepte < montantDRE Then
                            strNewState = "ACCEPTE_PARTIEL"
                            lstInfosEnTetes.Add("Demande acceptée avec modifications|Accepté" & If(montantAccepte = montantDRE, "", " partiellement"))
                            rapportEntry.ajouterCommentaire("Demande acceptée avec modifications de la part du débiteur")
                        Else
                            strNewState = "ACCEPTE"
                            lstInfosEnTetes.Add("Demande acceptée|Accepté")
                            rapportEntry.ajouterCommentaire("Demande acceptée")
                        End If
                        If bolMAJDateLastState Then
                            strRequeteMAJDemnade += "ETAT_DRE = '" & strNewState & "',"
                        End If

                        strRequeteMAJDemnade += "DATE_ACCEPTE = " & FormaterDate(dtDateReglementConvenue, False) & ","
                        strRequeteMAJDemnade += "MONTANT_ACCEPTE = " & BaseDeDonnees.FormaterMontantSQL(montantAccepte.ToString) & ","
                        rapportEntry.isCorrect = True

                    Case "RJCT"

                        ' A rejection whose first additional information is exactly "DRE
                        ' non-repondue" means expiry. EXPIRE is then written whatever the date
                        ' check gave, unlike REFUSE, which needs a newer date.
                        If (P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Item(0).TxInfAndStsCollection.Item(0).StsRsnInfCollection.Count > 0 AndAlso P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Item(0).TxInfAndStsCollection.Item(0).StsRsnInfCollection.Item(0).AddtlInfCollection.Count > 0 AndAlso P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Item(0).TxInfAndStsCollection.Item(0).StsRsnInfCollection.Item(0).AddtlInfCollection.Item(0) = "DRE non-repondue") Then
                            strRequeteMAJDemnade += "ETAT_DRE = 'EXPIRE',"
                            lstInfosEnTetes.Add("Demande expirée|Expiré")
                            rapportEntry.ajouterCommentaire("Demande expirée")
                            rapportEntry.isCorrect = False
                        Else
                            If bolMAJDateLastState Then
                                strRequeteMAJDemnade += "ETAT_DRE = 'REFUSE',"
                            End If

                            lstInfosEnTetes.Add("Demande refusée|Refusé")
                            rapportEntry.ajouterCommentaire("Demande refusée")
                            rapportEntry.isCorrect = False
                        End If

                        ' The first additional information of a rejection becomes the request's
                        ' comment, for both expired and refused requests.
                        If P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Item(0).TxInfAndStsCollection.Item(0).StsRsnInfCollection.Count > 0 AndAlso P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Item(0).TxInfAndStsCollection.Item(0).StsRsnInfCollection.Item(0).AddtlInfCollection.Count > 0 Then
                            strRequeteMAJDemnade += "DRE_COMMENTAIRE = '" & CleanSqlArgument(P14.RepCompl.Report.OrgnlPmtInfAndStsCollection.Item(0).TxInfAndStsCollection.Item(0).StsRsnInfCollection.Item(0).AddtlInfCollection.Item(0), True) & "',"
                        End If

                    ' An unknown status writes nothing to the database. It returns False, which by
                    ' the function's contract stops the integration of the other missives.
                    Case Else
                        rapportEntry.isCorrect = False
                        rapportEntry.ajouterCommentaire("Etat P14 inconnu : " & stateStr)

                        rapportEntry.write()
                        Return False

                End Select
                '-----------------------------------------------------------------------------------
                ' FIN 2)
                '-----------------------------------------------------------------------------------

                '-----------------------------------------------------------------------------------
                ' 3) On met à jour les Complements
                '-----------------------------------------------------------------------------------
                'METHODE DE PAIEMENT ACCEPTEE 
                If P14.__RepCompl.__Complements.__OtherPmtMtd IsNot Nothing AndAlso (P14.__RepCompl.__Complements.__OtherPmtMtd.__PmtMtdSpecified) Then

                    ' The accepted payment method is read only when the method object exists and
                    ' its "specified" flag is set. The identifier goes into the parameters table
                    ' under a key chosen by the method: cheque and direct debit share
                    ' REFERENCE_PAIEMENT_INTERNE, and a transfer stores it as
                    ' IBAN_DESTINATAIRE_FINAL.
                    Dim strComm As String = String.Empty
                    Select Case P14.RepCompl.Complements.OtherPmtMtd.PmtMtd.ToString
                        Case "CARD" 'Carte Bancaire 
                            strComm = "Méthode de paiement acceptée : Carte Bancaire"
                            Dim strNumeroCarte As String = Complements.OtherPmtMtd.PmtMtdId
                            If Not IsEmpty(strNumeroCarte, True) Then
                                addToHashTable(hshParamsDivers, "NUMERO_CARTE", strNumeroCarte)
                            End If
                            Exit Select
                        Case "CHK" 'Chèque
                            strComm = "Méthode de paiement acceptée : Chèque"
                            Dim strNumeroChq As String = Complements.OtherPmtMtd.PmtMtdId

                            If Not IsEmpty(strNumeroChq, True) Then
                                addToHashTable(hshParamsDivers, "REFERENCE_PAIEMENT_INTERNE", strNumeroChq)
                            End If
                            Exit Select
                        Case "DD" 'Direct Debit
                            strComm = "Méthode de paiement acceptée : Prélèvement"
                            Dim strnumDD As String = Complements.OtherPmtMtd.PmtMtdId
                            If Not IsEmpty(strnumDD, True) Then
                                addToHashTable(hshParamsDivers, "REFERENCE_PAIEMENT_INTERNE", strnumDD)
                            End If
                            Exit Select
                        Case "TRF" 'Virement
                            Dim strIBAN_DonneurOrdre As String = Complements.OtherPmtMtd.PmtMtdId
                            If Not IsEmpty(strIBAN_DonneurOrdre, True) Then
                                addToHashTable(hshParamsDivers, "IBAN_DESTINATAIRE_FINAL", strIBAN_DonneurOrdre)
                            End If
                            Exit Select
                    End Select
                    If Not IsEmpty(strComm, True) Then
                    End If
                    ' The method code itself is stored for any specified method, including codes
                    ' that match none of the four cases above.
                    addToHashTable(hshParamsDivers, "MODE_PAIEMENT_ACCEPTE", Complements.OtherPmtMtd.PmtMtd.ToString)

                End If

                'PAIEMENT IMMEDIAT
                If P14.__RepCompl.__Complements.__ImmPmtSpecified Then
                    ' When the flag is specified, the stored value is the Boolean's text form,
                    ' "True" or "False", so an explicit refusal is recorded as well.
                    Dim bolImmPmt As Boolean = False
                    If Complements.ImmPmt Then
                        rapportEntry.ajouterCommentaire("Paiement immédiat accepté par le débiteur")
                        bolImmPmt = True
                    End If
                    addToHashTable(hshParamsDivers, "PAIEMENT_IMMEDIAT_ACCEPTE", bolImmPmt.ToString)

                End If

                'Remise pour paiement immédiat
                If P14.__RepCompl.__Complements.__ImmPmtRebateSpecified Then
                    ' A rebate is stored and reported only when it is present and not zero.
                    Dim decRemise As Nullable(Of Decimal) = Nothing
                    If Not IsEmpty(Complements.ImmPmtRebate, True) Then
                        decRemise = Complements.ImmPmtRebate
                    End If
                    If decRemise IsNot Nothing AndAlso decRemise <> 0 Then
                        addToHashTable(hshParamsDivers, "IMM_PMT_REBATE", decRemise.ToString)
                        rapportEntry.ajouterCommentaire("Remise apportée sur le montant de départ de " & decRemise.ToString() & " EUR")
                    End If


                End If

                ' Only the IMMED and TERM transfer natures are recorded; any other value leaves
                ' TRF_NATURE untouched.
                If P14.__RepCompl.__Complements.__TrfNatureSpecified Then
                    If Not IsEmpty(Complements.TrfNature, True) Then
                        Select Case Complements.TrfNature.ToString
                            Case "IMMED" 'Paiement immédiat
                                rapportEntry.ajouterCommentaire("Paiement immédiat")
                                addToHashTable(hshParamsDivers, "TRF_NATURE", "IMMED")
                                Exit Select
                            Case "TERM" 'Paiement à terme 
                                rapportEntry.ajouterCommentaire("Paiement à terme")
                                addToHashTable(hshParamsDivers, "TRF_NATURE", "TERM")
                                Exit Select
                        End Select
                    End If
                End If

                'Update Customer_ref
                If Complements.CustRefCollection.Count > 0 AndAlso Not IsEmpty(Complements.CustRefCollection(0).Value, True) Then
                    ' References are numbered from 1: three references give CUSTOMER_REFERENCE_1
                    ' to CUSTOMER_REFERENCE_3. Only the first reference is checked for emptiness
                    ' before the loop.
                    For i As Integer = 0 To Complements.CustRefCollection.Count - 1
                        Dim num As Integer = i + 1
                        addToHashTable(hshParamsDivers, "CUSTOMER_REFERENCE_" & num, Complements.CustRefCollection(i).Value.ToString)
                    Next
                End If
                'On remet la hashtable en string pour la stocker 
                Dim strParamsDiverses As String = hashTableToString(hshParamsDivers)
                ' The serialized table is written whenever it is not empty, which also rewrites
                ' the parameters that were already stored.
                If Not IsEmpty(strParamsDiverses, True) Then
                    strRequeteMAJDemnade += "DRE_PARAMS_DIVERS ='" & CleanSqlArgument(strParamsDiverses, True) & "',"
                End If
                ' The request number is concatenated without quotes into the WHERE clause added
                ' after the trailing comma is removed.
                Dim DRE_NUM_SQL As String = drvDemande.Item("DRE_NUM").ToString()
                ' on supprime le dernier caractère (la dernière virgule)
                Dim bolChampsAMettreAJour As Boolean = strRequeteMAJDemnade.EndsWith(",")
                ' CutString with length minus one keeps every character except the last, which
                ' removes the trailing comma: "…MONTANT_ACCEPTE = 80," becomes "…MONTANT_ACCEPTE =
                ' 80".
                If bolChampsAMettreAJour Then
                    strRequeteMAJDemnade = CutString(strRequeteMAJDemnade, strRequeteMAJDemnade.Length - 1)
                End If

                '-----------------------------------------------------------------------------------
                ' FIN 3)
                '-----------------------------------------------------------------------------------
                strRequeteMAJDemnade += " WHERE DRE_NUM = " & DRE_NUM_SQL

                '-----------------------------------------------------------------------------------
                'EXECUTION DE LA REQUETE 
                '-----------------------------------------------------------------------------------
                If bolChampsAMettreAJour AndAlso Not BaseDeDonnees.AddRequeteTransaction(strRequeteMAJDemnade, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), True, "", Nothing, Nothing) Then
                    ' Reached only when there were fields to update and AddRequeteTransaction
                    ' returned False. No history row is added in that case.
                    rapportEntry.isCorrect = False
                    rapportEntry.ajouterCommentaire("Erreur lors de la mise à jour de la table des demandes de règlement")
                    rapportEntry.write()
                    Return False
                End If

                'On ajoute les lignes d'historique de demande de règlement 
                For Each LibInfo As String In lstInfosEnTetes
                    ' Each handled status adds exactly one "label|type" entry, so each P14
                    ' produces one HISTO_DRE row. An entry without "|" would get "-" as its type.
                    Dim strTabLib() As String = LibInfo.Split("|"c)
                    Dim strLibelle As String = strTabLib(0)
                    Dim strInfo As String = If(strTabLib.Length > 1, strTabLib(1), "-")
                    Dim reqHistoDemande As New CLSRequeteInsert("HISTO_DRE")

                    reqHistoDemande.addInteger("DRE_NUM", DRE_NUM_SQL)
                    reqHistoDemande.add("PROFIL_SE", CleanSqlArgument(gstrNomUtilisateurProfilEnCours, True), 0, True, "", False)

                    reqHistoDemande.addBrut("LIBELLE_INFO", "'" & CleanSqlArgument(strLibelle, True) & "'")
                    reqHistoDemande.addBrut("TYPE_INFO", "'" & CleanSqlArgument(strInfo, True) & "'")
                    ' The action type marks these history rows as coming from an activation
                    ' report, which sets them apart from those written at P13 integration.
                    reqHistoDemande.add("TYPE_ACTION", "Intégration ActivationReport", 0, True, "", False)
                    reqHistoDemande.addBrut("LIBELLE_ACTION", "'" & CleanSqlArgument("Fichier d'origine : '" & strCheminFichier & "'", True) & "'")

                    ' A failed history insert ends the method with False, after the UPDATE of the
                    ' request has already been submitted.
                    If Not BaseDeDonnees.AddRequeteTransaction(reqHistoDemande.ToRequeteString(False, False), AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), True, "", Nothing, Nothing) Then
                        rapportEntry.isCorrect = False
                        rapportEntry.ajouterCommentaire("Erreur lors de l'insertion des informations dans la table d'historique des demandes de règlement")
                        rapportEntry.write()
                        Return False
                    End If
                    reqHistoDemande = Nothing
                Next

                ' Reached only after every write succeeded. The entry is then written as correct.
                rapportEntry.isCorrect = True
                rapportEntry.write()
                Complements = Nothing
            Else
                ' A P14 that matches no payment request is reported and returns False, which stops
                ' the remaining missives.
                rapportEntry.ajouterCommentaire("Demande de règlement non trouvée pour cette missive")
                rapportEntry.isCorrect = False
                rapportEntry.write()
                Return False
            End If
        Catch ex As Exception
            rapportEntry.isCorrect = False
            rapportEntry.ajouterCommentaire("Erreur bloquante lors de l'intégration : " & ex.Message & ex.StackTrace)
            rapportEntry.write()
            ' The caller gets the message with its stack trace, while the report entry holds both
            ' as well.
            strMessageErreur = ex.Message & ex.StackTrace
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Fonction Qui gere l'intégration des demande de remboursement SMR_P13 en BDD
    ''' </summary>
    ''' <param name="missive_P13">Missive P13</param>
    ''' <param name="intNbCreationDestSMR_P13">Compteur du nombre de création de destinataire </param>
    ''' <param name="intNbSMR_P13Fait">Compteur du nombre de "demande de remboursement" intégré </param>
    ''' <param name="strMessageErreur">Chaine de retour permettant la mise à jour l'erreur bloquante</param>
    ''' <returns>Boolean (si la methode c'est bien passée ou pas, False stop l'integration des autres missives)</returns>
    ''' <remarks></remarks>
    Public Function RelevesIntegrationSMR_P13(ByVal missive_P13 As smr.Missive, ByRef intNbCreationDestSMR_P13 As Integer, ByRef intNbSMR_P13Fait As Integer, ByRef strMessageErreur As String) As Boolean

        Dim rapportEntry As New EntreeRapport
        rapportEntry.addEnTetes(New String() {"Nom du fichier", "Type", "Destinataire", "QXBAN Destinataire", "Emetteur", "QXBAN Emetteur"})
        Try
            Dim strBase As String = AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()
            Dim strMsvId As String = missive_P13.sepamail_missive_001.MsvId
            Dim enteteMessage As smr.MsgHdr = missive_P13.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgHdr
            Dim P13 As pain013.CreditorPaymentActivationRequestV01 = missive_P13.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationRequest.sepamail_message_payment_activation_request_001.ReqCompl.Request
            ' Comme à l'analyse du fichier, seule la première transaction de la première instruction est lue. Le
            ' destinataire de la missive est le débiteur : son QXBAN.
            Dim pmtInf As pain013.PaymentInstruction5 = P13.PmtInfCollection(0)
            Dim tx As pain013.CreditTransferTransactionInformation14 = pmtInf.CdtTrfTxCollection(0)
            ' The receiver's QXBAN in the missive header identifies the debtor's SEPAmail address.
            ' It may be empty, in which case the report shows the debtor's IBAN instead.
            Dim strQXBAN As String = missive_P13.sepamail_missive_001.MsvHdr.Rcv.IBAN
            rapportEntry.setInfos(New List(Of String) From {gstrNomFichierEnCoursIntegration, "Request", pmtInf.Dbtr.Nm, If(IsEmpty(strQXBAN, True), pmtInf.DbtrAcct.Id.IBAN, strQXBAN), tx.Cdtr.Nm, tx.CdtrAcct.Id.IBAN})

            ' Une missive déjà rapprochée d'une remise ou d'une demande de règlement n'est pas intégrée deux fois
            Dim enumTypeDRE As SEPAmailRUBIS.enumTypeSMRACK = SEPAmailRUBIS.enumTypeSMRACK.None
            ' A missive id already linked to a request leaves the entry with only this comment.
            ' The function still returns True, so duplicates do not stop the batch.
            If SEPAmailRUBIS.SMRGetDemandeReglementFromMissiveId(strMsvId, enumTypeDRE) IsNot Nothing Then
                rapportEntry.ajouterCommentaire("Demande de règlement déjà intégrée")
            Else
                ' A new debtor may be created unless blnToujoursAjouterSMR_P13 is False and
                ' blnJamaisAjouterSMR_P13 is True. With both False, for example, creation is
                ' allowed.
                Dim drvDom As DataRowView = SMRDomiciliationDestinataire(pmtInf.Dbtr.Nm, pmtInf.DbtrAcct.Id.IBAN, strQXBAN, blnToujoursAjouterSMR_P13 OrElse Not blnJamaisAjouterSMR_P13, intNbCreationDestSMR_P13)
                ' An unknown debtor that may not be created is reported, and the method returns
                ' True.
                If drvDom Is Nothing Then
                    rapportEntry.ajouterCommentaire("Destinataire inconnu, demande de règlement non intégrée")
                Else
                    ' Une remise par missive, sur le compte créancier de la société, puis la demande et son historique
                    Dim objDosCode As Object = BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.SE_SOC_DOMICILIATION, "DOS_CODE", New Object() {tx.CdtrAcct.Id.IBAN}, New String() {"DOS_IBAN"})
                    ' The company account is looked up in memory by the creditor IBAN.
                    ' ExecuterRequete results of zero or less count as failure, and the exception
                    ' is reported through the Catch.
                    If BaseDeDonnees.ExecuterRequete("INSERT INTO REMISE_DRE (DOS_CODE, REDRE_CREATION, REDRE_MISSIVE_ID) VALUES (@P0, @P1, @P2)", strBase, True, Nothing, True, -1, ParametresSQL(objDosCode, P13.GrpHdr.CreDtTm, strMsvId)) <= 0 Then Throw New Exception("Création de la remise impossible")
                    ' The order of these inserts matters. The id fetched for REDRE_NUM is taken
                    ' before this insert runs, so it is that of the REMISE_DRE row just created,
                    ' and HISTO_DRE then receives the id of the new DEMANDE_REGLEMENT row. OrElse
                    ' skips the history insert if the request insert fails. DEST_CODE gets the
                    ' debtor's name.
                    If BaseDeDonnees.ExecuterRequete("INSERT INTO DEMANDE_REGLEMENT (REDRE_NUM, DOD_CODE, DEST_CODE, DRE_IBAN, DRE_QXBAN, DRE_MONTANT, DRE_EXECUTION, DRE_EXPIRATION, DRE_REF_ID, MSGID, MSVID) VALUES (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, @P10)", strBase, True, Nothing, True, -1,
                                                     ParametresSQL(BaseDeDonnees.RecupererDonneeIdDernierChampInserer(strBase), drvDom("DOD_CODE"), pmtInf.Dbtr.Nm, pmtInf.DbtrAcct.Id.IBAN, strQXBAN, tx.Amt.InstdAmt.Value, pmtInf.ReqdExctnDt, TransformeCDateTime(enteteMessage.MsgExpiry), tx.PmtId.EndToEndId, enteteMessage.MsgId, strMsvId)) <= 0 OrElse
                       BaseDeDonnees.ExecuterRequete("INSERT INTO HISTO_DRE (DRE_NUM, PROFIL_SE, LIBELLE_INFO, TYPE_INFO, TYPE_ACTION, LIBELLE_ACTION) VALUES (@P0, @P1, @P2, @P3, @P4, @P5)", strBase, True, Nothing, True, -1,
                                                     ParametresSQL(BaseDeDonnees.RecupererDonneeIdDernierChampInserer(strBase), gstrNomUtilisateurProfilEnCours, "Demande de règlement reçue", "Request", "Intégration ActivationRequest", "Fichier d'origine : '" & gstrNomFichierEnCoursIntegration & "'")) <= 0 Then Throw New Exception("Insertion de la demande de règlement impossible")
                    ' Counted only once all three inserts have succeeded.
                    intNbSMR_P13Fait += 1
                    rapportEntry.isCorrect = True
                    rapportEntry.ajouterCommentaire("Demande de règlement intégrée")
                End If
            End If
            ' A single write covers the duplicate, unknown-debtor and success paths.
            rapportEntry.write()
        Catch ex As Exception
            rapportEntry.isCorrect = False
            rapportEntry.ajouterCommentaire("Erreur bloquante lors de l'intégration : " & ex.Message)
            rapportEntry.write()
            strMessageErreur = ex.Message & ex.StackTrace
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Domiciliation du débiteur SEPAmail retrouvée par son IBAN, sinon par son QXBAN. Un débiteur inconnu est créé avec
    ''' sa domiciliation si blnCreer (et compté dans intNbCreation), sinon Nothing est rendu.
    ''' </summary>
    Private Function SMRDomiciliationDestinataire(ByVal strNom As String, ByVal strIban As String, ByVal strQXBAN As String, ByVal blnCreer As Boolean, ByRef intNbCreation As Integer) As DataRowView
        ' The search runs before and after any creation, so the caller always gets a row as the
        ' search sees it, or Nothing.
        Dim strBase As String = AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()
        Dim chercher = Function() As DataRowView
                           ' The IBAN is tried first, then the QXBAN, and empty keys are skipped.
                           ' With an empty IBAN and a known QXBAN, only the DOD_QXBAN lookup runs
                           ' and its row is returned.
                           For Each cle As String() In {New String() {strIban, "DOD_IBAN"}, New String() {strQXBAN, "DOD_QXBAN"}}
                               Dim drv As DataRowView = If(IsEmpty(cle(0), True), Nothing, BaseDeDonnees.RecupererDonneesDataRowMemoire(New Object() {cle(0)}, New String() {cle(1)}, BaseDeDonnees.ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE))
                               If drv IsNot Nothing Then Return drv
                           Next
                           Return Nothing
                       End Function
        Dim drvDom As DataRowView = chercher()
        ' A found row is returned as is. When creation is not allowed, Nothing is returned and the
        ' counter is unchanged.
        If drvDom IsNot Nothing OrElse Not blnCreer Then Return drvDom
        ' DEST_CODE receives the first 35 characters of the name. The domiciliation's ID_DEST is
        ' the id of the DESTINATAIRE row inserted just before, so these two inserts must stay in
        ' this order. OrElse skips the second when the first fails.
        If BaseDeDonnees.ExecuterRequete("INSERT INTO DESTINATAIRE (DEST_CODE) VALUES (@P0)", strBase, True, Nothing, True, -1, ParametresSQL(CutString(strNom, 35))) <= 0 OrElse
           BaseDeDonnees.ExecuterRequete("INSERT INTO DOMICILIATION_DESTINATAIRE (ID_DEST, DOD_IBAN, DOD_QXBAN) VALUES (@P0, @P1, @P2)", strBase, True, Nothing, True, -1, ParametresSQL(BaseDeDonnees.RecupererDonneeIdDernierChampInserer(strBase), strIban, strQXBAN)) <= 0 Then Throw New Exception("Création du destinataire impossible")
        ' The counter increases only after both inserts succeed, once per debtor created.
        intNbCreation += 1
        drvDom = chercher()
        ' The new row must be visible to the in-memory search; otherwise the creation is reported
        ' as an exception to the caller's Catch.
        If drvDom Is Nothing Then Throw New Exception("Domiciliation du destinataire " & strNom & " introuvable après sa création")
        Return drvDom
    End Function


    ''' <summary>
    ''' Fonction Qui gere l'intégration des demandes Enrollment en BDD
    ''' </summary>
    ''' <param name="missive_Enroll">Missive Enrollment</param>
    ''' <param name="intNbCreationDestSMR_Enroll">Compteur du nombre de création de Débiteur </param>
    ''' <param name="intNbSMR_EnrollFait">Compteur du nombre de "demande d'enrollement" intégré </param>
    ''' <param name="strMessageErreur">Chaine de retour permettant la mise à jour l'erreur bloquante</param>
    ''' <returns>Boolean (si la methode c'est bien passée ou pas, False stop l'integration des autres missives)</returns>
    ''' <remarks></remarks>
    Public Function RelevesIntegrationSMR_Enroll(ByVal missive_Enroll As smr.Missive, ByRef intNbCreationDestSMR_Enroll As Integer, ByRef intNbSMR_EnrollFait As Integer, ByRef strMessageErreur As String) As Boolean

        ' Same six report columns as the other missives, with the debtor as recipient and the
        ' creditor identifier as sender.
        Dim rapportEntry As New EntreeRapport
        rapportEntry.addEnTetes(New String() {"Nom du fichier", "Type", "Destinataire", "QXBAN Destinataire", "Emetteur", "QXBAN Emetteur"})
        Try

            'On récupère l'Enrollment
            Dim Enroll As smr.sepamail_message_payment_activation_enroll_001 = missive_Enroll.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationEnroll.sepamail_message_payment_activation_enroll_001

            'On récupère les infos créancier
            Dim strCdtrICQX As String = Enroll.CdtrICQX

            ' The enrollment flag decides two things: whether a debtor may be created, and whether
            ' the QXBAN is set or cleared.
            Dim bolEnrolled As Boolean = Enroll.CommCond.Enrolled
            Dim bolSendFullInvoice As Boolean = Enroll.CommCond.SendFullInvoice

            Dim listeCustRef As New List(Of String)
            For Each custRef As smr.CustRef In Enroll.CustRefCollection
                listeCustRef.Add(custRef.Value)
            Next

            ' On récupère les informations du compte débiteur
            Dim strDbtrAcctName As String = Enroll.DbtrAcct.Nm
            Dim strDbtrAcctIBAN As String = Enroll.DbtrAcct.Id.IBAN
            Dim strDbtrAcctOther As String = TransformeCStr(Enroll.DbtrAcct.Id.Othr.Id)
            Dim strDbtrAcctOtherSchmNm As String = ""

            ' Le débiteur s'enrôle (ou se désenrôle) pour recevoir les demandes de règlement à son QXBAN : celui qui
            ' identifie son compte quand il est donné ainsi, sinon celui de l'émetteur de la missive
            Dim strQXBAN As String = If(IsEmpty(strDbtrAcctOther, True), missive_Enroll.sepamail_missive_001.MsvHdr.Snd.IBAN, strDbtrAcctOther)
            rapportEntry.setInfos(New List(Of String) From {gstrNomFichierEnCoursIntegration, "Enroll", strDbtrAcctName, strQXBAN, strCdtrICQX, missive_Enroll.sepamail_missive_001.MsvHdr.Rcv.IBAN})
            ' A de-enrollment never creates a debtor; only an enrollment may, and then under the
            ' same two flags as P13, using the enrollment variants.
            Dim drvDom As DataRowView = SMRDomiciliationDestinataire(strDbtrAcctName, strDbtrAcctIBAN, strQXBAN, bolEnrolled AndAlso (blnToujoursAjouterSMR_Enroll OrElse Not blnJamaisAjouterSMR_Enroll), intNbCreationDestSMR_Enroll)
            ' An unknown debtor is reported and the function returns True, so the batch goes on.
            If drvDom Is Nothing Then
                rapportEntry.ajouterCommentaire("Débiteur inconnu, enrôlement non intégré")
            Else
                ' Un désenrôlement retire le QXBAN de la domiciliation
                If BaseDeDonnees.ExecuterRequete("UPDATE DOMICILIATION_DESTINATAIRE SET DOD_QXBAN = @P0 WHERE DOD_CODE = @P1", AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), True, Nothing, True, -1, ParametresSQL(If(bolEnrolled, strQXBAN, Nothing), drvDom("DOD_CODE"))) <= 0 Then Throw New Exception("Mise à jour de la domiciliation impossible")
                ' The UPDATE targets the DOD_CODE of the row found, and a result of zero or less
                ' throws before this counter is reached.
                intNbSMR_EnrollFait += 1
                rapportEntry.isCorrect = True
                rapportEntry.ajouterCommentaire(If(bolEnrolled, "Débiteur enrôlé", "Débiteur désenrôlé"))
                ' The full-invoice flag only adds a report comment.
                If bolSendFullInvoice Then rapportEntry.ajouterCommentaire("Envoi de la facture complète demandé")
                If listeCustRef.Count > 0 Then rapportEntry.ajouterCommentaire("Références client : " & String.Join(", ", listeCustRef))
            End If
            ' A single write covers both the unknown-debtor and success paths.
            rapportEntry.write()
        Catch ex As Exception
            ' Any exception, including one thrown by SMRDomiciliationDestinataire, ends here. The
            ' report gets the message only, and the caller's error string gets the message with
            ' its stack trace.
            rapportEntry.isCorrect = False
            rapportEntry.ajouterCommentaire("Erreur bloquante lors de l'intégration : " & ex.Message)
            rapportEntry.write()
            strMessageErreur = ex.Message & ex.StackTrace
            Return False
        End Try
        Return True

    End Function

End Module
