''' <summary>
''' Writes and reads XML for smr.Missive and SEPAMAIL.SEPAMAIL_Fichier with XmlSerializer, and
''' builds a sample file that holds one payment activation request. GenererFichierP13 fills a
''' SEPAMAIL_Fichier with one missive and calls GenerationPain013 for the embedded pain.013 request.
''' Its result can be handed to Serialiser_smr_missive_file, which inspects the first missive's body
''' to choose namespace prefixes before writing. The two serializers report failure by showing a
''' message box and returning False. The two deserializers return Nothing and put the exception
''' message in Ex_Message, and no state is kept between calls.
''' </summary>
Module SEPAMAIL_RUBIS
    'Sérialiser
    Public Function Serialize_smr(ByRef Missive As smr.Missive, ByVal strfichierXMLCible As String) As Boolean
        ' Writes Missive to strfichierXMLCible, replacing any existing file, and returns True on
        ' success. Any failure while building the serializer, opening the file or writing shows a
        ' message box and returns False, so no exception reaches the caller. Missive is passed
        ' ByRef but is only read here.
        Try
            Dim oSmrSerializer As New System.Xml.Serialization.XmlSerializer(GetType(smr.Missive))

            ' The prefix map makes the serializer write these two namespace URIs with the sem and
            ' pain013 prefixes instead of generated ones. It changes only the prefixes in the
            ' output, not which elements are written.
            Dim ns As New System.Xml.Serialization.XmlSerializerNamespaces
            ns.Add("sem", "http://xsd.sepamail.eu/1606/")
            ns.Add("pain013", "urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")
            ' Passing False for append truncates an existing file. The UTF8 encoding object makes
            ' the writer emit a byte order mark at the start of the file.
            Using objStreamWriter As New System.IO.StreamWriter(strfichierXMLCible, False, System.Text.Encoding.UTF8)
                oSmrSerializer.Serialize(objStreamWriter, Missive, ns)
                objStreamWriter.Close()
            End Using

        Catch ex As Exception
            MsgBox("erreur serialize : " & ex.Message)
            Return False
        End Try

        Return True
    End Function
    'Fonction qui désérialise un xml de missive générique
    Public Function Deserialiser_smr(ByVal strFilePath As String, Optional ByRef Ex_Message As String = "") As smr.Missive
        ' Returns the deserialized missive, or Nothing when opening, parsing or casting fails. In
        ' that case the exception message lands in Ex_Message, which is left unchanged on success.
        ' Callers must test the result for Nothing, because no exception escapes.
        Dim fsFile As System.IO.FileStream = Nothing
        Dim smrmissive As smr.Missive = Nothing
        Try
            'Le serializer
            Dim deserS As New System.Xml.Serialization.XmlSerializer(GetType(smr.Missive))
            ' FileMode.Open throws when the file does not exist; that exception is caught below
            ' and becomes a Nothing result.
            fsFile = New System.IO.FileStream(strFilePath, IO.FileMode.Open, IO.FileAccess.Read)
            Dim reader As New System.Xml.XmlTextReader(fsFile)
            ' With no resolver the reader does not load external entities or a DTD named by the
            ' document, so only the file's own text is parsed.
            reader.XmlResolver = Nothing
            'Deserialisation du fichier
            smrmissive = CType(deserS.Deserialize(reader), smr.Missive)
        Catch ex As Exception
            Ex_Message = ex.Message
        Finally
            ' Closing in Finally releases the file handle whether deserialization succeeded or
            ' threw. The reader wraps this stream and is not closed separately.
            If fsFile IsNot Nothing Then
                fsFile.Close()
            End If
        End Try
        'Retour de classe désérialise
        Return smrmissive
    End Function


    ''' <summary>
    ''' Writes a whole SEPAMAIL_Fichier the same way as Serialize_smr, but picks the namespace
    ''' prefixes from the content. Only the first missive's message body is inspected, and one
    ''' prefix is added for each of the request, report and enroll members that is non-null there. A
    ''' file that is Nothing or has no missives gets no extra prefixes.
    ''' </summary>
    Public Function Serialiser_smr_missive_file(ByRef MissiveFile As SEPAMAIL.SEPAMAIL_Fichier, ByVal strfichierXMLCible As String) As Boolean
        Try

            Dim oSmrFileserialiser As New System.Xml.Serialization.XmlSerializer(GetType(SEPAMAIL.SEPAMAIL_Fichier))
            Dim ns As New System.Xml.Serialization.XmlSerializerNamespaces
            'ajout des namespace pétendus
            If MissiveFile IsNot Nothing AndAlso MissiveFile.MsvCollection.Count > 0 Then
                'ajout tous le nameSpace pour presentation xml propre exemple : <pain:
                If MissiveFile.MsvCollection(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.__PaymentActivationRequest IsNot Nothing Then
                    ns.Add("pain013", "urn:iso:std:iso:20022:tech:xsd:pain.013.001.01")
                End If
                If MissiveFile.MsvCollection(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.__PaymentActivationReport IsNot Nothing Then
                    ns.Add("pain014", "urn:iso:std:iso:20022:tech:xsd:pain.014.001.01")
                End If

                If MissiveFile.MsvCollection(0).sepamail_missive_001.MsvBdy.sepamail_message_001.MsgBdy.__PaymentActivationEnroll IsNot Nothing Then
                    ns.Add("pain009", "urn:iso:std:iso:20022:tech:xsd:pain.009.001.01")
                End If
            End If
            Using objStreamWriter As New System.IO.StreamWriter(strfichierXMLCible, False, System.Text.Encoding.UTF8)
                oSmrFileserialiser.Serialize(objStreamWriter, MissiveFile, ns)
                objStreamWriter.Close()
            End Using

        Catch ex As Exception
            MsgBox("erreur serialize : " & ex.Message)
            Return False
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Same contract as Deserialiser_smr, but for a whole file: the result is Nothing and
    ''' Ex_Message is set on failure.
    ''' </summary>
    Public Function Deserialiser_smr_missive_file(ByVal strFilePath As String, Optional ByRef Ex_Message As String = "") As SEPAMAIL.SEPAMAIL_Fichier
        Dim fsFile As System.IO.FileStream = Nothing
        Dim smrmissivefile As SEPAMAIL.SEPAMAIL_Fichier = Nothing
        Try
            'Le serializer
            Dim deserS As New System.Xml.Serialization.XmlSerializer(GetType(SEPAMAIL.SEPAMAIL_Fichier))
            fsFile = New System.IO.FileStream(strFilePath, IO.FileMode.Open, IO.FileAccess.Read)
            Dim reader As New System.Xml.XmlTextReader(fsFile)
            reader.XmlResolver = Nothing
            'Deserialisation du fichier
            smrmissivefile = CType(deserS.Deserialize(reader), SEPAMAIL.SEPAMAIL_Fichier)
        Catch ex As Exception
            Ex_Message = ex.Message
        Finally
            If fsFile IsNot Nothing Then
                fsFile.Close()
            End If
        End Try
        'Retour de classe désérialise
        Return smrmissivefile
    End Function

    ''' <summary>
    ''' Builds an in-memory file with exactly one missive holding one payment activation request.
    ''' Every field is a fixed value except the timestamps, which come from the current local time,
    ''' and nothing is written to disk.
    ''' </summary>
    Public Function GenererFichierP13() As SEPAMAIL.SEPAMAIL_Fichier
        Dim MissiveFile As New SEPAMAIL.SEPAMAIL_Fichier
        ' The invariant culture with a literal T and no offset or fractional seconds keeps the
        ' text independent of regional settings.
        MissiveFile.DatTim = Now.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)

        MissiveFile.Partner.Receiver = "NATXFRPPXXX"

        ' The missive is added first so that index 0 exists for the With block below.
        MissiveFile.MsvCollection.Add(New smr.Missive)
        With MissiveFile.MsvCollection(0).sepamail_missive_001

            .MsvId = "TEST_001"
            .MsvTyp = smr.MissiveType.Nominal
            .MsvOrd = "1"
            .MsvPri = smr.PriorityCode.NORMAL

            With .MsvHdr
                With .Snd
                    .BIC = "NATXFRPPXXX"
                    .IBAN = "QX44NATXFRPPXXX2718VK4T12F5OPK3ZCI"
                End With

                .SndDtTm = Now.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)

                With .Rcv
                    .BIC = "CEPAFRPP313"
                    .IBAN = "QX52CEPAFRPP3136TB6RHHUD80I0ECRDUS"
                End With
            End With

            With .MsvBdy.sepamail_message_001
                With .MsgHdr
                    .MsgId = "TEST_DRE_001"
                    .MsgTyp = smr.MessageType.activationrequestpaymentactivation
                    ' Expiry is the current time plus one calendar month. AddMonths clamps the
                    ' day, so day 31 followed by a 30-day month becomes day 30.
                    .MsgExpiry = Now.AddMonths(1).ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                End With

                With .MsgBdy.PaymentActivationRequest.sepamail_message_payment_activation_request_001
                    With .Header
                        .CreDtTm = Now.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                        .NbOfRequests = "1"
                        With .Documents
                            .Type = smr.DocumentType.information
                            .Title = "Nom_du_fichier_joint.pdf"
                            .Reference = "DRE recette"
                            .Lang = "FR"
                            With .Contents
                                .mime_type = "application/pdf"
                                ' The content is Base64 of the UTF-8 bytes of a fixed string. Its
                                ' 16 bytes give ceil(16/3)*4 = 24 Base64 characters.
                                .data = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes("contenudufichier"))
                            End With
                        End With
                    End With

                    ' The pain.013 document built by GenerationPain013 becomes the request inside
                    ' the complement.
                    .ReqCompl.Request = GenerationPain013()

                    With .ReqCompl.Complements
                        .Title = "SJE_TST_40_FIC_DRE_OK_011"
                        With .PmtCond
                            .PmtModifAccepted = False
                            .ImmPmtAccepted = True
                        End With
                        .OtherPmtMtd = smr.PaymentMethod.TRF
                        .TrfNature = smr.TransferNature.IMMED

                        ' The new CustRef is reached through index 0, which is that item only if
                        ' the collection was empty before the Add.
                        .CustRefCollection.Add(New smr.CustRef)
                        .CustRefCollection(0).Value = "123456"
                        .RltnType = smr.RelationType.B2C
                    End With

                End With
            End With
        End With

        ' NbMsv is read from the collection after it is filled, so it is 1 here and would follow
        ' any missive added before this line.
        MissiveFile.NbMsv = MissiveFile.MsvCollection.Count

        Return MissiveFile
    End Function

    ''' <summary>
    ''' Builds a pain.013 credit payment activation request with one payment information block that
    ''' holds one transaction. The header totals match that content: NbOfTxs is 1, and CtrlSum of 12
    ''' equals the single instructed amount of 12 EUR.
    ''' </summary>
    Public Function GenerationPain013() As SoldeLia.pain013.CreditorPaymentActivationRequestV01
        Dim pain013File As New SoldeLia.pain013.CreditorPaymentActivationRequestV01

        With pain013File
            With .GrpHdr
                .MsgId = "TEST_PAIN013_001"
                ' Formatting Now to whole seconds and parsing it back drops the fraction, so
                ' CreDtTm holds a local time with zero milliseconds.
                .CreDtTm = Date.Parse(Now.ToString("yyyy-MM-ddTHH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), System.Globalization.CultureInfo.InvariantCulture)
                .NbOfTxs = "1"
                .CtrlSum = 12D
                .InitgPty.Nm = "CREANCIER DEMO"
            End With

            .PmtInfCollection.Add(New SoldeLia.pain013.PaymentInstruction5)
            With .PmtInfCollection(0)
                .PmtInfId = "TEST_PAIN013_PMTINF_001"
                .PmtMtd = pain013.PaymentMethod7Code.TRF
                ' CDate parses a fixed literal, so the requested execution date does not follow
                ' the current time.
                .ReqdExctnDt = CDate("2013-11-04T09:00:00")

                With .Dbtr
                    .Nm = "DEBITEUR 1"
                    .Id.OrgId.OthrCollection.Add(New pain013.GenericOrganisationIdentification1)
                    With .Id.OrgId.OthrCollection(0)
                        .Id = "123456"
                        .SchmeNm.Prtry = "CREANCIER DEMO"
                    End With
                End With

                With .DbtrAcct
                    .Id.IBAN = "QX52CEPAFRPP3136TB6RHHUD80I0ECRDUS"
                End With

                With .DbtrAgt
                    .FinInstnId.BICFI = "CEPAFRPP313"
                End With

                .CdtTrfTxCollection.Add(New SoldeLia.pain013.CreditTransferTransactionInformation14)
                With .CdtTrfTxCollection(0)
                    .PmtId.EndToEndId = "SJE_TST_40_FIC_DRE_OK_011"
                    .Amt.InstdAmt.Ccy = "EUR"
                    .Amt.InstdAmt.Value = 12D
                    .ChrgBr = pain013.ChargeBearerType1Code.SLEV
                    .CdtrAgt.FinInstnId.BICFI = "NATXFRPPXXX"

                    With .Cdtr
                        .Nm = "CREANCIER DEMO"
                        .Id.OrgId.OthrCollection.Add(New pain013.GenericOrganisationIdentification1)
                        With .Id.OrgId.OthrCollection(0)
                            .Id = "QX72FRZ0000003"
                            .SchmeNm.Prtry = "SEPAMAIL.EU"
                        End With
                    End With

                    With .CdtrAcct
                        .Id.IBAN = "FR7630007000110002110787522"
                    End With

                    With .UltmtCdtr
                        .Nm = "SEG 6"
                        .Id.OrgId.OthrCollection.Add(New pain013.GenericOrganisationIdentification1)
                        With .Id.OrgId.OthrCollection(0)
                            .Id = "63"
                            .SchmeNm.Prtry = "CREANCIER DEMO"
                        End With
                    End With

                    ' An empty string is added and then replaced, which leaves exactly one
                    ' unstructured remittance line carrying the end-to-end reference.
                    .RmtInf.UstrdCollection.Add("")
                    .RmtInf.UstrdCollection(0) = "SJE_TST_40_FIC_DRE_OK_011"
                End With
            End With
        End With

        Return pain013File
    End Function
End Module
