' Looks up payment-request and remittance rows held in in-memory tables, starting from identifiers
' found in SEPAmail files, missives or EBICS order ids. It also loads SEPAmail files from disk by
' XML deserialization, dates them, and reads or writes a numeric counter kept in PARAM_DIVERS. An
' EBICS order id is first turned into a file reference, and that reference is then searched as a
' missive id. The ByRef enumTypeSMRACK argument tells the caller which table produced the row.
' Most functions catch exceptions and return Nothing or DateTime.MinValue.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports ADODB
Imports System.Xml
Imports System.Xml.Serialization
Imports DevExpress.XtraEditors
Imports System.IO
Imports CommonTypes
Imports SoldeLia.SEPAMAIL

Public Module SEPAmailRUBIS

    ''' <summary>
    ''' Returns the DRE_NUM column of the payment request matched by the P14 missive's original
    ''' message id, or Nothing when no row matches or reading the column throws.
    ''' </summary>
    Public Function SMRGetDRENumFromMissiveP14(ByVal missive_P14 As SoldeLia.smr.Missive) As String
        Try
            Dim drv As DataRowView = SMRGetDemandeReglementFromMissiveP14(missive_P14)
            If drv IsNot Nothing Then
                SMRGetDRENumFromMissiveP14 = drv("DRE_NUM").ToString
            Else
                SMRGetDRENumFromMissiveP14 = Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Resolves the order id to the REFERENCE column of the flow log, then delegates to
    ''' SMRGetDemandeReglementFromMissiveId, which sets trouveDepuis; when the reference is empty,
    ''' trouveDepuis is left as the caller passed it.
    ''' </summary>
    Public Function SMRGetDemandeReglementFromOrderIDEBICS(ByVal OrderIDEBICS As String, ByRef trouveDepuis As SEPAmailRUBIS.enumTypeSMRACK) As DataRowView

        Dim FichierEbicsReference As String = RecupererDonneeChampMemoire(ListeBDDMemoire.LOG_SUIVI_FLUX_JOIN_CONTENU_FICHIER, "REFERENCE", _
                                                       New String() {OrderIDEBICS}, New String() {"ORDER_ID"})

        If General.IsEmpty(FichierEbicsReference, True) Then
            SMRGetDemandeReglementFromOrderIDEBICS = Nothing
        Else
            SMRGetDemandeReglementFromOrderIDEBICS = SMRGetDemandeReglementFromMissiveId(FichierEbicsReference, trouveDepuis)
        End If

    End Function

    ''' <summary>
    ''' Reports which table a lookup matched: None when nothing was found, RemiseDRE for the
    ''' remittance table, and DemandeReglement for either payment-request table.
    ''' </summary>
    Public Enum enumTypeSMRACK
        None
        RemiseDRE
        DemandeReglement
    End Enum
    ''' <summary>
    ''' Searches only the remittance table on REDRE_MISSIVE_ID, so blnTrouveDepuis comes back as
    ''' RemiseDRE or None, never as DemandeReglement.
    ''' </summary>
    Public Function SMRGetDemandeReglementFromFileId(ByVal MissiveID As String, ByRef blnTrouveDepuis As SEPAmailRUBIS.enumTypeSMRACK) As DataRowView
        Try
            Dim drvRemiseDRF As DataRowView = RecupererDonneesDataRowMemoire(New String() {MissiveID}, New String() {"REDRE_MISSIVE_ID"}, ListeBDDMemoire.SMR_REMISE_DRE)

            If Not drvRemiseDRF Is Nothing Then
                blnTrouveDepuis = enumTypeSMRACK.RemiseDRE
                SMRGetDemandeReglementFromFileId = drvRemiseDRF
            Else
                blnTrouveDepuis = enumTypeSMRACK.None
                SMRGetDemandeReglementFromFileId = Nothing
            End If
        Catch ex As Exception
            blnTrouveDepuis = enumTypeSMRACK.None
            SMRGetDemandeReglementFromFileId = Nothing
        End Try


    End Function
    ''' <summary>
    ''' Tries three lookups in order and stops at the first hit: remittance by REDRE_MISSIVE_ID,
    ''' payment request by MSVID, then payment request by MSGID. For example, an id that is absent
    ''' from the remittances and stored only as a MSGID returns the third row, flagged
    ''' DemandeReglement.
    ''' </summary>
    Public Function SMRGetDemandeReglementFromMissiveId(ByVal MissiveID As String, ByRef blnTrouveDepuis As SEPAmailRUBIS.enumTypeSMRACK) As DataRowView
        Try
            Dim dr_RemiseDRE As DataRowView = RecupererDonneesDataRowMemoire(New String() {MissiveID}, New String() {"REDRE_MISSIVE_ID"}, ListeBDDMemoire.SMR_REMISE_DRE)

            If Not dr_RemiseDRE Is Nothing Then
                blnTrouveDepuis = enumTypeSMRACK.RemiseDRE
                SMRGetDemandeReglementFromMissiveId = dr_RemiseDRE
                Exit Function
            End If

            Dim dr_DR As DataRowView = RecupererDonneesDataRowMemoire(New String() {MissiveID}, New String() {"MSVID"}, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT)

            If Not dr_DR Is Nothing Then
                blnTrouveDepuis = enumTypeSMRACK.DemandeReglement
                SMRGetDemandeReglementFromMissiveId = dr_DR
                Exit Function
            End If

            ' Last fallback: the same id is matched against the message-id column of the
            ' MSGID/MSVID table.
            dr_DR = RecupererDonneesDataRowMemoire(New String() {MissiveID}, New String() {"MSGID"}, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT_MSGID_MSVID)

            If Not dr_DR Is Nothing Then
                blnTrouveDepuis = enumTypeSMRACK.DemandeReglement
                SMRGetDemandeReglementFromMissiveId = dr_DR
                Exit Function
            End If

            blnTrouveDepuis = enumTypeSMRACK.None
            SMRGetDemandeReglementFromMissiveId = Nothing
        Catch ex As Exception
            blnTrouveDepuis = enumTypeSMRACK.None
            SMRGetDemandeReglementFromMissiveId = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deserializes the whole file into SEPAMAIL_Fichier; on any error, it logs the path and
    ''' message and returns Nothing.
    ''' </summary>
    Public Function SMRGetMissiveFile(ByVal strPath As String) As SoldeLia.SEPAMAIL.SEPAMAIL_Fichier

        Dim strErreur As String = Nothing

        Dim fs As FileStream = Nothing
        Dim xmlDoc As XmlTextReader = Nothing
        Dim serial As XmlSerializer = Nothing
        Dim fichierCharge As SEPAMAIL_Fichier = Nothing

        Try
            serial = New XmlSerializer(GetType(SEPAMAIL_Fichier))

            fs = New FileStream(strPath, FileMode.Open, IO.FileAccess.Read)
            xmlDoc = New XmlTextReader(fs)
            ' With no resolver, the reader does not fetch external resources such as DTDs or
            ' external entities named in the file.
            xmlDoc.XmlResolver = Nothing
            fichierCharge = serial.Deserialize(xmlDoc)

        Catch ex As Exception
            strErreur = ex.Message
            General.AddErreurSev2ToLog("Erreur lors du chargement du fichier SMR " & strPath & " : " & strErreur)
            Return Nothing
        Finally
            If xmlDoc IsNot Nothing Then xmlDoc.Close()
            If fs IsNot Nothing Then fs.Close()
        End Try

        Return fichierCharge

    End Function

    Public Function SMRGetDemandeReglementFromMissiveP14(ByVal missive_P14 As SoldeLia.smr.Missive) As DataRowView

        Try


            ' Follows a fixed path down the P14 payment activation report to the original message
            ' id; a missing level raises an exception that is caught below, giving Nothing.
            Dim msgID As String = missive_P14.sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.PaymentActivationReport.sepamail_message_payment_activation_report_001.RepCompl.Report.OrgnlGrpInfAndSts.OrgnlMsgId.ToString

            SMRGetDemandeReglementFromMissiveP14 = RecupererDonneesDataRowMemoire(New String() {msgID}, New String() {"MSGID"}, ListeBDDMemoire.SMR_DEMANDE_REGLEMENT)


        Catch ex As Exception
            Return Nothing
        End Try




    End Function
    ''' <summary>
    ''' Reads the counter from the in-memory parameter table; when the parameter is absent, it
    ''' inserts a row holding 0 and returns 0.
    ''' </summary>
    Public Function SMRGetIncrementRefID() As Integer
        Dim strInc As String = RecupererDonneeChampMemoire(ListeBDDMemoire.SMR_PARAMS_DIVERS, "VALEUR_PARAM", _
                                                         New String() {"INCREMENT_REF_ID"}, New String() {"NOM_PARAM"})

        If strInc Is Nothing Then
            ' The integer 0 is implicitly converted to the string "0", which is stored in the
            ' inserted row.
            strInc = 0
            ExecuterRequete("INSERT INTO PARAM_DIVERS (NOM_PARAM, VALEUR_PARAM) VALUES ('INCREMENT_REF_ID', '" & strInc & "')", AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), True, Nothing, True, -1, Nothing)
        End If

        Return General.TransformeCInt(strInc, 0D)

    End Function
    ''' <summary>
    ''' The UPDATE changes nothing unless the INCREMENT_REF_ID row exists, so SMRGetIncrementRefID
    ''' should have run at least once before this.
    ''' </summary>
    Public Sub SMRSetIncrementRefID(ByVal intIncrement As Integer)
        ExecuterRequete("UPDATE PARAM_DIVERS SET VALEUR_PARAM = " & intIncrement & " WHERE NOM_PARAM = 'INCREMENT_REF_ID'", AccesModules.ListeModule.ModuleSEPAmailRUBIS.BDD(), True, Nothing, True, -1, Nothing)
    End Sub

    ''' <summary>
    ''' Chooses the file date by priority: the DatTim header first, then the first missive's
    ''' SndDtTm. DateTime.MinValue is returned when neither is present, when the input is Nothing,
    ''' or when a conversion fails.
    ''' </summary>
    Public Function SMRGetDateFichierSMR(ByVal docSMR As SoldeLia.SEPAMAIL.SEPAMAIL_Fichier) As DateTime

        Try

            'Renvoi la date du fichier SMR, par ordre d'importance

            If docSMR Is Nothing Then
                Return DateTime.MinValue
            End If

            'Date provenant de la balise DatTim (le top)
            If docSMR.DatTim IsNot Nothing Then
                ' CDate throws on text it cannot convert; the Catch logs the error and returns
                ' DateTime.MinValue.
                Return CDate(docSMR.DatTim)
            End If

            'Date provenant de la premiere missive
            If docSMR.MsvCollection IsNot Nothing AndAlso docSMR.MsvCollection.Count > 0 AndAlso _
                docSMR.MsvCollection(0).sepamail_missive_001 IsNot Nothing AndAlso _
                docSMR.MsvCollection(0).sepamail_missive_001.MsvHdr IsNot Nothing AndAlso _
                docSMR.MsvCollection(0).sepamail_missive_001.MsvHdr.SndDtTm IsNot Nothing Then

                Return General.TransformeCDateTime(docSMR.MsvCollection(0).sepamail_missive_001.MsvHdr.SndDtTm)
            End If

            Return DateTime.MinValue

        Catch ex As Exception
            General.AddErreurSev2ToLog("Erreur lors de la récupération de la date du fichier SMR : " & ex.Message & ex.StackTrace)
            Return DateTime.MinValue
        End Try


    End Function

End Module
