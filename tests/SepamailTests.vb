''' <summary>
''' SEPAmail : écriture et relecture des fichiers de missives, intégration des missives reçues
''' (tests/donnees/sepamail) déposées dans le dossier des relevés du profil, comme le Case "SEPAMAIL" de Sub Main.
''' </summary>
Public Class SepamailTests
    Inherits TestsIntegration

    ''' <summary>
    ''' Writes a generated P13 file to disk and reads it back through both readers; each result must
    ''' serialize to the same text as the first write.
    ''' </summary>
    <Fact>
    Public Sub UnFichierP13EcritSeRelitAlIdentique()
        Demarrer()
        ' strErreur is passed to the deserializer on the next line, which can fill it in.
        Dim f = SEPAMAIL_RUBIS.GenererFichierP13(), p = Path.Combine(DossierDonnees, "p13.P13"), strErreur As String = Nothing
        Assert.True(SEPAMAIL_RUBIS.Serialiser_smr_missive_file(f, p))
        Dim lu = SEPAMAIL_RUBIS.Deserialiser_smr_missive_file(p, strErreur), lu2 = SEPAmailRUBIS.SMRGetMissiveFile(p)
        ' Both read results are written to the same second path, and each must match the original
        ' text exactly, so a reader that drops or reformats a field fails here.
        For Each g In {lu, lu2}
            Assert.True(SEPAMAIL_RUBIS.Serialiser_smr_missive_file(g, p & "2"))
            Assert.Equal(File.ReadAllText(p), File.ReadAllText(p & "2"))
        Next
        ' The date read back from the file must equal the generated DatTim converted with CDate.
        Assert.Equal(CDate(f.DatTim), SEPAmailRUBIS.SMRGetDateFichierSMR(lu2))
        ' Single() throws unless the file holds exactly one missive; the checks then cover the
        ' missive id, the message id and the first transfer's amount as text.
        With lu.MsvCollection.Single().sepamail_missive_001
            Assert.Equal({"TEST_001", "TEST_DRE_001", "12"}, {.MsvId, .MsvBdy.sepamail_message_001.MsgHdr.MsgId,
                CStr(.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationRequest.sepamail_message_payment_activation_request_001.ReqCompl.Request.PmtInfCollection(0).CdtTrfTxCollection(0).Amt.InstdAmt.Value)})
        End With
        ' The single-missive serializer overwrites the P13 path, and the single-missive reader
        ' must find the same MsvId.
        Assert.True(SEPAMAIL_RUBIS.Serialize_smr(f.MsvCollection(0), p))
        Assert.Equal("TEST_001", SEPAMAIL_RUBIS.Deserialiser_smr(p).sepamail_missive_001.MsvId)
    End Sub

    <Fact>
    Public Sub LeTotalDeControleDuFichierP13EstLaSommeDesMontants()
        Demarrer()
        Dim pain013 = SEPAMAIL_RUBIS.GenererFichierP13().MsvCollection.Single().sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationRequest.sepamail_message_payment_activation_request_001.ReqCompl.Request
        Dim dSomme As Decimal = 0
        ' Adds the instructed amount of every transfer in every payment block; for example,
        ' transfers of 12 and 8 would require a CtrlSum of 20.
        For Each p In pain013.PmtInfCollection : For Each t In p.CdtTrfTxCollection : dSomme += t.Amt.InstdAmt.Value : Next : Next
        Assert.Equal(dSomme, pain013.GrpHdr.CtrlSum)
    End Sub

    ''' <summary>Le Case "SEPAMAIL" : un compte rendu P14, un acquittement et un statut pain.002 rapprochés de leurs demandes de
    ''' règlement ; un compte rendu qui ne correspond à aucune demande est refusé.</summary>
    <Fact>
    Public Sub LesMissivesRecuesMettentAJourLesDemandesDeReglement()
        Dim d = Compte("FR7630004000010009999999990"), smr = AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()
        ' Demande creates the remittance only once, so P14 and ACK share MSV-REM-1 and PSR gets
        ' MSV-REM-2; each name also becomes that request's MSG-DRE- and MSV-DRE- reference.
        Demande(d, "MSV-REM-1", "P14", 60) : Demande(d, "MSV-REM-1", "ACK", 70) : Demande(d, "MSV-REM-2", "PSR", 80)
        Deposer()
        For Each f In {"report.P14", "acquittement.P14", "statut.xml"} : File.Copy(Donnee("sepamail/" & f), Path.Combine(DossierAfb, f)) : Next
        File.WriteAllText(Path.Combine(DossierAfb, "inconnu.P14"), File.ReadAllText(Donnee("sepamail/report.P14")).Replace("MSG-DRE-P14", "MSG-INCONNU"))
        ' Both passes run the same checks, so any state, history row or report line counted twice
        ' on the second pass fails them.
        For i = 1 To 2 ' le second passage n'intègre rien deux fois
            Dim strJournal = RapportPendant(Sub() Assert.True(Releve.RelevesGestionFichiersSEPAmail(False)))
            If i = 1 Then Assert.Contains("1 Acknowledgement intégré sur 1 Acknowledgement présent", strJournal)
            ' Only the P14 request is expected to gain an accepted amount; the acknowledgement
            ' leaves its request in ENVOYE and the pain.002 status moves PSR to EXPIRE.
            Assert.Equal({"P14 PAYE 60", "ACK ENVOYE", "PSR EXPIRE"}, Lignes(smr, "SELECT DEST_CODE, ETAT_DRE, MONTANT_ACCEPTE FROM DEMANDE_REGLEMENT WHERE REDRE_NUM IN (SELECT REDRE_NUM FROM REMISE_DRE WHERE DOS_CODE = " & d & ") AND DEST_CODE IN ('P14', 'ACK', 'PSR') ORDER BY DRE_NUM"))
            ' One history row per request, including after the second pass.
            Assert.Equal({"ACK Intégration Acknowledgement", "P14 Intégration ActivationReport", "PSR Intégration PSR"}, Lignes(smr, "SELECT DEST_CODE, TYPE_ACTION FROM HISTO_DRE JOIN DEMANDE_REGLEMENT ON HISTO_DRE.DRE_NUM = DEMANDE_REGLEMENT.DRE_NUM WHERE DEST_CODE IN ('P14', 'ACK', 'PSR') ORDER BY DEST_CODE"))
            Dim strRapport = File.ReadAllText(General.EntreeRapport.CheminRapport)
            ' Split gives one more piece than there are occurrences, so 1 means the fragment
            ' appears exactly once in the report; "a|X|b" split on "X" gives 2 pieces.
            Assert.Equal({1, 1, 1}, {"report.P14;Report;CLIENT CINQ;", "acquittement.P14;Acnkowledgement;ACK;", "statut.xml;0;COMPTE 00099999999;"}.Select(Function(l) Split(strRapport, l).Length - 1))
        Next
        Assert.Contains(Lignes(BaseDeDonnees.ListeBDD.LOG, "SELECT LIBELLE_ACTION FROM LOG"), Function(l) l.Contains("inconnu.P14") AndAlso l.Contains("retrouvée en base"))
    End Sub

    ''' <summary>Le Case "SEPAMAIL" sur une demande de règlement reçue (P13, déposée sous deux noms) et l'enrôlement (ENR) de son
    ''' débiteur : un seul débiteur créé, retrouvé par son QXBAN, une remise et sa demande ; la copie de la missive et le second
    ''' passage n'ajoutent rien.</summary>
    <Fact>
    Public Sub LaDemandeRecueEtLEnrolementCreentLeDebiteurEtSaDemande()
        ' q is the QXBAN that the P13 and the ENR must both resolve to.
        Dim d = Compte("FR7630004000010009999999990"), smr = AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), q = "QX61CEPAFRPP313CLIENT6SIX0000000"
        BaseDeDonnees.ExecuterRequete("UPDATE DOMICILIATION_SOCIETE SET DOS_AGENCE = 'AGENCE DEMO' WHERE DOS_CODE = " & d, Soc) ' lue par le contrôle du compte créancier
        Deposer()
        For Each f In {"demande.P13", "enrolement.ENR"} : File.Copy(Donnee("sepamail/" & f), Path.Combine(DossierAfb, f)) : Next
        ' The same P13 under a second name must be reported as already integrated and must add no
        ' request.
        File.Copy(Donnee("sepamail/demande.P13"), Path.Combine(DossierAfb, "copie.P13"))
        Dim compteurs = Function() {Releve.intNbSMR_P13Fait, Releve.intNbSMR_P13Total, Releve.intNbSMR_EnrollFait, Releve.intNbSMR_EnrollTotal, Releve.intNbCreationDestSMR_P13 + Releve.intNbCreationDestSMR_Enroll}
        ' The Releve counters may already hold values, so the checks compare differences from this
        ' snapshot.
        Dim avant = compteurs()
        For i = 1 To 2
            Assert.True(Releve.RelevesGestionFichiersSEPAmail(False))
            ' Expected deltas: one P13 integrated out of two seen (the copy), one enrolment out of
            ' one, and one debtor created across both kinds. The second pass must leave the deltas
            ' at these values.
            Assert.Equal({1, 2, 1, 1, 1}, compteurs().Select(Function(n, j) n - avant(j)))
            ' The whole table must hold exactly one debtor with one account, so the enrolment
            ' found the debtor created by the P13 through its QXBAN.
            Assert.Equal({"CLIENT SIX " & q}, Lignes(smr, "SELECT DEST_CODE, DOD_QXBAN FROM DESTINATAIRE JOIN DOMICILIATION_DESTINATAIRE ON DESTINATAIRE.ID_DEST = DOMICILIATION_DESTINATAIRE.ID_DEST"))
            ' A single joined row proves one remittance, one request and one history entry despite
            ' the copy and the second pass.
            Assert.Equal({d & " CLIENT SIX FR7630006000011234567890189 " & q & " 45 30/04/2024 15/05/2024 DRE-P13-1 MSG-P13-1 Intégration ActivationRequest"},
                         Lignes(smr, "SELECT DOS_CODE, DEST_CODE, DRE_IBAN, DOD_QXBAN, DRE_MONTANT, DRE_EXECUTION, DRE_EXPIRATION, DRE_REF_ID, MSGID, TYPE_ACTION FROM DEMANDE_REGLEMENT JOIN REMISE_DRE ON DEMANDE_REGLEMENT.REDRE_NUM = REMISE_DRE.REDRE_NUM " &
                                     "JOIN DOMICILIATION_DESTINATAIRE ON DEMANDE_REGLEMENT.DOD_CODE = DOMICILIATION_DESTINATAIRE.DOD_CODE JOIN HISTO_DRE ON HISTO_DRE.DRE_NUM = DEMANDE_REGLEMENT.DRE_NUM WHERE MSVID = 'MSV-P13-1' AND REDRE_MISSIVE_ID = 'MSV-P13-1'"))
            Dim strRapport = File.ReadAllText(General.EntreeRapport.CheminRapport)
            ' Status 1 marks the integration and status 0 marks the copy.
            Assert.Equal({1, 1, 1}, {";Request;CLIENT SIX;" & q & ";SOCIETE DEMO;FR7630004000010009999999990;1;Demande de règlement intégrée|", ";Request;CLIENT SIX;" & q & ";SOCIETE DEMO;FR7630004000010009999999990;0;Demande de règlement déjà intégrée|",
                                     "enrolement.ENR;Enroll;CLIENT SIX;" & q & ";QX72FRZ0000003;QX44NATXFRPPXXX2718VK4T12F5OPK3ZCI;1;Débiteur enrôlé|Envoi de la facture complète demandé|Références client : CLI-6, CONTRAT-6|"}.Select(Function(l) Split(strRapport, l).Length - 1))
        Next
    End Sub

    <Fact>
    Public Sub LesDemandesSontRetrouveesParMissiveOrdreEbicsOuMessageP14()
        ' t is filled in by each lookup with the kind of row it matched.
        Dim d = Compte("FR7630004000010009999999990"), t As SEPAmailRUBIS.enumTypeSMRACK
        Demande(d, "MSV-REM-3", "REGLE3", 10)
        ' Links file hash H3 to EBICS order A3B4 and to contents referencing MSV-DRE-REGLE3, which
        ' lets the order-id lookup reach REGLE3.
        BaseDeDonnees.ExecuterRequete("INSERT INTO SUIVI_FLUX (HASH_FICHIER, ORDER_ID) VALUES ('H3', 'A3B4')", BaseDeDonnees.ListeBDD.LOG)
        BaseDeDonnees.ExecuterRequete("INSERT INTO CONTENU_FICHIER (HASH, REFERENCE) VALUES ('H3', 'MSV-DRE-REGLE3')", BaseDeDonnees.ListeBDD.LOG)
        Assert.Equal("MSV-REM-3", SEPAmailRUBIS.SMRGetDemandeReglementFromMissiveId("MSV-REM-3", t)("REDRE_MISSIVE_ID"))
        Assert.Equal(SEPAmailRUBIS.enumTypeSMRACK.RemiseDRE, t)
        For Each strId In {"MSV-DRE-REGLE3", "MSG-DRE-REGLE3"}
            Assert.Equal("REGLE3", SEPAmailRUBIS.SMRGetDemandeReglementFromMissiveId(strId, t)("DEST_CODE"))
            Assert.Equal(SEPAmailRUBIS.enumTypeSMRACK.DemandeReglement, t)
        Next
        ' An unknown id returns Nothing and sets t back to None.
        Assert.Null(SEPAmailRUBIS.SMRGetDemandeReglementFromMissiveId("MSV-INCONNUE", t))
        Assert.Equal(SEPAmailRUBIS.enumTypeSMRACK.None, t)
        Assert.Equal("REGLE3", SEPAmailRUBIS.SMRGetDemandeReglementFromOrderIDEBICS("A3B4", t)("DEST_CODE"))
        Dim m = SEPAmailRUBIS.SMRGetMissiveFile(Donnee("sepamail/report.P14")).MsvCollection(0)
        ' Pointing the fixture report's original message id at REGLE3's MSGID makes the P14 lookup
        ' find that request.
        m.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationReport.sepamail_message_payment_activation_report_001.RepCompl.Report.OrgnlGrpInfAndSts.OrgnlMsgId = "MSG-DRE-REGLE3"
        Assert.Equal("REGLE3", SEPAmailRUBIS.SMRGetDemandeReglementFromMissiveP14(m)("DEST_CODE"))
        ' Compteur des références : créé à 0 s'il manque, puis tenu en base
        Dim n = SEPAmailRUBIS.SMRGetIncrementRefID()
        ' The value read back must be the one just written, not a fresh counter.
        SEPAmailRUBIS.SMRSetIncrementRefID(n + 7)
        Assert.Equal(n + 7, SEPAmailRUBIS.SMRGetIncrementRefID())
    End Sub

    ''' <summary>Demande de règlement de la remise donnée (créée au besoin) ; DEST_CODE, MSGID et MSVID portent son nom.</summary>
    Private Sub Demande(ByVal d As Integer, ByVal strRemise As String, ByVal strNom As String, ByVal intMontant As Integer)
        Dim smr = AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD()
        ' The NOT EXISTS guard keeps one remittance per missive id, so repeated calls reuse it.
        BaseDeDonnees.ExecuterRequete("INSERT INTO REMISE_DRE (DOS_CODE, REDRE_CREATION, REDRE_MISSIVE_ID) SELECT " & d & ", '2024-04-01', '" & strRemise & "' WHERE NOT EXISTS (SELECT * FROM REMISE_DRE WHERE REDRE_MISSIVE_ID = '" & strRemise & "')", smr)
        ' Inserts one request per remittance row with that missive id, with a fixed IBAN, DOD_CODE
        ' 1 and state ENVOYE. For example, ("P14", 60) gives DRE-P14, MSG-DRE-P14 and MSV-DRE-P14
        ' with amount 60.
        BaseDeDonnees.ExecuterRequete(String.Format("INSERT INTO DEMANDE_REGLEMENT (REDRE_NUM, DOD_CODE, DEST_CODE, DRE_IBAN, DRE_MONTANT, DRE_EXECUTION, DRE_EXPIRATION, DRE_REF_ID, MSGID, MSVID, ETAT_DRE) " &
            "SELECT REDRE_NUM, 1, '{0}', 'FR7611315000011234567890138', {1}, '2024-04-10', '2024-05-10', 'DRE-{0}', 'MSG-DRE-{0}', 'MSV-DRE-{0}', 'ENVOYE' FROM REMISE_DRE WHERE REDRE_MISSIVE_ID = '{2}'", strNom, intMontant, strRemise), smr)
    End Sub

End Class
