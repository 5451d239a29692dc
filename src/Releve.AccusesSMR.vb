' Integrates SEPAmail server replies into the payment-request tables. It handles two kinds of
' reply: an acknowledgement missive (ACK or error) for either a single payment request or a whole
' remittance, and a pain.002 payment status report for one payment-request row. Both paths look up
' the request and the domiciliation of its dossier in the in-memory tables of BaseDeDonnees. They
' merge the reply into the key/value text of DRE_PARAMS_DIVERS, then hand an update of
' DEMANDE_REGLEMENT followed by HISTO_DRE inserts to BaseDeDonnees.AddRequeteTransaction for the
' SEPAmail RUBIS module database. The acknowledgement path writes a General.EntreeRapport entry
' per handled request, bumps the module-level counter intNbSMR_ACK_Rapproches and stops at the
' first refused statement. The status-report path instead appends failures to its comment and adds
' one semicolon-separated line to the caller's report list.
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Data

Partial Public Module Releve

#Region "Méthodes de releves des informations contenu dans les fichiers SEPAmail"
    ''' <summary>
    ''' Returns True once the acknowledgement has been applied to every matched request, and False
    ''' when no request matches the missive's MsvId, a database statement is refused or an exception
    ''' is raised; in the exception cases strMessageErreur receives the message followed by the
    ''' stack trace. docSMR supplies the file date used to decide whether the stored state is older,
    ''' and missive_ACK supplies the status AcqSta, its description AcqDes and the send time
    ''' SndDtTm.
    ''' </summary>
    Public Function RelevesIntegrationSMR_ACK(ByRef docSMR As SoldeLia.SEPAMAIL.SEPAMAIL_Fichier, ByVal missive_ACK As smr.Missive, ByRef intNbIntegrationsOKSMR_ACK As Integer, ByRef strMessageErreur As String, ByVal strCheminFichier As String) As Boolean
        Dim et As General.EntreeRapport
        Dim lstEnteteEtat() As String
        Dim lstCommentairesHisto As List(Of String)
        Try
            et = New General.EntreeRapport
            ' The six headers fix the order in which every later setInfos call must supply its
            ' values: file path, type, recipient name, recipient QXBAN, issuer name, issuer QXBAN.
            lstEnteteEtat = New String() {"Nom du fichier", "Type", "Destinataire", "QXBAN Destinataire", "Emetteur", "QXBAN Emetteur"}
            et.addEnTetes(lstEnteteEtat)

            ' History lines are gathered here and turned into HISTO_DRE rows only after the
            ' DEMANDE_REGLEMENT update; a line may end with a bar and a type, and the part after
            ' the bar becomes TYPE_INFO.
            lstCommentairesHisto = New List(Of String)

            'Enregistre dans la base de données l'action de vérification du fichier sélectionné
            AjoutIntegrationFichier(strCheminFichier)

            Try

                With missive_ACK.sepamail_missive_001.MsvAcq

                    ' On recupere la demande de reglement
                    Dim strSMRMsgId As String = General.TransformeCStr(docSMR.MsgId)
                    Dim strMsvId As String = General.TransformeCStr(missive_ACK.sepamail_missive_001.MsvId)
                    Dim eTypeSMRACK As SEPAmailRUBIS.enumTypeSMRACK = SEPAmailRUBIS.enumTypeSMRACK.None
                    ' The lookup resolves the missive id to a row and sets eTypeSMRACK by
                    ' reference, telling whether the missive answered a single payment request or
                    ' a whole remittance; None means no row matched, which the last case turns
                    ' into a failure.
                    Dim drDemandeReglement As DataRowView = SEPAmailRUBIS.SMRGetDemandeReglementFromMissiveId(strMsvId, eTypeSMRACK)

                    Select Case eTypeSMRACK
                        Case SoldeLia.SEPAmailRUBIS.enumTypeSMRACK.DemandeReglement
                            Dim strDONom As String = String.Empty
                            Dim strDOQXBAN As String = String.Empty
                            Dim strDestinataireNom As String = String.Empty
                            Dim strDestinataireQXBAN As String = String.Empty

                            ' Recuperation de la remise
                            Dim intAnref As Integer = General.TransformeCInt(drDemandeReglement("REDRE_NUM"), 0)
                            ' Recuperation du dossier
                            Dim intDosCode As Integer = BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.SMR_REMISE_DRE, "DOS_CODE", New String() {intAnref}, New String() {"REDRE_NUM"})
                            ' Recuperation du domiciliataire
                            Dim drvDosier As DataRowView = BaseDeDonnees.RecupererDonneesDataRowMemoire(New String() {intDosCode}, New String() {"DOS_CODE"}, BaseDeDonnees.ListeBDDMemoire.SE_SOC_DOMICILIATION)
                            ' Without a domiciliation row the issuer name and QXBAN stay empty in
                            ' the report instead of failing the integration.
                            If drvDosier IsNot Nothing Then
                                strDONom = General.TransformeCStr(drvDosier("DOS_INTITULE"))
                                strDOQXBAN = General.GeneralFormaterQXBAN(General.TransformeCStr(drvDosier("DOS_QXBAN")))
                            End If
                            strDestinataireNom = General.TransformeCStr(drDemandeReglement.Item("DEST_CODE"))
                            strDestinataireQXBAN = General.GeneralFormaterQXBAN(General.TransformeCStr(drDemandeReglement.Item("DRE_QXBAN")))

                            ' When the formatted QXBAN is empty the raw DRE_IBAN is shown instead,
                            ' without QXBAN formatting.
                            If General.IsEmpty(strDestinataireQXBAN) Then
                                strDestinataireQXBAN = General.TransformeCStr(drDemandeReglement.Item("DRE_IBAN"))
                            End If

                            Dim lstInforigine As New List(Of String)
                            With lstInforigine
                                .Add(strCheminFichier)
                                .Add("Acnkowledgement")
                                .Add(strDestinataireNom)
                                .Add(strDestinataireQXBAN)
                                .Add(strDONom)
                                .Add(strDOQXBAN)
                            End With
                            ' Fills the report columns in header order; isCorrect starts True here
                            ' and is lowered by the error branch below.
                            et.setInfos(lstInforigine)
                            et.isCorrect = True

                            ' Counts the matched request in the module-level counter before any
                            ' update has been attempted, so it also counts requests whose later
                            ' statements are refused.
                            intNbSMR_ACK_Rapproches += 1

                            'Verification que les informations du fichier ne sont plus à jour
                            Dim dateFichier As Date = SEPAmailRUBIS.SMRGetDateFichierSMR(docSMR)
                            Dim dateLastEtat As Date = General.TransformeCDateTime(drDemandeReglement.Item("DATE_LAST_ETAT"))
                            Dim needUpdate As Boolean = False
                            ' Only a file strictly newer than DATE_LAST_ETAT may change the stored
                            ' state; with equal dates or an older file the error branch still
                            ' records the status in DRE_PARAMS_DIVERS but leaves ETAT_DRE and
                            ' DATE_LAST_ETAT as they are.
                            If dateFichier > dateLastEtat Then needUpdate = True

                            Dim strRequeteUpdate As String = "UPDATE DEMANDE_REGLEMENT SET "
                            ' DRE_PARAMS_DIVERS is held as text that stringToHashTable turns into
                            ' key/value pairs; the acknowledgement adds the upper-cased status
                            ' name (for example ACK) as key with the missive send time as value,
                            ' and the whole table is written back below.
                            Dim hshDico As Hashtable = General.stringToHashTable(General.TransformeCStr(drDemandeReglement("DRE_PARAMS_DIVERS")))
                            ' A positive acknowledgement never changes ETAT_DRE; only a non-ACK
                            ' status can move the request to ERREUR_TECHNIQUE.
                            If (.AcqSta = SoldeLia.smr.AcquittementStatus.ACK) Then
                                General.addToHashTable(hshDico, .AcqSta.ToString().ToUpper(), missive_ACK.sepamail_missive_001.MsvHdr.SndDtTm)
                                lstCommentairesHisto.Add("Acquittement côté serveur le " & dateFichier.ToShortDateString)
                                et.ajouterCommentaire("Acquittement côté serveur")
                                et.isCorrect = True
                            Else
                                General.addToHashTable(hshDico, .AcqSta.ToString().ToUpper(), missive_ACK.sepamail_missive_001.MsvHdr.SndDtTm)
                                Dim strAcqDes As String = General.TransformeCStr(.AcqDes)
                                ' The server's description is appended after a colon only when
                                ' present, so an empty AcqDes gives just Erreur technique.
                                et.ajouterCommentaire("Erreur technique" & If(General.IsEmpty(strAcqDes), "", " : " & strAcqDes))
                                et.isCorrect = False
                                ' These history lines carry no bar suffix, so in the insert loop
                                ' their TYPE_INFO falls back to the dash.
                                lstCommentairesHisto.Add("Erreur technique remontée par le serveur le " & dateFichier.ToShortDateString & If(General.IsEmpty(strAcqDes), "", " : " & .AcqDes))
                                ' Each appended assignment ends with a comma and a space, and the
                                ' DRE_PARAMS_DIVERS clause that follows closes the SET list.
                                If needUpdate Then strRequeteUpdate &= "ETAT_DRE = 'ERREUR_TECHNIQUE', " &
                                                                       "DATE_LAST_ETAT = " & General.FormaterDate(dateFichier) & ", "
                            End If

                            Dim strParamDivers As String = General.hashTableToString(hshDico)
                            ' The value is spliced between quotes into the statement text, which
                            ' is why it goes through CleanSqlArgument first.
                            If Not General.IsEmpty(strParamDivers) Then strRequeteUpdate &= "DRE_PARAMS_DIVERS ='" & General.CleanSqlArgument(strParamDivers) & "',"
                            Dim strDRENum As String = drDemandeReglement.Item("DRE_NUM").ToString
                            ' CutString keeps all but the last character, dropping the comma after
                            ' the DRE_PARAMS_DIVERS assignment before the WHERE clause on the
                            ' request number is appended.
                            strRequeteUpdate = General.CutString(strRequeteUpdate, strRequeteUpdate.Length - 1) & " WHERE DRE_NUM = " & strDRENum
                            ' A refused update writes the report entry and returns at once, so no
                            ' history row is added for this request.
                            If Not BaseDeDonnees.AddRequeteTransaction(strRequeteUpdate, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD) Then
                                et.isCorrect = False
                                et.ajouterCommentaire("Erreur lors de la mise à jour de la table des demandes de règlement")
                                et.write()
                                Return False
                            End If

                            ' Ajout d'une entrée dans la table HISTO_DRE
                            For Each strCommentaire As String In lstCommentairesHisto
                                ' Splitting on the bar separates text from type: a line of the
                                ' form text|Acquittement gives LIBELLE_INFO text and TYPE_INFO
                                ' Acquittement, while a line without a bar keeps its whole text
                                ' and gets the dash as type.
                                Dim tbSplit() As String = strCommentaire.Split("|"c)
                                Dim strCom = tbSplit(0)
                                Dim strType As String = If(tbSplit.Length > 1, tbSplit(1), "-")
                                Dim requeteHisto As New CLSRequeteInsert("HISTO_DRE")
                                requeteHisto.addInteger("DRE_NUM", strDRENum)
                                ' PROFIL_SE records the profile name of the current session user,
                                ' held in General.gstrNomUtilisateurProfilEnCours.
                                requeteHisto.add("PROFIL_SE", General.CleanSqlArgument(General.gstrNomUtilisateurProfilEnCours), , True)
                                requeteHisto.addBrut("LIBELLE_INFO", "'" & General.CleanSqlArgument(strCom) & "'")
                                requeteHisto.addBrut("TYPE_INFO", "'" & General.CleanSqlArgument(strType) & "'")
                                requeteHisto.add("TYPE_ACTION", "Intégration Acknowledgement", , True)
                                ' The file path is quoted inside the label, and the whole label is
                                ' cleaned before being quoted again as a raw SQL literal.
                                requeteHisto.addBrut("LIBELLE_ACTION", "'" & General.CleanSqlArgument("Fichier d'origine : '" & strCheminFichier & "'") & "'")
                                ' A refused insert ends integration with False after the
                                ' DEMANDE_REGLEMENT update has already been handed to the
                                ' transaction.
                                If Not BaseDeDonnees.AddRequeteTransaction(requeteHisto.ToRequeteString, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD) Then
                                    et.isCorrect = False
                                    et.ajouterCommentaire("Erreur lors de l'insertion des informations dans la table d'historique des demandes de règlement")
                                    et.write()
                                    Return False
                                End If
                                requeteHisto = Nothing
                            Next

                            et.isCorrect = True
                            et.write()

                        ' A remittance acknowledgement applies the same status to every request of
                        ' the remittance and then records it on the remittance itself.
                        Case SoldeLia.SEPAmailRUBIS.enumTypeSMRACK.RemiseDRE
                            ' Placeholders for a remittance with several recipients; each loop
                            ' pass overwrites them with that request's recipient.
                            Dim strDestNom As String = "-- Multiple --"
                            Dim strDestQXBAN As String = "-- Multiple --"
                            Dim strDONom As String = String.Empty
                            Dim strDOQXBAN As String = String.Empty

                            ' Recuperation du dossier
                            Dim intDOSCode As Integer = General.TransformeCInt(drDemandeReglement.Item("DOS_CODE"), 0)
                            Dim drvDosier As DataRowView = BaseDeDonnees.RecupererDonneesDataRowMemoire(New String() {intDOSCode}, New String() {"DOS_CODE"}, BaseDeDonnees.ListeBDDMemoire.SE_SOC_DOMICILIATION)
                            If drvDosier IsNot Nothing Then
                                strDONom = General.TransformeCStr(drvDosier("DOS_INTITULE"))
                                strDOQXBAN = General.GeneralFormaterQXBAN(General.TransformeCStr(drvDosier("DOS_QXBAN")))
                            End If
                            ' Recuperation de la demande de règlement en cours
                            Dim drvListeDemandeReglement() As DataRowView = BaseDeDonnees.RecupererDonneesTabDataRowMemoire(New String() {General.TransformeCStr(drDemandeReglement.Item("REDRE_NUM"))}, New String() {"REDRE_NUM"}, BaseDeDonnees.ListeBDDMemoire.SMR_DEMANDE_REGLEMENT)
                            For Each drv As DataRowView In drvListeDemandeReglement

                                strDestNom = General.TransformeCStr(drv.Item("DEST_CODE"))
                                strDestQXBAN = General.GeneralFormaterQXBAN(General.TransformeCStr(drv.Item("DRE_QXBAN")))

                                If General.IsEmpty(strDestQXBAN) Then strDestQXBAN = General.TransformeCStr(drv.Item("DRE_IBAN"))

                                Dim lstInforigine As New List(Of String)
                                With lstInforigine
                                    .Add(strCheminFichier)
                                    .Add("Acnkowledgement")
                                    .Add(strDestNom)
                                    .Add(strDestQXBAN)
                                    .Add(strDONom)
                                    .Add(strDOQXBAN)
                                End With
                                ' The same report object is reused for every request of the
                                ' remittance and is refilled with this request's columns before
                                ' its write.
                                et.setInfos(lstInforigine)
                                et.isCorrect = True

                                ' Incremented once per request of the remittance, so a remittance
                                ' of three requests adds three.
                                intNbSMR_ACK_Rapproches += 1


                                'Verification que les informations du fichier ne sont plus à jour
                                Dim dateFichier As Date = SEPAmailRUBIS.SMRGetDateFichierSMR(docSMR)
                                Dim dateLastEtat As Date = General.TransformeCDateTime(drv.Item("DATE_LAST_ETAT"))
                                Dim needUpdate As Boolean = False
                                ' The date check runs per request, so within one remittance some
                                ' requests may take the ERREUR_TECHNIQUE state while others keep
                                ' theirs, depending on each one's DATE_LAST_ETAT.
                                If dateFichier > dateLastEtat Then needUpdate = True

                                Dim strRequeteUpdate As String = "UPDATE DEMANDE_REGLEMENT SET "
                                Dim hshDico As Hashtable = General.stringToHashTable(General.TransformeCStr(drv.Item("DRE_PARAMS_DIVERS")))
                                ' Unlike the single-request case, these history lines carry a bar
                                ' suffix, so TYPE_INFO receives Acquittement or Erreur technique.
                                If (.AcqSta = SoldeLia.smr.AcquittementStatus.ACK) Then
                                    General.addToHashTable(hshDico, .AcqSta.ToString().ToUpper(), missive_ACK.sepamail_missive_001.MsvHdr.SndDtTm)
                                    et.ajouterCommentaire("Acquittement côté serveur")
                                    lstCommentairesHisto.Add("Acquittement côté serveur le " & dateFichier.ToShortDateString & "|" & "Acquittement")
                                Else
                                    General.addToHashTable(hshDico, .AcqSta.ToString().ToUpper(), missive_ACK.sepamail_missive_001.MsvHdr.SndDtTm)
                                    Dim strAcqDes As String = General.TransformeCStr(.AcqDes)
                                    et.ajouterCommentaire("Erreur technique" & If(General.IsEmpty(strAcqDes), "", " : " & strAcqDes))
                                    et.isCorrect = False
                                    lstCommentairesHisto.Add("Erreur technique remontée par le serveur le " & dateFichier.ToShortDateString & If(General.IsEmpty(strAcqDes), "", " : " & .AcqDes) & "|" & "Erreur technique")
                                    If needUpdate Then strRequeteUpdate &= "ETAT_DRE = 'ERREUR_TECHNIQUE', " &
                                                                            "DATE_LAST_ETAT = " & General.FormaterDate(dateFichier) & ", "
                                End If

                                Dim strParamDivers As String = General.hashTableToString(hshDico)
                                If Not General.IsEmpty(strParamDivers) Then strRequeteUpdate &= "DRE_PARAMS_DIVERS ='" & General.CleanSqlArgument(strParamDivers) & "',"
                                Dim strDRENum As String = drv.Item("DRE_NUM").ToString
                                ' Same trimming as the single-request path: the trailing comma is
                                ' dropped and the statement is bound to this request's DRE_NUM.
                                strRequeteUpdate = General.CutString(strRequeteUpdate, strRequeteUpdate.Length - 1) & " WHERE DRE_NUM = " & strDRENum
                                ' A refused statement stops the whole remittance: later requests
                                ' are neither updated nor reported, and REMISE_DRE is not updated.
                                If Not BaseDeDonnees.AddRequeteTransaction(strRequeteUpdate, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD) Then
                                    et.isCorrect = False
                                    et.ajouterCommentaire("Erreur lors de la mise à jour de la table des demandes de règlement")
                                    et.write()
                                    Return False
                                End If

                                ' Ajout d'une entrée dans la table HISTO_DRE
                                For Each strCommentaire As String In lstCommentairesHisto
                                    Dim tbSplit() As String = strCommentaire.Split("|"c)
                                    Dim strCom = tbSplit(0)
                                    Dim strType As String = If(tbSplit.Length > 1, tbSplit(1), "-")
                                    Dim requeteHisto As New CLSRequeteInsert("HISTO_DRE")
                                    requeteHisto.addInteger("DRE_NUM", strDRENum)
                                    requeteHisto.add("PROFIL_SE", General.CleanSqlArgument(General.gstrNomUtilisateurProfilEnCours), , True)
                                    requeteHisto.addBrut("LIBELLE_INFO", "'" & General.CleanSqlArgument(strCom) & "'")
                                    requeteHisto.addBrut("TYPE_INFO", "'" & General.CleanSqlArgument(strType) & "'")
                                    requeteHisto.add("TYPE_ACTION", "Intégration Acknowledgement", , True)
                                    requeteHisto.addBrut("LIBELLE_ACTION", "'" & General.CleanSqlArgument("Fichier d'origine : '" & strCheminFichier & "'") & "'")
                                    If Not BaseDeDonnees.AddRequeteTransaction(requeteHisto.ToRequeteString, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD) Then
                                        et.isCorrect = False
                                        et.ajouterCommentaire("Erreur lors de l'insertion des informations dans la table d'historique des demandes de règlement")
                                        et.write()
                                        Return False
                                    End If
                                    requeteHisto = Nothing
                                Next

                                ' Emptied after each request so the next request's history holds
                                ' only its own lines; otherwise earlier lines would be inserted
                                ' again under the next DRE_NUM.
                                lstCommentairesHisto.Clear()

                                et.isCorrect = True
                                et.write()

                            Next

                            ' Mise à jour de la table REMISE_DRE
                            Dim requeteRemiseDRE As CLSRequeteUpdate

                            requeteRemiseDRE = New CLSRequeteUpdate("REMISE_DRE")
                            With requeteRemiseDRE
                                ' The remittance's INFOS_COMPL uses the same key/value text as
                                ' DRE_PARAMS_DIVERS and receives the status name with the missive
                                ' send time, only after the loop has handled every request.
                                Dim hshDico As Hashtable = General.stringToHashTable(General.TransformeCStr(drDemandeReglement("INFOS_COMPL")))
                                General.addToHashTable(hshDico, missive_ACK.sepamail_missive_001.MsvAcq.AcqSta.ToString().ToUpper(), missive_ACK.sepamail_missive_001.MsvHdr.SndDtTm)
                                .add("INFOS_COMPL", General.hashTableToString(hshDico))
                                ' The WHERE clause uses the remittance number of the row found for
                                ' the missive, with 0 as the conversion fallback.
                                .addWhereInteger("REDRE_NUM", General.TransformeCInt(drDemandeReglement.Item("REDRE_NUM"), 0))
                            End With
                            If Not BaseDeDonnees.AddRequeteTransaction(requeteRemiseDRE.toRequeteString, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD) Then
                                et.isCorrect = False
                                et.ajouterCommentaire("Erreur lors de la mise à jour de la table des remises de demandes de règlement")
                                et.write()
                                Return False
                            End If

                        ' No request matches the missive id, so the file is reported as incorrect
                        ' and the function returns False without handing any statement to
                        ' AddRequeteTransaction.
                        Case SoldeLia.SEPAmailRUBIS.enumTypeSMRACK.None
                            et.ajouterCommentaire("Demande de règlement non trouvée pour cette missive")
                            et.isCorrect = False
                            et.write()
                            Return False
                    End Select

                End With

            Catch ex As Exception
                ' Errors inside the acknowledgement handling are both written to the report and
                ' returned in strMessageErreur, message followed by stack trace.
                et.isCorrect = False
                et.ajouterCommentaire("Erreur bloquante lors de l'intégration : " & ex.Message & ex.StackTrace)
                et.write()
                strMessageErreur = ex.Message & ex.StackTrace
                Return False
            End Try

            ' Reached after either matched case has handed all its statements to the transaction.
            Return True
        Catch ex As Exception
            strMessageErreur = ex.Message & ex.StackTrace
            Return False
        End Try
    End Function


#End Region

#Region "Méthodes conditionnées aux travaux spécifiques des clients"

    ''' <summary>
    ''' Applies a pain.002 payment status report to one payment-request row drv and appends one line
    ''' to lstRapportFormate; database failures do not stop it but are appended to the line's
    ''' comment, and strIndiceRemise and strIndiceOpe are copied into the report line unchanged.
    ''' </summary>
    Private Sub RelevesIntegrationLigneSMRPSR(ByRef strIndiceRemise As String, ByRef strIndiceOpe As String, ByRef strCheminFichier As String, ByRef docPSR As pain_002_001_03.Document, ByRef drv As DataRowView, ByRef lstRapportFormate As List(Of String))
        ' Fixed value written as the eighth field of the report line.
        Dim strDOCode As String = "1"
        ' strDOIban holds the row's DEST_CODE, which becomes the sixth report field.
        Dim strDOIban As String = drv("DEST_CODE")
        Dim strDREnum As String = drv("DRE_NUM")

        Dim strDestIban As String = ""
        Dim strDONom As String = ""
        Dim strDOQXBAN As String = ""
        Dim strEtat As String = ""
        Dim strCommentaire As String = ""

        Dim drvDestinataire As DataRowView = BaseDeDonnees.RecupererDonneesDataRowMemoire(New String() {drv("DOD_CODE")}, New String() {"DOD_CODE"}, BaseDeDonnees.ListeBDDMemoire.SMR_DOMICILIATION_DESTINATAIRE)
        ' The recipient account prefers the domiciliation's QXBAN and falls back to its IBAN when
        ' the QXBAN is empty.
        If drvDestinataire IsNot Nothing Then strDestIban = If(General.IsEmpty(drvDestinataire("DOD_QXBAN"), True), drvDestinataire("DOD_IBAN"), drvDestinataire("DOD_QXBAN"))

        ' The dossier is reached through the remittance number; when it is empty, the issuer name
        ' and QXBAN stay empty strings.
        Dim strDosCode As String = BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.SMR_REMISE_DRE, "DOS_CODE", New String() {drv("REDRE_NUM")}, New String() {"REDRE_NUM"})
        If Not General.IsEmpty(strDosCode, True) Then
            strDONom = BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.SE_SOC_DOMICILIATION, "DOS_INTITULE", New String() {strDosCode}, New String() {"DOS_CODE"})
            strDOQXBAN = BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.SE_SOC_DOMICILIATION, "DOS_QXBAN", New String() {strDosCode}, New String() {"DOS_CODE"})
        End If

        Dim strTransactionStatus As String = String.Empty
        Dim strAddTnfInf As String = String.Empty
        'Recuperation des informations utiles dans le fichier PSR
        Select Case docPSR.CstmrPmtStsRpt.OrgnlGrpInfAndSts.GrpSts
            Case SoldeLia.pain_002_001_03.TransactionGroupStatus3Code.ACCP
                strCommentaire = "Exécutable"
            Case SoldeLia.pain_002_001_03.TransactionGroupStatus3Code.ACSC
                strCommentaire = "Accepté"
            Case SoldeLia.pain_002_001_03.TransactionGroupStatus3Code.ACSP
                strCommentaire = "En cours d’exécution"
            Case SoldeLia.pain_002_001_03.TransactionGroupStatus3Code.ACTC
                strCommentaire = "Validation technique acceptée"
            Case SoldeLia.pain_002_001_03.TransactionGroupStatus3Code.ACWC
                strCommentaire = "Accepté avec modifications"
            Case SoldeLia.pain_002_001_03.TransactionGroupStatus3Code.PART
                strCommentaire = "Partiellement accepté"
            Case SoldeLia.pain_002_001_03.TransactionGroupStatus3Code.PDNG
                strCommentaire = "En attente/En suspens"
            Case SoldeLia.pain_002_001_03.TransactionGroupStatus3Code.RCVD
                strCommentaire = "Reçu"
            Case SoldeLia.pain_002_001_03.TransactionGroupStatus3Code.RJCT
                strTransactionStatus = "REFUSE"
                ' The group-level reason is the first additional information of the first status
                ' reason, read only when both collections are non-empty.
                If docPSR.CstmrPmtStsRpt.OrgnlGrpInfAndSts.StsRsnInfCollection.Count > 0 AndAlso docPSR.CstmrPmtStsRpt.OrgnlGrpInfAndSts.StsRsnInfCollection(0).AddtlInfCollection.Count > 0 Then
                    strAddTnfInf = General.TransformeCStr(docPSR.CstmrPmtStsRpt.OrgnlGrpInfAndSts.StsRsnInfCollection(0).AddtlInfCollection(0))
                End If

                ' Recherche de l'information complémentaire contextuelle
                Dim strMsgDRE As String = General.TransformeCStr(drv("MSGID"))
                Dim strMissiveDRE As String = General.TransformeCStr(drv("MSVID"))
                ' A payment-information block whose original id equals the request's MSGID or
                ' MSVID, ignoring case, replaces the group-level reason with its own first
                ' additional information, even when that is empty; the search stops at the first
                ' match.
                For i As Integer = 0 To docPSR.CstmrPmtStsRpt.OrgnlPmtInfAndStsCollection.Count - 1
                    Dim objOrgnlPmtInfAndSts As pain_002_001_03.OriginalPaymentInformation1 = docPSR.CstmrPmtStsRpt.OrgnlPmtInfAndStsCollection(i)

                    Dim strPmtInfSts As String = General.TransformeCStr(objOrgnlPmtInfAndSts.PmtInfSts.ToString)
                    Dim strOrgnlPmtInfId As String = General.TransformeCStr(objOrgnlPmtInfAndSts.OrgnlPmtInfId)
                    Dim strinfo As String = String.Empty

                    If strOrgnlPmtInfId.Equals(strMsgDRE, StringComparison.InvariantCultureIgnoreCase) OrElse strOrgnlPmtInfId.Equals(strMissiveDRE, StringComparison.InvariantCultureIgnoreCase) Then
                        Dim strInfoComp As String = String.Empty
                        If objOrgnlPmtInfAndSts.StsRsnInfCollection.Count > 0 AndAlso objOrgnlPmtInfAndSts.StsRsnInfCollection(0).AddtlInfCollection.Count > 0 Then
                            strInfoComp = General.TransformeCStr(objOrgnlPmtInfAndSts.StsRsnInfCollection(0).AddtlInfCollection(0))
                        End If

                        strAddTnfInf = strInfoComp
                        Exit For
                    End If
                Next

                ' A reason of dre non-repondue, compared in lower case, turns the refusal into
                ' EXPIRE with the comment Demande expirée; any other reason keeps REFUSE and gives
                ' Refusé : followed by the reason.
                If strAddTnfInf.ToLower = "dre non-repondue" Then
                    strTransactionStatus = "EXPIRE"
                    strCommentaire = "Demande expirée"
                Else
                    strCommentaire = "Refusé : " & strAddTnfInf
                End If

        End Select


        ' Mise à jour de la table DEMANDE_REGLEMENT
        Dim hshDico As Hashtable = General.stringToHashTable(General.TransformeCStr(drv("DRE_PARAMS_DIVERS")))
        ' The PSR creation date, group status and original message name are added under the keys
        ' DATE_PSR, ETAT_PSR and FILEFORMAT_PSR before the table is written back.
        If Not General.IsEmpty(docPSR.CstmrPmtStsRpt.GrpHdr.CreDtTm, True) Then General.addToHashTable(hshDico, "DATE_PSR", docPSR.CstmrPmtStsRpt.GrpHdr.CreDtTm.ToShortDateString)
        If docPSR.CstmrPmtStsRpt.OrgnlGrpInfAndSts.GrpSts.ToString IsNot Nothing Then General.addToHashTable(hshDico, "ETAT_PSR", docPSR.CstmrPmtStsRpt.OrgnlGrpInfAndSts.GrpSts.ToString)
        If docPSR.CstmrPmtStsRpt.OrgnlGrpInfAndSts.OrgnlMsgNmId IsNot Nothing Then General.addToHashTable(hshDico, "FILEFORMAT_PSR", docPSR.CstmrPmtStsRpt.OrgnlGrpInfAndSts.OrgnlMsgNmId)

        Dim lstCommentairesHisto As New List(Of String)

        Dim requeteUpdate As New CLSRequeteUpdate("DEMANDE_REGLEMENT")
        requeteUpdate.add("DRE_PARAMS_DIVERS", General.CleanSqlArgument(General.hashTableToString(hshDico)))
        ' State, comment and DATE_LAST_ETAT change only for RJCT, where the state is REFUSE or
        ' EXPIRE; DRE_COMMENTAIRE receives the raw reason rather than the French label, and
        ' DATE_LAST_ETAT receives the PSR creation time.
        If Not General.IsEmpty(strTransactionStatus, True) Then
            requeteUpdate.add("ETAT_DRE", strTransactionStatus)
            requeteUpdate.addBrut("DRE_COMMENTAIRE", String.Format("'{0}'", General.CleanSqlArgument(strAddTnfInf)))
            requeteUpdate.addDate("DATE_LAST_ETAT", General.TransformeCDateTime(docPSR.CstmrPmtStsRpt.GrpHdr.CreDtTm))
        End If
        requeteUpdate.addWhereInteger("DRE_NUM", drv("DRE_NUM"))
        ' A refused update is only noted in the comment, and the history insert still goes ahead.
        If Not BaseDeDonnees.AddRequeteTransaction(requeteUpdate.toRequeteString, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD) Then
            strCommentaire &= vbCrLf & "Erreur lors de la mise à jour des informations de demandes de règlement"
        End If
        requeteUpdate = Nothing

        ' Ajout d'une entrée dans la table HISTO_DRE
        Dim instruction As New CLSRequeteInsert("HISTO_DRE")
        instruction.addInteger("DRE_NUM", strDREnum)
        ' Falls back to Aucun when no profile name is set for the session.
        instruction.add("PROFIL_SE", General.CleanSqlArgument(If(General.IsEmpty(General.gstrNomUtilisateurProfilEnCours, True), "Aucun", General.gstrNomUtilisateurProfilEnCours)), , True)
        instruction.addBrut("LIBELLE_INFO", "'" & General.CleanSqlArgument(strCommentaire, True) & "'")
        instruction.addBrut("TYPE_INFO", "'" & General.CleanSqlArgument("PSR", True) & "'")
        instruction.add("TYPE_ACTION", "Intégration PSR", , True)
        instruction.addBrut("LIBELLE_ACTION", "'" & General.CleanSqlArgument("Fichier d'origine : '" & strCheminFichier & "'", True) & "'")
        ' A refused insert is also noted in the comment. That comment then closes the report line
        ' built next, which has ten semicolon-separated fields: file, remittance index, issuer
        ' name, issuer QXBAN, operation index, DEST_CODE, recipient account, the fixed 1, strEtat
        ' and the comment.
        If Not BaseDeDonnees.AddRequeteTransaction(instruction.ToRequeteString, AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD) Then
            strCommentaire &= vbCrLf & "Erreur lors de l'insertion des informations dans la table d'historique des demandes de règlement"
        End If
        instruction = Nothing

        ' Ajout de l'information au rapport de verification
        lstRapportFormate.Add(String.Format("{0};{1};{2};{3};{4};{5};{6};{7};{8};{9}", strCheminFichier, strIndiceRemise, strDONom, strDOQXBAN, strIndiceOpe, strDOIban, strDestIban, strDOCode, strEtat, strCommentaire))
    End Sub

#End Region

End Module
