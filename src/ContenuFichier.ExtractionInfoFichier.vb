' Analyses a payment file on disk, works out its format (ISO 20022 XML checked against schemas,
' EDIFACT, or fixed-width CFONB-style records) and hands it to a format-specific extractor that
' builds a CLSContenuFichier. Results are cached in the CONTENU_FICHIER table of the LOG database
' as base64-encoded XML, keyed by the file's hashes. An INI setting read once into a shared global
' chooses between SHA1 and rapid-hash keying. Summary mode first looks up the cache and may return
' the stored object early. Otherwise the file is analysed, missing hashes are completed, and the
' row is updated or inserted, with SqlClient parameters on a SQL base and concatenated literals
' elsewhere.
Imports System.IO
Imports System.Data.SqlClient

Partial Public Module ContenuFichier

    ''' <summary>
    ''' blnFullDetail switches between summary mode, which reads and writes the cache, and
    ''' full-detail mode, which only reuses stored hashes and date and never writes. blnSerialize
    ''' controls whether a cached row is deserialized. blnAddDomicialiationOperation is passed
    ''' through to most extractors.
    ''' </summary>
    Public Function Extraction_Info_Fichier(ByVal Nom_Fichier As String, _
                                            ByVal blnFullDetail As Boolean, _
                                            Optional ByVal blnSerialize As Boolean = True, _
                                            Optional ByVal blnAddDomicialiationOperation As Boolean = False) As CLSContenuFichier

        ' The INI value is read only while the shared nullable is empty, so later calls reuse the
        ' first answer. The default is "False". CBool on a value it cannot convert throws here,
        ' outside any Try.
        If Not gblnUseHashRapide.HasValue Then gblnUseHashRapide = CBool(LireFichierINI(Path.Combine(Application.StartupPath, "bpeuro.ini"), "GENERAL", "AnalyseRapideFichier", "False"))
        Dim blnUseAnalyseRapideFichier As Boolean = gblnUseHashRapide.Value

        Dim Info_Fichier As New CLSContenuFichier
        ' Only one of the two hashes is computed up front, matching the lookup column. For
        ' example, in rapid mode Hash stays Nothing and Hash_Rapide is computed. The missing one
        ' is taken from the cached row or computed at the end.
        Dim Hash As String = If(blnUseAnalyseRapideFichier, Nothing, CalculHashSHA1Fichier(Nom_Fichier, "FORCESHA1"))
        Dim Hash_Rapide As String = If(blnUseAnalyseRapideFichier, CalculHashRapideFichier(Nom_Fichier, ""), Nothing)
        Dim Hash_Ebics As String = Nothing
        ' This becomes the result's Date_Analyse at the very end. It stays the call's start time
        ' unless the full-detail lookup replaces it with the stored date.
        Dim dtmDateAnalyseContenu As DateTime = Now
        ' Set once a cached row is found. At persistence time it selects UPDATE instead of INSERT.
        Dim _blnExisteDejaContenuFichier As Boolean = False

        ' In summary mode any exception in lookup, deserialization or backfill is swallowed and
        ' full analysis continues. Info_Fichier may already hold the deserialized object at that
        ' point, and the flag may still be False.
        If Not blnFullDetail Then
            Try
                ' The WHERE column follows the hash mode, so a row is only found by the hash that
                ' was actually computed above.
                Dim strRequeteInfoContenuFichier As String = "SELECT * FROM Contenu_Fichier WHERE " & If(blnUseAnalyseRapideFichier, "Hash_Rapide", "HASH") & " = '" & If(blnUseAnalyseRapideFichier, Hash_Rapide, Hash) & "';"
                Dim drInfoContenuFichier As DataRow = BaseDeDonnees.RecupererDonneesDataRow(strRequeteInfoContenuFichier, ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
                ' No row means the file has no cached analysis, and the code falls through to full
                ' analysis.
                If drInfoContenuFichier IsNot Nothing Then

                    ' When blnSerialize is False, Info_Fichier stays a fresh object and only its
                    ' hash fields are filled from the row.
                    If blnSerialize Then
                        'on remet le contenu dans la bonne codification car stockage en BDD en UNICODE mais avec la bonne codification interne
                        Dim strSerializedSaved As String = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(CStr(drInfoContenuFichier("Contenu_Fichier"))))

                        ' The deserialized object replaces the empty one. Its Date_Analyse is
                        ' taken from the column rather than from the serialized content.
                        Info_Fichier = CType(General.DeserializeXMLToObject(strSerializedSaved, GetType(CLSContenuFichier)), CLSContenuFichier)
                        Info_Fichier.Date_Analyse = DateTime.Parse(CStr(drInfoContenuFichier("Date_Analyse")))
                    End If
                    ' Each of the three hashes is taken from the row when present, otherwise
                    ' computed from the file. The local variable and the object's field therefore
                    ' always end up equal for each hash.
                    If drInfoContenuFichier("Hash_Rapide") IsNot DBNull.Value Then
                        Hash_Rapide = TransformeCStr(drInfoContenuFichier("Hash_Rapide"), False, True)
                        Info_Fichier.Hash_Rapide = TransformeCStr(drInfoContenuFichier("Hash_Rapide"), False, True)
                    Else
                        Hash_Rapide = CalculHashRapideFichier(Nom_Fichier, "")
                        Info_Fichier.Hash_Rapide = Hash_Rapide
                    End If

                    If drInfoContenuFichier("Hash_Ebics") IsNot DBNull.Value Then
                        Hash_Ebics = TransformeCStr(drInfoContenuFichier("Hash_Ebics"), False, True)
                        Info_Fichier.Hash_Ebics = TransformeCStr(drInfoContenuFichier("Hash_Ebics"), False, True)
                    Else
                        Hash_Ebics = CalculHashEBICS(Nom_Fichier)
                        Info_Fichier.Hash_Ebics = Hash_Ebics
                    End If

                    If drInfoContenuFichier("HASH") IsNot DBNull.Value Then
                        Hash = TransformeCStr(drInfoContenuFichier("HASH"), False, True)
                        Info_Fichier.Hash_Fichier = TransformeCStr(drInfoContenuFichier("HASH"), False, True)
                    Else
                        Hash = CalculHashSHA1Fichier(Nom_Fichier, "FORCESHA1")
                        Info_Fichier.Hash_Fichier = Hash
                    End If

                    ' The SQL branch and the literal branch below do the same backfill: missing
                    ' hash columns first, then a missing REFERENCE.
                    If SQLHelper.IsBaseSQL(ListeBDD.LOG) Then

                        Dim lstSQLParameters As List(Of SqlClient.SqlParameter) = New List(Of SqlClient.SqlParameter)
                        ' Backfill runs only in SHA1 mode because the UPDATE is keyed on HASH. It
                        ' fires when either the rapid or the Ebics column is NULL.
                        If (drInfoContenuFichier("Hash_Rapide") Is DBNull.Value OrElse drInfoContenuFichier("Hash_Ebics") Is DBNull.Value) AndAlso Not blnUseAnalyseRapideFichier Then
                            lstSQLParameters.Add(New SqlParameter("@HASH_RAPIDE", Hash_Rapide))
                            ' With both values known the statement becomes "UPDATE CONTENU_FICHIER
                            ' SET HASH_RAPIDE = @HASH_RAPIDE, HASH_EBICS = @HASH_EBICS WHERE HASH
                            ' = @HASH". The comma is added only when the first assignment exists.
                            Dim strRequeteUpdateHashRapide As String = "UPDATE CONTENU_FICHIER SET "
                            If Not Hash_Rapide Is Nothing Then
                                strRequeteUpdateHashRapide &= "HASH_RAPIDE = @HASH_RAPIDE"
                            End If
                            If Not Hash_Ebics Is Nothing Then
                                lstSQLParameters.Add(New SqlParameter("@HASH_EBICS", Hash_Ebics))
                                strRequeteUpdateHashRapide &= (If(Hash_Rapide Is Nothing, "", ", ")) & "HASH_EBICS = @HASH_EBICS"
                            End If
                            lstSQLParameters.Add(New SqlParameter("@HASH", Hash))
                            strRequeteUpdateHashRapide &= " WHERE HASH = @HASH"
                            ExecuterRequete(strRequeteUpdateHashRapide, ListeBDD.LOG, True, Nothing, True, -1, lstSQLParameters)
                        End If

                        ' A NULL REFERENCE column is filled from the deserialized object's
                        ' Reference. An empty reference is written as NULL.
                        If drInfoContenuFichier("REFERENCE") Is DBNull.Value Then
                            Dim strReferenceActuelle As String = TransformeCStr(Info_Fichier.Reference, False, True)
                            ' The list is reused from the hash backfill, so it is cleared to drop
                            ' the earlier @HASH_* parameters before new ones are added.
                            lstSQLParameters.Clear()
                            lstSQLParameters.Add(New SqlParameter("@REFERENCE", If(String.IsNullOrEmpty(strReferenceActuelle), DBNull.Value, strReferenceActuelle)))
                            ' Here the key follows the hash mode, unlike the hash backfill, which
                            ' always keys on HASH.
                            lstSQLParameters.Add(New SqlParameter("@HASH", If(blnUseAnalyseRapideFichier, Hash_Rapide, Hash)))
                            Dim strRequeteUpdateContenuFichier As String = "UPDATE CONTENU_FICHIER SET REFERENCE = @REFERENCE"
                            strRequeteUpdateContenuFichier &= " WHERE " & If(blnUseAnalyseRapideFichier, "Hash_Rapide", "HASH") & " = @HASH"
                            ExecuterRequete(strRequeteUpdateContenuFichier, ListeBDD.LOG, True, Nothing, True, -1, lstSQLParameters)
                        End If

                    Else

                        If (drInfoContenuFichier("Hash_Rapide") Is DBNull.Value OrElse drInfoContenuFichier("Hash_Ebics") Is DBNull.Value) AndAlso Not blnUseAnalyseRapideFichier Then
                            Dim strRequeteUpdateHashRapide As String = "UPDATE CONTENU_FICHIER SET "
                            If Not Hash_Rapide Is Nothing Then
                                strRequeteUpdateHashRapide &= "HASH_RAPIDE = '" & Hash_Rapide & "'"
                            End If
                            If Not Hash_Ebics Is Nothing Then
                                strRequeteUpdateHashRapide &= (If(Hash_Rapide Is Nothing, "", ", ")) & "HASH_EBICS = '" & Hash_Ebics & "'"
                            End If
                            strRequeteUpdateHashRapide &= " WHERE HASH = '" & Hash & "'"
                            ExecuterRequete(strRequeteUpdateHashRapide, ListeBDD.LOG, True, Nothing, True, -1, Nothing)
                        End If

                        If drInfoContenuFichier("REFERENCE") Is DBNull.Value Then
                            ' Single quotes in the reference are doubled so the value can sit
                            ' inside a SQL string literal.
                            Dim strRequeteUpdateContenuFichier As String = "UPDATE CONTENU_FICHIER SET REFERENCE = '" & Replace(Info_Fichier.Reference, "'", "''") & "'"
                            strRequeteUpdateContenuFichier &= " WHERE " & If(blnUseAnalyseRapideFichier, "Hash_Rapide", "HASH") & " = '" & If(blnUseAnalyseRapideFichier, Hash_Rapide, Hash) & "'"
                            ExecuterRequete(strRequeteUpdateContenuFichier, ListeBDD.LOG, True, Nothing, True, -1, Nothing)
                        End If
                    End If

                    _blnExisteDejaContenuFichier = True

                    ' The cached object is returned only if it has an emitting account and either
                    ' its Dos_Code is not -1 and CodeOperation is not 0, or it was analysed within
                    ' the last hour. For example, Dos_Code -1 analysed three hours ago gives
                    ' |DateDiff("h")| = 3, so the file is re-analysed and the existing row is
                    ' later updated.
                    If Info_Fichier IsNot Nothing AndAlso Info_Fichier.Compte_Emetteur IsNot Nothing AndAlso (Not (Info_Fichier.Compte_Emetteur.Dos_Code = -1 OrElse Info_Fichier.CodeOperation = 0) OrElse (Math.Abs(DateDiff("h", Now, Info_Fichier.Date_Analyse)) < 1)) Then
                        Return Info_Fichier
                    End If
                End If
            Catch ex As Exception
                'rien on continue l'analyse du fichier
            End Try
        Else
            ' Full-detail mode reads only the stored date and hashes by SHA1, so the later hash
            ' completion can skip recomputing them.
            Try
                Dim strRequeteInfoContenuFichier As String = "SELECT Date_Analyse,Hash_Rapide, Hash_Ebics FROM Contenu_Fichier WHERE HASH = '" & Hash & "';"
                Dim drInfoContenuFichier As DataRow = BaseDeDonnees.RecupererDonneesDataRow(strRequeteInfoContenuFichier, ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing)
                If drInfoContenuFichier IsNot Nothing Then
                    dtmDateAnalyseContenu = DateTime.Parse(CStr(drInfoContenuFichier("Date_Analyse")))
                    Hash_Rapide = TransformeCStr(drInfoContenuFichier("Hash_Rapide"), False, True)
                    Hash_Ebics = TransformeCStr(drInfoContenuFichier("Hash_Ebics"), False, True)
                End If
            Catch ex As Exception
                'rien on continue l'analyse du fichier
            End Try
        End If

        ' Detection order is BOM removal, then XML, EDIFACT and CFONB. Anything else throws, and
        ' the Catch below turns it into an "INCONNU" result.
        Try
            Dim _blnRemiseEnConversionsFiltrageSEPA As Boolean = False
            Dim _FiltraageParamFileCFONB As Boolean = False

            ' The BOM is removed before any format test so that the detectors see the real first
            ' characters.
            If StartWithBOM(Nom_Fichier) Then
                Filtrage_BOM(Nom_Fichier)
            End If

            If isXML(Nom_Fichier) Then

                ' SEPA filtering runs only in summary mode. Full-detail mode analyses the file
                ' exactly as it is.
                If Not blnFullDetail Then
                    _blnRemiseEnConversionsFiltrageSEPA = Filtrage_Fichier_SEPA(Nom_Fichier)
                End If
                ' When filtering reports True, both hashes are recomputed from the current file.
                ' Hash_Ebics is cleared so the finalisation step recomputes it too.
                If _blnRemiseEnConversionsFiltrageSEPA Then
                    Hash = CalculHashSHA1Fichier(Nom_Fichier, "FORCESHA1")
                    Hash_Rapide = CalculHashRapideFichier(Nom_Fichier, "")
                    Hash_Ebics = Nothing
                End If

                ' Schemas are tested in sequence and the first match picks the extractor.
                If isValidFichierXML(Nom_Fichier, "pain.001.001.02.xsd") Then
                    Info_Fichier = ExtractionDetailRemiseSCT(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                    ' The extractor's CodeOperation is kept unless it left it Inconnu.
                    If Info_Fichier.CodeOperation = TypeFichier.Inconnu Then Info_Fichier.CodeOperation = TypeFichier.SCT
                    ' Schema validation runs only in summary mode when the extractor set no
                    ' comment. The first validation error becomes the comment, so an extractor's
                    ' own comment takes precedence.
                    If Not blnFullDetail AndAlso TransformeCStr(Info_Fichier.Commentaire, False, True).Trim.Length = 0 Then
                        Dim objValidation As New GestionFichierXML.ValidationFichierXML
                        objValidation.ValidationXML(Nom_Fichier, Path.Combine(My.Application.Info.DirectoryPath, "pain.001.001.02.xsd"), "urn:iso:std:iso:20022:tech:xsd:pain.001.001.02")
                        If objValidation.ListMessageErreur.Count > 0 Then Info_Fichier.Commentaire = objValidation.ListMessageErreur.Item(0)
                    End If
                    ' A forced collection follows each XML extraction.
                    System.GC.Collect()
                ElseIf isValidFichierXML(Nom_Fichier, "pain.001.001.03.xsd") Then
                    Info_Fichier = ExtractionDetailRemiseSCTv4(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                    ' When the v4 extractor reports Type_Fichier "XCT", the file is extracted a
                    ' second time with the XCT extractor, whose result replaces the first.
                    If Info_Fichier.Type_Fichier = "XCT" Then
                        Info_Fichier = ExtractionDetailRemiseXCTv4(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                        Info_Fichier.CodeOperation = TypeFichier.XCT
                    End If
                    If Info_Fichier.CodeOperation = TypeFichier.Inconnu Then Info_Fichier.CodeOperation = TypeFichier.SCTv4
                    If Not blnFullDetail AndAlso TransformeCStr(Info_Fichier.Commentaire, False, True).Trim.Length = 0 Then
                        Dim objValidation As New GestionFichierXML.ValidationFichierXML
                        objValidation.ValidationXML(Nom_Fichier, Path.Combine(My.Application.Info.DirectoryPath, "pain.001.001.03.xsd"), "urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")
                        If objValidation.ListMessageErreur.Count > 0 Then Info_Fichier.Commentaire = objValidation.ListMessageErreur.Item(0)
                    End If
                    System.GC.Collect()
                ElseIf isValidFichierXML(Nom_Fichier, "pain.008.001.02.xsd") Then
                    Info_Fichier = ExtractionDetailRemiseSDD(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                    If Info_Fichier.CodeOperation = TypeFichier.Inconnu Then Info_Fichier.CodeOperation = TypeFichier.SDD
                    ' A False shared flag replaces the comment with the mandate message and is
                    ' reset to True, so it affects only this result. The now non-empty comment
                    ' also skips schema validation below.
                    If gblnMandatOK = False Then
                        Info_Fichier.Commentaire = "Caractère interdit dans les références de mandats "
                        gblnMandatOK = True
                    End If
                    If Not blnFullDetail AndAlso TransformeCStr(Info_Fichier.Commentaire, False, True).Trim.Length = 0 Then
                        Dim objValidation As New GestionFichierXML.ValidationFichierXML
                        objValidation.ValidationXML(Nom_Fichier, Path.Combine(My.Application.Info.DirectoryPath, "pain.008.001.02.xsd"), "urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")
                        If objValidation.ListMessageErreur.Count > 0 Then Info_Fichier.Commentaire = objValidation.ListMessageErreur.Item(0)
                    End If
                    System.GC.Collect()
                ElseIf isValidFichierXML(Nom_Fichier, "camt.054.001.02.xsd") Then
                    ' camt.054 results keep whatever CodeOperation the extractor set.
                    Info_Fichier = ExtractionDetailCAMT054(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                    If Not blnFullDetail AndAlso TransformeCStr(Info_Fichier.Commentaire, False, True).Trim.Length = 0 Then
                        Dim objValidation As New GestionFichierXML.ValidationFichierXML
                        objValidation.ValidationXML(Nom_Fichier, Path.Combine(My.Application.Info.DirectoryPath, "camt.054.001.02.xsd"), "urn:iso:std:iso:20022:tech:xsd:camt.054.001.02")
                        If objValidation.ListMessageErreur.Count > 0 Then Info_Fichier.Commentaire = objValidation.ListMessageErreur.Item(0)
                    End If
                    System.GC.Collect()
                ElseIf IsSEPAMAIL(Nom_Fichier) Then
                    Info_Fichier = ExtractionDetailRemiseSMR(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                    Info_Fichier.CodeOperation = TypeFichier.SMRP13
                    System.GC.Collect()
                Else
                    ' Two recognised but unsupported pain.001 variants get a specific message
                    ' before the generic unknown-XML error.
                    If isValidFichierXML(Nom_Fichier, "pain.001.002.03") Then
                        Throw New Exception("Fichier XML pain.001.002.03 - Veuillez effectuer un controle de cohérence")
                    ElseIf isValidFichierXML(Nom_Fichier, "pain.001.003.03") Then
                        Throw New Exception("Fichier XML pain.001.003.03 - Veuillez effectuer un controle de cohérence")
                    End If
                    Throw New Exception("Type de Fichier XML inconnu")
                End If

            ElseIf IsEdifact(Nom_Fichier) Then
                ' The EDIFACT extractor takes no domiciliation flag, and CodeOperation is always
                ' forced to UNB.
                Info_Fichier = ExtractionDetailRemiseEdifact(Nom_Fichier, blnFullDetail)
                Info_Fichier.CodeOperation = TypeFichier.UNB
                System.GC.Collect()
            ElseIf isCFONB(Nom_Fichier) Then
                'lecture du fichier
                Dim stReader As New StreamReader(Nom_Fichier)
                Dim intIDX As Integer

                ' A VB array bound of 10 gives 11 elements. ReadBlock fills at most the first 10,
                ' unread slots stay Chr(0), and the loop appends all 11, so ligne1 holds 11
                ' characters.
                Dim sty(10) As Char
                stReader.ReadBlock(sty, 0, 10)
                stReader.Close()
                Dim ligne1 As String = ""
                For intIDX = 0 To sty.Length - 1
                    ligne1 = ligne1 & sty(intIDX)
                Next
                Dim lngTypeOperation As String = Nothing
                Dim strCodeEnregistrement As Object = Nothing
                Dim lngLongueurEnregistrement As Integer = 0

                If Len(ligne1) > 6 Then
                    ' Positions 3-4 give the operation code and 1-2 the record code. For example,
                    ' "0302..." yields record "03" and operation "02", which maps to 160-character
                    ' records.
                    lngTypeOperation = Trim(Mid(ligne1, 3, 2))
                    strCodeEnregistrement = Trim(Mid(ligne1, 1, 2))
                Else
                    'fichier de longueur 1 ou 2 générant une erreur
                End If

                ' The operation code chooses the record length. -1 marks an unrecognised layout,
                ' which skips filtering and conversion below.
                Select Case UCase(lngTypeOperation)

                    Case "PI", "RF", "VF", "CH"
                        lngLongueurEnregistrement = 320

                    Case "08", "85", "86", "60", "02", "27", "28", "73", "76", "77", "78"
                        ' VIREMENTS ET PRELEVEMENTS CLASSIQUES
                        lngLongueurEnregistrement = 160

                    ' Operation "00" is accepted only for record "01" with "20" at positions 9-10,
                    ' or record "03" with "62". Both force record code "03" and length 240.
                    Case "00"
                        ' LCR ET REPONSES LCR
                        If Left(ligne1, 2) = "01" AndAlso Mid(ligne1, 9, 2) = "20" Then 'une tranche de LCR
                            lngLongueurEnregistrement = 240
                            strCodeEnregistrement = "03"
                        ElseIf Left(ligne1, 2) = "03" AndAlso Mid(ligne1, 9, 2) = "62" Then 'une Reponse LCR
                            lngLongueurEnregistrement = 240
                            strCodeEnregistrement = "03"
                        Else
                            lngLongueurEnregistrement = -1
                        End If

                    Case Else
                        ' With no known operation code, a "H " record followed by "REMFAC" selects
                        ' 400-character records.
                        If UCase(Left(ligne1, 2)) = "H " AndAlso UCase(Mid(ligne1, 3, 6)) = "REMFAC" Then
                            strCodeEnregistrement = "H "
                            lngLongueurEnregistrement = 400
                        Else
                            lngLongueurEnregistrement = -1
                        End If
                End Select

                ' Traiement du fichier sans format pre défini
                If Not lngLongueurEnregistrement = -1 Then
                    _blnRemiseEnConversionsFiltrageSEPA = Filtrage_Fichier(Nom_Fichier)
                End If

                ' Conversion runs only for known lengths with record "03" or "H ". The first line
                ' is then re-read in full, so its length can drive the dispatch below. Otherwise
                ' ligne1 stays the 11-character prefix.
                If (Not lngLongueurEnregistrement = -1 AndAlso Left(ligne1, 2) = "03") OrElse (Left(ligne1, 2) = "H " AndAlso Not lngLongueurEnregistrement = -1) Then
                    _FiltraageParamFileCFONB = TransmissionConversionFichier(Nom_Fichier, lngLongueurEnregistrement)
                    'on relis le premier enregsitrement
                    Dim intFile As Integer = FreeFile()
                    FileOpen(intFile, Nom_Fichier, OpenMode.Input)
                    ligne1 = LineInput(intFile)
                    FileClose(intFile)
                Else
                    ' Files that were not converted must start with one of these record prefixes,
                    ' else they are rejected as unknown.
                    If Left(ligne1, 2) <> "03" And Left(ligne1, 4) <> "EOCA" And Left(ligne1, 2) <> "01" And Left(ligne1, 2) <> "04" And Left(ligne1, 2) <> "09" And Left(ligne1, 2) <> "H " Then
                        Throw New Exception("Type de Fichier inconnu")
                    End If
                End If

                If _blnRemiseEnConversionsFiltrageSEPA OrElse _FiltraageParamFileCFONB Then
                    Hash = CalculHashSHA1Fichier(Nom_Fichier, "FORCESHA1")
                    Hash_Rapide = CalculHashRapideFichier(Nom_Fichier, "")
                    Hash_Ebics = Nothing
                End If

                ' PAIEMENT
                ' VIREMENT FRANCAIS
                If ligne1.Length = 160 Then
                    Select Case Mid(ligne1, 3, 2)
                        Case "60"
                            Info_Fichier = ExtractionDetailRemiseLCR(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                            Info_Fichier.CodeOperation = TypeFichier.LCR
                        Case "02", "08", "85", "86", "27", "28", "76"
                            Info_Fichier = ExtractionDetailRemiseVirement(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                        Case Else
                    End Select
                End If

                'REPONSE LCT
                If lngLongueurEnregistrement = 240 Then
                    Select Case Left(ligne1, 2)
                        Case "01" 'Fichier de demande d'escomptes LCR ou VMO 
                            If Mid(ligne1, 9, 2) = "20" Then 'Une tranche de demandes de prélèvement = présentation
                                Info_Fichier = ExtractionDetailRemiseVMO(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                                Info_Fichier.CodeOperation = TypeFichier.VMO
                            End If
                        Case "03"
                            If Mid(ligne1, 9, 2) = "62" Then
                                Info_Fichier = ExtractionDetailReponseLCR(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                                Info_Fichier.CodeOperation = TypeFichier.ReponseLCR
                            End If
                        Case Else

                    End Select
                End If

                'fichier avec ligne d'une longeur de 320
                If ligne1.Length = 320 Then
                    Select Case Mid(ligne1, 3, 2)
                        Case "PI", "RF" 'virements Internationaux = conventionnels SEPA
                            Info_Fichier = ExtractionDetailRemiseVirementInternational(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                            Info_Fichier.CodeOperation = TypeFichier.VirementInternationalOuEuropeen
                        Case "CH" 'Lettre de change Liberalisées (TLMC)
                            Info_Fichier = ExtractionDetailRemiseLMC(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                            Info_Fichier.CodeOperation = TypeFichier.TLMC
                        Case Else
                    End Select
                End If

                'fichier avec ligne d'une longeur de 400
                If ligne1.Length = 400 Then
                    Select Case Mid(ligne1, 1, 2)
                        Case "H " 'Virement commercial 
                            Info_Fichier = ExtractionDetailRemiseVirementcommercial(Nom_Fichier, blnFullDetail, blnAddDomicialiationOperation)
                            Info_Fichier.CodeOperation = TypeFichier.VirementCommercial
                        Case Else
                    End Select

                End If

                ' A CFONB file that no dispatch matched keeps the Info_Fichier it had before this
                ' block. If that object reports "INCONNU", it gets the unknown-type comment and
                ' placeholder account and amount values.
                If Info_Fichier.Type_Fichier = "INCONNU" Then
                    With Info_Fichier
                        .Type_Fichier = "INCONNU"
                        .Commentaire = "Type de fichier inconnu"
                        With .Compte_Emetteur
                            .Numero_Compte = "-"
                            .Libelle_Agence = "-"
                            .Libelle_Compte = "-"
                        End With
                        .Montant_Global.Value = 0
                        .Montant_Global.Currency = ""
                    End With
                End If
            Else
                ' The file is neither XML, EDIFACT nor CFONB.
                Throw New Exception("Type de Fichier inconnu")
            End If
        Catch ex As Exception
            ' Any detection or extraction failure yields an "INCONNU" result carrying the message
            ' and exception type. The hashes are still completed, but the cache write is skipped
            ' because of the type check below.
            With Info_Fichier
                .Type_Fichier = "INCONNU"
                .Commentaire = "Exception lors de l'analyse : " & ex.Message
                .TypeExceptionAnalyse = ex.GetType
                With .Compte_Emetteur
                    .Numero_Compte = "-"
                    .Libelle_Agence = "-"
                    .Libelle_Compte = "-"
                End With
                .Montant_Global.Value = 0
                .Montant_Global.Currency = ""
            End With
        End Try

        'Maj Contenu Fichier
        Try
            System.GC.Collect()

            ' Each hash not already known from the cache or a recomputation is computed here, so
            ' all three fields are set before persistence.
            If Hash_Rapide Is Nothing Then
                Hash_Rapide = CalculHashRapideFichier(Nom_Fichier, "")
            End If
            Info_Fichier.Hash_Rapide = Hash_Rapide

            If Hash_Ebics Is Nothing Then
                Hash_Ebics = CalculHashEBICS(Nom_Fichier)
            End If
            Info_Fichier.Hash_Ebics = Hash_Ebics

            If Hash Is Nothing Then
                Hash = CalculHashSHA1Fichier(Nom_Fichier, "FORCESHA1")
            End If
            Info_Fichier.Hash_Fichier = Hash

            ' Only recognised files analysed in summary mode are written. Full-detail calls and
            ' "INCONNU" results leave the table untouched.
            If Info_Fichier.Type_Fichier <> "INCONNU" And Not blnFullDetail Then
                ' ajouter la réference
                If SQLHelper.IsBaseSQL(ListeBDD.LOG) Then

                    Dim lstSQLParameters As List(Of SqlClient.SqlParameter) = New List(Of SqlClient.SqlParameter)
                    ' The object is stored as XML encoded in base64, which is what the cache read
                    ' path decodes with UTF-8.
                    Dim strConversionFichier As String = General.ToBase64(General.SerializeObjectToXML(Info_Fichier, GetType(CLSContenuFichier)))
                    Dim strRequeteInsertContenuFichier As String = Nothing
                    ' There are three cases. A row found by the initial lookup gets its date and
                    ' content refreshed by HASH. A row known only by SHA1 while running in rapid
                    ' mode gets its hashes and content added. Otherwise a new row is inserted.
                    If _blnExisteDejaContenuFichier Then
                        lstSQLParameters.Clear()
                        ' The date is sent as text in a round-trip style format, and the cache
                        ' read path parses it back with DateTime.Parse.
                        lstSQLParameters.Add(New SqlParameter("@DATE_ANALYSE", Now.ToString("yyyy-MM-ddTHH:mm:ss.fffffffK")))
                        lstSQLParameters.Add(New SqlParameter("@CONTENU_FICHIER", strConversionFichier))
                        lstSQLParameters.Add(New SqlParameter("@HASH", Hash))
                        strRequeteInsertContenuFichier = "UPDATE CONTENU_FICHIER SET DATE_ANALYSE = @DATE_ANALYSE, " & _
                                                                             " CONTENU_FICHIER = @CONTENU_FICHIER" & _
                                                                             " WHERE HASH = @HASH"
                    Else
                        ' Example: a file first analysed in SHA1 mode has no rapid hash stored.
                        ' The rapid-mode lookup misses it, but this SHA1 check finds the row, so
                        ' it is updated instead of duplicated.
                        If blnUseAnalyseRapideFichier AndAlso BaseDeDonnees.RecupererDonneesDataRow("SELECT DATE_ANALYSE FROM CONTENU_FICHIER WHERE HASH = '" & Hash & "'", ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing) IsNot Nothing Then
                            'le cas ou le fichier est connu via le contenu fichier 
                            'mais il est nouveau pour le hash_rapide
                            lstSQLParameters.Clear()
                            lstSQLParameters.Add(New SqlParameter("@DATE_ANALYSE", Now.ToString("yyyy-MM-ddTHH:mm:ss.fffffffK")))
                            lstSQLParameters.Add(New SqlParameter("@HASH_RAPIDE", Hash_Rapide))
                            lstSQLParameters.Add(New SqlParameter("@HASH_EBICS", Hash_Ebics))
                            lstSQLParameters.Add(New SqlParameter("@CONTENU_FICHIER", strConversionFichier))
                            lstSQLParameters.Add(New SqlParameter("@HASH", Hash))

                            strRequeteInsertContenuFichier = "UPDATE CONTENU_FICHIER SET DATE_ANALYSE = @DATE_ANALYSE, " & _
                                                                                 "HASH_RAPIDE = @HASH_RAPIDE, " & _
                                                                                 "HASH_EBICS = @HASH_EBICS, " & _
                                                                                 "CONTENU_FICHIER = @CONTENU_FICHIER" & _
                                                                             " WHERE HASH = @HASH;"
                        Else
                            Dim _strRefOperationContenuFichier As String = TransformeCStr(Info_Fichier.Reference, False, True)
                            lstSQLParameters.Clear()
                            lstSQLParameters.Add(New SqlParameter("@DATE_ANALYSE", Now.ToString("yyyy-MM-ddTHH:mm:ss.fffffffK")))
                            lstSQLParameters.Add(New SqlParameter("@HASH", TransformeCStr(Hash, False, True)))
                            lstSQLParameters.Add(New SqlParameter("@HASH_RAPIDE", TransformeCStr(Hash_Rapide, False, True)))
                            lstSQLParameters.Add(New SqlParameter("@HASH_EBICS", TransformeCStr(Hash_Ebics, False, True)))
                            lstSQLParameters.Add(New SqlParameter("@CONTENU_FICHIER", TransformeCStr(strConversionFichier, False, True)))
                            ' An empty reference is stored as NULL on the parameterised path.
                            lstSQLParameters.Add(New SqlParameter("@REFERENCE", If(String.IsNullOrEmpty(_strRefOperationContenuFichier), DBNull.Value, _strRefOperationContenuFichier)))

                            strRequeteInsertContenuFichier = "INSERT INTO CONTENU_FICHIER (DATE_ANALYSE,HASH, HASH_RAPIDE, HASH_EBICS, CONTENU_FICHIER,REFERENCE) " & _
                                                             "VALUES ( @DATE_ANALYSE, @HASH, @HASH_RAPIDE, @HASH_EBICS, @CONTENU_FICHIER,@REFERENCE);"
                        End If
                    End If
                    ExecuterRequete(strRequeteInsertContenuFichier, ListeBDD.LOG, True, Nothing, True, -1, lstSQLParameters)
                Else
                    ' Same three cases as the SQL branch, built as literal SQL. Only the reference
                    ' has its quotes doubled.
                    Dim strConversionFichier As String = General.ToBase64(General.SerializeObjectToXML(Info_Fichier, GetType(CLSContenuFichier)))
                    Dim strRequeteInsertContenuFichier As String = Nothing
                    If _blnExisteDejaContenuFichier Then
                        strRequeteInsertContenuFichier = "UPDATE CONTENU_FICHIER SET DATE_ANALYSE = '" & Now.ToString("yyyy-MM-ddTHH:mm:ss.fffffffK") & "', " & _
                                                                             " CONTENU_FICHIER = '" & strConversionFichier & "'" & _
                                                                             " WHERE HASH = '" & Hash & "'"
                    Else
                        If blnUseAnalyseRapideFichier AndAlso BaseDeDonnees.RecupererDonneesDataRow("SELECT DATE_ANALYSE FROM CONTENU_FICHIER WHERE HASH = '" & Hash & "'", ListeBDD.LOG, Nothing, True, -1, Nothing, Nothing) IsNot Nothing Then
                            'le cas ou le fichier est connu via le contenu fichier 
                            'mais il est nouveau pour le hash_rapide
                            strRequeteInsertContenuFichier = "UPDATE CONTENU_FICHIER SET DATE_ANALYSE = '" & Now.ToString("yyyy-MM-ddTHH:mm:ss.fffffffK") & "', " & _
                                                                                 "HASH_RAPIDE = '" & Hash_Rapide & "', " & _
                                                                                 "HASH_EBICS = '" & Hash_Ebics & "', " & _
                                                                                 "CONTENU_FICHIER = '" & strConversionFichier & "'" & _
                                                                             " WHERE HASH = '" & Hash & "';"
                        Else
                            strRequeteInsertContenuFichier = "INSERT INTO CONTENU_FICHIER (DATE_ANALYSE,HASH, HASH_RAPIDE, HASH_EBICS, CONTENU_FICHIER,REFERENCE) " & _
                                                             "VALUES ( '" & Now.ToString("yyyy-MM-ddTHH:mm:ss.fffffffK") & "', " & _
                                                             "'" & Hash & "', " & _
                                                             "'" & Hash_Rapide & "', " & _
                                                             "'" & Hash_Ebics & "', " & _
                                                             "'" & strConversionFichier & "'," & _
                                                             "'" & Replace(Info_Fichier.Reference, "'", "''") & "');"
                        End If
                    End If
                    ExecuterRequete(strRequeteInsertContenuFichier, ListeBDD.LOG, True, Nothing, True, -1, Nothing)
                End If
            End If
        Catch ex As Exception
            ' A persistence failure replaces any existing comment with its message and is logged.
            ' Hash fields still Nothing are filled so callers always receive values.
            Info_Fichier.Commentaire = ex.Message

            If Info_Fichier.Hash_Rapide Is Nothing Then
                Info_Fichier.Hash_Rapide = CalculHashRapideFichier(Nom_Fichier, "")
            End If

            If Info_Fichier.Hash_Ebics Is Nothing Then
                Info_Fichier.Hash_Ebics = CalculHashRapideFichier(Nom_Fichier, "")
            End If

            If Info_Fichier.Hash_Fichier Is Nothing Then
                Info_Fichier.Hash_Fichier = CalculHashRapideFichier(Nom_Fichier, "")
            End If

            AddErreurSev2ToLog(ex.Message)
        End Try

        ' The date set here overwrites whatever Date_Analyse the object held, including one taken
        ' from a deserialized cache row.
        Info_Fichier.Date_Analyse = dtmDateAnalyseContenu

        Return Info_Fichier

    End Function

End Module
