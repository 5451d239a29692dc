' Detects the format of remittance files and rewrites slash sequences inside identifier fields of
' SEPA XML payment files. isFiltrageSlashNecessaire scans one text line for slash patterns. It
' uses module-level flags so that the mandate check on a pain.008 file runs at most once, until a
' call for a first line resets it. CorrectionSlash tests a file against three schemas,
' deserialises it into the matching typed document, passes identifier fields through
' FiltrageSlashXML, and serialises the document back over the same path. The other functions look
' at the start of a file for an XML declaration, a byte-order mark or a SEPAmail namespace marker,
' and TransmissionErreurFichierRemise records a rejected remittance as a row in
' TableDetailFichierDeRemise.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Text
Imports SoldeLia.BdV
Imports SoldeLia.ConstantesBase
Imports SoldeLia.XMLBase
Imports SoldeLia.TfrBase
Imports SoldeLia.General
Imports SoldeLia.CfonbBase
Imports SoldeLia.BNPv3
Imports SoldeLia.SDD.BNPv4
Imports SoldeLia.SCT.BNPv6b
Imports SoldeLia.SCP
Imports SoldeLia.SCT.BNPv7


Partial Public Module Transmission

#Region "TABLE EN MEMOIRE DU FICHIER PHYSIQUE DE REJET CFONB"

#End Region

#Region "GESTION DES EXCEPTIONS DANS LES REMISES (XML, CFONB, EBCDIC, ETC...)"

#Region "DETERMINE SI UN FICHIER EST EN FORMAT XML OU CFONB, ETC..."

    ''' <summary>
    ''' Reads the first characters of the file as text and returns True when "&lt;?xml" appears
    ''' among them. Any failure to open or read the file gives False instead of an exception.
    ''' </summary>
    Public Function isXML(ByVal StrPathFile As String) As Boolean
        Try
            Dim SRdr As StreamReader
            SRdr = New StreamReader(StrPathFile)
            Dim TabDepartFichier(10) As Char
            ' TabDepartFichier(10) has 11 slots (0 to 10) and ReadBlock fills at most 10 of them,
            ' so the last slot stays the null character. "<?xml" is 5 characters long, so it must
            ' begin within the first 6 characters read to be found. StreamReader detects and skips
            ' a byte-order mark, so a BOM before the declaration does not count against those 6.
            SRdr.ReadBlock(TabDepartFichier, 0, TabDepartFichier.Length - 1)
            SRdr.Close()
            Dim strDepartFichier As String = ""
            ' Every slot is appended, including trailing null characters when the file holds fewer
            ' than 10 characters. InStr still finds the marker among them.
            For Position As Integer = 0 To TabDepartFichier.Length - 1
                strDepartFichier &= TabDepartFichier(Position)
            Next
            ' InStr returns the 1-based position or 0, and VB converts any nonzero position to
            ' True.
            If InStr(strDepartFichier, "<?xml") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    '''''' <summary>
    '''''' detecte la presence du bom dans un fichier XML retourne True si present
    '''''' </summary>
    '''''' <param name="StrPathFile"></param>
    Public Function StartWithBOM(ByVal StrPathFile As String) As Boolean
        ' Opens the file read-only and passes its first three bytes to IsBOM. Files shorter than 3
        ' bytes, and any I/O error, give False.
        Try
            Dim SRdr As FileStream
            SRdr = New FileStream(StrPathFile, FileMode.Open, FileAccess.Read)
            Using SRdr
                If SRdr.Length < 3 Then Return False
                ' Tampon(3) declares four bytes. Read fills indices 0 to 2, and index 3 keeps its
                ' initial 0.
                Dim Tampon(3) As Byte
                SRdr.Read(Tampon, 0, 3)
                SRdr.Close()
                Return IsBOM(Tampon)
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rewrites slash sequences in a single value, in this order: a trailing "/" becomes ".", each
    ''' "///" becomes "./.", each remaining "//" becomes "./", and a leading "/" becomes ".".
    ''' Example "/a//b/": the trailing step gives "/a//b.", there is no "///", the "//" step gives
    ''' "/a./b.", and the leading step gives ".a./b.". A Nothing argument makes EndsWith throw, and
    ''' the Catch returns Nothing unchanged.
    ''' </summary>
    Public Function FiltrageSlashXML(ByVal Chaine_Filtree As String) As String
        Try
            If Chaine_Filtree.EndsWith("/") Then
                Dim nouveauChaine As String = Chaine_Filtree.Substring(0, Chaine_Filtree.Length - 1)
                Chaine_Filtree = nouveauChaine + "."
            End If
            ' "///" must be handled before "//". Otherwise "a///b" would become "a.//b", because
            ' Replace matches the first two slashes and leaves a pair behind. With this order it
            ' becomes "a./.b". Slashes have no special meaning in a regular expression, so the
            ' pattern matches literally.
            If InStr(Chaine_Filtree, "///") Then
                Chaine_Filtree = Regex.Replace(Chaine_Filtree, "///", "./.")
            End If
            ' After the "///" step, runs of slashes are at most two long. For example, "////" has
            ' already become "././" before this line.
            If InStr(Chaine_Filtree, "//") Then
                Chaine_Filtree = Regex.Replace(Chaine_Filtree, "//", "./")
            End If
            If Chaine_Filtree.StartsWith("/") Then
                ' Substring(1, Length - 1) keeps everything after the first character. For "/x"
                ' that is "x", and the result is ".x".
                Dim nouveauChaine As String = Chaine_Filtree.Substring(1, Chaine_Filtree.Length - 1)
                Chaine_Filtree = "." + nouveauChaine
            End If

            Return Chaine_Filtree
        Catch ex As Exception
            Return Chaine_Filtree
        End Try
    End Function

    ''' <summary>
    ''' Loads the file as a direct-debit document through DeserialiserXMLDebitDirect. It walks
    ''' instructions and then their transactions in document order, and returns True at the first
    ''' MndtId that General.isIdentifiantInvalide flags. Transactions whose MndtId is Nothing are
    ''' skipped. Any exception, including a NullReferenceException on a transaction without
    ''' DrctDbtTx or MndtRltdInf, is swallowed, and the result is then False, because a True result
    ''' has already returned.
    ''' </summary>
    Public Function CheckMandatInvalide(ByVal Nom_fichier As String) As Boolean
        Dim GestionnaireFichier As GestionFichier
        Dim LectureDirectDebit As SDD.Document
        Dim strErrMsg As String
        Dim isIDInvalide As Boolean = False

        Try
            ' GestionFichier is built from the directory and the file name separately. Its
            ' RecupererCheminFichierRemise result is what the deserialiser reads.
            GestionnaireFichier = New GestionFichier(System.IO.Path.GetDirectoryName(Nom_fichier), System.IO.Path.GetFileName(Nom_fichier))
            LectureDirectDebit = DebitDirect.DeserialiserXMLDebitDirect(GestionnaireFichier, GestionnaireFichier.RecupererCheminFichierRemise, strErrMsg)
            ' A Nothing document means deserialisation did not produce a result, and the function
            ' returns False.
            If Not IsNothing(LectureDirectDebit) Then
                For Each PaymentInstructionInformation4 As SoldeLia.SDD.PaymentInstructionInformation4 In LectureDirectDebit.CstmrDrctDbtInitn.PmtInfCollection
                    For Each DirectDebitTransactionInformation9 As SoldeLia.SDD.DirectDebitTransactionInformation9 In PaymentInstructionInformation4.DrctDbtTxInfCollection
                        If Not DirectDebitTransactionInformation9.DrctDbtTx.MndtRltdInf.MndtId Is Nothing Then
                            isIDInvalide = General.isIdentifiantInvalide(DirectDebitTransactionInformation9.DrctDbtTx.MndtRltdInf.MndtId)
                            If isIDInvalide = True Then
                                Return isIDInvalide
                            End If
                        End If
                    Next
                Next
            End If
        Catch ex As Exception

        End Try
        ' Reached only when no mandate identifier was flagged or an exception was swallowed, so
        ' the value here is always False.
        Return isIDInvalide
    End Function

    '''' <summary>
    '''' detecte la presence de / dans une zone XML retourne True si present
    '''' </summary>
    '''' <param name="Chaine"></param>
    '''' <param name="fichSource"></param>
    '''' <param name="isPremiereLigne"></param>
    Public Function isFiltrageSlashNecessaire(ByVal Chaine As String, ByVal fichSource As String, Optional ByVal iSPremiereLigne As Boolean = False) As Boolean

        ' Combines a text scan of one line with a one-time mandate check on pain.008 files. It
        ' uses three module-level flags: gblnControleIdentifiant (cached from the INI file),
        ' gblnCheckMandatDejaEffectue and gblnMandatOK.
        Dim resultIsFiltrageSlashNecessaire As Boolean = False
        Dim iDebutBalayage As Integer = 0

        ' NoCheckSlash is read from the INI only while the nullable global has no value, and later
        ' calls reuse the cached result. When it is True, the scan below is skipped and the
        ' function returns False.
        If Not gblnControleIdentifiant.HasValue Then gblnControleIdentifiant = CBool(LireFichierINI(gstrPathBPEuroIni, "GENERAL", "NoCheckSlash", CStr(False)))
        If gblnControleIdentifiant = False Then

            ' A call for the first line of a file clears the mandate flag, so the next flagged
            ' line of this file runs the check again. It also moves the start of the "//" scan to
            ' character 301.
            If iSPremiereLigne = True Then
                gblnCheckMandatDejaEffectue = False
                iDebutBalayage = 300
            End If

            ' Any of ">/", "/<" or "///" anywhere in the line is enough. For example,
            ' "<Id>/ABC</Id>" contains ">/", and "<Id>ABC/</Id>" contains "/<".
            If Not (InStr(Chaine, ">/") = 0 And InStr(Chaine, "/<") = 0 And InStr(Chaine, "///") = 0) Then
                resultIsFiltrageSlashNecessaire = True
            Else
                ' On the first line, iDebutBalayage is 300, so a "//" in the first 300 characters
                ' is not counted; only the three checks above cover that span. A shorter first
                ' line leaves nothing to scan here.
                If InStr(Mid(Chaine, iDebutBalayage + 1), "//") Then
                    resultIsFiltrageSlashNecessaire = True
                End If
            End If

        End If

        ' A flagged line of a pain.008 file can still be vetoed. CheckMandatInvalide parses the
        ' whole file, so gblnCheckMandatDejaEffectue limits it to one run between first-line
        ' resets. The schema validation itself runs on every flagged line.
        If resultIsFiltrageSlashNecessaire = True Then
            If General.isValidFichierXML(fichSource, "pain.008.001.02.xsd") Then
                If gblnCheckMandatDejaEffectue = False Then
                    ' An invalid mandate forces only this call's result to False and clears
                    ' gblnMandatOK. Later flagged lines of the same file skip the check and keep
                    ' their scan result, so gblnMandatOK carries the verdict for the rest of the
                    ' file.
                    If CheckMandatInvalide(fichSource) Then
                        resultIsFiltrageSlashNecessaire = False
                        gblnMandatOK = False
                    End If
                End If
                ' Set whether or not the check found an invalid identifier. A valid file is
                ' therefore not parsed again until the next first-line call.
                gblnCheckMandatDejaEffectue = True
            End If
        End If
        ' The result is True only when the scan ran, found a pattern, and was not vetoed by the
        ' mandate check.
        Return resultIsFiltrageSlashNecessaire
    End Function

    ''' <summary>
    ''' Corrects slash sequences in identifier fields of an XML payment file in place. The three
    ''' schema tests are independent Ifs, run in the order pain.001.001.02, pain.001.001.03,
    ''' pain.008.001.02. A matching file is fully deserialised, filtered field by field through
    ''' FiltrageSlashXML, and written back to fichSource, so its layout afterwards follows the
    ''' serializer rather than the original text. File access and deserialisation run outside any
    ''' Try, so their exceptions reach the caller.
    ''' </summary>
    Public Sub CorrectionSlash(ByVal fichSource As String, Optional ByVal blnModeSansAcces As Boolean = True)

        Dim erreurChampsLibre As Integer = 0
        Dim TotalCentimeDebit As Decimal = 0
        Dim TotalCentimeCredit As Decimal = 0

        'SCT VERSION 2
        If General.isValidFichierXML(fichSource, "pain.001.001.02.xsd") Then

            Dim LEnregistrement As CLSContenuFichier = New CLSContenuFichier
            Dim StrCodeEnregistrement As String = ""

            Dim GestionnaireFichier As GestionFichier
            GestionnaireFichier = New GestionFichier(System.IO.Path.GetDirectoryName(fichSource), System.IO.Path.GetFileName(fichSource))
            Dim LectureVirement As New SCT.Document
            ' The whole file is read into SCT.Document. The serializer is built from the
            ' document's runtime type, and the same type is used again for writing.
            Dim Srdr As IO.StreamReader = New StreamReader(fichSource)
            Dim Sxs As XmlSerializer = New XmlSerializer(LectureVirement.GetType)
            LectureVirement = Sxs.Deserialize(Srdr)
            Srdr.Close()

            Dim iCpt As Integer = 1
            Dim fichierInvalide As Boolean = False

            ' For each payment instruction, this filters PmtInfId, then the proprietary
            ' identifiers of the ultimate debtor and the debtor, then every credit transfer's
            ' identifiers.
            For Each PaymentInstructionInformation1 As SCT.PaymentInstructionInformation1 In LectureVirement.pain00100102.PmtInf

                If Not PaymentInstructionInformation1.PmtInfId Is Nothing Then
                    PaymentInstructionInformation1.PmtInfId = FiltrageSlashXML(PaymentInstructionInformation1.PmtInfId)
                End If

                If Not PaymentInstructionInformation1.UltmtDbtr Is Nothing Then
                    If Not PaymentInstructionInformation1.UltmtDbtr.Id Is Nothing Then
                        If Not PaymentInstructionInformation1.UltmtDbtr.Id.Items Is Nothing Then
                            ' Id.Items holds the party's identification choices. Only entries of
                            ' type OrganisationIdentification2 are rewritten, and other
                            ' identification kinds are left as read.
                            For i As Integer = 0 To PaymentInstructionInformation1.UltmtDbtr.Id.Items.Length - 1
                                If PaymentInstructionInformation1.UltmtDbtr.Id.Items(i).GetType Is GetType(SCT.OrganisationIdentification2) Then
                                    Dim OrganisationIdentification2 As New SCT.OrganisationIdentification2
                                    OrganisationIdentification2 = CType(PaymentInstructionInformation1.UltmtDbtr.Id.Items(i), SCT.OrganisationIdentification2)
                                    Dim GenericIdentification3 As New SCT.GenericIdentification3
                                    If Not OrganisationIdentification2.PrtryId Is Nothing Then
                                        ' The filtered Id is stored back through PrtryId, and the
                                        ' item is stored back into Items(i). The change therefore
                                        ' reaches the serialised document whether these types are
                                        ' classes or structures.
                                        GenericIdentification3 = OrganisationIdentification2.PrtryId

                                        ' PrtryId.Id is not tested for Nothing. FiltrageSlashXML
                                        ' hands a Nothing argument back unchanged through its
                                        ' Catch.
                                        GenericIdentification3.Id = FiltrageSlashXML(GenericIdentification3.Id)

                                        OrganisationIdentification2.PrtryId = GenericIdentification3
                                        PaymentInstructionInformation1.UltmtDbtr.Id.Items(i) = OrganisationIdentification2
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If

                If Not PaymentInstructionInformation1.Dbtr Is Nothing Then
                    If Not PaymentInstructionInformation1.Dbtr.Id Is Nothing Then
                        If Not PaymentInstructionInformation1.Dbtr.Id.Items Is Nothing Then
                            For i As Integer = 0 To PaymentInstructionInformation1.Dbtr.Id.Items.Length - 1
                                If PaymentInstructionInformation1.Dbtr.Id.Items(i).GetType Is GetType(SCT.OrganisationIdentification2) Then
                                    Dim OrganisationIdentification2 As New SCT.OrganisationIdentification2
                                    OrganisationIdentification2 = CType(PaymentInstructionInformation1.Dbtr.Id.Items(i), SCT.OrganisationIdentification2)
                                    Dim GenericIdentification3 As New SCT.GenericIdentification3
                                    If Not OrganisationIdentification2.PrtryId Is Nothing Then
                                        GenericIdentification3 = OrganisationIdentification2.PrtryId
                                        ' The debtor goes through the same PrtryId step as the
                                        ' ultimate debtor above.
                                        GenericIdentification3.Id = FiltrageSlashXML(GenericIdentification3.Id)
                                        OrganisationIdentification2.PrtryId = GenericIdentification3
                                        PaymentInstructionInformation1.Dbtr.Id.Items(i) = OrganisationIdentification2
                                    End If

                                    ' BkPtyId is filtered only for the instruction-level debtor.
                                    ' The ultimate parties and the creditor have only their
                                    ' PrtryId filtered.
                                    If Not OrganisationIdentification2.BkPtyId Is Nothing Then
                                        Dim BkPtyId As String = OrganisationIdentification2.BkPtyId
                                        BkPtyId = FiltrageSlashXML(BkPtyId)
                                        OrganisationIdentification2.BkPtyId = BkPtyId
                                        PaymentInstructionInformation1.Dbtr.Id.Items(i) = OrganisationIdentification2
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If

                ' For each transaction, this filters EndToEndId and InstrId, then the first
                ' regulatory-reporting code, then the ultimate debtor, ultimate creditor and
                ' creditor identifiers.
                For Each CreditTransferTransactionInformation1 As SCT.CreditTransferTransactionInformation1 In PaymentInstructionInformation1.CdtTrfTxInf

                    If Not IsNothing(CreditTransferTransactionInformation1.PmtId.EndToEndId) Then
                        CreditTransferTransactionInformation1.PmtId.EndToEndId = FiltrageSlashXML(CreditTransferTransactionInformation1.PmtId.EndToEndId)
                    End If

                    If Not IsNothing(CreditTransferTransactionInformation1.PmtId.InstrId) Then
                        CreditTransferTransactionInformation1.PmtId.InstrId = FiltrageSlashXML(CreditTransferTransactionInformation1.PmtId.InstrId)
                    End If

                    If Not IsNothing(CreditTransferTransactionInformation1.RgltryRptg) Then
                        ' Only RgltryRptg(0) is filtered, and later reporting entries are left as
                        ' read. The Length test avoids an index error on an empty array.
                        If CreditTransferTransactionInformation1.RgltryRptg.Length > 0 AndAlso Not IsNothing(CreditTransferTransactionInformation1.RgltryRptg(0).RgltryDtls) Then
                            CreditTransferTransactionInformation1.RgltryRptg(0).RgltryDtls.Cd = FiltrageSlashXML(CreditTransferTransactionInformation1.RgltryRptg(0).RgltryDtls.Cd)
                        End If
                    End If


                    ' This is the same OrganisationIdentification2 pass as at instruction level,
                    ' applied to the transaction's ultimate debtor.
                    If Not CreditTransferTransactionInformation1.UltmtDbtr Is Nothing Then
                        If Not CreditTransferTransactionInformation1.UltmtDbtr.Id Is Nothing Then
                            If Not CreditTransferTransactionInformation1.UltmtDbtr.Id.Items Is Nothing Then
                                For i As Integer = 0 To CreditTransferTransactionInformation1.UltmtDbtr.Id.Items.Length - 1
                                    If CreditTransferTransactionInformation1.UltmtDbtr.Id.Items(i).GetType Is GetType(SCT.OrganisationIdentification2) Then
                                        Dim OrganisationIdentification2 As New SCT.OrganisationIdentification2
                                        OrganisationIdentification2 = CType(CreditTransferTransactionInformation1.UltmtDbtr.Id.Items(i), SCT.OrganisationIdentification2)
                                        Dim GenericIdentification3 As New SCT.GenericIdentification3
                                        If Not OrganisationIdentification2.PrtryId Is Nothing Then
                                            GenericIdentification3 = OrganisationIdentification2.PrtryId

                                            GenericIdentification3.Id = FiltrageSlashXML(GenericIdentification3.Id)

                                            OrganisationIdentification2.PrtryId = GenericIdentification3
                                            CreditTransferTransactionInformation1.UltmtDbtr.Id.Items(i) = OrganisationIdentification2
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If

                    If Not CreditTransferTransactionInformation1.UltmtCdtr Is Nothing Then
                        If Not CreditTransferTransactionInformation1.UltmtCdtr.Id Is Nothing Then
                            If Not CreditTransferTransactionInformation1.UltmtCdtr.Id.Items Is Nothing Then
                                For i As Integer = 0 To CreditTransferTransactionInformation1.UltmtCdtr.Id.Items.Length - 1
                                    If CreditTransferTransactionInformation1.UltmtCdtr.Id.Items(i).GetType Is GetType(SCT.OrganisationIdentification2) Then
                                        Dim OrganisationIdentification2 As New SCT.OrganisationIdentification2
                                        OrganisationIdentification2 = CType(CreditTransferTransactionInformation1.UltmtCdtr.Id.Items(i), SCT.OrganisationIdentification2)
                                        Dim GenericIdentification3 As New SCT.GenericIdentification3
                                        If Not OrganisationIdentification2.PrtryId Is Nothing Then
                                            GenericIdentification3 = OrganisationIdentification2.PrtryId

                                            GenericIdentification3.Id = FiltrageSlashXML(GenericIdentification3.Id)

                                            OrganisationIdentification2.PrtryId = GenericIdentification3
                                            CreditTransferTransactionInformation1.UltmtCdtr.Id.Items(i) = OrganisationIdentification2
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If

                    ' The creditor gets only the PrtryId step. Its other identification fields are
                    ' written back as read.
                    If Not CreditTransferTransactionInformation1.Cdtr Is Nothing Then
                        If Not CreditTransferTransactionInformation1.Cdtr.Id Is Nothing Then
                            If Not CreditTransferTransactionInformation1.Cdtr.Id.Items Is Nothing Then
                                For i As Integer = 0 To CreditTransferTransactionInformation1.Cdtr.Id.Items.Length - 1
                                    If CreditTransferTransactionInformation1.Cdtr.Id.Items(i).GetType Is GetType(SCT.OrganisationIdentification2) Then
                                        Dim OrganisationIdentification2 As New SCT.OrganisationIdentification2
                                        OrganisationIdentification2 = CType(CreditTransferTransactionInformation1.Cdtr.Id.Items(i), SCT.OrganisationIdentification2)
                                        Dim GenericIdentification3 As New SCT.GenericIdentification3
                                        If Not OrganisationIdentification2.PrtryId Is Nothing Then
                                            GenericIdentification3 = OrganisationIdentification2.PrtryId

                                            GenericIdentification3.Id = FiltrageSlashXML(GenericIdentification3.Id)

                                            OrganisationIdentification2.PrtryId = GenericIdentification3
                                            CreditTransferTransactionInformation1.Cdtr.Id.Items(i) = OrganisationIdentification2
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If


                Next
                iCpt += 1
            Next

            ' The reader was closed above, so the path is free. Opening a StreamWriter on it
            ' truncates the file before serialising. StreamWriter's default UTF-8 encoding writes
            ' no byte-order mark, so a file that began with one loses it here.
            Dim LEcritureVirement As StreamWriter = New StreamWriter(fichSource)
            Sxs = New XmlSerializer(LectureVirement.GetType)
            Sxs.Serialize(LEcritureVirement, LectureVirement)
            LEcritureVirement.Close()
            TotalCentimeDebit = 0
        End If

        ' This is the same pass for pain.001.001.03 credit transfers. Here the identifiers sit in
        ' the first Othr entry, and each party is filtered only when its Specified flag is set.
        ' A party's PrvtId is tested on its field: reading OrgId or PrvtId creates that element and
        ' would write both choices of the party back.
        If General.isValidFichierXML(fichSource, "pain.001.001.03.xsd") Then
            Dim LEnregistrement As CLSContenuFichier = New CLSContenuFichier
            Dim StrCodeEnregistrement As String = ""

            Dim GestionnaireFichier As GestionFichier
            GestionnaireFichier = New GestionFichier(System.IO.Path.GetDirectoryName(fichSource), System.IO.Path.GetFileName(fichSource))


            Dim LectureVirement As New SCTv4.Document
            Dim Srdr As IO.StreamReader = New StreamReader(fichSource)
            Dim Sxs As XmlSerializer = New XmlSerializer(LectureVirement.GetType)

            ' Deserialize returns Object, which is assigned to the typed variable by implicit
            ' conversion.
            LectureVirement = Sxs.Deserialize(Srdr)
            Srdr.Close()

            Dim iCpt As Integer = 1
            Dim fichierInvalide As Boolean = False

            ' For each instruction, this filters PmtInfId, the ultimate debtor and the debtor, and
            ' then each transaction in CdtTrfTxInfCollection.
            For Each PaymentInstructionInformation As SCTv4.PaymentInstructionInformation3 In LectureVirement.CstmrCdtTrfInitn.PmtInfCollection

                If Not PaymentInstructionInformation.PmtInfId Is Nothing Then PaymentInstructionInformation.PmtInfId = FiltrageSlashXML(PaymentInstructionInformation.PmtInfId)

                ' The ultimate debtor needs both objUltmtDbtrSpecified and objIdpecified. The
                ' debtor below is tested for Nothing and then only objIdpecified.
                If PaymentInstructionInformation.objUltmtDbtrSpecified Then
                    If Not PaymentInstructionInformation.UltmtDbtr Is Nothing Then
                        If PaymentInstructionInformation.UltmtDbtr.objIdpecified Then
                            If Not PaymentInstructionInformation.UltmtDbtr.Id Is Nothing Then
                                If Not PaymentInstructionInformation.UltmtDbtr.Id.Obj_PrvtId Is Nothing Then
                                    If Not PaymentInstructionInformation.UltmtDbtr.Id.PrvtId.OthrCollection Is Nothing Then
                                        If PaymentInstructionInformation.UltmtDbtr.Id.PrvtId.OthrCollection.Count > 0 Then
                                            ' IsNullOrEmpty skips both Nothing and empty
                                            ' identifiers. Only OthrCollection(0) is filtered, and
                                            ' any further Othr entries keep their slashes.
                                            If Not String.IsNullOrEmpty(PaymentInstructionInformation.UltmtDbtr.Id.PrvtId.OthrCollection(0).Id) Then
                                                PaymentInstructionInformation.UltmtDbtr.Id.PrvtId.OthrCollection(0).Id = FiltrageSlashXML(PaymentInstructionInformation.UltmtDbtr.Id.PrvtId.OthrCollection(0).Id)
                                            End If
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If


                If Not PaymentInstructionInformation.Dbtr Is Nothing Then
                    If PaymentInstructionInformation.Dbtr.objIdpecified Then
                        If Not PaymentInstructionInformation.Dbtr.Id Is Nothing Then
                            If Not PaymentInstructionInformation.Dbtr.Id.Obj_PrvtId Is Nothing Then
                                If Not PaymentInstructionInformation.Dbtr.Id.PrvtId.OthrCollection Is Nothing Then
                                    If PaymentInstructionInformation.Dbtr.Id.PrvtId.OthrCollection.Count > 0 Then
                                        If Not String.IsNullOrEmpty(PaymentInstructionInformation.Dbtr.Id.PrvtId.OthrCollection(0).Id) Then
                                            PaymentInstructionInformation.Dbtr.Id.PrvtId.OthrCollection(0).Id = FiltrageSlashXML(PaymentInstructionInformation.Dbtr.Id.PrvtId.OthrCollection(0).Id)
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If
                End If

                ' For each transaction, this filters EndToEndId and InstrId, then the first Othr
                ' Id of the ultimate debtor, ultimate creditor and creditor. This block has no
                ' regulatory-reporting step.
                For Each CreditTransferTransactionInformation10 As SCTv4.CreditTransferTransactionInformation10 In PaymentInstructionInformation.CdtTrfTxInfCollection

                    If Not IsNothing(CreditTransferTransactionInformation10.PmtId.EndToEndId) Then CreditTransferTransactionInformation10.PmtId.EndToEndId = FiltrageSlashXML(CreditTransferTransactionInformation10.PmtId.EndToEndId)

                    If Not IsNothing(CreditTransferTransactionInformation10.PmtId.InstrId) Then CreditTransferTransactionInformation10.PmtId.InstrId = FiltrageSlashXML(CreditTransferTransactionInformation10.PmtId.InstrId)

                    '/////******************************/////

                    'balise elargie ultmtDbtr
                    If (CreditTransferTransactionInformation10.objUltmtDbtrSpecified) Then
                        ' Presence flag, object, identification flag, Id, PrvtId field, Othr
                        ' collection and a non-empty first Id must all hold before the value is
                        ' touched.
                        If Not CreditTransferTransactionInformation10.UltmtDbtr Is Nothing Then
                            If CreditTransferTransactionInformation10.UltmtDbtr.objIdpecified Then
                                If Not CreditTransferTransactionInformation10.UltmtDbtr.Id Is Nothing Then
                                    If Not CreditTransferTransactionInformation10.UltmtDbtr.Id.Obj_PrvtId Is Nothing Then
                                        If Not CreditTransferTransactionInformation10.UltmtDbtr.Id.PrvtId.OthrCollection Is Nothing Then
                                            If CreditTransferTransactionInformation10.UltmtDbtr.Id.PrvtId.OthrCollection.Count > 0 Then
                                                If Not String.IsNullOrEmpty(CreditTransferTransactionInformation10.UltmtDbtr.Id.PrvtId.OthrCollection(0).Id) Then
                                                    CreditTransferTransactionInformation10.UltmtDbtr.Id.PrvtId.OthrCollection(0).Id = FiltrageSlashXML(CreditTransferTransactionInformation10.UltmtDbtr.Id.PrvtId.OthrCollection(0).Id)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    'balise elargie ultmtCdtr
                    If (CreditTransferTransactionInformation10.objUltmtCdtrSepecified) Then
                        ' The ultimate creditor is gated by objUltmtCdtrSepecified and then
                        ' follows the same chain as the ultimate debtor.
                        If Not CreditTransferTransactionInformation10.UltmtCdtr Is Nothing Then
                            If CreditTransferTransactionInformation10.UltmtCdtr.objIdpecified Then
                                If Not CreditTransferTransactionInformation10.UltmtCdtr.Id Is Nothing Then
                                    If Not CreditTransferTransactionInformation10.UltmtCdtr.Id.Obj_PrvtId Is Nothing Then
                                        If Not CreditTransferTransactionInformation10.UltmtCdtr.Id.PrvtId.OthrCollection Is Nothing Then
                                            If CreditTransferTransactionInformation10.UltmtCdtr.Id.PrvtId.OthrCollection.Count > 0 Then
                                                If Not String.IsNullOrEmpty(CreditTransferTransactionInformation10.UltmtCdtr.Id.PrvtId.OthrCollection(0).Id) Then
                                                    CreditTransferTransactionInformation10.UltmtCdtr.Id.PrvtId.OthrCollection(0).Id = FiltrageSlashXML(CreditTransferTransactionInformation10.UltmtCdtr.Id.PrvtId.OthrCollection(0).Id)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' The creditor has no presence flag tested here. Only its Nothing test and
                    ' objIdpecified guard the chain.
                    If Not CreditTransferTransactionInformation10.Cdtr Is Nothing Then
                        If CreditTransferTransactionInformation10.Cdtr.objIdpecified Then
                            If Not CreditTransferTransactionInformation10.Cdtr.Id Is Nothing Then
                                If Not CreditTransferTransactionInformation10.Cdtr.Id.Obj_PrvtId Is Nothing Then
                                    If Not CreditTransferTransactionInformation10.Cdtr.Id.PrvtId.OthrCollection Is Nothing Then
                                        If CreditTransferTransactionInformation10.Cdtr.Id.PrvtId.OthrCollection.Count > 0 Then
                                            If Not String.IsNullOrEmpty(CreditTransferTransactionInformation10.Cdtr.Id.PrvtId.OthrCollection(0).Id) Then
                                                CreditTransferTransactionInformation10.Cdtr.Id.PrvtId.OthrCollection(0).Id = FiltrageSlashXML(CreditTransferTransactionInformation10.Cdtr.Id.PrvtId.OthrCollection(0).Id)
                                            End If
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If

                    '/////******************************/////
                Next

                iCpt += 1
            Next
            ' This rewrites the file with the SCTv4.Document model, again truncating it first.
            Dim LEcritureVirement As StreamWriter = New StreamWriter(fichSource)
            Sxs = New XmlSerializer(LectureVirement.GetType)
            Sxs.Serialize(LEcritureVirement, LectureVirement)
            LEcritureVirement.Close()

            TotalCentimeDebit = 0
        End If


        ' This runs after the credit-transfer blocks and validates the file as it now stands on
        ' disk.
        If General.isValidFichierXML(fichSource, "pain.008.001.02.xsd") Then
            Dim LEnregistrement As CLSContenuFichier = New CLSContenuFichier
            Dim StrCodeEnregistrement As String = ""

            Dim GestionnaireFichier As GestionFichier
            GestionnaireFichier = New GestionFichier(System.IO.Path.GetDirectoryName(fichSource), System.IO.Path.GetFileName(fichSource))

            Dim LectureVirement As New SDD.Document
            Dim Srdr As IO.StreamReader = New StreamReader(fichSource)
            Dim Sxs As XmlSerializer = New XmlSerializer(LectureVirement.GetType)
            LectureVirement = Sxs.Deserialize(Srdr)
            Srdr.Close()

            Dim iCpt As Integer = 1
            Dim fichierInvalide As Boolean = False

            ' For each instruction, this filters PmtInfId and the creditor-side parties held at
            ' instruction level (UltmtCdtr and Cdtr), then the parties of each transaction.
            For Each PaymentInstructionInformation4 As SDD.PaymentInstructionInformation4 In LectureVirement.CstmrDrctDbtInitn.PmtInfCollection

                If Not PaymentInstructionInformation4.PmtInfId Is Nothing Then PaymentInstructionInformation4.PmtInfId = FiltrageSlashXML(PaymentInstructionInformation4.PmtInfId)

                ' This model names its flags blnUltmtCdtrSpecified and blnp6cIdSpecified, unlike
                ' the SCTv4 names used above.
                If PaymentInstructionInformation4.blnUltmtCdtrSpecified Then
                    If Not PaymentInstructionInformation4.UltmtCdtr Is Nothing Then
                        If PaymentInstructionInformation4.UltmtCdtr.blnp6cIdSpecified Then
                            If Not PaymentInstructionInformation4.UltmtCdtr.Id Is Nothing Then
                                If Not PaymentInstructionInformation4.UltmtCdtr.Id.Obj_PrvtId Is Nothing Then
                                    If Not PaymentInstructionInformation4.UltmtCdtr.Id.PrvtId.OthrCollection Is Nothing Then
                                        If PaymentInstructionInformation4.UltmtCdtr.Id.PrvtId.OthrCollection.Count > 0 Then
                                            If Not String.IsNullOrEmpty(PaymentInstructionInformation4.UltmtCdtr.Id.PrvtId.OthrCollection(0).Id) Then
                                                PaymentInstructionInformation4.UltmtCdtr.Id.PrvtId.OthrCollection(0).Id = FiltrageSlashXML(PaymentInstructionInformation4.UltmtCdtr.Id.PrvtId.OthrCollection(0).Id)
                                            End If
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    End If
                End If

                ' Creditor filtering depends on blnp6cIdSpecified and a PrvtId being present. An
                ' organisation identification is written back as read.
                If Not PaymentInstructionInformation4.Cdtr Is Nothing Then
                    If PaymentInstructionInformation4.Cdtr.blnp6cIdSpecified Then
                        If Not PaymentInstructionInformation4.Cdtr.Id.Obj_PrvtId Is Nothing Then

                            If Not PaymentInstructionInformation4.Cdtr.Id.PrvtId.OthrCollection Is Nothing Then
                                If PaymentInstructionInformation4.Cdtr.Id.PrvtId.OthrCollection.Count > 0 Then
                                    If Not String.IsNullOrEmpty(PaymentInstructionInformation4.Cdtr.Id.PrvtId.OthrCollection(0).Id) Then
                                        PaymentInstructionInformation4.Cdtr.Id.PrvtId.OthrCollection(0).Id = FiltrageSlashXML(PaymentInstructionInformation4.Cdtr.Id.PrvtId.OthrCollection(0).Id)
                                    End If
                                End If
                            End If


                        End If
                    End If
                End If

                ' For each transaction, this filters EndToEndId and InstrId, then the first Othr
                ' Id of the ultimate debtor, ultimate creditor and debtor. MndtId is not rewritten
                ' here; isFiltrageSlashNecessaire only checks it through CheckMandatInvalide.
                For Each DirectDebitTransactionInformation9 As SDD.DirectDebitTransactionInformation9 In PaymentInstructionInformation4.DrctDbtTxInfCollection
                    If Not IsNothing(DirectDebitTransactionInformation9.PmtId.EndToEndId) Then DirectDebitTransactionInformation9.PmtId.EndToEndId = FiltrageSlashXML(DirectDebitTransactionInformation9.PmtId.EndToEndId)
                    If Not IsNothing(DirectDebitTransactionInformation9.PmtId.InstrId) Then DirectDebitTransactionInformation9.PmtId.InstrId = FiltrageSlashXML(DirectDebitTransactionInformation9.PmtId.InstrId)

                    '/////******************************/////
                    'balise elargie ultmtDbtr
                    If DirectDebitTransactionInformation9.blnUltmtDbtrSpecified Then
                        ' The ultimate debtor is gated by blnUltmtDbtrSpecified and then by the
                        ' party's own blnp6cIdSpecified.
                        If Not DirectDebitTransactionInformation9.UltmtDbtr Is Nothing Then
                            If DirectDebitTransactionInformation9.UltmtDbtr.blnp6cIdSpecified Then
                                If Not DirectDebitTransactionInformation9.UltmtDbtr.Id Is Nothing Then
                                    If Not DirectDebitTransactionInformation9.UltmtDbtr.Id.Obj_PrvtId Is Nothing Then
                                        If Not DirectDebitTransactionInformation9.UltmtDbtr.Id.PrvtId.OthrCollection Is Nothing Then
                                            If DirectDebitTransactionInformation9.UltmtDbtr.Id.PrvtId.OthrCollection.Count > 0 Then
                                                If Not String.IsNullOrEmpty(DirectDebitTransactionInformation9.UltmtDbtr.Id.PrvtId.OthrCollection(0).Id) Then
                                                    DirectDebitTransactionInformation9.UltmtDbtr.Id.PrvtId.OthrCollection(0).Id = FiltrageSlashXML(DirectDebitTransactionInformation9.UltmtDbtr.Id.PrvtId.OthrCollection(0).Id)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    'balise elargie ultmtCdtr
                    If DirectDebitTransactionInformation9.objUltmtCdtrSepecified Then
                        ' The transaction-level ultimate creditor uses objUltmtCdtrSepecified,
                        ' while the instruction-level one uses blnUltmtCdtrSpecified.
                        If Not DirectDebitTransactionInformation9.UltmtCdtr Is Nothing Then
                            If DirectDebitTransactionInformation9.UltmtCdtr.blnp6cIdSpecified Then
                                If Not DirectDebitTransactionInformation9.UltmtCdtr.Id Is Nothing Then
                                    If Not DirectDebitTransactionInformation9.UltmtCdtr.Id.Obj_PrvtId Is Nothing Then
                                        If Not DirectDebitTransactionInformation9.UltmtCdtr.Id.PrvtId.OthrCollection Is Nothing Then
                                            If DirectDebitTransactionInformation9.UltmtCdtr.Id.PrvtId.OthrCollection.Count > 0 Then
                                                If Not String.IsNullOrEmpty(DirectDebitTransactionInformation9.UltmtCdtr.Id.PrvtId.OthrCollection(0).Id) Then
                                                    DirectDebitTransactionInformation9.UltmtCdtr.Id.PrvtId.OthrCollection(0).Id = FiltrageSlashXML(DirectDebitTransactionInformation9.UltmtCdtr.Id.PrvtId.OthrCollection(0).Id)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                    'balise elargie Dbtr
                    If Not DirectDebitTransactionInformation9.Dbtr Is Nothing Then
                        ' The debtor has no presence flag tested. Its Nothing test and
                        ' blnp6cIdSpecified guard the chain.
                        If DirectDebitTransactionInformation9.Dbtr.blnp6cIdSpecified Then
                            If Not DirectDebitTransactionInformation9.Dbtr.Id Is Nothing Then
                                If Not DirectDebitTransactionInformation9.Dbtr.Id.Obj_PrvtId Is Nothing Then
                                    If Not DirectDebitTransactionInformation9.Dbtr.Id.PrvtId.OthrCollection Is Nothing Then
                                        If DirectDebitTransactionInformation9.Dbtr.Id.PrvtId.OthrCollection.Count > 0 Then
                                            If Not String.IsNullOrEmpty(DirectDebitTransactionInformation9.Dbtr.Id.PrvtId.OthrCollection(0).Id) Then
                                                DirectDebitTransactionInformation9.Dbtr.Id.PrvtId.OthrCollection(0).Id = FiltrageSlashXML(DirectDebitTransactionInformation9.Dbtr.Id.PrvtId.OthrCollection(0).Id)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                Next

                iCpt += 1
            Next
            ' This rewrites the file with the SDD.Document model, without a byte-order mark, as in
            ' the other blocks.
            Dim LEcritureVirement As StreamWriter = New StreamWriter(fichSource)
            Sxs = New XmlSerializer(LectureVirement.GetType)
            Sxs.Serialize(LEcritureVirement, LectureVirement)
            LEcritureVirement.Close()
        End If


        Try
        Catch ex As Exception
            AddErreurSev2ToLog(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Treats a file as SEPAmail when the namespace marker held in strBracket appears near its
    ''' start. The FileStream is opened before the Try, so a missing or locked file throws to the
    ''' caller. Errors while reading or decoding are logged through GestionLogs.Ecrit_Log_Exception
    ''' and give False.
    ''' </summary>
    Public Function IsSEPAMAIL(ByVal StrPathFile As String) As Boolean
        Dim strBracket As String = "xsd.sepamail.eu/"
        Dim TheFile As New IO.FileStream(StrPathFile, IO.FileMode.Open, IO.FileAccess.Read)
        Dim Buffer(999) As Byte
        Try
            ' Buffer(999) holds 1000 bytes, and Read asks for at most 999 of them, so a marker
            ' lying beyond about the first 999 bytes is not found.
            TheFile.Read(Buffer, 0, Buffer.Length - 1)
            ' Unfilled bytes decode as null characters, and a multibyte character cut at the end
            ' of the span decodes as a replacement character. Neither affects finding the ASCII
            ' marker inside the span.
            Dim TheString As String = System.Text.Encoding.UTF8.GetString(Buffer)
            Return InStr(TheString, strBracket) <> 0
        Catch ex As Exception
            GestionLogs.Ecrit_Log_Exception("IsSEPAMAIL : " + ex.Message)
            Return False
        Finally
            ' Finally closes the stream on both the success and the error path, including after a
            ' Return.
            If TheFile IsNot Nothing Then TheFile.Close()
        End Try
    End Function

#End Region

#Region "GESTION DES ERREURS"
    ''' <summary>
    ''' Records a rejected remittance as a new row in TableDetailFichierDeRemise. The row carries
    ''' the message, record code, line number, remittance counter and the file's name, path and
    ''' creation time.
    ''' </summary>
    Public Sub TransmissionErreurFichierRemise(ByVal strMsgErreur As String, ByVal strCodeEnregristement As String, ByVal intNumLigneFichier As Integer, ByVal intCompteurRemise As Integer, ByVal FichierDeRemise As IO.FileInfo, Optional ByVal strTypeFichier As String = Nothing)

        ' Called before the row is built, so the rejection row added below is not among the
        ' records this call removes for the file name.
        Call TransmissionSupprimerEnregistrementLiesAuFichier(FichierDeRemise.Name)
        Dim DrRejet As DataRow = Nothing
        DrRejet = TableDetailFichierDeRemise.NewRow()
        DrRejet("CODE_ENREGISTREMENT") = strCodeEnregristement
        DrRejet("ID_REMISE") = intCompteurRemise
        DrRejet("NOM_FICHIER") = FichierDeRemise.Name
        DrRejet("CHEMIN_COMPLET_FICHIER") = FichierDeRemise.FullName
        ' CreationTime is converted with ToString, so the stored text follows the current
        ' culture's date format.
        DrRejet("DATE_CREATION_FICHIER") = FichierDeRemise.CreationTime.ToString()
        DrRejet("RAPPORT_CONFORMITE_REMISE") = strMsgErreur
        DrRejet("NUM_LIGNE") = intNumLigneFichier

        ' TYPE_FICHIER and TYPE_REMISE receive the same value, and only when a type is passed.
        ' Otherwise both keep the new row's column defaults.
        If Not IsNothing(strTypeFichier) Then
            DrRejet("TYPE_FICHIER") = strTypeFichier
            DrRejet("TYPE_REMISE") = strTypeFichier
        End If

        ' The row is appended only after all columns are set, so the table never holds a partly
        ' filled rejection row from this method.
        TableDetailFichierDeRemise.Rows.Add(DrRejet)
    End Sub

#End Region

#End Region

End Module
