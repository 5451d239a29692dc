Imports SoldeLia.programmation.Serialisation
Imports SoldeLia.AccesModules
Imports adotemp.tempACCES
Imports adotemp
Imports System.Xml
Imports System.Xml.XPath
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.IO
Imports System.Xml.Serialization
Imports System.Text
Imports System.Net.Mail
Imports System.Threading.Thread

Partial Public Module ZALVINIA

    Partial Public Class Zalvinia_Xml

        Property Timestamp As String

        Property Id_Emetteur As String

        Property Ancienne_Date_De_Reference As String

        Property Nouvelle_Date_De_Reference As String

        Property Type_Order_Data As Type_Message_ZALVINIA

        Property Action As String

        Property IdSems As String

        Property Date_Action As String

        Property Profil_Action As String

        Property Signatures As List(Of SignatureZalvinia)

        ''' <summary>
        ''' Date de la derniere synchronisation etablie (si deja effectuee), en mode coordonees universelles  (sans le décalage horaire)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Property Date_Last_Sync As DateTime

        Property Order_Id As String

        Property Return_Code As String

        Property Messages As List(Of Message)

        Property Auth_Signature As Byte()

        ''' <summary>
        ''' Checks that Auth_Signature is an RSA signature over the same bytes Signer hashed. It
        ''' clears the signature, serializes the object, applies the same string rewrites, hashes
        ''' the result with SHA1 and verifies the hash with the emitter's public key. Any exception,
        ''' such as bad Base64, a missing key or a failed cast, is logged and returns False, so
        ''' callers never see a throw.
        ''' </summary>
        Public Function VerificationAutenticite() As Boolean
            Try

                ' Empty lists are turned into Nothing so the serializer omits them, matching what
                ' Signer and Serialize produced.
                If Signatures IsNot Nothing AndAlso Signatures.Count = 0 Then Signatures = Nothing

                Dim objFakeServerZalviniaCertificate As X509Certificate2 = Nothing
                ' Only the emitter id "ZALVINIA" gets its key from the embedded Base64
                ' certificate; every other id, including Nothing, goes to RecupererRSACrypto.
                Select Case _Id_Emetteur
                    Case "ZALVINIA"
                        'Charger le certificat fourni par ZALVINIA (et erroné)
                        objFakeServerZalviniaCertificate = New X509Certificate2(Convert.FromBase64String(gstrB64CertificatZALVINIA))
                End Select

                If Me.Signatures IsNot Nothing AndAlso Me.Signatures.Count = 0 Then Me.Signatures = Nothing

                Dim objZalviniaXml As XmlSerializer = New XmlSerializer(GetType(Zalvinia_Xml))
                ' The signature is set aside and cleared because it cannot be part of the bytes it
                ' signs: a null array is left out of the XML. It is put back before verification.
                Dim bytSignature As Byte() = Auth_Signature
                Auth_Signature = Nothing
                Dim msVerification As MemoryStream = New MemoryStream
                Dim objXmlTw = New XmlTextWriter(msVerification, New System.Text.UTF8Encoding)
                ' No indentation is written, because any extra whitespace would change the SHA1
                ' hash and break the match with Signer.
                objXmlTw.Formatting = Formatting.None
                Dim objNs As New XmlSerializerNamespaces
                ' Mapping the empty prefix to the empty namespace stops the serializer from adding
                ' xsi/xsd declarations to the root, which would also alter the hashed bytes.
                objNs.Add("", "")

                If Messages IsNot Nothing AndAlso Messages.Count = 0 Then Messages = Nothing

                objZalviniaXml.Serialize(objXmlTw, Me, objNs)

                Dim strZalvinia_Xml As String
                strZalvinia_Xml = New System.Text.UTF8Encoding().GetString(msVerification.ToArray())
                ' Empty Roles elements are removed here, exactly as in Signer and Serialize, so
                ' that all three produce identical text.
                strZalvinia_Xml = strZalvinia_Xml.Replace("<Roles />", "")
                msVerification = New MemoryStream(New System.Text.UTF8Encoding().GetBytes(strZalvinia_Xml))

                'MOULINETTE POUR POUVOIR RETROUVER LA MEME VALEURE 
                'DENS SI NON, POUR LES AUTRE ACTION 
                'IL DOIT IGNORE LA VALEUR AVANT DE FAIRE 
                'LA VERIF

                If Me.Type_Order_Data <> Type_Message_ZALVINIA.DATE_RECEPTION_RELEVE Then
                    ' For every type except DATE_RECEPTION_RELEVE, an unset Date_Last_Sync is
                    ' dropped. A DateTime left at MinValue serializes as 0001-01-01T00:00:00, and
                    ' that whole element is removed. A "+01:00" offset at the end of Timestamp is
                    ' also removed.
                    strZalvinia_Xml = New System.Text.UTF8Encoding().GetString(msVerification.ToArray())
                    strZalvinia_Xml = strZalvinia_Xml.Replace("<Date_Last_Sync>0001-01-01T00:00:00</Date_Last_Sync>", "").Replace("+01:00</Timestamp>", "</Timestamp>")
                    msVerification = New MemoryStream(New System.Text.UTF8Encoding().GetBytes(strZalvinia_Xml))
                End If

                If Me.Type_Order_Data <> Type_Message_ZALVINIA.ACK_ACTION_FLUX Then
                    strZalvinia_Xml = New System.Text.UTF8Encoding().GetString(msVerification.ToArray())
                    ' Same rule for Date_Action, kept only on ACK_ACTION_FLUX messages. Because
                    ' Date_Action is a String, only that exact text is removed. The Timestamp
                    ' offset is stripped again whenever this branch runs.
                    strZalvinia_Xml = strZalvinia_Xml.Replace("<Date_Action>0001-01-01T00:00:00</Date_Action>", "").Replace("+01:00</Timestamp>", "</Timestamp>")
                    msVerification = New MemoryStream(New System.Text.UTF8Encoding().GetBytes(strZalvinia_Xml))
                End If

                Dim RSA As RSACryptoServiceProvider = New RSACryptoServiceProvider
                If objFakeServerZalviniaCertificate IsNot Nothing Then
                    ' The certificate key must be an RSACryptoServiceProvider. Any other key type
                    ' throws, and the Catch turns that into False.
                    RSA = CType(objFakeServerZalviniaCertificate.PublicKey.Key, RSACryptoServiceProvider)
                Else
                    RSA = RecupererRSACrypto(_Id_Emetteur)
                End If

                Auth_Signature = bytSignature

                ' ComputeHash reads from the current position to the end, so the stream is rewound
                ' first.
                msVerification.Seek(0, SeekOrigin.Begin)
                Dim yh As SHA1Managed = New SHA1Managed()
                Dim hash As Byte() = yh.ComputeHash(msVerification)
                Dim str2 As String = New System.Text.UTF8Encoding().GetString(msVerification.ToArray())
                ' VerifyHash compares against the SHA1 OID and returns False on a mismatch rather
                ' than throwing.
                Return RSA.VerifyHash(hash, CryptoConfig.MapNameToOID("SHA1"), Auth_Signature)

            Catch ex As Exception
                General.AddErreurSev2ToLog(String.Format("VerificationAutenticite > Erreur > {0} {1}", ex.Message, ex.StackTrace))
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Signs the object: clears Auth_Signature, rebuilds the canonical XML with the same steps
        ''' as VerificationAutenticite and Serialize, hashes it with SHA1 and signs with the P12
        ''' private key. Any change to the rewrites must be made in all three methods, or signatures
        ''' stop verifying. There is no Try block, so failures reach the caller.
        ''' </summary>
        Public Sub Signer()

            ' An earlier signature is cleared so it is not part of the hashed XML.
            Auth_Signature = Nothing

            If Me.Signatures IsNot Nothing AndAlso Me.Signatures.Count = 0 Then Me.Signatures = Nothing

            Dim ser As XmlSerializer = New XmlSerializer(GetType(Zalvinia_Xml))

            Dim xn As XmlSerializerNamespaces = New XmlSerializerNamespaces
            xn.Add("", "")

            Dim memstr As MemoryStream = New MemoryStream
            Dim myXmlTextWriter = New XmlTextWriter(memstr, New System.Text.UTF8Encoding)
            myXmlTextWriter.Formatting = Formatting.None

            If Messages IsNot Nothing AndAlso Messages.Count = 0 Then Messages = Nothing
            ser.Serialize(myXmlTextWriter, Me, xn)
            Dim str As String
            str = New System.Text.UTF8Encoding().GetString(memstr.ToArray())
            str = str.Replace("<Roles />", "")
            memstr = New MemoryStream(New System.Text.UTF8Encoding().GetBytes(str))

            'Pour recherche de l'info verif
            If Me.Type_Order_Data <> Type_Message_ZALVINIA.DATE_RECEPTION_RELEVE Then
                str = New System.Text.UTF8Encoding().GetString(memstr.ToArray())
                str = str.Replace("<Date_Last_Sync>0001-01-01T00:00:00</Date_Last_Sync>", "").Replace("+01:00</Timestamp>", "</Timestamp>")
                memstr = New MemoryStream(New System.Text.UTF8Encoding().GetBytes(str))
            End If

            If Me.Type_Order_Data <> Type_Message_ZALVINIA.ACK_ACTION_FLUX Then
                str = New System.Text.UTF8Encoding().GetString(memstr.ToArray())
                str = str.Replace("<Date_Action>0001-01-01T00:00:00</Date_Action>", "").Replace("+01:00</Timestamp>", "</Timestamp>")
                memstr = New MemoryStream(New System.Text.UTF8Encoding().GetBytes(str))
            End If

            memstr.Seek(0, SeekOrigin.Begin)
            Dim yh As SHA1Managed = New SHA1Managed()
            Dim hash As Byte() = yh.ComputeHash(memstr)

            Dim Certif As X509Certificate2 = RecupererP12SuiteZALVINIA(Nothing, "")
            ' The private key is cast to RSACryptoServiceProvider, and the result stays in
            ' Auth_Signature, which a later Serialize writes out.
            Auth_Signature = CType(Certif.PrivateKey, RSACryptoServiceProvider).SignHash(hash, CryptoConfig.MapNameToOID("SHA1"))
        End Sub

        ''' <summary>
        ''' Builds the XML to transmit with the same cleanup as Signer, but keeps Auth_Signature, so
        ''' calling Signer first embeds the signature. With that element removed, the text matches
        ''' what Signer hashed. Object state changes as a side effect, because empty Signatures and
        ''' Messages lists become Nothing.
        ''' </summary>
        Public Function Serialize() As MemoryStream
            ' Pour éliminer les signatures vides 
            ' code erronné si on ne la met pas 
            ' car dans TSSOK on test par 0 pour interpreter l'entête
            If Me.Signatures IsNot Nothing AndAlso Me.Signatures.Count = 0 Then Me.Signatures = Nothing
            Dim objZalviniaXml As XmlSerializer = New XmlSerializer(GetType(Zalvinia_Xml))
            Dim msVerification As MemoryStream = New MemoryStream
            Dim objXmlTw = New XmlTextWriter(msVerification, New System.Text.UTF8Encoding)
            objXmlTw.Formatting = Formatting.None
            Dim objNs As New XmlSerializerNamespaces
            objNs.Add("", "")

            ' Pour éliminer les messages  vides 
            If Me.Messages IsNot Nothing AndAlso Me.Messages.Count = 0 Then Me.Messages = Nothing
            objZalviniaXml.Serialize(objXmlTw, Me, objNs)

            Dim strZalvinia_Xml As String
            strZalvinia_Xml = New System.Text.UTF8Encoding().GetString(msVerification.ToArray())
            strZalvinia_Xml = strZalvinia_Xml.Replace("<Roles />", "")
            msVerification = New MemoryStream(New System.Text.UTF8Encoding().GetBytes(strZalvinia_Xml))


            'MOULINETTE POUR POUVOIR RETROUVER LA MEME VALEURE 
            'DENS SI NON, POUR LES AUTRE ACTION 
            'IL DOIT IGNORE LA VALEUR AVANT DE FAIRE 
            'LA VERIF

            If Me.Type_Order_Data <> Type_Message_ZALVINIA.DATE_RECEPTION_RELEVE Then
                strZalvinia_Xml = New System.Text.UTF8Encoding().GetString(msVerification.ToArray())
                strZalvinia_Xml = strZalvinia_Xml.Replace("<Date_Last_Sync>0001-01-01T00:00:00</Date_Last_Sync>", "").Replace("+01:00</Timestamp>", "</Timestamp>")
                msVerification = New MemoryStream(New System.Text.UTF8Encoding().GetBytes(strZalvinia_Xml))
            End If

            If Me.Type_Order_Data <> Type_Message_ZALVINIA.ACK_ACTION_FLUX Then
                strZalvinia_Xml = New System.Text.UTF8Encoding().GetString(msVerification.ToArray())
                strZalvinia_Xml = strZalvinia_Xml.Replace("<Date_Action>0001-01-01T00:00:00</Date_Action>", "").Replace("+01:00</Timestamp>", "</Timestamp>")
                msVerification = New MemoryStream(New System.Text.UTF8Encoding().GetBytes(strZalvinia_Xml))
            End If
            ' The stream wraps a fresh byte array, so it is already positioned at 0 for the
            ' caller.
            Return msVerification
        End Function
    End Class

    ''' <summary>
    ''' The XmlType name makes each list item serialize as a Signature element instead of the class
    ''' name.
    ''' </summary>
    <XmlType(TypeName:="Signature")> Public Class SignatureZalvinia
        Property Date_Signature As String
        Property Profil_Signature As String

        ''' <summary>
        ''' A parameterless constructor is needed for XmlSerializer to deserialize.
        ''' </summary>
        Sub New()
            Date_Signature = Nothing
            Profil_Signature = Nothing
        End Sub
        Sub New(ByVal strDtSign As String, ByVal strProfilSign As String)
            Date_Signature = Nothing
            Profil_Signature = Nothing
            Date_Signature = strDtSign
            Profil_Signature = strProfilSign
        End Sub
    End Class

    ''' <summary>
    ''' Snapshot of an account statement: balance, its euro equivalent, overdraft limit, recent
    ''' entries and a chart. It is read from the in-memory tables and the statement database, then
    ''' serialized and AES-encrypted by GetBytes.
    ''' </summary>
    Public Class Releve
        Inherits Defaut_Message_ZALVINIA

        Property Dos_Code As String = Nothing
        ''' <summary>
        ''' Excluded from the XML; it only identifies the statement while the object is built.
        ''' </summary>
        <XmlIgnore()> Property Numero_Releve As String = Nothing
        Property Code_Banque As String = Nothing
        Property Societe_Releve As String = Nothing
        Property Intitule_Compte As String = Nothing
        Property Date_Fin As DateTime = Nothing
        Property Solde As Decimal
        Property SoldeContreValeurEUR As Decimal
        Property IsContreValeurOK As Boolean
        Property Devise_Releve As String = Nothing
        Property Nb_Ecritures As Integer
        Property Montant_Decouvert As Decimal
        Property Ecritures As List(Of Ecriture)
        ''' <summary>
        ''' Evolution depuis un an 30 points soit pour chacune des 12 dernieres semaines 22 dernieres jours, 12 dernieres mois
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Property Graphique_Evolution As Graphique

        ''' <summary>
        ''' Used by XmlSerializer; leaves Ecritures empty.
        ''' </summary>
        Sub New()
            Ecritures = New List(Of Ecriture)
        End Sub
        ''' <summary>
        ''' LECTURE DU DERNIER RELEVE PUIS HISTORIQUE SI RELEVE ABSENT, SINON ON AVANCE PUIS LECTURE DES ECRITURES
        ''' </summary>
        ''' <param name="strDosCode">LECTURE DU DERNIER RELEVE PUIS HISTORIQUE SI RELEVE ABSENT, SINON, ON AVANCE</param>
        ''' <remarks></remarks>
        Public Sub New(strDosCode As String)

            ' The list is created before the Nothing check, so Ecritures is never Nothing even
            ' when strDosCode is Nothing or no statement row exists. In that case Nb_Ecritures
            ' stays 0.
            Ecritures = New List(Of Ecriture)

            ' CInt throws on a non-numeric code, and this constructor has no Try block.
            If strDosCode IsNot Nothing Then
                'LECTURE DU DERNIER RELEVE
                Dim dtrRelevesQuery As DataRowView = BaseDeDonnees.RecupererDonneesDataRowMemoire({CInt(strDosCode)}, {"DOS_CODE"}, BaseDeDonnees.ListeBDDMemoire.SE_REL_RELEVE)
                If dtrRelevesQuery IsNot Nothing Then

                    'Remplissage des propriétés de la classe Releve
                    Societe_Releve = CType(BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.SE_SOC, "SOC_NOM", {BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.SE_SOC_DOMICILIATION, "SOC_CODE", {CInt(strDosCode)}, {"DOS_CODE"})}, {"SOC_CODE"}), String)
                    Dos_Code = dtrRelevesQuery.Item("DOS_CODE").ToString
                    ' Going through CInt normalises the number, so a stored "007" becomes "7".
                    Numero_Releve = CStr(CInt(dtrRelevesQuery.Item("REL_NUM")))
                    Code_Banque = BaseDeDonnees.RecupererDonneeChamp(ListeModule.ModuleSociete.BDD, "DOMICILIATION_SOCIETE", "DOS_CB", "DOS_CODE = " & Dos_Code, "", Nothing, Nothing).ToString
                    Intitule_Compte = BaseDeDonnees.RecupererDonneeChamp(ListeModule.ModuleSociete.BDD, "DOMICILIATION_SOCIETE", "DOS_INTITULE", "DOS_CODE = " & Dos_Code, "", Nothing, Nothing).ToString
                    Date_Fin = CDate(dtrRelevesQuery.Item("REL_DATE_FIN"))
                    Dim _blnRelevePlus1Jour As Boolean = False
                    Dim _strTableSolde As String = "RELEVE"
                    Dim _strDateChampsSolde As String = ""
                    ' The TYPE_SOLDE setting picks the balance column and its date column: "2"
                    ' uses SOLDE_VALEUR with ECR_DATEVAL, while "1", any other value or an empty
                    ' one uses SOLDE_COMPTABLE with ECR_DATEOPE. Every case sets
                    ' _blnRelevePlus1Jour to True.
                    Select Case General.TransformeCStr(BaseDeDonnees.RecupererDonneeChampMemoire(BaseDeDonnees.ListeBDDMemoire.ZALVINIA_AUTH_SEV2, "TYPE_SOLDE", Nothing, Nothing), False, True)
                        Case "1"
                            _blnRelevePlus1Jour = True
                            _strTableSolde = "SOLDE_COMPTABLE"
                            _strDateChampsSolde = "ECR_DATEOPE"
                        Case "2"
                            _blnRelevePlus1Jour = True
                            _strTableSolde = "SOLDE_VALEUR"
                            _strDateChampsSolde = "ECR_DATEVAL"
                        Case Else
                            _blnRelevePlus1Jour = True
                            _strTableSolde = "SOLDE_COMPTABLE"
                            _strDateChampsSolde = "ECR_DATEOPE"
                    End Select
                    Dim DateDernierMouvementImporte As DateTime = DateTime.MinValue
                    ' Littéral de date de la base des relevés : SQL Server ou Access
                    Dim FormaterDateReleve = Function(dt As Date) If(SQLHelper.IsBaseSQL(ListeModule.ModuleReleve.BDD), General.SQLFormaterDate(dt), General.FormaterDate(dt, False))
                    If _blnRelevePlus1Jour Then

                        Dim dtrMax As DataRow = BaseDeDonnees.RecupererDonneesDataRow("SELECT MAX(" & _strDateChampsSolde & ") FROM ECRITURE WHERE DOS_CODE = " & Dos_Code, ListeModule.ModuleReleve.BDD, Nothing, True, -1, Nothing, Nothing)

                        ' The latest movement date is used only when it exists and is not in the
                        ' future. Otherwise today is used; for example, a maximum of tomorrow
                        ' falls back to today.
                        If (dtrMax IsNot Nothing) _
                            AndAlso (dtrMax.Item(0) IsNot DBNull.Value) _
                            AndAlso (CDate(dtrMax.Item(0)) <= Now.Date) Then
                            DateDernierMouvementImporte = CDate(dtrMax.Item(0))
                        Else
                            DateDernierMouvementImporte = Now.Date
                        End If

                        ' The balance row is read for the day after the last movement. With a last
                        ' movement on the 10th, the row dated the 11th is read. If no row exists,
                        ' the statement's REL_SOLDE_FIN is used.
                        Dim drSolde As DataRow = BaseDeDonnees.RecupererDonneesDataRow("SELECT " & _strTableSolde & " FROM TRESO_GENERALE WHERE DOS_CODE = " & Dos_Code & " AND DATE_COMPTABLE = " & FormaterDateReleve(DateDernierMouvementImporte.AddDays(1)), ListeModule.ModuleReleve.BDD, Nothing, True, -1, Nothing, Nothing)
                        If drSolde IsNot Nothing Then

                            Solde = General.TransformeCDec(drSolde.Item(_strTableSolde), 0D)
                        Else
                            Solde = General.TransformeCDec(dtrRelevesQuery.Item("REL_SOLDE_FIN"), 0D)
                        End If
                        ' Date_Fin becomes the last movement date. The round trip through
                        ' ToShortDateString drops the time and depends on the current culture.
                        Date_Fin = CDate(DateDernierMouvementImporte.ToShortDateString)
                    Else
                        Solde = General.TransformeCDec(dtrRelevesQuery.Item("REL_SOLDE_FIN"), 0D)
                    End If

                    Devise_Releve = dtrRelevesQuery.Item("REL_DEVISE").ToString
                    Montant_Decouvert = General.TransformeCDec(BaseDeDonnees.RecupererDonneeChamp(ListeModule.ModuleSociete.BDD, "DOMICILIATION_SOCIETE", "DOS_MONTANT_DECOUVERT", "DOS_CODE = " & Dos_Code, "", Nothing, Nothing), 0D)
                    IsContreValeurOK = True
                    ' IsContreValeurOK is set to True just before it is passed into the euro
                    ' conversion along with the balance and currency.
                    SoldeContreValeurEUR = CDec(General.getContreValeurMontantEnEuros(Solde, Devise_Releve, IsContreValeurOK))

                    ' Calcul de l'evolution Dec/Jan
                    Graphique_Evolution = New Graphique(strDosCode, Solde, Date_Fin)

                    Dim dtsEcrituresQuery As DataTable = Nothing

                    ' Either only the entries of the latest statement number, or all entries of
                    ' the account up to the cutoff date. Both exclude forecasts (ECR_PREV 0 or
                    ' null), take the newest by ECR_NUM, and fetch ten times the cap so that
                    ' dependent rows are included.
                    If gblnEcritureDernierReleveUniquement Then
                        dtsEcrituresQuery = BaseDeDonnees.RecupererDonneesBase("SELECT TOP " & CStr(gintNbEcrituresReleveMax * 10) & " * FROM ECRITURE WHERE REL_NUM = " & dtrRelevesQuery.Item("REL_NUM").ToString & " AND (ECR_PREV = 0 OR ECR_PREV IS NULL) ORDER BY ECR_NUM DESC", ListeModule.ModuleReleve.BDD, True, Nothing, -1, Nothing, Nothing)
                    Else
                        ' The cutoff uses the same date column as the balance query, or the
                        ' statement end date when _blnRelevePlus1Jour is False.
                        dtsEcrituresQuery = BaseDeDonnees.RecupererDonneesBase("SELECT TOP " & CStr(gintNbEcrituresReleveMax * 10) & " * FROM ECRITURE WHERE DOS_CODE = " & Dos_Code & " AND (ECR_PREV = 0 OR ECR_PREV IS NULL) " & If(_blnRelevePlus1Jour, " AND " & _strDateChampsSolde & " <= " & FormaterDateReleve(DateDernierMouvementImporte), " AND ECR_DATEOPE <= " & FormaterDateReleve(CDate(dtrRelevesQuery.Item("REL_DATE_FIN")))) & " ORDER BY ECR_NUM DESC", ListeModule.ModuleReleve.BDD, True, Nothing, -1, Nothing, Nothing)
                    End If

                    If dtsEcrituresQuery IsNot Nothing Then
                        ' Only rows with ECR_05 = 0 and ECR_COMMENTAIRE = 0 start an entry. For
                        ' each one, the rows whose ECR_NUM_04 equals its ECR_NUM are passed to
                        ' Ecriture, sorted by ECR_05 descending. With a cap of 20, up to 200 rows
                        ' are fetched and at most 20 entries are kept.
                        For Each enr As DataRow In General.SelectionTable(dtsEcrituresQuery, "ECR_05 = 0 AND ECR_COMMENTAIRE = 0", "")
                            If Ecritures.Count < gintNbEcrituresReleveMax Then
                                ' Recherche des cumuls
                                Dim strFiltre = String.Format("ECR_NUM_04 = {0} ", General.TransformeCStr(enr.Item("ECR_NUM"), False, True))
                                Dim tabEnrDependant As DataRow()
                                tabEnrDependant = General.SelectionTable(dtsEcrituresQuery, strFiltre, "ECR_05 DESC")
                                Dim obj As Ecriture = New Ecriture(tabEnrDependant)
                                obj.Devise_Ecriture = Devise_Releve
                                Ecritures.Add(obj)
                            Else
                                Exit For
                            End If
                        Next
                    End If
                    ' Kept equal to the list size so the serialized count matches the entries
                    ' sent.
                    Nb_Ecritures = Ecritures.Count
                End If
            End If

        End Sub

        ''' <summary>
        ''' Serializes the statement as compact UTF-8 XML without namespace declarations, optionally
        ''' writes a plain copy to disk, then AES-encrypts it with the current session key. The text
        ''' is zipped and Base64-encoded first when blnZip is True, so the receiver must decode
        ''' according to the same flag.
        ''' </summary>
        <System.Reflection.Obfuscation(Exclude:=False, Feature:="preset(maximum);")>
        Public Overrides Function GetBytes(Optional blnZip As Boolean = False) As Byte()

            Dim Base64Bytes As Byte()
            ' MyClass.GetType still returns the runtime type, so a subclass is serialized with its
            ' own members.
            Dim xsSerialisator As XmlSerializer = New XmlSerializer(MyClass.GetType)
            Dim xn As XmlSerializerNamespaces = New XmlSerializerNamespaces
            xn.Add("", "")
            Dim msSerialisation As MemoryStream = New MemoryStream
            Dim objXmlTw = New XmlTextWriter(msSerialisation, New System.Text.UTF8Encoding)
            objXmlTw.Formatting = Formatting.None
            xsSerialisator.Serialize(objXmlTw, Me, xn)
            Dim sXmlString As String
            ' When the flag is set, the plain XML goes to a temp folder under the application
            ' directory, in a file named by the current tick count.
            If gblnGenerationFichierClair Then
                'ajout gestion repertoire temp
                If Not Directory.Exists(My.Application.Info.DirectoryPath & "\temp") Then
                    Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\temp")
                End If
                'fichier clair uniquement pour les tests...
                Using sw As StreamWriter = New StreamWriter(My.Application.Info.DirectoryPath & "\temp\" & Now.Ticks & ".txt")
                    sw.Write(New System.Text.UTF8Encoding().GetString(msSerialisation.ToArray(), 0, CInt(msSerialisation.Length)))
                    sw.Close()
                End Using
            End If
            ' The text is captured before the stream is closed, because ToArray is not used after
            ' disposal.
            sXmlString = System.Text.Encoding.UTF8.GetString(msSerialisation.ToArray)
            msSerialisation.Flush()
            msSerialisation.Close()
            msSerialisation.Dispose()

            ' For this gstrId, the key is overwritten on every call with the bytes of a fixed
            ' literal.
            If gstrId = "SUITE_PIPO" Then
                gbtCurrentAESKey = New UTF8Encoding().GetBytes("AES_KEY_PLACEHLD")
            End If
            ' Otherwise, a key from a 32-character random string is created once and kept in the
            ' global, so later calls and other code reuse the same key.
            If gbtCurrentAESKey Is Nothing Then gbtCurrentAESKey = New System.Text.UTF8Encoding().GetBytes(General.RandomString(32))
            Dim btAESKEY As Byte() = gbtCurrentAESKey
            ' The IV is the UTF-8 bytes of a constant literal, identical for every call.
            Dim btAESIV As Byte() = New System.Text.UTF8Encoding().GetBytes("AES_IV_PLACEHLDR")
            If blnZip Then
                ' Zip path: the XML's UTF-8 bytes are zipped, Base64-encoded, then encrypted.
                ' Without zip, the XML text is encrypted directly.
                Base64Bytes = General.EncryptByteB64ToMemoryAES(Convert.ToBase64String(General.ZipByte(New System.Text.UTF8Encoding().GetBytes(sXmlString))), btAESKEY, btAESIV)
            Else
                Base64Bytes = General.EncryptTextToMemoryAES(sXmlString, btAESKEY, btAESIV)
            End If
            Return Base64Bytes
        End Function

    End Class

    Partial Public Class Graphique
    End Class

End Module
