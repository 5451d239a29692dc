Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI

Partial Public Module Transmission

    ''' <summary>
    ''' Reads one remittance file and adds one row to TableDetailFichierDeRemise for each header,
    ''' operation and trailer record it finds. Flat files are handled by the line count of
    ''' characters: 160, 240, 320 or 400. Within each length, the first two characters give the
    ''' record code. XML files are handed to the SCT, SCTv4 or SDD deserialisers. The first line
    ''' that fails the format check stops the read. Rows added for earlier lines stay in the table.
    ''' A file that is missing, or whose folder or file may not be read, has its linked records
    ''' removed instead.
    ''' </summary>
    Public Sub TransmissionControleConformiteFichiersDeRemise(ByVal strFichierDeRemise As String)

        'Controle la conformité des enregistrements d'un fichier
        Dim oFichier As System.IO.FileInfo = Nothing
        Dim inti As Integer = 0
        Dim strQuery As String = ""
        ' Shared error text. TransmissionTestFichierXML, the per-line format check and the XML
        ' deserialisers each fill it in turn, and it is copied onto each header row as
        ' RAPPORT_CONFORMITE_REMISE.
        Dim strErreur As String = ""
        ' Holds the current line. Its length picks the format branch and its first two characters
        ' pick the record code. Both must therefore be unchanged between the NUL replacement and
        ' the dispatch.
        Dim strEnregistrement As String = ""
        ' Lists the record codes allowed on the next line, separated by slashes. Codes from the
        ' 400-character format keep their trailing space, so "FO/T " means "FO" or "T ". It starts
        ' at "03" because the file must open with a header. Every record branch below overwrites
        ' it, so a new record code needs its own follow-up list. Otherwise the check on the next
        ' line uses whatever list was left before.
        Dim strCodeEnregistrementAttendu As String = "03"
        Dim drLigne As DataRow = Nothing   ''DataRow correspondant à un enregistrement
        ' Stays 0 until the first header of any format has been read. Errors raised before a
        ' header, and every error from the XML branch, are therefore reported with remittance 0.
        Dim lngIdRemise As Integer = 0
        Dim lngNumSequence As Integer = 0
        ' Used only by the 400-character format, where it is written to NUM_SEQUENCE on the FO,
        ' FC, EC, FA and T rows.
        Dim intNumSequence As Integer = 0
        ' Index of the current beneficiary or operation row. In the 400-character format, 0 is
        ' treated as "none open".
        Dim lngIndexEnregistrementDE As Integer = 0
        ' Index of the current remittance header row in TableDetailFichierDeRemise.
        Dim lngIndexEnregistrementRE As Integer = 0
        ' -1 means no domiciliation row has been chosen.
        Dim lngIndexDomiciliation As Integer = -1
        ' Set from the 320-character header and read by its 04 records to choose their currency.
        ' It is cleared by the trailer.
        Dim intConfidentialite As Integer = 0
        ' This method never assigns it directly. It is passed to TransmissionTestFichierXML and
        ' TransmissionControlerEnregistrementsRemises, and every Select Case below branches on the
        ' value it holds after those calls.
        Dim strCodeOperation As String = ""
        ' Per-remittance operation count, cleared after each trailer or beneficiary.
        Dim intNbOperations As Integer = 0
        ' File-wide operation count. It is not cleared in this method.
        Dim intNbOperation As Integer = 0
        ' Empty means that no currency has been seen yet in the current remittance. Only the
        ' 320-character 04 and 08 records read or write it.
        Dim strVirDevise As String = ""
        ' Becomes True as soon as one PI or RF operation has a currency different from the first
        ' one. It stays True until the 320-character trailer clears it.
        Dim bolerrorVirDevise As Boolean = False
        ' Running sum of operation amounts. It is cleared at each 320-character header and at each
        ' FO and T record.
        Dim dbTotalRemise As Double = 0
        ' One flag guards three loads: TYPE_PRELEVEMENT, TYPE_REMISE or TYPE_VIREMENT in the
        ' 160-character headers, and CODE_REGLEMENT with CODE_FRAIS in the 320-character
        ' operations. Whichever load runs first in a file turns the flag off for all the others.
        Dim bolFirst As Boolean = True
        Dim tableTypeRemise As New DataTable
        Dim viewTypeRemise As New DataView
        ' Result of DataView.Find on CODE_REGLEMENT. -1 means the payment code was not found, and
        ' MODE_REG_TEXT is then left unset.
        Dim lngIndexTypeOperation As Integer = -1
        Dim tableCodeFrais As New DataTable
        Dim viewCodeFrais As New DataView
        ' Result of DataView.Find on CODE_FRAIS. -1 leaves CODE_FRAIS_TEXT unset on the operation
        ' row.
        Dim lngIndexCodeFrais As Integer = -1
        ' Stays Nothing until the first header loads a lookup table.
        Dim tableComplement As DataTable = Nothing
        Dim viewComplement As New DataView
        ' Result of the lookup in the header's label table. -1 leaves TYPE_REMISE without a label
        ' taken from that table.
        Dim lngIndexComplement As Integer = -1


        ' Only one of the three XML documents is built for a given file, chosen by the operation
        ' code that TransmissionTestFichierXML leaves in strCodeOperation.
        Dim objCreditTransfert As SoldeLia.SCT.Document = Nothing
        ''Debit direct
        Dim objDebitDirect As SoldeLia.SDD.Document = Nothing
        Dim objCreditTransfertSCTv4 As SoldeLia.SCTv4.Document = Nothing
        ' Overwritten by the domiciliation query of each header, so it only ever holds the result
        ' for the current remittance.
        Dim tableIBANSociete As Data.DataTable = Nothing


        'Controle uniquement les fichiers de remise.
        If UCase(System.IO.Path.GetExtension(strFichierDeRemise)) = ".BAK" OrElse UCase(System.IO.Path.GetExtension(strFichierDeRemise)) = ".SIG" Then
            Exit Sub
        End If

        ' The authorisation checks run before File.Exists, and any failure goes to the record
        ' removal at the end.
        If isLectureRepertoireAuthorisee(System.IO.Path.GetDirectoryName(strFichierDeRemise)) AndAlso isLectureFichierAuthorisee(strFichierDeRemise) AndAlso System.IO.File.Exists(strFichierDeRemise) = True Then

            'Charge les inforlatios dur fichier de remise
            oFichier = New System.IO.FileInfo(strFichierDeRemise)

            ''Controle la taille du fichier
            If oFichier.Length > gintTailleFichierMaxTransmission Then
                ' The type returned by TransmissionRecupTypeFichierRemise is used only for this
                ' size error, where it is passed to the error report as an extra argument.
                Dim strExtension As String = TransmissionRecupTypeFichierRemise(strFichierDeRemise)
                If isXML(strFichierDeRemise) Then
                    TransmissionErreurFichierRemise("Le fichier est trop volumineux pour être analysé", "PII", 0, lngIdRemise, oFichier, strExtension)
                Else
                    TransmissionErreurFichierRemise("Le fichier est trop volumineux pour être analysé", "03", inti, lngIdRemise, oFichier, strExtension)
                End If
                ' Leaves before any line is read, so no header, detail or trailer row is added for
                ' this file.
                Exit Sub
            End If

            ' The flat reader runs for non-XML files and also for XML files whose test fails. The
            ' Else branch is reached only by an XML file that passed TransmissionTestFichierXML.
            If Not isXML(strFichierDeRemise) OrElse Not TransmissionTestFichierXML(strFichierDeRemise, strErreur, strCodeOperation) Then
                'Test le fichier
                TransmissionVerificationFichier(strFichierDeRemise)
                'Créé le fichier
                oFichier = New System.IO.FileInfo(strFichierDeRemise)
                'Lit le fichier
                Dim objFiche As System.IO.StreamReader = New System.IO.StreamReader(oFichier.FullName, System.Text.Encoding.Default, True)
                inti = 0
                ' A conversion that fails on a malformed field, such as CDbl or CInt on
                ' non-numeric text, raises inside the loop. The Catch takes it, reports the
                ' current line and ends the read. Rows already added stay in the table.
                Try
                    ' Peek returns -1 at the end of the stream, so the loop runs until every line
                    ' has been read unless an Exit Do stops it first. An empty file adds no row
                    ' and reports no error.
                    Do While objFiche.Peek() >= 0
                        ' ReadLine drops the line terminator, so Len counts only the record
                        ' characters. A 160-character record ending in CR LF still measures 160
                        ' and reaches the 160 branch.
                        strEnregistrement = objFiche.ReadLine
                        ' NUL characters are turned into spaces one for one. The line length is
                        ' unchanged, so the length dispatch and the fixed Mid positions still
                        ' apply, and Trim then removes the padding.
                        strEnregistrement = Replace(strEnregistrement, vbNullChar, " ")
                        ' inti is the 1-based line number used in error messages and in
                        ' NUM_DEBUT_REMISE, NUM_LIGNE and NUM_FIN_REMISE.
                        inti = inti + 1

                        'Controle du format du fichier
                        strErreur = TransmissionControlerEnregistrementsRemises(strEnregistrement, strCodeOperation, strCodeEnregistrementAttendu, oFichier.FullName)
                        ' The format check receives the list of expected codes and the full path.
                        ' An empty result means the line is accepted and goes on to the length
                        ' dispatch.
                        If strErreur <> "" Then
                            ' For example, a rejected third line whose check text is "X" gives
                            ' "Erreur X Dans le fichier à la ligne 3.".
                            strErreur = "Erreur " & strErreur & " Dans le fichier à la ligne " & inti & "."
                            ' The record code sent with the error depends on the format. "VC" uses
                            ' "H ". "VCEF" (EDIFACT) loads its messages into the table instead.
                            ' Every other format uses "03".
                            Select Case strCodeOperation
                                Case "VC"
                                    TransmissionErreurFichierRemise(strErreur, "H ", inti, lngIdRemise, oFichier)


                                Case "VCEF"
                                    ' For "VCEF", TransmissionErreurFichierRemise is not called
                                    ' here. LoadEdifactDansTransmission receives the full path and
                                    ' the table itself.
                                    LoadEdifactDansTransmission(oFichier.FullName, TableDetailFichierDeRemise)


                                Case Else
                                    TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                            End Select
                            ' Exit Do leaves both the loop and the Try, so control goes on to the
                            ' reader's Close after the Try.
                            Exit Do
                        End If

                        'Analyse chaque enregistrement
                        Select Case Len(strEnregistrement)

                            Case 160

                                ' The 160-character codes handled are 03, 06, 07, 16 and 08. A
                                ' line starting with any other two characters passes through
                                ' without effect.
                                Select Case Left(strEnregistrement, 2)

                                    Case "03" 'La premiere ligne des fichiers de remises prelevements

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        ' NewRow only creates the row. It joins the table at
                                        ' Rows.Add, so an Exit Do before that point leaves it out.
                                        drLigne = TableDetailFichierDeRemise.NewRow

                                        ' Remittance numbers restart at 1 for each file read, and
                                        ' every header of any format adds one.
                                        lngIdRemise = lngIdRemise + 1

                                        ' lngNumSequence numbers the rows within one remittance
                                        ' and is stored as ID_LOT_OPERATION. The header gets 0,
                                        ' and each later detail or trailer row adds one.
                                        lngNumSequence = 0

                                        ''Sauvegarde le premier enregistrement de la remise
                                        drLigne("NUM_DEBUT_REMISE") = inti

                                        ''Identifie la valeur de la ligne
                                        Select Case strCodeOperation

                                            ' Operation codes "08", "85" and "86" share one
                                            ' layout. Only "86" changes the file and remittance
                                            ' labels, at the end of this branch.
                                            Case "08", "85", "86"      'Prelevement

                                                ' After a direct debit header, 06, 07 or 08 may
                                                ' follow. 16 is not listed, so address records are
                                                ' only allowed in the "60" layout.
                                                strCodeEnregistrementAttendu = "06/07/08"

                                                ' Every header is stored with CODE_ENREGISTREMENT
                                                ' "03", whatever code it starts with in its own
                                                ' format.
                                                drLigne("CODE_ENREGISTREMENT") = "03"
                                                drLigne("CODE_OPERATION") = strCodeOperation


                                                ' ID_REMISE ties the header to its operations and
                                                ' trailer. All rows of one remittance carry the same
                                                ' value.
                                                drLigne("ID_REMISE") = lngIdRemise
                                                ' The issuer number is six characters from position
                                                ' 13 in all three 160-character header layouts.
                                                drLigne("NUM_EMETTEUR") = Trim(Mid(strEnregistrement, 13, 6))

                                                ' In the 160-character direct debit and transfer
                                                ' headers, the bank code is read from position 150.
                                                ' The SEPA "60" header reads it from position 82.
                                                ' Branch and account share positions 87 and 92 in
                                                ' both.
                                                drLigne("DOS_CB") = Trim(Mid(strEnregistrement, 150, 5))
                                                drLigne("DOS_CG") = Trim(Mid(strEnregistrement, 87, 5))
                                                drLigne("DOS_COMPTE") = Trim(Mid(strEnregistrement, 92, 11))
                                                ' The key is computed from bank, branch and account
                                                ' with "00" appended. With full-width fields that
                                                ' gives 5 + 5 + 11 + 2 = 23 characters. Trimmed
                                                ' blank fields make it shorter.
                                                drLigne("DOS_CLERIB") = GeneralControlerRib(Trim(drLigne("DOS_CB")) & Trim(drLigne("DOS_CG")) & Trim(drLigne("DOS_COMPTE")) & "00")

                                                ' NOM_FICHIER keeps only the file name, and
                                                ' CHEMIN_COMPLET_FICHIER keeps the full path. Both
                                                ' are written on every row this method adds.
                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                ' DATE_CREATION_FICHIER is the creation time of the
                                                ' file on disk, not a date read from the record.
                                                drLigne("DATE_CREATION_FICHIER") = oFichier.CreationTime.ToString()
                                                ' The company name is 24 characters from position
                                                ' 31. When several domiciliations share the account,
                                                ' it is compared with the first 24 characters of
                                                ' SOC_NOM.
                                                drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 31, 24))
                                                ' The remittance reference is seven characters from
                                                ' position 55.
                                                drLigne("REF_REMISE") = Trim(Mid(strEnregistrement, 55, 7))
                                                ' On a header row, NUM_LIGNE and NUM_DEBUT_REMISE
                                                ' hold the same line number.
                                                drLigne("NUM_LIGNE") = inti
                                                ' The currency is fixed to EUR. The domiciliation
                                                ' query filters DOS_DEVISE on this value, so a
                                                ' 160-character header can only match an EUR
                                                ' domiciliation.
                                                drLigne("VIR_DEVISE") = "EUR"


                                                ' The date is five characters from position 26. A
                                                ' blank field leaves DATE_REMISE unset, and every 06
                                                ' of the remittance then copies that unset value as
                                                ' its due date.
                                                If Trim(Mid(strEnregistrement, 26, 5)) <> "" Then drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 26, 5)))


                                                ' bolFirst is shared by every branch of the loop and
                                                ' is never reset. The lookup view is therefore
                                                ' filled once per file, from the table that matches
                                                ' the operation code of the first header, and is
                                                ' reused for all later headers.
                                                If bolFirst Then

                                                    ' TYPE_PRELEVEMENT is read from the BPEURO database.
                                                    ' The view built from it is kept for the rest of the
                                                    ' file.
                                                    strQuery = "SELECT * FROM TYPE_PRELEVEMENT;"

                                                    'Récupération des données
                                                    tableComplement = RecupererDonneesBase(strQuery, ListeBDD.BPEURO, True)
                                                    viewComplement = New DataView(tableComplement)
                                                    ' Typ_code is the key that Find compares with
                                                    ' strCodeOperation, so the view must be sorted on it
                                                    ' before any Find.
                                                    viewComplement.Sort = "Typ_code"

                                                    bolFirst = False

                                                End If

                                                ' DataView.Find needs the Sort set when the view was
                                                ' built. A code missing from TYPE_PRELEVEMENT
                                                ' returns -1 and leaves TYPE_REMISE unset.
                                                lngIndexComplement = viewComplement.Find(strCodeOperation)

                                                If lngIndexComplement <> -1 Then
                                                    ' TYP_LIBELLE is the label stored. The operation and
                                                    ' trailer rows of the remittance later copy it from
                                                    ' this header.
                                                    drLigne("TYPE_REMISE") = viewComplement(lngIndexComplement).Item("TYP_LIBELLE")

                                                End If


                                                ''Type remise


                                                If strCodeOperation <> "86" Then
                                                    ' "08" and "85" are labelled "Prélèvement". For
                                                    ' "86", both labels are forced to "Téléreglement",
                                                    ' which replaces any TYPE_REMISE label found in the
                                                    ' table.
                                                    drLigne("TYPE_FICHIER") = "Prélèvement"
                                                Else
                                                    drLigne("TYPE_FICHIER") = "Téléreglement"
                                                    drLigne("TYPE_REMISE") = "Téléreglement"
                                                End If

                                            ' Operation "60" uses another header layout: the bank
                                            ' code is at 82, the reference at 150 and a
                                            ' six-character date at 25. A value date at 119 is
                                            ' added.
                                            Case "60"  'Prélèvement SEPA

                                                ' Unlike the other 160-character headers, the "60"
                                                ' layout also allows 16 address records between its
                                                ' operations.
                                                strCodeEnregistrementAttendu = "06/07/16/08"

                                                drLigne("CODE_ENREGISTREMENT") = "03"
                                                drLigne("CODE_OPERATION") = strCodeOperation


                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("NUM_EMETTEUR") = Trim(Mid(strEnregistrement, 13, 6))

                                                ' The bank code is read from position 82 in this
                                                ' layout, not from 150.
                                                drLigne("DOS_CB") = Trim(Mid(strEnregistrement, 82, 5))
                                                drLigne("DOS_CG") = Trim(Mid(strEnregistrement, 87, 5))
                                                drLigne("DOS_COMPTE") = Trim(Mid(strEnregistrement, 92, 11))
                                                drLigne("DOS_CLERIB") = GeneralControlerRib(Trim(drLigne("DOS_CB")) & Trim(drLigne("DOS_CG")) & Trim(drLigne("DOS_COMPTE")) & "00")

                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("DATE_CREATION_FICHIER") = oFichier.CreationTime.ToString()
                                                drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 31, 24))
                                                ' The remittance reference is 11 characters from
                                                ' position 150, the place where the other
                                                ' 160-character headers hold the bank code.
                                                drLigne("REF_REMISE") = Trim(Mid(strEnregistrement, 150, 11))
                                                ' TYPE_FICHIER is set to the fixed text "LCR" for
                                                ' operation "60", while TYPE_REMISE comes from the
                                                ' TYPE_REMISE table below.
                                                drLigne("TYPE_FICHIER") = "LCR"
                                                drLigne("NUM_LIGNE") = inti
                                                drLigne("VIR_DEVISE") = "EUR"


                                                ' The date here is six characters from position 25.
                                                ' That is one position earlier and one character
                                                ' wider than the five characters at 26 used by the
                                                ' other 160-character headers.
                                                If Trim(Mid(strEnregistrement, 25, 6)) <> "" Then drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 25, 6)))
                                                ' "000000" is treated like a blank field:
                                                ' DATE_VALEUR is left unset.
                                                If Trim(Mid(strEnregistrement, 119, 6)) <> "" AndAlso Trim(Mid(strEnregistrement, 119, 6)) <> "000000" Then drLigne("DATE_VALEUR") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 119, 6)))

                                                If bolFirst Then

                                                    ' The first header of the file decides which table
                                                    ' is loaded. When that header is "60", this query
                                                    ' loads TYPE_REMISE, and later headers reuse the
                                                    ' same view whatever their operation code.
                                                    strQuery = "SELECT * FROM TYPE_REMISE;"

                                                    'Récupération des données
                                                    tableComplement = RecupererDonneesBase(strQuery, ListeBDD.BPEURO, True)
                                                    viewComplement = New DataView(tableComplement)
                                                    ' Tyr_code is the key column that the character at
                                                    ' position 79 is matched against.
                                                    viewComplement.Sort = "Tyr_code"

                                                    bolFirst = False

                                                End If

                                                ' The SEPA header looks up TYPE_REMISE with the
                                                ' single character at position 79, not with the
                                                ' operation code.
                                                lngIndexComplement = viewComplement.Find(Trim(Mid(strEnregistrement, 79, 1)))

                                                If lngIndexComplement <> -1 Then
                                                    ' TYR_LIBELLE becomes TYPE_REMISE for this
                                                    ' remittance and is copied to its operations and
                                                    ' trailer.
                                                    drLigne("TYPE_REMISE") = viewComplement(lngIndexComplement).Item("TYR_LIBELLE")

                                                End If

                                            ' The transfer codes share the direct debit header
                                            ' layout. They differ only in the lookup table, the
                                            ' ".VFS" rule and the "Virement" file type.
                                            Case "02", "27", "28", "73", "76", "77", "78"    'Virement

                                                ' After a transfer header, as after a direct debit
                                                ' header, only 06, 07 or 08 may follow.
                                                strCodeEnregistrementAttendu = "06/07/08"

                                                drLigne("CODE_ENREGISTREMENT") = "03"
                                                drLigne("CODE_OPERATION") = strCodeOperation


                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("NUM_EMETTEUR") = Trim(Mid(strEnregistrement, 13, 6))

                                                ' The bank code is read from position 150, as in the
                                                ' direct debit header.
                                                drLigne("DOS_CB") = Trim(Mid(strEnregistrement, 150, 5))
                                                drLigne("DOS_CG") = Trim(Mid(strEnregistrement, 87, 5))
                                                drLigne("DOS_COMPTE") = Trim(Mid(strEnregistrement, 92, 11))
                                                drLigne("DOS_CLERIB") = GeneralControlerRib(Trim(drLigne("DOS_CB")) & Trim(drLigne("DOS_CG")) & Trim(drLigne("DOS_COMPTE")) & "00")

                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("DATE_CREATION_FICHIER") = oFichier.CreationTime.ToString()
                                                drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 31, 24))
                                                drLigne("REF_REMISE") = Trim(Mid(strEnregistrement, 55, 7))
                                                drLigne("NUM_LIGNE") = inti
                                                drLigne("VIR_DEVISE") = "EUR"


                                                If Trim(Mid(strEnregistrement, 26, 5)) <> "" Then drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 26, 5)))

                                                If bolFirst Then

                                                    ' TYPE_VIREMENT is sorted on Tyv_code, the key that
                                                    ' Find compares with the operation code, or with
                                                    ' "ZZ" for ".VFS" files.
                                                    strQuery = "SELECT * FROM TYPE_VIREMENT;"

                                                    'Récupération des données
                                                    tableComplement = RecupererDonneesBase(strQuery, ListeBDD.BPEURO, True)
                                                    viewComplement = New DataView(tableComplement)
                                                    viewComplement.Sort = "Tyv_code"

                                                    bolFirst = False

                                                End If

                                                ' A ".VFS" file with operation "02" takes its label
                                                ' from the "ZZ" row of TYPE_VIREMENT instead of the
                                                ' "02" row. The extension test is case-insensitive.
                                                If strCodeOperation = "02" AndAlso UCase(System.IO.Path.GetExtension(strFichierDeRemise)) = ".VFS" Then
                                                    lngIndexComplement = viewComplement.Find("ZZ")
                                                Else
                                                    lngIndexComplement = viewComplement.Find(strCodeOperation)
                                                End If

                                                ' TYPE_FICHIER is always "Virement" for these codes,
                                                ' whatever the lookup finds.
                                                drLigne("TYPE_FICHIER") = "Virement"

                                                If lngIndexComplement <> -1 Then
                                                    ' TYV_LIBELLE becomes TYPE_REMISE. With no match,
                                                    ' the header and all its operation rows keep
                                                    ' TYPE_REMISE unset.
                                                    drLigne("TYPE_REMISE") = viewComplement(lngIndexComplement).Item("TYV_LIBELLE")

                                                End If


                                            ' An operation code with no branch stops the read. The
                                            ' header row is never added because Rows.Add has not
                                            ' been reached.
                                            Case Else            'Code opération non valide

                                                'Erreur

                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                ' The error is reported with the remittance number
                                                ' already increased, so the number reported is the
                                                ' one this header would have received.
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                                                Exit Do

                                        End Select

                                        'Affecte les valeurs à l'enregistement

                                        'Recupere la domicialisation
                                        lngIndexDomiciliation = -1
                                        ' Single quotes are doubled in each value placed in the
                                        ' SQL text. The match uses bank, branch, account and
                                        ' currency, and the join to Societe brings in the company
                                        ' address.
                                        strQuery = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_CB='" & Replace(drLigne("DOS_CB").ToString, "'", "''") & "' AND Domiciliation_Societe.DOS_CG='" & Replace(CStr(drLigne("DOS_CG")), "'", "''") & "' AND Domiciliation_Societe.DOS_COMPTE='" & Replace(drLigne("DOS_COMPTE").ToString, "'", "''") & "' AND Domiciliation_Societe.DOS_DEVISE='" & Replace(CStr(drLigne("VIR_DEVISE")), "'", "''") & "' AND domiciliation_societe.SOC_CODE=societe.SOC_CODE;"

                                        ' When Nothing is returned, none of the domiciliation
                                        ' columns are set and they stay DBNull on the header row.
                                        tableIBANSociete = RecupererDonneesBase(strQuery, ListeModule.ModuleSociete.BDD(), True)
                                        ' A Nothing result skips the whole Select. Otherwise
                                        ' Rows.Count is 0 or more, so the two cases below cover
                                        ' every table returned.
                                        If tableIBANSociete IsNot Nothing Then
                                            'Si SDB existante
                                            Select Case tableIBANSociete.Rows.Count
                                                Case Is >= 1
                                                    'Domiciliation trouvée
                                                    If tableIBANSociete.Rows.Count > 1 Then
                                                        ' Several domiciliations for the same account and
                                                        ' currency are told apart by company name. Each
                                                        ' match overwrites lngIndexDomiciliation, so the
                                                        ' last matching row is the one kept.
                                                        For intIndex As Integer = 0 To tableIBANSociete.Rows.Count - 1
                                                            ' Only the first 24 characters of SOC_NOM are
                                                            ' compared, matching the 24-character RAISON_SOCIALE
                                                            ' of this format. For example, a stored name of 30
                                                            ' characters matches when its first 24 characters
                                                            ' equal the record's name.
                                                            If Left(CStr(tableIBANSociete.Rows(intIndex).Item("SOC_NOM")), 24) = drLigne("RAISON_SOCIALE").ToString Then
                                                                lngIndexDomiciliation = intIndex
                                                            End If
                                                        Next
                                                        ' No company name matched. The fields are blanked,
                                                        ' ACCEPTATION_OPERATION is set to "0", and the jump
                                                        ' goes past the field copies to NEXT_remise_2.
                                                        If lngIndexDomiciliation = -1 Then
                                                            drLigne("DOS_INTITULE") = ""
                                                            drLigne("DOS_BANQUE") = ""
                                                            drLigne("DOS_AGENCE") = ""
                                                            drLigne("DOS_NUMFAX") = ""
                                                            drLigne("DOS_SIEGE") = ""
                                                            drLigne("SOC_AD1") = ""
                                                            drLigne("SOC_AD2") = ""
                                                            drLigne("SOC_CP") = ""
                                                            drLigne("SOC_VILLE") = ""
                                                            drLigne("ACCEPTATION_OPERATION") = "0"
                                                            drLigne("DATE_CONVENTION") = System.DBNull.Value
                                                            ' The GoTo skips the field copies but still reaches
                                                            ' RAPPORT_CONFORMITE_REMISE, ID_LOT_OPERATION and
                                                            ' Rows.Add. The header is therefore added with blank
                                                            ' domiciliation fields.
                                                            GoTo NEXT_remise_2
                                                        End If
                                                    Else
                                                        ' With exactly one domiciliation row, that row is
                                                        ' used without comparing the company name.
                                                        lngIndexDomiciliation = 0
                                                    End If
                                                    ' Each copied column turns DBNull into an empty
                                                    ' string. The trailer rows that copy these fields
                                                    ' from the header therefore get strings.
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_INTITULE") Is System.DBNull.Value Then
                                                        drLigne("DOS_INTITULE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_INTITULE")
                                                    Else
                                                        drLigne("DOS_INTITULE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_BANQUE") Is System.DBNull.Value Then
                                                        drLigne("DOS_BANQUE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_BANQUE")
                                                    Else
                                                        drLigne("DOS_BANQUE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_AGENCE") Is System.DBNull.Value Then
                                                        drLigne("DOS_AGENCE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_AGENCE")
                                                    Else
                                                        drLigne("DOS_AGENCE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_NUMFAX") Is System.DBNull.Value Then
                                                        drLigne("DOS_NUMFAX") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_NUMFAX")
                                                    Else
                                                        drLigne("DOS_NUMFAX") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_SIEGE") Is System.DBNull.Value Then
                                                        drLigne("DOS_SIEGE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_SIEGE")
                                                    Else
                                                        drLigne("DOS_SIEGE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD1") Is System.DBNull.Value Then
                                                        drLigne("SOC_AD1") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD1")
                                                    Else
                                                        drLigne("SOC_AD1") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD2") Is System.DBNull.Value Then
                                                        drLigne("SOC_AD2") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD2")
                                                    Else
                                                        drLigne("SOC_AD2") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_CP") Is System.DBNull.Value Then
                                                        drLigne("SOC_CP") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_CP")
                                                    Else
                                                        drLigne("SOC_CP") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE") Is System.DBNull.Value Then
                                                        drLigne("SOC_VILLE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE")
                                                    Else
                                                        drLigne("SOC_VILLE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE") Is System.DBNull.Value Then
                                                        drLigne("SOC_VILLE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE")
                                                    Else
                                                        drLigne("SOC_VILLE") = ""
                                                    End If
                                                    ' DOS_ACC is converted with CBool and stored as the
                                                    ' string "1" or "0". DBNull also gives "0".
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_ACC") Is System.DBNull.Value Then
                                                        If CBool(tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_ACC")) Then
                                                            drLigne("ACCEPTATION_OPERATION") = "1"
                                                        Else
                                                            drLigne("ACCEPTATION_OPERATION") = "0"
                                                        End If
                                                    Else
                                                        drLigne("ACCEPTATION_OPERATION") = "0"
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_ACC_DATE") Is System.DBNull.Value Then
                                                        ' DATE_CONVENTION is copied as stored, and stays
                                                        ' DBNull when the domiciliation has no date.
                                                        drLigne("DATE_CONVENTION") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_ACC_DATE")
                                                    Else
                                                        drLigne("DATE_CONVENTION") = System.DBNull.Value
                                                    End If
                                                ' No domiciliation row was found. The fields are
                                                ' blanked, and ACCEPTATION_OPERATION is set to "1"
                                                ' here, whereas the ambiguous-name case above sets
                                                ' "0".
                                                Case 0
                                                    'Domiciliation non trouvée dans la base
                                                    drLigne("DOS_INTITULE") = ""
                                                    drLigne("DOS_BANQUE") = ""
                                                    drLigne("DOS_AGENCE") = ""
                                                    drLigne("DOS_NUMFAX") = ""
                                                    drLigne("DOS_SIEGE") = ""
                                                    drLigne("SOC_AD1") = ""
                                                    drLigne("SOC_AD2") = ""
                                                    drLigne("SOC_CP") = ""
                                                    drLigne("SOC_VILLE") = ""
                                                    drLigne("ACCEPTATION_OPERATION") = "1"
                                                    drLigne("DATE_CONVENTION") = System.DBNull.Value
                                            End Select
                                        End If
' Reached after the field copies or by the GoTo from the unmatched-name case. Both paths finish
' the header the same way.
NEXT_remise_2:

                                        ' strErreur is always empty at this point, because a
                                        ' non-empty result from the format check has already left
                                        ' the loop.
                                        drLigne("RAPPORT_CONFORMITE_REMISE") = strErreur

                                        drLigne("ID_LOT_OPERATION") = lngNumSequence

                                        ' The header joins the table only here, after the
                                        ' domiciliation lookup. An exception before this point
                                        ' leaves the remittance with no header row.
                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' Detail and trailer records of this remittance read
                                        ' TYPE_FICHIER, TYPE_REMISE, dates and domiciliation from
                                        ' this row. They also write totals back to it through this
                                        ' index.
                                        lngIndexEnregistrementRE = TableDetailFichierDeRemise.Rows.Count - 1


                                    ' A 06 carries one operation and is stored as its own row
                                    ' under the current header.
                                    Case "06" ''Enregistrement 06 des lignes de remises prélèvements

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow
                                        ' The first 06 after a header gets sequence 1, the next
                                        ' gets 2, and so on.
                                        lngNumSequence = lngNumSequence + 1
                                        'Le type de fichier de remise est determiné dans le 03
                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")
                                        ' Of the domiciliation fields, only the company city is
                                        ' carried from the header onto operation rows. The others
                                        ' reach only the trailer.
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")
                                        ''Identifie la valeur de la ligne
                                        Select Case strCodeOperation

                                            Case "08", "85", "86"      'Prelevement

                                                drLigne("CODE_ENREGISTREMENT") = "06"
                                                drLigne("CODE_OPERATION") = strCodeOperation

                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence

                                                ' The counterparty name is 24 characters from
                                                ' position 31, the same span as the company name in
                                                ' the header.
                                                drLigne("NOM_OPERANT") = Trim(Mid(strEnregistrement, 31, 24))

                                                ' The operation label is 31 characters from position
                                                ' 119.
                                                drLigne("LIBELLE_OPERATION") = Trim(Mid(strEnregistrement, 119, 31))
                                                ' DOM_BANCAIRE_OPERANT is 24 characters from
                                                ' position 55.
                                                drLigne("DOM_BANCAIRE_OPERANT") = Trim(Mid(strEnregistrement, 55, 24))

                                                ' Stored as bank, branch, account and key separated
                                                ' by spaces. The key is recomputed from the record,
                                                ' not read from it.
                                                drLigne("RIB_OPERANT") = Trim(Mid(strEnregistrement, 150, 5)) & " " & Trim(Mid(strEnregistrement, 87, 5)) & " " & Trim(Mid(strEnregistrement, 92, 11)) & " " & GeneralControlerRib(Trim(Mid(strEnregistrement, 150, 5)) & Trim(Mid(strEnregistrement, 87, 5)) & Trim(Mid(strEnregistrement, 92, 11)) & "00")

                                                ' The operation reference is 12 characters from
                                                ' position 19.
                                                drLigne("REF_OPERATION") = Trim(Mid(strEnregistrement, 19, 12))
                                                ' The amount is 16 characters from position 103 and
                                                ' is parsed with CDbl. A blank or non-numeric field
                                                ' raises and ends the read through the Catch.
                                                drLigne("MONTANT_OPERATION") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 103, 16))), 2)
                                                ' TYPE_REMISE comes from the header, so every
                                                ' operation of the remittance shows the same label.
                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")
                                                drLigne("VIR_DEVISE") = "EUR"
                                                ' VIR_NBDECIMALES is 2, the same count passed to
                                                ' TransmissionFormaterMontant for the amount.
                                                drLigne("VIR_NBDECIMALES") = 2
                                                ' The due date is the header's DATE_REMISE, not a
                                                ' date read from the 06. A header without a date
                                                ' leaves it unset here.
                                                drLigne("DATE_ECHEANCE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DATE_REMISE")
                                                strCodeEnregistrementAttendu = "06/07/08"

                                            ' The "60" operation layout reads the bank code from
                                            ' position 82. It adds a SIREN, an acceptance code, a
                                            ' creation date and two references.
                                            Case "60"  'Prélèvement SEPA

                                                drLigne("CODE_ENREGISTREMENT") = "06"
                                                drLigne("CODE_OPERATION") = strCodeOperation

                                                drLigne("ID_REMISE") = lngIdRemise

                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName


                                                drLigne("ID_LOT_OPERATION") = lngNumSequence

                                                drLigne("NOM_OPERANT") = Trim(Mid(strEnregistrement, 31, 24))

                                                drLigne("DOM_BANCAIRE_OPERANT") = Trim(Mid(strEnregistrement, 55, 24))

                                                drLigne("RIB_OPERANT") = Trim(Mid(strEnregistrement, 82, 5)) & " " & Trim(Mid(strEnregistrement, 87, 5)) & " " & Trim(Mid(strEnregistrement, 92, 11)) & " " & GeneralControlerRib(Trim(Mid(strEnregistrement, 82, 5)) & Trim(Mid(strEnregistrement, 87, 5)) & Trim(Mid(strEnregistrement, 92, 11)) & "00")

                                                ' The SEPA detail amount is only 12 characters wide,
                                                ' unlike the 16 used by direct debits and transfers.
                                                drLigne("MONTANT_OPERATION") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 103, 12))), 2)
                                                ' The SIREN is nine characters from position 142.
                                                drLigne("SIREN_OPERANT") = Trim(Mid(strEnregistrement, 142, 9))
                                                drLigne("VIR_DEVISE") = "EUR"
                                                drLigne("VIR_NBDECIMALES") = 2
                                                ' With Option Strict Off, the trimmed character is
                                                ' compared as a number. Values other than 0 to 3
                                                ' leave ACCEPTATION_OPERATION unset.
                                                Select Case Trim(Mid(strEnregistrement, 79, 1))
                                                    ' A blank or non-digit character cannot be converted
                                                    ' to a number for the comparison. It raises and ends
                                                    ' the read through the Catch.
                                                    Case 0
                                                        drLigne("ACCEPTATION_OPERATION") = "Non accepté"
                                                    Case 1
                                                        drLigne("ACCEPTATION_OPERATION") = "Accepté"
                                                    Case 2
                                                        drLigne("ACCEPTATION_OPERATION") = "Billet à ordre"
                                                    Case 3
                                                        drLigne("ACCEPTATION_OPERATION") = "En attente"
                                                End Select

                                                ' The creation date is six characters from position
                                                ' 125. A blank field leaves DATE_CREATION unset.
                                                If Trim(Mid(strEnregistrement, 125, 6)) <> "" Then drLigne("DATE_CREATION") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 125, 6)))

                                                ' REF_TIRE is ten characters from position 21, and
                                                ' REF_TIREUR ten characters from position 151.
                                                drLigne("REF_TIRE") = Trim(Mid(strEnregistrement, 21, 10))

                                                drLigne("REF_TIREUR") = Trim(Mid(strEnregistrement, 151, 10))

                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")


                                                ' Only "000000" is skipped here. A blank field is
                                                ' still passed to TransmissionFormaterDates, unlike
                                                ' the header's value date, which tests for both.
                                                If Trim(Mid(strEnregistrement, 119, 6)) <> "000000" Then drLigne("DATE_ECHEANCE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 119, 6)))

                                                ' After a "60" operation, another operation, a 07,
                                                ' an address record or the trailer may follow.
                                                strCodeEnregistrementAttendu = "06/07/16/08"


                                            ' The transfer operation layout matches the direct
                                            ' debit one field for field, including the bank code
                                            ' at 150.
                                            Case "02", "27", "28", "73", "76", "77", "78"    'Virement

                                                drLigne("CODE_ENREGISTREMENT") = "06"
                                                drLigne("CODE_OPERATION") = strCodeOperation

                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence


                                                drLigne("NOM_OPERANT") = Trim(Mid(strEnregistrement, 31, 24))

                                                drLigne("LIBELLE_OPERATION") = Trim(Mid(strEnregistrement, 119, 31))
                                                drLigne("DOM_BANCAIRE_OPERANT") = Trim(Mid(strEnregistrement, 55, 24))

                                                drLigne("RIB_OPERANT") = Trim(Mid(strEnregistrement, 150, 5)) & " " & Trim(Mid(strEnregistrement, 87, 5)) & " " & Trim(Mid(strEnregistrement, 92, 11)) & " " & GeneralControlerRib(Trim(Mid(strEnregistrement, 150, 5)) & Trim(Mid(strEnregistrement, 87, 5)) & Trim(Mid(strEnregistrement, 92, 11)) & "00")


                                                drLigne("REF_OPERATION") = Trim(Mid(strEnregistrement, 19, 12))
                                                ' The transfer amount is 16 characters from position
                                                ' 103, as for direct debits.
                                                drLigne("MONTANT_OPERATION") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 103, 16))), 2)
                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")
                                                drLigne("VIR_DEVISE") = "EUR"
                                                drLigne("VIR_NBDECIMALES") = 2
                                                ' As for direct debits, the due date is the header's
                                                ' DATE_REMISE.
                                                drLigne("DATE_ECHEANCE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DATE_REMISE")
                                                strCodeEnregistrementAttendu = "06/07/08"

                                            ' An invalid code ends the read before Rows.Add, so
                                            ' neither the row nor the operation counts change.
                                            Case Else            'Code opération non valide

                                                'Erreur

                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                                                Exit Do
                                        End Select

                                        ' The operation row is added only after all its fields are
                                        ' set. The counters below move only once it has been
                                        ' added.
                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' Counted per remittance for the trailer's NB_OPERATIONS
                                        ' and the header's copy of it.
                                        intNbOperations = intNbOperations + 1

                                        ' Counted across the whole file. The 160-character
                                        ' trailers do not read it.
                                        intNbOperation = intNbOperation + 1

                                    ' A 07 record adds no row. It only narrows the codes allowed
                                    ' next, so that only a new operation or the trailer may
                                    ' follow.
                                    Case "07"

                                        ' The allowed lists depend on the layout: a "60"
                                        ' remittance keeps 16 allowed, the others do not.
                                        Select Case strCodeOperation

                                            Case "08", "85", "86" 'Prélèvement
                                                strCodeEnregistrementAttendu = "06/08"

                                            Case "60"
                                                strCodeEnregistrementAttendu = "06/16/08"

                                            Case "02", "27", "28", "73", "76", "77", "78" 'Virement
                                                strCodeEnregistrementAttendu = "06/08"

                                            Case Else            'Code opération non valide
                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                                                Exit Do
                                        End Select

                                    ' A 16 holds three 32-character address fields, at positions
                                    ' 19, 51 and 83. It adds no row of its own.
                                    Case "16"

                                        ' The address goes onto the last row in the table, which
                                        ' is the 06 row just before it, and not onto a row found
                                        ' through a stored index.
                                        TableDetailFichierDeRemise.Rows(TableDetailFichierDeRemise.Rows.Count - 1).Item("ADRESSE_OPERANT") = Trim(Mid(strEnregistrement, 19, 32))
                                        TableDetailFichierDeRemise.Rows(TableDetailFichierDeRemise.Rows.Count - 1).Item("CODE_POSTAL_OPERANT") = Trim(Mid(strEnregistrement, 51, 32))
                                        TableDetailFichierDeRemise.Rows(TableDetailFichierDeRemise.Rows.Count - 1).Item("VILLE_OPERANT") = Trim(Mid(strEnregistrement, 83, 32))

                                        ' After an address record, only a new operation or the
                                        ' trailer may follow.
                                        strCodeEnregistrementAttendu = "06/08"

                                    Case "08" ''Enregistement 08 des lignes de remises prélèvements

                                        ' After a trailer, the next line must start a new
                                        ' remittance.
                                        strCodeEnregistrementAttendu = "03"

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow

                                        ' The trailer takes the next sequence number after the
                                        ' last 06. For example, a remittance with three operations
                                        ' gives its trailer sequence 4.
                                        lngNumSequence = lngNumSequence + 1

                                        ' TYPE_FICHIER comes from the header, as for the operation
                                        ' rows.
                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")

                                        ''Identifie la valeur de la ligne
                                        Select Case strCodeOperation

                                            Case "08", "85", "86"      'Prelevement

                                                drLigne("CODE_ENREGISTREMENT") = "08"
                                                drLigne("CODE_OPERATION") = strCodeOperation
                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName
                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence
                                                ' The total is taken from the trailer as written.
                                                ' This method does not compare it with the sum of
                                                ' the 06 amounts.
                                                drLigne("MONTANT_TOTAL_REMISE") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 103, 16))), 2)
                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")
                                                ' NB_OPERATIONS is the number of 06 lines counted
                                                ' since the header, not a value read from the file.
                                                drLigne("NB_OPERATIONS") = intNbOperations
                                                drLigne("VIR_DEVISE") = "EUR"

                                            Case "60"      'Prélèvement SEPA

                                                drLigne("CODE_ENREGISTREMENT") = "08"
                                                drLigne("CODE_OPERATION") = strCodeOperation

                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName
                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence
                                                ' The "60" trailer total is 12 characters from
                                                ' position 103, matching its 12-character operation
                                                ' amounts.
                                                drLigne("MONTANT_TOTAL_REMISE") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 103, 12))), 2)
                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")
                                                drLigne("NB_OPERATIONS") = intNbOperations
                                                drLigne("VIR_DEVISE") = "EUR"

                                            Case "02", "27", "28", "73", "76", "77", "78"    'Virement

                                                drLigne("CODE_ENREGISTREMENT") = "08"
                                                drLigne("CODE_OPERATION") = strCodeOperation
                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName
                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence
                                                ' The transfer trailer total is 16 characters from
                                                ' position 103, as for direct debits.
                                                drLigne("MONTANT_TOTAL_REMISE") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 103, 16))), 2)
                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")
                                                drLigne("NB_OPERATIONS") = intNbOperations
                                                drLigne("VIR_DEVISE") = "EUR"

                                            ' An invalid code ends the read before the header
                                            ' receives its totals, so the header's NB_OPERATIONS,
                                            ' MONTANT_TOTAL_REMISE and NUM_FIN_REMISE stay unset.
                                            Case Else            'Code opération non valide

                                                'Erreur

                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                                                Exit Do
                                        End Select

                                        ' Enregistre le nb d'opérations trouvées et le montant indiqué

                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NB_OPERATIONS") = intNbOperations
                                        ' Copies the counted operations, the trailer total and the
                                        ' trailer line number back onto the header row.
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("MONTANT_TOTAL_REMISE") = drLigne("MONTANT_TOTAL_REMISE")

                                        ' NUM_FIN_REMISE marks the trailer's line.
                                        ' NUM_DEBUT_REMISE to NUM_FIN_REMISE then spans the whole
                                        ' remittance in the file.
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NUM_FIN_REMISE") = inti


                                        ' The header's domiciliation details are copied onto the
                                        ' trailer row. DOS_INTITULE and DOS_NUMFAX are not among
                                        ' the fields copied.
                                        drLigne("DOS_BANQUE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_BANQUE")
                                        drLigne("DOS_AGENCE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_AGENCE")
                                        drLigne("DOS_SIEGE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_SIEGE")
                                        drLigne("SOC_AD1") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_AD1")
                                        drLigne("SOC_AD2") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_AD2")
                                        drLigne("SOC_CP") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_CP")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")
                                        drLigne("ACCEPTATION_OPERATION") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("ACCEPTATION_OPERATION")
                                        ' DATE_VALEUR is set on the header only for "60", so the
                                        ' other trailers copy an unset value.
                                        drLigne("DATE_VALEUR") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DATE_VALEUR")

                                        drLigne("RAISON_SOCIALE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("RAISON_SOCIALE")

                                        ' The account is copied from the header, not read from the
                                        ' trailer record.
                                        drLigne("DOS_CB") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_CB")
                                        drLigne("DOS_CG") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_CG")
                                        drLigne("DOS_COMPTE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_COMPTE")

                                        drLigne("DOS_CLERIB") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_CLERIB")


                                        ' The trailer row is added after the header has been
                                        ' updated, so both changes are in place before the next
                                        ' header is read.
                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' Resets the count so the next remittance starts from
                                        ' zero. intNbOperation is not reset.
                                        intNbOperations = 0


                                End Select
                            ' 240-character records carry two formats. Operation "20" is opened by
                            ' 01 and closed by 09, and operation "62" is opened by 03 and closed
                            ' by 08.
                            Case 240

                                ' Codes other than 01, 03, 04, 06, 08 and 09 add no row and raise
                                ' no error.
                                Select Case Left(strEnregistrement, 2)

                                    ' In the 240-character format, "01" opens a remittance for
                                    ' operation "20". It is stored with code "03" so that its
                                    ' header row has the same shape as the 160-character headers.
                                    Case "01" 'La premiere ligne des fichiers de remises SEPA "Virement en Euros" "Virement multi-ordonnateurs"

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow

                                        ' The remittance number goes up at each 01, as at each 03.
                                        lngIdRemise = lngIdRemise + 1

                                        lngNumSequence = 0

                                        ''Sauvegarde le premier enregistrement de la remise
                                        drLigne("NUM_DEBUT_REMISE") = inti


                                        ''Identifie la valeur de la ligne
                                        Select Case strCodeOperation
                                            ' Only operation "20" is accepted on a 01.
                                            Case "20" 'Virement en Euros

                                                ' After the 01, an 04 operation or an 08 may follow.
                                                ' Once an 04 has been read, the list becomes
                                                ' "04/09".
                                                strCodeEnregistrementAttendu = "04/08"

                                                drLigne("CODE_ENREGISTREMENT") = "03"
                                                drLigne("CODE_OPERATION") = strCodeOperation

                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName


                                                drLigne("ID_REMISE") = lngIdRemise
                                                ' These dates have no blank test, so
                                                ' TransmissionFormaterDates receives the field even
                                                ' when it is empty.
                                                drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 11, 6)))
                                                ' VIR_DEVISE is EUR, and the domiciliation query
                                                ' below filters DOS_DEVISE on it.
                                                drLigne("VIR_DEVISE") = "EUR"
                                                ' DATE_CREATION_FICHIER is read from the record, six
                                                ' characters at 37, not taken from the file on disk
                                                ' as in the 160-character headers.
                                                drLigne("DATE_CREATION_FICHIER") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 37, 6)))


                                                ' The company account is read from positions 22, 27
                                                ' and 32, with 5, 5 and 11 characters.
                                                drLigne("DOS_CB") = Trim(Mid(strEnregistrement, 22, 5))
                                                drLigne("DOS_CG") = Trim(Mid(strEnregistrement, 27, 5))
                                                drLigne("DOS_COMPTE") = Trim(Mid(strEnregistrement, 32, 11))
                                                ' The key is computed from the three trimmed fields
                                                ' plus "00", as in the other headers.
                                                drLigne("DOS_CLERIB") = GeneralControlerRib(Trim(drLigne("DOS_CB")) & Trim(drLigne("DOS_CG")) & Trim(drLigne("DOS_COMPTE")) & "00")

                                                ' The company name is 35 characters from position
                                                ' 43.
                                                drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 43, 35))

                                                ' Both labels are set to the same fixed text for
                                                ' operation "20", and no lookup table is read.
                                                drLigne("TYPE_FICHIER") = "Virement multi-ordonnateurs (VMO)"
                                                drLigne("TYPE_REMISE") = "Virement multi-ordonnateurs (VMO)"
                                                drLigne("NUM_LIGNE") = inti

                                            Case Else            'Code opération non valide

                                                'Erreur

                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                                                Exit Do


                                        End Select

                                        'Affecte les valeurs à l'enregistement

                                        'Recupere la domicialisation
                                        lngIndexDomiciliation = -1
                                        ' The same query as in the 160-character headers, on bank,
                                        ' branch, account and EUR, joined to Societe.
                                        strQuery = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_CB='" & Replace(drLigne("DOS_CB").ToString, "'", "''") & "' AND Domiciliation_Societe.DOS_CG='" & Replace(CStr(drLigne("DOS_CG")), "'", "''") & "' AND Domiciliation_Societe.DOS_COMPTE='" & Replace(drLigne("DOS_COMPTE").ToString, "'", "''") & "' AND Domiciliation_Societe.DOS_DEVISE='" & Replace(CStr(drLigne("VIR_DEVISE")), "'", "''") & "' AND domiciliation_societe.SOC_CODE=societe.SOC_CODE;"

                                        tableIBANSociete = RecupererDonneesBase(strQuery, ListeModule.ModuleSociete.BDD(), True)
                                        If tableIBANSociete IsNot Nothing Then
                                            'Si SDB existante
                                            Select Case tableIBANSociete.Rows.Count
                                                Case Is >= 1
                                                    'Domiciliation trouvée
                                                    If tableIBANSociete.Rows.Count > 1 Then
                                                        For intIndex As Integer = 0 To tableIBANSociete.Rows.Count - 1
                                                            ' The full SOC_NOM is compared here, because
                                                            ' RAISON_SOCIALE in this format holds up to 35
                                                            ' characters. If several names match, the last one
                                                            ' wins.
                                                            If CStr(tableIBANSociete.Rows(intIndex).Item("SOC_NOM")) = drLigne("RAISON_SOCIALE").ToString Then
                                                                lngIndexDomiciliation = intIndex
                                                            End If
                                                        Next
                                                        ' No company name matched. Unlike the 160-character
                                                        ' header, ACCEPTATION_OPERATION and DATE_CONVENTION
                                                        ' are not set here.
                                                        If lngIndexDomiciliation = -1 Then
                                                            drLigne("DOS_INTITULE") = ""
                                                            drLigne("DOS_BANQUE") = ""
                                                            drLigne("DOS_AGENCE") = ""
                                                            drLigne("DOS_NUMFAX") = ""
                                                            drLigne("DOS_SIEGE") = ""
                                                            drLigne("SOC_AD1") = ""
                                                            drLigne("SOC_AD2") = ""
                                                            drLigne("SOC_CP") = ""
                                                            drLigne("SOC_VILLE") = ""
                                                            ' The jump skips the field copies and still adds the
                                                            ' header row with blank fields.
                                                            GoTo NEXT_remise_20
                                                        End If
                                                    Else
                                                        ' A single domiciliation row is taken without
                                                        ' comparing names.
                                                        lngIndexDomiciliation = 0
                                                    End If
                                                    ' DBNull columns become empty strings before later
                                                    ' rows of the remittance copy them.
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_INTITULE") Is System.DBNull.Value Then
                                                        drLigne("DOS_INTITULE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_INTITULE")
                                                    Else
                                                        drLigne("DOS_INTITULE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_BANQUE") Is System.DBNull.Value Then
                                                        drLigne("DOS_BANQUE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_BANQUE")
                                                    Else
                                                        drLigne("DOS_BANQUE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_AGENCE") Is System.DBNull.Value Then
                                                        drLigne("DOS_AGENCE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_AGENCE")
                                                    Else
                                                        drLigne("DOS_AGENCE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_NUMFAX") Is System.DBNull.Value Then
                                                        drLigne("DOS_NUMFAX") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_NUMFAX")
                                                    Else
                                                        drLigne("DOS_NUMFAX") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_SIEGE") Is System.DBNull.Value Then
                                                        drLigne("DOS_SIEGE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_SIEGE")
                                                    Else
                                                        drLigne("DOS_SIEGE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD1") Is System.DBNull.Value Then
                                                        drLigne("SOC_AD1") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD1")
                                                    Else
                                                        drLigne("SOC_AD1") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD2") Is System.DBNull.Value Then
                                                        drLigne("SOC_AD2") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD2")
                                                    Else
                                                        drLigne("SOC_AD2") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_CP") Is System.DBNull.Value Then
                                                        drLigne("SOC_CP") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_CP")
                                                    Else
                                                        drLigne("SOC_CP") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE") Is System.DBNull.Value Then
                                                        drLigne("SOC_VILLE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE")
                                                    Else
                                                        drLigne("SOC_VILLE") = ""
                                                    End If
                                                ' Neither case of this Select sets
                                                ' ACCEPTATION_OPERATION or DATE_CONVENTION, so both
                                                ' stay unset on a 240-character header.
                                                Case 0
                                                    'Domiciliation non trouvée dans la base
                                                    drLigne("DOS_INTITULE") = ""
                                                    drLigne("DOS_BANQUE") = ""
                                                    drLigne("DOS_AGENCE") = ""
                                                    drLigne("DOS_NUMFAX") = ""
                                                    drLigne("DOS_SIEGE") = ""
                                                    drLigne("SOC_AD1") = ""
                                                    drLigne("SOC_AD2") = ""
                                                    drLigne("SOC_CP") = ""
                                                    drLigne("SOC_VILLE") = ""
                                            End Select
                                        End If
' The normal path and the GoTo both finish the header here.
NEXT_remise_20:

                                        drLigne("RAPPORT_CONFORMITE_REMISE") = strErreur

                                        drLigne("ID_LOT_OPERATION") = lngNumSequence

                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' Each later 04 and the 09 read TYPE_FICHIER, TYPE_REMISE
                                        ' and the domiciliation through this index. The 09 also
                                        ' writes the totals back through it.
                                        lngIndexEnregistrementRE = TableDetailFichierDeRemise.Rows.Count - 1

                                    ' In the 240-character format, "03" opens an operation "62"
                                    ' remittance. Any other operation code ends the read.
                                    Case "03"

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow

                                        ' Each 03 in this format opens a new remittance number.
                                        lngIdRemise = lngIdRemise + 1

                                        lngNumSequence = 0

                                        ''Sauvegarde le premier enregistrement de la remise
                                        drLigne("NUM_DEBUT_REMISE") = inti

                                        ''Identifie la valeur de la ligne
                                        Select Case strCodeOperation
                                            ' Only operation "62" uses the 240-character 03
                                            ' header.
                                            Case "62" 'Reponse aux LCR

                                                ' After the header, a 06 operation or the 08 trailer
                                                ' may follow.
                                                strCodeEnregistrementAttendu = "06/08"

                                                drLigne("CODE_ENREGISTREMENT") = "03"
                                                drLigne("CODE_OPERATION") = strCodeOperation


                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName


                                                drLigne("ID_REMISE") = lngIdRemise
                                                ' DATE_REMISE is six characters from position 11 and
                                                ' has no blank test.
                                                drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 11, 6)))

                                                ' The issuer number is eight characters from
                                                ' position 17, not six from 13 as in the
                                                ' 160-character headers.
                                                drLigne("NUM_EMETTEUR") = Trim(Mid(strEnregistrement, 17, 8))

                                                drLigne("VIR_DEVISE") = "EUR"

                                                ' The value date is six characters from position 31.
                                                ' The 08 trailer reads the same positions for its
                                                ' own value date.
                                                drLigne("DATE_VALEUR") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 31, 6)))
                                                ' DATE_CREATION_FICHIER is read from position 37, as
                                                ' in the 01 header.
                                                drLigne("DATE_CREATION_FICHIER") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 37, 6)))

                                                ' The header stores a 14-character SIREN from
                                                ' position 43.
                                                drLigne("SIREN_OPERANT") = Trim(Mid(strEnregistrement, 43, 14))

                                                ' The company account comes from positions 77, 82
                                                ' and 87, with 5, 5 and 11 characters.
                                                drLigne("DOS_CB") = Trim(Mid(strEnregistrement, 77, 5))
                                                drLigne("DOS_CG") = Trim(Mid(strEnregistrement, 82, 5))
                                                drLigne("DOS_COMPTE") = Trim(Mid(strEnregistrement, 87, 11))
                                                drLigne("DOS_CLERIB") = GeneralControlerRib(Trim(drLigne("DOS_CB")) & Trim(drLigne("DOS_CG")) & Trim(drLigne("DOS_COMPTE")) & "00")

                                                ' The company name is 24 characters from position
                                                ' 98.
                                                drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 98, 24))

                                                ' A six-character reference from position 122 is
                                                ' kept as REF_OPERATION on the header row.
                                                drLigne("REF_OPERATION") = Trim(Mid(strEnregistrement, 122, 6))



                                                ' Both labels are fixed for operation "62", and no
                                                ' lookup table is read.
                                                drLigne("TYPE_FICHIER") = "Reponse aux LCR"
                                                drLigne("TYPE_REMISE") = "Reponse aux LCR"
                                                drLigne("NUM_LIGNE") = inti
                                            Case Else            'Code opération non valide

                                                'Erreur

                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                                                Exit Do
                                        End Select
                                        'Controle la présence de la remise dans la base
                                        lngIndexDomiciliation = -1
                                        ' The domiciliation is matched as in the other EUR
                                        ' headers, on bank, branch, account and currency.
                                        strQuery = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_CB='" & Replace(drLigne("DOS_CB").ToString, "'", "''") & "' AND Domiciliation_Societe.DOS_CG='" & Replace(CStr(drLigne("DOS_CG")), "'", "''") & "' AND Domiciliation_Societe.DOS_COMPTE='" & Replace(drLigne("DOS_COMPTE").ToString, "'", "''") & "' AND Domiciliation_Societe.DOS_DEVISE='" & Replace(CStr(drLigne("VIR_DEVISE")), "'", "''") & "' AND domiciliation_societe.SOC_CODE=societe.SOC_CODE;"
                                        tableIBANSociete = RecupererDonneesBase(strQuery, ListeModule.ModuleSociete.BDD(), True)


                                        If tableIBANSociete IsNot Nothing Then
                                            'Si SDB existante
                                            Select Case tableIBANSociete.Rows.Count
                                                Case Is >= 1
                                                    'Domiciliation trouvée
                                                    If tableIBANSociete.Rows.Count > 1 Then
                                                        For intIndex As Integer = 0 To tableIBANSociete.Rows.Count - 1
                                                            ' The full SOC_NOM is compared with the 24-character
                                                            ' name, and the last matching row wins.
                                                            If CStr(tableIBANSociete.Rows(intIndex).Item("SOC_NOM")) = drLigne("RAISON_SOCIALE").ToString Then
                                                                lngIndexDomiciliation = intIndex
                                                            End If
                                                        Next
                                                        If lngIndexDomiciliation = -1 Then
                                                            drLigne("DOS_INTITULE") = ""
                                                            drLigne("DOS_BANQUE") = ""
                                                            drLigne("DOS_AGENCE") = ""
                                                            drLigne("DOS_NUMFAX") = ""
                                                            drLigne("DOS_SIEGE") = ""
                                                            drLigne("SOC_AD1") = ""
                                                            drLigne("SOC_AD2") = ""
                                                            drLigne("SOC_CP") = ""
                                                            drLigne("SOC_VILLE") = ""
                                                            ' Jumps to the end of the header, leaving the
                                                            ' domiciliation fields blank.
                                                            GoTo NEXT_remise_3
                                                        End If
                                                    Else
                                                        lngIndexDomiciliation = 0
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_INTITULE") Is System.DBNull.Value Then
                                                        drLigne("DOS_INTITULE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_INTITULE")
                                                    Else
                                                        drLigne("DOS_INTITULE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_BANQUE") Is System.DBNull.Value Then
                                                        drLigne("DOS_BANQUE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_BANQUE")
                                                    Else
                                                        drLigne("DOS_BANQUE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_AGENCE") Is System.DBNull.Value Then
                                                        drLigne("DOS_AGENCE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_AGENCE")
                                                    Else
                                                        drLigne("DOS_AGENCE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_NUMFAX") Is System.DBNull.Value Then
                                                        drLigne("DOS_NUMFAX") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_NUMFAX")
                                                    Else
                                                        drLigne("DOS_NUMFAX") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_SIEGE") Is System.DBNull.Value Then
                                                        drLigne("DOS_SIEGE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_SIEGE")
                                                    Else
                                                        drLigne("DOS_SIEGE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD1") Is System.DBNull.Value Then
                                                        drLigne("SOC_AD1") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD1")
                                                    Else
                                                        drLigne("SOC_AD1") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD2") Is System.DBNull.Value Then
                                                        drLigne("SOC_AD2") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD2")
                                                    Else
                                                        drLigne("SOC_AD2") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_CP") Is System.DBNull.Value Then
                                                        drLigne("SOC_CP") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_CP")
                                                    Else
                                                        drLigne("SOC_CP") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE") Is System.DBNull.Value Then
                                                        drLigne("SOC_VILLE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE")
                                                    Else
                                                        drLigne("SOC_VILLE") = ""
                                                    End If
                                                ' No domiciliation: every field becomes a blank
                                                ' string, and no acceptance value is set.
                                                Case 0
                                                    'Domiciliation non trouvée dans la base
                                                    drLigne("DOS_INTITULE") = ""
                                                    drLigne("DOS_BANQUE") = ""
                                                    drLigne("DOS_AGENCE") = ""
                                                    drLigne("DOS_NUMFAX") = ""
                                                    drLigne("DOS_SIEGE") = ""
                                                    drLigne("SOC_AD1") = ""
                                                    drLigne("SOC_AD2") = ""
                                                    drLigne("SOC_CP") = ""
                                                    drLigne("SOC_VILLE") = ""
                                            End Select
                                        End If
NEXT_remise_3:
                                        drLigne("RAPPORT_CONFORMITE_REMISE") = strErreur

                                        ' The header row always gets ID_LOT_OPERATION 0, since
                                        ' lngNumSequence was just reset.
                                        drLigne("ID_LOT_OPERATION") = lngNumSequence

                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' The later 06 and 08 records of the remittance refer to
                                        ' this row.
                                        lngIndexEnregistrementRE = TableDetailFichierDeRemise.Rows.Count - 1


                                    ' A 04 row holds both the counterparty account (positions 22,
                                    ' 27 and 32) and the company account (positions 78, 83 and
                                    ' 88). Both sets are stored on the row itself.
                                    Case "04" 'Enregistement Débiteur Virement en Euros / Virement multi-ordonnateurs

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow
                                        ' Operation rows get 1, 2, 3 and so on within the
                                        ' remittance. The trailer takes the next number.
                                        lngNumSequence = lngNumSequence + 1

                                        'Le type de fichier de remise est determiné dans le 03
                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")

                                        ''Identifie la valeur de la ligne


                                        Select Case strCodeOperation
                                            ' Only operation "20" accepts an 04.
                                            Case "20" 'Virement en Euros

                                                drLigne("CODE_ENREGISTREMENT") = "04"
                                                drLigne("CODE_OPERATION") = strCodeOperation

                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence

                                                ' Each 04 reads its own date from position 11, six
                                                ' characters, without a blank test.
                                                drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 11, 6)))

                                                ' The counterparty name is 35 characters from
                                                ' position 43.
                                                drLigne("NOM_OPERANT") = Trim(Mid(strEnregistrement, 43, 35))


                                                ' The counterparty account is read from positions
                                                ' 22, 27 and 32, the same spans as the company
                                                ' account in the 01 header. It is stored with spaces
                                                ' and a computed key.
                                                drLigne("RIB_OPERANT") = Trim(Mid(strEnregistrement, 22, 5)) & " " & Trim(Mid(strEnregistrement, 27, 5)) & " " & Trim(Mid(strEnregistrement, 32, 11)) & " " & GeneralControlerRib(Trim(Mid(strEnregistrement, 22, 5)) & Trim(Mid(strEnregistrement, 27, 5)) & Trim(Mid(strEnregistrement, 32, 11)) & "00")

                                                ' The company name on an operation is 24 characters
                                                ' from position 99. It is read from the record, not
                                                ' copied from the header.
                                                drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 99, 24))
                                                ' The company account on the operation is read from
                                                ' positions 78, 83 and 88 and stored on the row,
                                                ' apart from the counterparty account.
                                                drLigne("DOS_CB") = Trim(Mid(strEnregistrement, 78, 5))
                                                drLigne("DOS_CG") = Trim(Mid(strEnregistrement, 83, 5))
                                                drLigne("DOS_COMPTE") = Trim(Mid(strEnregistrement, 88, 11))
                                                drLigne("DOS_CLERIB") = GeneralControlerRib(Trim(Mid(strEnregistrement, 78, 5)) & Trim(Mid(strEnregistrement, 83, 5)) & Trim(Mid(strEnregistrement, 88, 11)) & "00")

                                                ' The reference is 32 characters from position 153,
                                                ' and the label 32 characters from position 185.
                                                drLigne("REF_OPERATION") = Trim(Mid(strEnregistrement, 153, 32))
                                                drLigne("LIBELLE_OPERATION") = Trim(Mid(strEnregistrement, 185, 32))
                                                ' The amount is 12 characters from position 229,
                                                ' with 2 decimals. A blank field makes CDbl raise.
                                                drLigne("MONTANT_OPERATION") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 229, 12))), 2)
                                                drLigne("VIR_DEVISE") = "EUR"
                                                drLigne("VIR_NBDECIMALES") = 2

                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")
                                                ' TYPE_FICHIER is set a second time from the header,
                                                ' with the same value as at the start of the record.
                                                drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")

                                                ' After a 04, only another 04 or the 09 end record
                                                ' may follow. An 08 is not in the list for operation
                                                ' "20".
                                                strCodeEnregistrementAttendu = "04/09"

                                            Case Else            'Code opération non valide

                                                'Erreur
                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                                                Exit Do


                                        End Select

                                        ' The operation row is added before the counters move.
                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' intNbOperations feeds NB_OPERATIONS on the 09 record and
                                        ' on the header.
                                        intNbOperations = intNbOperations + 1

                                        intNbOperation = intNbOperation + 1

                                    ' In the 240-character format, a 06 is one operation of a "62"
                                    ' remittance.
                                    Case "06"

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow
                                        ' Each 06 takes the next sequence number after the
                                        ' header's 0.
                                        lngNumSequence = lngNumSequence + 1

                                        'Le type de fichier de remise est determiné dans le 03
                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")

                                        ''Identifie la valeur de la ligne
                                        Select Case strCodeOperation

                                            ' Only operation "62" accepts a 06.
                                            Case "62"    'Reponse aux LCR


                                                drLigne("CODE_ENREGISTREMENT") = "06"
                                                drLigne("CODE_OPERATION") = strCodeOperation

                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence

                                                ' The remittance date is read again from position
                                                ' 11, and the due date from position 67, six
                                                ' characters each and without a blank test.
                                                drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 11, 6)))
                                                drLigne("DATE_ECHEANCE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 67, 6)))

                                                ' The counterparty name is 24 characters from
                                                ' position 43.
                                                drLigne("NOM_OPERANT") = Trim(Mid(strEnregistrement, 43, 24))


                                                ' The counterparty account uses positions 22, 27 and
                                                ' 32 and is stored with spaces and a computed key.
                                                drLigne("RIB_OPERANT") = Trim(Mid(strEnregistrement, 22, 5)) & " " & Trim(Mid(strEnregistrement, 27, 5)) & " " & Trim(Mid(strEnregistrement, 32, 11)) & " " & GeneralControlerRib(Trim(Mid(strEnregistrement, 22, 5)) & Trim(Mid(strEnregistrement, 27, 5)) & Trim(Mid(strEnregistrement, 32, 11)) & "00")

                                                ' The company name is 24 characters from position
                                                ' 99. The company account comes from positions 78,
                                                ' 83 and 88, as in the operation "20" 04.
                                                drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 99, 24))
                                                drLigne("DOS_CB") = Trim(Mid(strEnregistrement, 78, 5))
                                                drLigne("DOS_CG") = Trim(Mid(strEnregistrement, 83, 5))
                                                drLigne("DOS_COMPTE") = Trim(Mid(strEnregistrement, 88, 11))
                                                drLigne("DOS_CLERIB") = GeneralControlerRib(Trim(Mid(strEnregistrement, 78, 5)) & Trim(Mid(strEnregistrement, 83, 5)) & Trim(Mid(strEnregistrement, 88, 11)) & "00")

                                                ' The reference is eight characters from position
                                                ' 123, and the label eight from position 131.
                                                drLigne("REF_OPERATION") = Trim(Mid(strEnregistrement, 123, 8))
                                                drLigne("LIBELLE_OPERATION") = Trim(Mid(strEnregistrement, 131, 8))


                                                ' The value date is six characters from position
                                                ' 155.
                                                drLigne("DATE_VALEUR") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 155, 6)))
                                                ' The operation amount is 12 characters from
                                                ' position 229.
                                                drLigne("MONTANT_OPERATION") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 229, 12))), 2)

                                                drLigne("VIR_DEVISE") = "EUR"
                                                drLigne("VIR_NBDECIMALES") = 2

                                                ' Uses the same 0 to 3 codes as the 160-character
                                                ' SEPA detail, but stores short codes instead of
                                                ' labels.
                                                Select Case Trim(Mid(strEnregistrement, 162, 1))
                                                    Case 0
                                                        drLigne("ACCEPTATION_OPERATION") = "NA"
                                                    Case 1
                                                        drLigne("ACCEPTATION_OPERATION") = "AC"

                                                    Case 2
                                                        drLigne("ACCEPTATION_OPERATION") = "BO"
                                                    Case 3
                                                        ' Code 3 stores an empty string, where the
                                                        ' 160-character layout stores a label.
                                                        drLigne("ACCEPTATION_OPERATION") = ""
                                                End Select

                                                ' The creation date is six characters from position
                                                ' 183. A blank field leaves DATE_CREATION unset.
                                                If Trim(Mid(strEnregistrement, 183, 6)) <> "" Then drLigne("DATE_CREATION") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 183, 6)))

                                                ' REF_TIRE is read from position 173 and REF_TIREUR
                                                ' from position 163, ten characters each.
                                                drLigne("REF_TIRE") = Trim(Mid(strEnregistrement, 173, 10))

                                                drLigne("REF_TIREUR") = Trim(Mid(strEnregistrement, 163, 10))

                                                ' MOTIF_IMPAYE is two characters from position 189.
                                                drLigne("MOTIF_IMPAYE") = Trim(Mid(strEnregistrement, 189, 2))

                                                ' The unpaid amount is 12 characters from position
                                                ' 191. A blank field makes CDbl raise and ends the
                                                ' read.
                                                drLigne("MONTANT_IMPAYE") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 191, 12))), 2)

                                                ' NUM_ORDRE_ETABLISSEMENT is eight characters from
                                                ' position 204.
                                                drLigne("NUM_ORDRE_ETABLISSEMENT") = Trim(Mid(strEnregistrement, 204, 8))

                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")
                                                drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")

                                                ' The amount to pay is the operation amount minus
                                                ' the unpaid amount. For example, 150.00 - 40.00
                                                ' gives 110.00. Both stored values must read back
                                                ' through CDbl.
                                                drLigne("MONTANT_A_PAYER") = TransformerMontant(CStr(CDbl(drLigne("MONTANT_OPERATION")) - CDbl(drLigne("MONTANT_IMPAYE"))), True, 2)

                                                ' After a 06, another 06 or the 08 trailer may
                                                ' follow.
                                                strCodeEnregistrementAttendu = "06/08"


                                            Case Else            'Code opération non valide

                                                'Erreur
                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                                                Exit Do


                                        End Select

                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        intNbOperations = intNbOperations + 1
                                        ' Both counters move only once the row has been added.
                                        intNbOperation = intNbOperation + 1


                                    ' Only operation "62" is accepted on an 08 here. Any other
                                    ' operation code ends the read before the header totals are
                                    ' written.
                                    Case "08" 'Enregistement Récapitulatif Virement SEPA / Virement multi-ordonnateurs

                                        ' The expected code is set here before the Select and
                                        ' again inside the "62" case, to the same value.
                                        strCodeEnregistrementAttendu = "03"

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow
                                        ' The trailer takes the next sequence number after the
                                        ' last 06.
                                        lngNumSequence = lngNumSequence + 1
                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")

                                        Select Case strCodeOperation

                                            Case "62"    'Reponse aux LCR

                                                strCodeEnregistrementAttendu = "03"

                                                drLigne("CODE_ENREGISTREMENT") = "08"
                                                drLigne("CODE_OPERATION") = strCodeOperation
                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName
                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence
                                                ' The 08 repeats the header's dates and issuer
                                                ' number, read from the same positions 11, 17, 31
                                                ' and 37, and stores them on the trailer row.
                                                drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 11, 6)))
                                                drLigne("NUM_EMETTEUR") = Trim(Mid(strEnregistrement, 17, 8))
                                                drLigne("DATE_VALEUR") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 31, 6)))
                                                drLigne("DATE_CREATION_FICHIER") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 37, 6)))
                                                ' The remittance total is 12 characters from
                                                ' position 193.
                                                drLigne("MONTANT_TOTAL_REMISE") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 193, 12))), 2)
                                                ' The trailer's operation, unpaid and to-pay amounts
                                                ' are read from positions 229, 205 and 217, 12
                                                ' characters each. They are not computed from the 06
                                                ' rows.
                                                drLigne("MONTANT_OPERATION") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 229, 12))), 2)
                                                drLigne("MONTANT_IMPAYE") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 205, 12))), 2)
                                                drLigne("MONTANT_A_PAYER") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 217, 12))), 2)
                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")
                                                ' NB_OPERATIONS is the number of 06 lines counted,
                                                ' not a figure read from the record.
                                                drLigne("NB_OPERATIONS") = intNbOperations
                                                drLigne("VIR_DEVISE") = "EUR"


                                                ' TYPE_REMISE is assigned a second time, with the
                                                ' same header value.
                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")

                                            Case Else            'Code opération non valide

                                                'Erreur


                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                                                Exit Do

                                        End Select

                                        ' Enregistre le nb d'opérations trouvées et les montants indiqués

                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NB_OPERATIONS") = intNbOperations
                                        ' The trailer total replaces any earlier value on the
                                        ' header.
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("MONTANT_TOTAL_REMISE") = drLigne("MONTANT_TOTAL_REMISE")

                                        ' NUM_FIN_REMISE closes the line span of the remittance.
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NUM_FIN_REMISE") = inti

                                        ' Besides the count and the total, the trailer's
                                        ' operation, unpaid and to-pay amounts are copied onto the
                                        ' header row.
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("MONTANT_OPERATION") = drLigne("MONTANT_OPERATION")
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("MONTANT_IMPAYE") = drLigne("MONTANT_IMPAYE")
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("MONTANT_A_PAYER") = drLigne("MONTANT_A_PAYER")

                                        ' The trailer copies the header's domiciliation and
                                        ' account fields, so it can be read without going back to
                                        ' the header.
                                        drLigne("DOS_BANQUE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_BANQUE")
                                        drLigne("DOS_AGENCE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_AGENCE")
                                        drLigne("DOS_SIEGE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_SIEGE")
                                        drLigne("SOC_AD1") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_AD1")
                                        drLigne("SOC_AD2") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_AD2")
                                        drLigne("SOC_CP") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_CP")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")

                                        drLigne("RAISON_SOCIALE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("RAISON_SOCIALE")

                                        drLigne("DOS_CB") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_CB")
                                        drLigne("DOS_CG") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_CG")
                                        drLigne("DOS_COMPTE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_COMPTE")
                                        drLigne("DOS_CLERIB") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_CLERIB")

                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' The count restarts at zero for the next "62" remittance.
                                        intNbOperations = 0


                                    ' The 09 end record of an operation "20" remittance is stored
                                    ' with code "08", so it reads like the trailers of the other
                                    ' formats. A new "01" header is expected next.
                                    Case "09" ' Enregistrement fin de fichier Virement SEPA / Virement multi-ordonnateurs

                                        strCodeEnregistrementAttendu = "01"

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow
                                        ' The 09 record also takes the next sequence number after
                                        ' the last 04.
                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")
                                        ' For example, after two 04 lines the 09 row gets sequence
                                        ' 3.
                                        lngNumSequence = lngNumSequence + 1

                                        Select Case strCodeOperation

                                            ' Only operation "20" accepts a 09.
                                            Case "20"    'Virement SEPA / Virement multi-ordonnateurs

                                                drLigne("CODE_ENREGISTREMENT") = "08"
                                                drLigne("CODE_OPERATION") = strCodeOperation
                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName
                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence
                                                ' The 09 reads its own remittance and file dates
                                                ' from positions 11 and 37.
                                                drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 11, 6)))
                                                drLigne("DATE_CREATION_FICHIER") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 37, 6)))
                                                ' The total of an operation "20" remittance comes
                                                ' from the 09 record, 12 characters from position
                                                ' 229.
                                                drLigne("MONTANT_TOTAL_REMISE") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 229, 12))), 2)
                                                ' NB_OPERATIONS is the count of 04 lines read since
                                                ' the 01.
                                                drLigne("NB_OPERATIONS") = intNbOperations
                                                drLigne("VIR_DEVISE") = "EUR"
                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")
                                            ' An invalid code ends the read before the header
                                            ' totals are written.
                                            Case Else            'Code opération non valide

                                                'Erreur
                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                                                Exit Do
                                        End Select

                                        ' Enregistre le nb d'opérations trouvées et le montant indiqué
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NB_OPERATIONS") = intNbOperations
                                        ' The header receives the 09 total and line number.
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("MONTANT_TOTAL_REMISE") = drLigne("MONTANT_TOTAL_REMISE")

                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NUM_FIN_REMISE") = inti
                                        ' The header's domiciliation and account fields are copied
                                        ' onto the end row.
                                        drLigne("DOS_BANQUE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_BANQUE")
                                        drLigne("DOS_AGENCE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_AGENCE")
                                        drLigne("DOS_SIEGE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_SIEGE")
                                        drLigne("SOC_AD1") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_AD1")
                                        drLigne("SOC_AD2") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_AD2")
                                        drLigne("SOC_CP") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_CP")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")

                                        drLigne("RAISON_SOCIALE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("RAISON_SOCIALE")

                                        drLigne("DOS_CB") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_CB")
                                        drLigne("DOS_CG") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_CG")
                                        drLigne("DOS_COMPTE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_COMPTE")
                                        drLigne("DOS_CLERIB") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_CLERIB")

                                        TableDetailFichierDeRemise.Rows.Add(drLigne)
                                        ' The count restarts at zero for the next 01 remittance.
                                        intNbOperations = 0


                                End Select

                            ' 320-character records hold operations "PI", "RF" and "CH". All three
                            ' are opened by 03 and closed by 08.
                            Case 320
                                ' Codes 03, 04, 05, 06, 07 and 08 are handled here, and any other
                                ' start adds nothing.
                                Select Case Left(strEnregistrement, 2)

                                    Case "03" 'La premiere ligne des fichiers de remises virement international / MT 101 / Image Chèques

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow


                                        ' Each 03 opens a new remittance number.
                                        lngIdRemise = lngIdRemise + 1

                                        lngNumSequence = 0

                                        ''Sauvegarde le premier enregistrement de la remise
                                        drLigne("NUM_DEBUT_REMISE") = inti

                                        ' Starts the sum of operation amounts for this remittance.
                                        ' The trailer stores this sum as MONTANT_TOTAL_REMISE.
                                        dbTotalRemise = 0

                                        ''Identifie la valeur de la ligne
                                        Select Case strCodeOperation

                                            ' "PI" reads its main account from positions 200, 201
                                            ' and 235.
                                            Case "PI"

                                                ' After the header, an 04 operation or the 08
                                                ' trailer may follow.
                                                strCodeEnregistrementAttendu = "04/08"

                                                drLigne("CODE_ENREGISTREMENT") = "03"
                                                drLigne("CODE_OPERATION") = strCodeOperation

                                                drLigne("ID_REMISE") = lngIdRemise
                                                ' The issuer number is 16 characters from position
                                                ' 238.
                                                drLigne("NUM_EMETTEUR") = Trim(Mid(strEnregistrement, 238, 16))
                                                ' TYPE_IBAN is one character from position 200, and
                                                ' the account 34 characters from position 201.
                                                drLigne("TYPE_IBAN") = Trim(Mid(strEnregistrement, 200, 1))
                                                drLigne("DOS_IBAN") = Trim(Mid(strEnregistrement, 201, 34))
                                                ' When the account type is "2", the first four
                                                ' characters of the stored value are dropped. For
                                                ' example, "ABCD1234567890" becomes "1234567890".
                                                If drLigne("TYPE_IBAN").ToString = "2" Then
                                                    ' Mid from position 5 with the full length as count
                                                    ' returns everything after the fourth character. A
                                                    ' value of four characters or fewer becomes empty.
                                                    drLigne("DOS_IBAN") = Mid(drLigne("DOS_IBAN"), 5, Len(drLigne("DOS_IBAN")))
                                                End If

                                                ' DOS_CB is set to an empty string instead of being
                                                ' left unset.
                                                drLigne("DOS_CB") = ""
                                                ' DOS_DEVISE is three characters from position 235,
                                                ' and it is the currency used in the domiciliation
                                                ' query.
                                                drLigne("DOS_DEVISE") = Trim(Mid(strEnregistrement, 235, 3))

                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                ' The file date is the creation time of the file on
                                                ' disk.
                                                drLigne("DATE_CREATION_FICHIER") = oFichier.CreationTime.ToString()
                                                ' The company name is 35 characters from position
                                                ' 19. The domiciliation match compares it with the
                                                ' full SOC_NOM.
                                                drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 19, 35))
                                                ' The remittance reference is 16 characters from
                                                ' position 173.
                                                drLigne("REF_REMISE") = Trim(Mid(strEnregistrement, 173, 16))
                                                drLigne("NUM_LIGNE") = inti

                                                ' In Visual Basic, a string compared with Nothing is
                                                ' equal to "", so both tests only skip a blank
                                                ' field. A blank date leaves DATE_REMISE unset.
                                                ' Detail rows without their own due date then copy
                                                ' that DBNull.
                                                If Trim(Mid(strEnregistrement, 310, 8)) <> "" And Trim(Mid(strEnregistrement, 310, 8)) <> Nothing Then drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 310, 8)))
                                                ' DOS_DEVISE, at position 235, is the currency used
                                                ' for the account lookup. VIR_DEVISE, at position
                                                ' 318, is the remittance currency. The two are kept
                                                ' separately.
                                                drLigne("VIR_DEVISE") = Trim(Mid(strEnregistrement, 318, 3))
                                                ' Both labels are fixed for "PI", and no lookup
                                                ' table is read.
                                                drLigne("TYPE_REMISE") = "Virement international"
                                                drLigne("TYPE_FICHIER") = "Virement international"

                                                ' A blank character at position 309 defaults to 4. A
                                                ' non-digit makes CInt raise, which ends the read
                                                ' through the Catch.
                                                If Trim(Mid(strEnregistrement, 309, 1)) = "" Then
                                                    intConfidentialite = 4
                                                Else
                                                    intConfidentialite = CInt(Trim(Mid(strEnregistrement, 309, 1)))
                                                End If


                                            ' "RF" reads the same header fields as "PI", but takes
                                            ' its main account from the second account block.
                                            Case "RF"

                                                strCodeEnregistrementAttendu = "04/08"

                                                drLigne("CODE_ENREGISTREMENT") = "03"
                                                drLigne("CODE_OPERATION") = strCodeOperation

                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("NUM_EMETTEUR") = Trim(Mid(strEnregistrement, 238, 16))
                                                ' For "RF", the main account is read from positions
                                                ' 254, 255 and 289, and positions 200, 201 and 235
                                                ' go to the _SUPL columns. For "PI", those same
                                                ' positions 200, 201 and 235 are the main account.
                                                drLigne("TYPE_IBAN") = Trim(Mid(strEnregistrement, 254, 1))
                                                ' The same type "2" rule drops the first four
                                                ' characters of both the main account and the _SUPL
                                                ' account.
                                                drLigne("DOS_IBAN") = Trim(Mid(strEnregistrement, 255, 34))
                                                If drLigne("TYPE_IBAN").ToString = "2" Then
                                                    drLigne("DOS_IBAN") = Mid(drLigne("DOS_IBAN"), 5, Len(drLigne("DOS_IBAN")))
                                                End If
                                                ' DOS_DEVISE is three characters from position 289,
                                                ' and it is the currency used in the domiciliation
                                                ' query.
                                                drLigne("DOS_DEVISE") = Trim(Mid(strEnregistrement, 289, 3))
                                                drLigne("TYPE_IBAN_SUPL") = Trim(Mid(strEnregistrement, 200, 1))
                                                drLigne("DOS_IBAN_SUPL") = Trim(Mid(strEnregistrement, 201, 34))
                                                If drLigne("TYPE_IBAN_SUPL").ToString = "2" Then
                                                    drLigne("DOS_IBAN_SUPL") = Mid(drLigne("DOS_IBAN_SUPL"), 5, Len(drLigne("DOS_IBAN_SUPL")))
                                                End If

                                                ' DOS_DEVISE_SUPL is three characters from position
                                                ' 235.
                                                drLigne("DOS_DEVISE_SUPL") = Trim(Mid(strEnregistrement, 235, 3))


                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("DATE_CREATION_FICHIER") = oFichier.CreationTime.ToString()
                                                drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 19, 35))
                                                drLigne("REF_REMISE") = Trim(Mid(strEnregistrement, 173, 16))
                                                drLigne("NUM_LIGNE") = inti

                                                If Trim(Mid(strEnregistrement, 310, 8)) <> "" And Trim(Mid(strEnregistrement, 310, 8)) <> Nothing Then drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 310, 8)))
                                                drLigne("VIR_DEVISE") = Trim(Mid(strEnregistrement, 318, 3))
                                                ' Both labels are fixed for "RF".
                                                drLigne("TYPE_REMISE") = "MT101 (SWIFT)"
                                                drLigne("TYPE_FICHIER") = "MT101 (SWIFT)"

                                                If Trim(Mid(strEnregistrement, 309, 1)) = "" Then
                                                    intConfidentialite = 4
                                                Else
                                                    intConfidentialite = CInt(Trim(Mid(strEnregistrement, 309, 1)))
                                                End If

                                            ' "CH" reads another layout: an eight-character date
                                            ' at 11, reason fields, a reference and an account
                                            ' block from position 135.
                                            Case "CH"

                                                strCodeEnregistrementAttendu = "04/08"

                                                drLigne("CODE_ENREGISTREMENT") = "03"
                                                drLigne("CODE_OPERATION") = strCodeOperation

                                                drLigne("ID_REMISE") = lngIdRemise

                                                ' The date is eight characters from position 11. A
                                                ' blank field leaves DATE_REMISE unset.
                                                If Trim(Mid(strEnregistrement, 11, 8)) <> "" And Trim(Mid(strEnregistrement, 11, 8)) <> Nothing Then drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 11, 8)))

                                                drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 19, 35))
                                                ' VIR_MOTIF1 is 14 characters from position 54, and
                                                ' VIR_MOTIF2 is 43 characters from position 68.
                                                drLigne("VIR_MOTIF1") = Trim(Mid(strEnregistrement, 54, 14))
                                                drLigne("VIR_MOTIF2") = Trim(Mid(strEnregistrement, 68, 43))

                                                ' The remittance reference is 24 characters from
                                                ' position 111.
                                                drLigne("REF_REMISE") = Trim(Mid(strEnregistrement, 111, 24))

                                                ' TYPE_IBAN is one character from position 135, and
                                                ' the account 34 characters from 136. Unlike "PI"
                                                ' and "RF", the first four characters are kept for
                                                ' type "2".
                                                drLigne("TYPE_IBAN") = Trim(Mid(strEnregistrement, 135, 1))
                                                drLigne("DOS_IBAN") = Trim(Mid(strEnregistrement, 136, 34))

                                                'Si compte Compta+BP remplit numéro de compte
                                                If CDbl(drLigne("TYPE_IBAN").ToString) = 2 Then
                                                    ' DOS_CB, DOS_CG and DOS_COMPTE are cut from the
                                                    ' start of the same span: 5, 5 and 11 characters
                                                    ' from position 136. A blank TYPE_IBAN cannot go
                                                    ' through CDbl, raises and ends the read.
                                                    drLigne("DOS_CB") = Trim(Mid(strEnregistrement, 136, 5))
                                                    drLigne("DOS_CG") = Trim(Mid(strEnregistrement, 141, 5))
                                                    drLigne("DOS_COMPTE") = Trim(Mid(strEnregistrement, 146, 11))
                                                End If

                                                ' Cheque remittances are always EUR.
                                                drLigne("VIR_DEVISE") = "EUR"
                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("DATE_CREATION_FICHIER") = oFichier.CreationTime.ToString()
                                                drLigne("NUM_LIGNE") = inti
                                                ' Both labels are fixed for "CH".
                                                drLigne("TYPE_REMISE") = "Image Chèques"
                                                drLigne("TYPE_FICHIER") = "Image Chèques"

                                            Case Else            'Code opération non valide

                                                'Erreur

                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)


                                                Exit Do

                                        End Select

                                        ''Affecte les valeurs à l'enregistement

                                        'Recupere la domicialisation
                                        lngIndexDomiciliation = -1
                                        ' An "CH" remittance with account type "2" is looked up by
                                        ' the bank, branch and account sliced from DOS_IBAN (5, 5
                                        ' and 11 characters), without currency. All other
                                        ' remittances are matched on IBAN and DOS_DEVISE.
                                        If strCodeOperation = "CH" AndAlso drLigne("TYPE_IBAN").ToString = "2" Then
                                            ' The three parts are sliced from DOS_IBAN at 1, 6 and
                                            ' 11. These are the same characters as the DOS_CB,
                                            ' DOS_CG and DOS_COMPTE values set from the record.
                                            strQuery = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_CB='" & Replace(Trim(Mid(drLigne("DOS_IBAN"), 1, 5)), "'", "''") & "' AND Domiciliation_Societe.DOS_CG='" & Replace(Trim(Mid(drLigne("DOS_IBAN"), 6, 5)), "'", "''") & "' AND Domiciliation_Societe.DOS_COMPTE='" & Replace(Trim(Mid(drLigne("DOS_IBAN"), 11, 11)), "'", "''") & "' AND domiciliation_societe.SOC_CODE=societe.SOC_CODE;"
                                        Else
                                            ' For "PI" and "RF" with type "2", DOS_IBAN has
                                            ' already lost its first four characters, so the
                                            ' shortened value is matched. For "CH" of another
                                            ' type, the trimmed 34-character field is matched.
                                            strQuery = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_IBAN='" & Replace(CStr(drLigne("DOS_IBAN")), "'", "''") & "' AND Domiciliation_Societe.DOS_DEVISE='" & Replace(CStr(drLigne("DOS_DEVISE")), "'", "''") & "' AND domiciliation_societe.SOC_CODE=societe.SOC_CODE;"
                                        End If


                                        ' The query runs against the database returned by
                                        ' ListeModule.ModuleSociete.BDD, not against BPEURO.
                                        tableIBANSociete = RecupererDonneesBase(strQuery, ListeModule.ModuleSociete.BDD(), True)

                                        If tableIBANSociete IsNot Nothing Then

                                            'Si SDB existante

                                            Select Case tableIBANSociete.Rows.Count
                                                Case Is >= 1

                                                    'Domiciliation trouvée
                                                    If tableIBANSociete.Rows.Count > 1 Then
                                                        For intIndex As Integer = 0 To tableIBANSociete.Rows.Count - 1
                                                            ' The full SOC_NOM is compared. If several names
                                                            ' match, the last one wins.
                                                            If CStr(tableIBANSociete.Rows(intIndex).Item("SOC_NOM")) = drLigne("RAISON_SOCIALE").ToString Then
                                                                lngIndexDomiciliation = intIndex
                                                            End If
                                                        Next
                                                        If lngIndexDomiciliation = -1 Then
                                                            drLigne("DOS_INTITULE") = ""
                                                            drLigne("DOS_BANQUE") = ""
                                                            drLigne("DOS_AGENCE") = ""
                                                            drLigne("DOS_NUMFAX") = ""
                                                            drLigne("DOS_SIEGE") = ""
                                                            drLigne("SOC_AD1") = ""
                                                            drLigne("SOC_AD2") = ""
                                                            drLigne("SOC_CP") = ""
                                                            drLigne("SOC_VILLE") = ""
                                                            ' Jumps to the end of the header, leaving the
                                                            ' domiciliation fields blank.
                                                            GoTo NEXT_remise_320_1
                                                        End If
                                                    Else
                                                        lngIndexDomiciliation = 0
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_INTITULE") Is System.DBNull.Value Then
                                                        drLigne("DOS_INTITULE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_INTITULE")
                                                    Else
                                                        drLigne("DOS_INTITULE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_BANQUE") Is System.DBNull.Value Then
                                                        drLigne("DOS_BANQUE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_BANQUE")
                                                    Else
                                                        drLigne("DOS_BANQUE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_AGENCE") Is System.DBNull.Value Then
                                                        drLigne("DOS_AGENCE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_AGENCE")
                                                    Else
                                                        drLigne("DOS_AGENCE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_NUMFAX") Is System.DBNull.Value Then
                                                        drLigne("DOS_NUMFAX") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_NUMFAX")
                                                    Else
                                                        drLigne("DOS_NUMFAX") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_SIEGE") Is System.DBNull.Value Then
                                                        drLigne("DOS_SIEGE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_SIEGE")
                                                    Else
                                                        drLigne("DOS_SIEGE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD1") Is System.DBNull.Value Then
                                                        drLigne("SOC_AD1") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD1")
                                                    Else
                                                        drLigne("SOC_AD1") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD2") Is System.DBNull.Value Then
                                                        drLigne("SOC_AD2") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD2")
                                                    Else
                                                        drLigne("SOC_AD2") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_CP") Is System.DBNull.Value Then
                                                        drLigne("SOC_CP") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_CP")
                                                    Else
                                                        drLigne("SOC_CP") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE") Is System.DBNull.Value Then
                                                        drLigne("SOC_VILLE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE")
                                                    Else
                                                        drLigne("SOC_VILLE") = ""
                                                    End If

                                                ' No domiciliation found: the fields are blank
                                                ' strings and no acceptance value is set, as in the
                                                ' 240-character headers.
                                                Case 0
                                                    'Domiciliation non trouvée dans la base
                                                    drLigne("DOS_INTITULE") = ""
                                                    drLigne("DOS_BANQUE") = ""
                                                    drLigne("DOS_AGENCE") = ""
                                                    drLigne("DOS_NUMFAX") = ""
                                                    drLigne("DOS_SIEGE") = ""
                                                    drLigne("SOC_AD1") = ""
                                                    drLigne("SOC_AD2") = ""
                                                    drLigne("SOC_CP") = ""
                                                    drLigne("SOC_VILLE") = ""
                                            End Select
                                        End If
NEXT_remise_320_1:

                                        ''Etat de conformité de l'enregistrement

                                        drLigne("RAPPORT_CONFORMITE_REMISE") = strErreur

                                        drLigne("ID_LOT_OPERATION") = lngNumSequence

                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' 04 rows read TYPE_FICHIER, SOC_VILLE, TYPE_REMISE,
                                        ' DATE_REMISE and VIR_DEVISE through this index, and write
                                        ' VIR_NBDECIMALES back through it.
                                        lngIndexEnregistrementRE = TableDetailFichierDeRemise.Rows.Count - 1

                                    ' An 04 is one operation. It also becomes the row onto which a
                                    ' following 07 writes its reference lines.
                                    Case "04"

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow

                                        ' Sequence numbers run 1, 2, 3 over the 04 lines. The 05,
                                        ' 06 and 07 records do not advance them.
                                        lngNumSequence = lngNumSequence + 1

                                        'Le type de fichier de remise est determiné dans le 03
                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")


                                        ''Identifie la valeur de la ligne
                                        Select Case strCodeOperation

                                            ' "PI" and "RF" share one operation layout.
                                            Case "PI", "RF"     'Virement international

                                                ' Operation rows of this format are stored with code
                                                ' "04", as in the 240-character format.
                                                drLigne("CODE_ENREGISTREMENT") = "04"
                                                drLigne("CODE_OPERATION") = strCodeOperation
                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence

                                                ' The counterparty name is 35 characters from
                                                ' position 46.
                                                drLigne("NOM_OPERANT") = Trim(Mid(strEnregistrement, 46, 35))


                                                ' TYPE_IBAN is one character from position 11, and
                                                ' the counterparty account 34 characters from
                                                ' position 12.
                                                drLigne("TYPE_IBAN") = Trim(Mid(strEnregistrement, 11, 1))
                                                drLigne("IBAN_OPERANT") = Trim(Mid(strEnregistrement, 12, 34))

                                                'Si compte Compta+BP
                                                If drLigne("TYPE_IBAN").ToString = "2" Then drLigne("IBAN_OPERANT") = Mid(drLigne("IBAN_OPERANT"), 5, Len(drLigne("IBAN_OPERANT")))

                                                ' The operation reference is 16 characters from
                                                ' position 205.
                                                drLigne("REF_OPERATION") = Trim(Mid(strEnregistrement, 205, 16))
                                                ' The digit at position 240 is passed as the number
                                                ' of decimals, so the same 14 digits are scaled
                                                ' differently from one record to the next.
                                                drLigne("MONTANT_OPERATION") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 226, 14))), CInt(Trim(Mid(strEnregistrement, 240, 1))))
                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")


                                                ' A blank due date falls back to the header's
                                                ' DATE_REMISE.
                                                If Trim(Mid(strEnregistrement, 310, 8)) <> "" And Trim(Mid(strEnregistrement, 310, 8)) <> Nothing Then
                                                    ' An operation date is eight characters from
                                                    ' position 310.
                                                    drLigne("DATE_ECHEANCE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 310, 8)))
                                                Else
                                                    drLigne("DATE_ECHEANCE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DATE_REMISE")
                                                End If


                                                ' CODE_ECO is three characters from position 242.
                                                drLigne("CODE_ECO") = Trim(Mid(strEnregistrement, 242, 3))

                                                ' When intConfidentialite is 1 or 3, the operation
                                                ' takes the header currency instead of its own field
                                                ' at position 318.
                                                If intConfidentialite = 1 OrElse intConfidentialite = 3 Then
                                                    drLigne("VIR_DEVISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("VIR_DEVISE")
                                                Else
                                                    drLigne("VIR_DEVISE") = Trim(Mid(strEnregistrement, 318, 3))
                                                End If

                                                ' The first operation fixes the remittance currency,
                                                ' and any later different one sets
                                                ' bolerrorVirDevise. The trailer reads both, and
                                                ' both are cleared after each trailer.
                                                If strVirDevise = "" Then
                                                    ' If the first currency is blank, strVirDevise stays
                                                    ' empty and the next operation's currency becomes
                                                    ' the reference.
                                                    strVirDevise = drLigne("VIR_DEVISE")
                                                Else
                                                    If strVirDevise <> drLigne("VIR_DEVISE").ToString Then bolerrorVirDevise = True
                                                End If

                                                ' A blank character at position 221 is stored as
                                                ' "T".
                                                If Trim(Mid(strEnregistrement, 221, 1)) <> "" Then
                                                    drLigne("REF_TIRE") = Trim(Mid(strEnregistrement, 221, 1))

                                                Else
                                                    drLigne("REF_TIRE") = "T"
                                                End If


                                                ' The decimal count is stored as the raw character
                                                ' from position 240, the same one used to scale the
                                                ' amount.
                                                drLigne("VIR_NBDECIMALES") = Trim(Mid(strEnregistrement, 240, 1))
                                                ' Sums the stored amount, so CDbl must be able to
                                                ' read back what TransmissionFormaterMontant stored.
                                                dbTotalRemise = dbTotalRemise + CDbl(drLigne("MONTANT_OPERATION"))

                                                ' In this format, the CODE_REGLEMENT and CODE_FRAIS
                                                ' views are loaded at the first 04 of the file, not
                                                ' at the header. bolFirst also blocks them if an
                                                ' earlier 160-character header already set it.
                                                If bolFirst Then

                                                    ' CODE_REGLEMENT and CODE_FRAIS are both read from
                                                    ' the BPEURO database and sorted on Code so that
                                                    ' Find can be used.
                                                    strQuery = "SELECT * FROM CODE_REGLEMENT;"
                                                    tableTypeRemise = RecupererDonneesBase(strQuery, ListeBDD.BPEURO, True)
                                                    viewTypeRemise = New DataView(tableTypeRemise)
                                                    viewTypeRemise.Sort = "Code"

                                                    strQuery = "SELECT * FROM CODE_FRAIS;"
                                                    tableCodeFrais = RecupererDonneesBase(strQuery, ListeBDD.BPEURO, True)
                                                    viewCodeFrais = New DataView(tableCodeFrais)
                                                    viewCodeFrais.Sort = "Code"

                                                    bolFirst = False

                                                End If
                                                ' The value "F" is looked up as "0". Every other
                                                ' character at position 247 is used unchanged.
                                                lngIndexTypeOperation = viewTypeRemise.Find(IIf(Trim(Mid(strEnregistrement, 247, 1)) = "F", "0", Trim(Mid(strEnregistrement, 247, 1))))

                                                If lngIndexTypeOperation <> -1 Then
                                                    ' The Libelle of the matching row is stored as
                                                    ' MODE_REG_TEXT.
                                                    drLigne("MODE_REG_TEXT") = viewTypeRemise(lngIndexTypeOperation).Item("Libelle")
                                                End If

                                                ' The fee code is two characters from position 248.
                                                lngIndexCodeFrais = viewCodeFrais.Find(Trim(Mid(strEnregistrement, 248, 2)))
                                                If lngIndexCodeFrais <> -1 Then

                                                    drLigne("CODE_FRAIS_TEXT") = viewCodeFrais(lngIndexCodeFrais).Item("Libelle")

                                                End If
                                                ' The header's decimal count is overwritten by each
                                                ' operation, so it ends with the value of the last
                                                ' 04.
                                                TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("VIR_NBDECIMALES") = drLigne("VIR_NBDECIMALES")
                                                ' After an international operation, a 05, 06, 07 or
                                                ' the 08 trailer may follow, but not another 04
                                                ' directly.
                                                strCodeEnregistrementAttendu = "05/06/07/08"

                                            ' "CH" operations read a cheque layout, and their
                                            ' amounts add to the same remittance sum.
                                            Case "CH"

                                                drLigne("CODE_ENREGISTREMENT") = "04"
                                                drLigne("CODE_OPERATION") = strCodeOperation
                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence

                                                ' The value date is eight characters from position
                                                ' 11.
                                                If Trim(Mid(strEnregistrement, 11, 8)) <> "" And Trim(Mid(strEnregistrement, 11, 8)) <> Nothing Then drLigne("DATE_VALEUR") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 11, 8)))
                                                ' The three reason fields are 7, 12 and 12
                                                ' characters, from positions 20, 27 and 39.
                                                drLigne("VIR_MOTIF1") = Trim(Mid(strEnregistrement, 20, 7))
                                                drLigne("VIR_MOTIF2") = Trim(Mid(strEnregistrement, 27, 12))
                                                drLigne("VIR_MOTIF3") = Trim(Mid(strEnregistrement, 39, 12))
                                                ' "CH" operation dates are 8 characters wide and
                                                ' optional. A blank field leaves the column unset.
                                                If Trim(Mid(strEnregistrement, 86, 8)) <> "" And Trim(Mid(strEnregistrement, 86, 8)) <> Nothing Then drLigne("DATE_CREATION") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 86, 8)))
                                                ' REF_TIREUR is 24 characters from position 94.
                                                drLigne("REF_TIREUR") = Trim(Mid(strEnregistrement, 94, 24))

                                                ' The cheque amount is 12 characters from position
                                                ' 118, with 2 decimals.
                                                drLigne("MONTANT_OPERATION") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 118, 12))), 2)
                                                ' The acceptance character is stored raw for cheque
                                                ' images, not mapped to a label.
                                                drLigne("ACCEPTATION_OPERATION") = Trim(Mid(strEnregistrement, 130, 1))

                                                ' REF_TIRE is 31 characters from position 134.
                                                drLigne("REF_TIRE") = Trim(Mid(strEnregistrement, 134, 31))
                                                drLigne("VIR_DEVISE") = "EUR"
                                                ' Cheque rows carry the file's creation time from
                                                ' disk and their own line number.
                                                drLigne("DATE_CREATION_FICHIER") = oFichier.CreationTime.ToString()
                                                drLigne("NUM_LIGNE") = inti


                                                drLigne("TYPE_REMISE") = "Image Chèques"
                                                drLigne("TYPE_FICHIER") = "Image Chèques"


                                                ' Cheque amounts add to the same remittance sum as
                                                ' international transfers.
                                                dbTotalRemise = dbTotalRemise + CDbl(drLigne("MONTANT_OPERATION"))

                                                ' After a cheque, another cheque or the trailer may
                                                ' follow. 05, 06 and 07 are not allowed.
                                                strCodeEnregistrementAttendu = "04/08"

                                            Case Else            'Code opération non valide

                                                'Erreur
                                                strErreur = "Erreur : le code opération n'est pas valide."
                                                TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)

                                                Exit Do

                                        End Select

                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        intNbOperations = intNbOperations + 1

                                        intNbOperation = intNbOperation + 1

                                        'Conserve l'index de l'enregistrement
                                        lngIndexEnregistrementDE = TableDetailFichierDeRemise.Rows.Count - 1


                                    ' A 05 adds no row. It fills two columns of the operation just
                                    ' before it.
                                    Case "05" 'Contact Internet Banque distante

                                        ' After a 05, a new operation, a 06, a 07 or the trailer
                                        ' may follow.
                                        strCodeEnregistrementAttendu = "04/06/07/08"

                                        ' The bank name and country go onto the last row in the
                                        ' table, which is the 04 just before.
                                        TableDetailFichierDeRemise.Rows(TableDetailFichierDeRemise.Rows.Count - 1).Item("NOM_BANQUE_OPERANT") = Trim(Mid(strEnregistrement, 11, 35))
                                        ' NOM_BANQUE_OPERANT is 35 characters from position 11,
                                        ' and CODE_PAYS two characters from position 162.
                                        TableDetailFichierDeRemise.Rows(TableDetailFichierDeRemise.Rows.Count - 1).Item("CODE_PAYS") = Trim(Mid(strEnregistrement, 162, 2))

                                    Case "06" ' Type Libellé long

                                        ' The content of an 06 record is not stored. It only
                                        ' changes the codes allowed next.
                                        strCodeEnregistrementAttendu = "04/07/08"


                                    ' A 07 adds no row. It writes four reference lines onto the
                                    ' last 04.
                                    Case "07"

                                        ' After a 07, only a new operation or the trailer may
                                        ' follow.
                                        strCodeEnregistrementAttendu = "04/08"

                                        ' The four 35-character reference lines overwrite
                                        ' VIR_MOTIF1 to VIR_MOTIF4 on the row at
                                        ' lngIndexEnregistrementDE.
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("VIR_MOTIF1") = Trim(Mid(strEnregistrement, 11, 35))
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("VIR_MOTIF2") = Trim(Mid(strEnregistrement, 46, 35))
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("VIR_MOTIF3") = Trim(Mid(strEnregistrement, 81, 35))
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("VIR_MOTIF4") = Trim(Mid(strEnregistrement, 116, 35))

                                    ' The 08 closes an international or cheque remittance.
                                    Case "08"

                                        strCodeEnregistrementAttendu = "03"

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow
                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")
                                        ' The trailer takes the next sequence number after the
                                        ' last 04.
                                        lngNumSequence = lngNumSequence + 1

                                        ''Identifie la valeur de la ligne
                                        Select Case strCodeOperation

                                            ' "PI" and "RF" trailers store the computed sum as the
                                            ' total, not a figure read from the record.
                                            Case "PI", "RF"     'Virement international

                                                drLigne("CODE_ENREGISTREMENT") = "08"
                                                drLigne("CODE_OPERATION") = strCodeOperation
                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence

                                                ' The trailer amount is 18 characters and is passed
                                                ' with 0 decimals, unlike the operation amounts.
                                                drLigne("MONTANT_OPERATION") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 254, 18))), 0)
                                                ' The total is the computed sum of the 04 amounts.
                                                ' The trailer's own figure is kept in
                                                ' MONTANT_OPERATION, and both are copied onto the
                                                ' header row.
                                                drLigne("MONTANT_TOTAL_REMISE") = dbTotalRemise

                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")

                                                ' NB_OPERATIONS is the number of 04 lines counted.
                                                drLigne("NB_OPERATIONS") = intNbOperations

                                                ' Mixed currencies give "1" and leave VIR_DEVISE
                                                ' unset. A single currency gives "0" and stores it.
                                                If bolerrorVirDevise Then
                                                    ' For example, operations in EUR, EUR and USD give
                                                    ' "1" and no VIR_DEVISE on the trailer. Three EUR
                                                    ' operations give "0" and "EUR".
                                                    drLigne("ACCEPTATION_OPERATION") = "1"
                                                Else
                                                    drLigne("ACCEPTATION_OPERATION") = "0"
                                                    drLigne("VIR_DEVISE") = strVirDevise
                                                End If

                                                ' The header receives the count, the computed total,
                                                ' the trailer's own figure and the end line.
                                                TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NB_OPERATIONS") = intNbOperations
                                                TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("MONTANT_TOTAL_REMISE") = drLigne("MONTANT_TOTAL_REMISE")
                                                TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("MONTANT_OPERATION") = drLigne("MONTANT_OPERATION")
                                                TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NUM_FIN_REMISE") = inti

                                            ' A cheque trailer repeats the header fields from its
                                            ' own record and overwrites them on the new row, but
                                            ' not on the header.
                                            Case "CH"

                                                drLigne("CODE_ENREGISTREMENT") = "08"
                                                drLigne("CODE_OPERATION") = strCodeOperation
                                                drLigne("NOM_FICHIER") = oFichier.Name
                                                drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                                drLigne("ID_REMISE") = lngIdRemise
                                                drLigne("ID_LOT_OPERATION") = lngNumSequence
                                                ' The cheque trailer reads the same positions as its
                                                ' header: the date at 11, the name at 19, the
                                                ' reasons at 54 and 68, the reference at 111 and the
                                                ' account at 135 and 136.
                                                If Trim(Mid(strEnregistrement, 11, 8)) <> "" And Trim(Mid(strEnregistrement, 11, 8)) <> Nothing Then drLigne("DATE_REMISE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 11, 8)))
                                                drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 19, 35))
                                                drLigne("VIR_MOTIF1") = Trim(Mid(strEnregistrement, 54, 14))
                                                drLigne("VIR_MOTIF2") = Trim(Mid(strEnregistrement, 68, 43))

                                                drLigne("REF_REMISE") = Trim(Mid(strEnregistrement, 111, 24))

                                                drLigne("TYPE_IBAN") = Trim(Mid(strEnregistrement, 135, 1))
                                                drLigne("DOS_IBAN") = Trim(Mid(strEnregistrement, 136, 34))

                                                drLigne("VIR_DEVISE") = "EUR"

                                                ' The cheque total is 12 characters from position
                                                ' 173. It is read from the record, not computed.
                                                drLigne("MONTANT_TOTAL_REMISE") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 173, 12))), 2)
                                                drLigne("TYPE_REMISE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_REMISE")
                                                ' The trailer row keeps the count read from position
                                                ' 186, while the header row receives the count of 04
                                                ' lines actually read.
                                                drLigne("NB_OPERATIONS") = Trim(Mid(strEnregistrement, 186, 5))

                                                ' The header's NB_OPERATIONS is the number of 04
                                                ' lines counted.
                                                TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NB_OPERATIONS") = intNbOperations
                                                TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("MONTANT_TOTAL_REMISE") = drLigne("MONTANT_TOTAL_REMISE")
                                                TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NUM_FIN_REMISE") = inti

                                        End Select


                                        ' This Select has no Case Else. Under another operation
                                        ' code, the trailer row is still added with only the
                                        ' fields copied from the header.
                                        drLigne("DOS_BANQUE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_BANQUE")
                                        ' The header's domiciliation fields are copied onto the
                                        ' trailer.
                                        drLigne("DOS_AGENCE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_AGENCE")
                                        drLigne("DOS_SIEGE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_SIEGE")
                                        drLigne("SOC_AD1") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_AD1")
                                        drLigne("SOC_AD2") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_AD2")
                                        drLigne("SOC_CP") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_CP")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")

                                        drLigne("RAISON_SOCIALE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("RAISON_SOCIALE")


                                        ' DOS_IBAN is copied from the header, replacing the value
                                        ' that a cheque trailer read from its own record.
                                        drLigne("DOS_IBAN") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_IBAN")

                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' Per-remittance state is cleared, so the next 03 starts
                                        ' with no currency, no count and no confidentiality value.
                                        intNbOperations = 0
                                        intConfidentialite = 0
                                        strVirDevise = ""
                                        bolerrorVirDevise = False

                                End Select

                            ' 400-character records form one format, opened by "H " and closed by
                            ' "T ". FO beneficiaries come in between, each followed by its EC
                            ' operations, FC contacts and FA lines.
                            Case 400

                                ' Codes other than "H ", "FO", "FC", "EC", "FA" and "T " add no
                                ' row and raise no error.
                                Select Case Left(strEnregistrement, 2)


                                    ' The 400-character format opens with "H ". Its header is
                                    ' stored with code "03", like the other formats.
                                    Case "H "


                                        ' After the header, only a beneficiary or the closing T
                                        ' may follow.
                                        strCodeEnregistrementAttendu = "FO/T "

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow

                                        ''Sauvegarde le premier enregistrement de la remise
                                        lngIdRemise = lngIdRemise + 1

                                        lngNumSequence = 0
                                        drLigne("NUM_DEBUT_REMISE") = inti

                                        ' In this format dbTotalRemise is the sum for one
                                        ' beneficiary. It is reset here and at each FO.
                                        dbTotalRemise = 0

                                        ' CODE_OPERATION holds strCodeOperation unchanged. This
                                        ' format has no inner Select on it, so no operation code
                                        ' is rejected here.
                                        drLigne("CODE_ENREGISTREMENT") = "03"
                                        drLigne("CODE_OPERATION") = strCodeOperation

                                        drLigne("ID_REMISE") = lngIdRemise
                                        ' The 34-character account at position 107 is stored
                                        ' untrimmed first, and the test checks its first four
                                        ' characters before either branch trims it.
                                        drLigne("DOS_IBAN") = Mid(strEnregistrement, 107, 34)
                                        ' Blank first four characters give type "1", anything else
                                        ' gives type "2". The value is trimmed in both cases.
                                        If Trim(Left(drLigne("DOS_IBAN"), 4)) = "" Then
                                            drLigne("TYPE_IBAN") = "1"
                                            drLigne("DOS_IBAN") = Trim(Mid(strEnregistrement, 107, 34))
                                        Else
                                            drLigne("TYPE_IBAN") = "2"
                                            drLigne("DOS_IBAN") = Trim(Mid(strEnregistrement, 107, 34))
                                        End If

                                        ' The same three characters at position 69 are stored both
                                        ' as DOS_DEVISE for the lookup and as VIR_DEVISE.
                                        drLigne("DOS_DEVISE") = Trim(Mid(strEnregistrement, 69, 3))
                                        drLigne("NOM_FICHIER") = oFichier.Name
                                        drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName
                                        ' The date is read as yymmdd at position 35, with "20" put
                                        ' before the year. A non-numeric part makes CInt raise,
                                        ' which ends the read.
                                        drLigne("DATE_CREATION_FICHIER") = DateSerial(CInt("20" & Mid(strEnregistrement, 35, 2)), CInt(Mid(strEnregistrement, 37, 2)), CInt(Mid(strEnregistrement, 39, 2)))
                                        ' The company name is 35 characters from position 72, and
                                        ' the reference 7 characters from position 59.
                                        drLigne("RAISON_SOCIALE") = Trim(Mid(strEnregistrement, 72, 35))
                                        drLigne("REF_REMISE") = Trim(Mid(strEnregistrement, 59, 7))
                                        drLigne("NUM_LIGNE") = inti
                                        drLigne("VIR_DEVISE") = Trim(Mid(strEnregistrement, 69, 3))
                                        ' Both labels are fixed for this format.
                                        drLigne("TYPE_REMISE") = "Virement commercial"
                                        drLigne("TYPE_FICHIER") = "Virement commercial"

                                        ''Affecte les valeurs à l'enregistement

                                        'Recupere la domicialisation
                                        lngIndexDomiciliation = -1

                                        ' Looked up by IBAN and currency only. Two spaces in the
                                        ' SQL text do not change the query.
                                        strQuery = "SELECT * FROM Domiciliation_Societe, Societe WHERE Domiciliation_Societe.DOS_IBAN='" & Replace(drLigne("DOS_IBAN").ToString, "'", "''") & "' AND Domiciliation_Societe.DOS_DEVISE='" & Replace(CStr(drLigne("DOS_DEVISE")), "'", "''") & "'  AND Domiciliation_Societe.SOC_CODE=societe.SOC_CODE;"
                                        tableIBANSociete = RecupererDonneesBase(strQuery, ListeModule.ModuleSociete.BDD(), True)

                                        If tableIBANSociete IsNot Nothing Then

                                            'Si SDB existante

                                            Select Case tableIBANSociete.Rows.Count
                                                Case Is >= 1

                                                    'Domiciliation trouvée
                                                    If tableIBANSociete.Rows.Count > 1 Then
                                                        For intIndex As Integer = 0 To tableIBANSociete.Rows.Count - 1
                                                            ' The full SOC_NOM is compared. If several names
                                                            ' match, the last one wins.
                                                            If CStr(tableIBANSociete.Rows(intIndex).Item("SOC_NOM")) = drLigne("RAISON_SOCIALE").ToString Then
                                                                lngIndexDomiciliation = intIndex
                                                            End If
                                                        Next
                                                        If lngIndexDomiciliation = -1 Then
                                                            drLigne("DOS_INTITULE") = ""
                                                            drLigne("DOS_BANQUE") = ""
                                                            drLigne("DOS_AGENCE") = ""
                                                            drLigne("DOS_NUMFAX") = ""
                                                            drLigne("DOS_SIEGE") = ""
                                                            drLigne("SOC_AD1") = ""
                                                            drLigne("SOC_AD2") = ""
                                                            drLigne("SOC_CP") = ""
                                                            drLigne("SOC_VILLE") = ""
                                                            ' Jumps to the end of the header, leaving the
                                                            ' domiciliation fields blank.
                                                            GoTo NEXT_remise_400_3
                                                        End If
                                                    Else
                                                        lngIndexDomiciliation = 0
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_INTITULE") Is System.DBNull.Value Then
                                                        drLigne("DOS_INTITULE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_INTITULE")
                                                    Else
                                                        drLigne("DOS_INTITULE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_BANQUE") Is System.DBNull.Value Then
                                                        drLigne("DOS_BANQUE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_BANQUE")
                                                    Else
                                                        drLigne("DOS_BANQUE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_AGENCE") Is System.DBNull.Value Then
                                                        drLigne("DOS_AGENCE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_AGENCE")
                                                    Else
                                                        drLigne("DOS_AGENCE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_NUMFAX") Is System.DBNull.Value Then
                                                        drLigne("DOS_NUMFAX") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_NUMFAX")
                                                    Else
                                                        drLigne("DOS_NUMFAX") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_SIEGE") Is System.DBNull.Value Then
                                                        drLigne("DOS_SIEGE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("DOS_SIEGE")
                                                    Else
                                                        drLigne("DOS_SIEGE") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD1") Is System.DBNull.Value Then
                                                        drLigne("SOC_AD1") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD1")
                                                    Else
                                                        drLigne("SOC_AD1") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD2") Is System.DBNull.Value Then
                                                        drLigne("SOC_AD2") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_AD2")
                                                    Else
                                                        drLigne("SOC_AD2") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_CP") Is System.DBNull.Value Then
                                                        drLigne("SOC_CP") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_CP")
                                                    Else
                                                        drLigne("SOC_CP") = ""
                                                    End If
                                                    If Not tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE") Is System.DBNull.Value Then
                                                        drLigne("SOC_VILLE") = tableIBANSociete.Rows(lngIndexDomiciliation).Item("SOC_VILLE")
                                                    Else
                                                        drLigne("SOC_VILLE") = ""
                                                    End If

                                                ' No domiciliation: the fields are blank and no
                                                ' acceptance value is set.
                                                Case 0
                                                    'Domiciliation non trouvée dans la base
                                                    drLigne("DOS_INTITULE") = ""
                                                    drLigne("DOS_BANQUE") = ""
                                                    drLigne("DOS_AGENCE") = ""
                                                    drLigne("DOS_NUMFAX") = ""
                                                    drLigne("DOS_SIEGE") = ""
                                                    drLigne("SOC_AD1") = ""
                                                    drLigne("SOC_AD2") = ""
                                                    drLigne("SOC_CP") = ""
                                                    drLigne("SOC_VILLE") = ""
                                            End Select
                                        End If
NEXT_remise_400_3:
                                        drLigne("RAPPORT_CONFORMITE_REMISE") = strErreur
                                        drLigne("ID_LOT_OPERATION") = lngNumSequence

                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' The FO, FC, EC, FA and T rows read TYPE_FICHIER,
                                        ' SOC_VILLE and other fields through this index.
                                        lngIndexEnregistrementRE = TableDetailFichierDeRemise.Rows.Count - 1

                                    ' An "FO" record opens a beneficiary. It first closes the
                                    ' previous one by writing the sum and count of its EC lines
                                    ' onto the previous FO row. It then becomes the row that later
                                    ' EC lines copy from.
                                    Case "FO"

                                        ' After an FO, only an FC contact or an EC operation may
                                        ' follow. Another FO or the T needs at least one of them
                                        ' first.
                                        strCodeEnregistrementAttendu = "FC/EC"

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow


                                        ' intNumSequence counts FO records and is never reset in
                                        ' this method, so the numbering runs on across the
                                        ' remittances of one file.
                                        intNumSequence = intNumSequence + 1


                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")
                                        ' FO rows carry the header's file date, since they have
                                        ' none of their own.
                                        drLigne("DATE_CREATION_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DATE_CREATION_FICHIER")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")

                                        ' The record codes are stored under the numbers of the
                                        ' other formats: FO as "04", FC as "05", EC as "06", FA as
                                        ' "07" and T as "08".
                                        drLigne("CODE_ENREGISTREMENT") = "04"
                                        drLigne("CODE_OPERATION") = strCodeOperation

                                        drLigne("NOM_FICHIER") = oFichier.Name
                                        drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName


                                        drLigne("ID_REMISE") = lngIdRemise
                                        ' The first FO of a file gets 1 and the second gets 2,
                                        ' counting across all remittances of the file.
                                        drLigne("NUM_SEQUENCE") = intNumSequence


                                        ' SIREN_OPERANT is 16 characters from position 3.
                                        drLigne("SIREN_OPERANT") = Trim(Mid(strEnregistrement, 3, 16))

                                        ' LIBELLE_OPERATION is 32 characters from position 37.
                                        drLigne("LIBELLE_OPERATION") = Trim(Mid(strEnregistrement, 37, 32))

                                        ' The first address line is 32 characters from position
                                        ' 69.
                                        drLigne("ADRESSE_OPERANT") = Trim(Mid(strEnregistrement, 69, 32))

                                        ' Up to four further address lines are joined with CRLF,
                                        ' and blank ones are skipped.
                                        If Trim(Mid(strEnregistrement, 101, 32)) <> "" Then drLigne("ADRESSE_OPERANT") = drLigne("ADRESSE_OPERANT").ToString() & vbCrLf & Trim(Mid(strEnregistrement, 101, 32))
                                        ' For example, with "A" at 69, "B" at 133 and the other
                                        ' lines blank, ADRESSE_OPERANT becomes "A", CR LF, "B".
                                        If Trim(Mid(strEnregistrement, 133, 32)) <> "" Then drLigne("ADRESSE_OPERANT") = drLigne("ADRESSE_OPERANT").ToString() & vbCrLf & Trim(Mid(strEnregistrement, 133, 32))
                                        If Trim(Mid(strEnregistrement, 165, 32)) <> "" Then drLigne("ADRESSE_OPERANT") = drLigne("ADRESSE_OPERANT").ToString() & vbCrLf & Trim(Mid(strEnregistrement, 165, 32))
                                        If Trim(Mid(strEnregistrement, 197, 32)) <> "" Then drLigne("ADRESSE_OPERANT") = drLigne("ADRESSE_OPERANT").ToString() & vbCrLf & Trim(Mid(strEnregistrement, 197, 32))

                                        ' The new row's DBNull gives "" through ToString, so the
                                        ' column ends up holding just the field.
                                        drLigne("CODE_POSTAL_OPERANT") = drLigne("CODE_POSTAL_OPERANT").ToString() & Trim(Mid(strEnregistrement, 232, 5))

                                        ' The city is 23 characters from position 237, and the
                                        ' postal code five characters from position 232.
                                        drLigne("VILLE_OPERANT") = drLigne("VILLE_OPERANT").ToString() & Trim(Mid(strEnregistrement, 237, 23))

                                        ' Unlike the other formats, bank, branch, account and key
                                        ' are joined without spaces, up to 5 + 5 + 11 + 2 = 23
                                        ' characters.
                                        drLigne("RIB_OPERANT") = Trim(Mid(strEnregistrement, 261, 5)) & Trim(Mid(strEnregistrement, 266, 5)) & Trim(Mid(strEnregistrement, 271, 11)) & Trim(Mid(strEnregistrement, 282, 2))

                                        ' The country code is three characters from position 339.
                                        drLigne("CODE_PAYS") = Trim(Mid(strEnregistrement, 339, 3))

                                        drLigne("NUM_LIGNE") = inti

                                        ' The new row is added before the previous beneficiary is
                                        ' closed. lngIndexEnregistrementDE still points at the
                                        ' previous FO when its totals are written.
                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' 0 means no beneficiary is open yet in this remittance,
                                        ' so there is nothing to close.
                                        If lngIndexEnregistrementDE <> 0 Then
                                            ' For example, a beneficiary with EC amounts of 100.00
                                            ' and 50.00 gets MONTANT_A_PAYER 150 and NB_OPERATIONS
                                            ' 2 on its FO row.
                                            TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("MONTANT_A_PAYER") = dbTotalRemise
                                            TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("NB_OPERATIONS") = intNbOperations
                                        End If

                                        ' From here on, EC lines copy their beneficiary details
                                        ' from this row, and the next FO or T writes totals to it.
                                        lngIndexEnregistrementDE = TableDetailFichierDeRemise.Rows.Count - 1

                                        ' The sum and count restart for the beneficiary just
                                        ' opened.
                                        dbTotalRemise = 0
                                        intNbOperations = 0


                                    ' An FC line adds a contact row under the current beneficiary.
                                    ' It does not change lngNumSequence, the counts or the total.
                                    Case "FC"  ' Enregistrement FC

                                        ' After an FC, another EC, a new FO or the T record may
                                        ' follow.
                                        strCodeEnregistrementAttendu = "EC/FO/T "

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow

                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")

                                        drLigne("CODE_ENREGISTREMENT") = "05"
                                        drLigne("CODE_OPERATION") = strCodeOperation

                                        drLigne("NOM_FICHIER") = oFichier.Name
                                        drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName


                                        drLigne("ID_REMISE") = lngIdRemise
                                        ' FC rows share the intNumSequence of the beneficiary they
                                        ' follow.
                                        drLigne("NUM_SEQUENCE") = intNumSequence

                                        ' CTC_EMAIL is 16 characters from position 3.
                                        drLigne("CTC_EMAIL") = Trim(Mid(strEnregistrement, 3, 16))


                                        drLigne("NUM_LIGNE") = inti

                                        ' The contact row is added without changing any counter or
                                        ' total.
                                        TableDetailFichierDeRemise.Rows.Add(drLigne)


                                    ' An EC line is one operation of the current beneficiary. It
                                    ' is counted both in intNbOperations for the beneficiary and
                                    ' in intNbOperation for the file.
                                    Case "EC"  ' Enregistrement EC

                                        ' After an EC, another EC, an FA, a new FO or the T record
                                        ' may follow.
                                        strCodeEnregistrementAttendu = "EC/FO/FA/T "

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow
                                        ' In this format lngNumSequence advances only on EC lines.
                                        ' FO, FC, FA and T rows reuse the current value, so an FA
                                        ' shares the number of the EC before it.
                                        lngNumSequence = lngNumSequence + 1

                                        'Le type de fichier de remise est determiné dans le 03
                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")

                                        drLigne("CODE_ENREGISTREMENT") = "06"
                                        drLigne("CODE_OPERATION") = strCodeOperation

                                        drLigne("NOM_FICHIER") = oFichier.Name
                                        drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                        drLigne("ID_REMISE") = lngIdRemise
                                        drLigne("NUM_SEQUENCE") = intNumSequence
                                        drLigne("ID_LOT_OPERATION") = lngNumSequence

                                        ' The reference is ten characters from position 3.
                                        drLigne("REF_OPERATION") = Trim(Mid(strEnregistrement, 3, 10))
                                        ' The due date is eight characters from position 13, with
                                        ' no blank test.
                                        drLigne("DATE_ECHEANCE") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 13, 8)))
                                        ' VIR_MOTIF1 and VIR_MOTIF2 are 70 characters each, from
                                        ' positions 65 and 135.
                                        drLigne("VIR_MOTIF1") = Trim(Mid(strEnregistrement, 65, 70))
                                        drLigne("VIR_MOTIF2") = Trim(Mid(strEnregistrement, 135, 70))

                                        ' The amount is the last 15 characters of the
                                        ' 400-character line.
                                        drLigne("MONTANT_OPERATION") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 386, 15))), 2)
                                        ' Every EC is stored as EUR, whatever the header currency.
                                        drLigne("VIR_DEVISE") = "EUR"

                                        drLigne("NUM_LIGNE") = inti

                                        'Ajout des infos bénéficiaires dans les opérations
                                        If lngIndexEnregistrementDE <> 0 Then
                                            ' An EC that comes before any FO of the remittance
                                            ' leaves these beneficiary columns unset.
                                            drLigne("SIREN_OPERANT") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("SIREN_OPERANT")
                                            drLigne("LIBELLE_OPERATION") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("LIBELLE_OPERATION")
                                            drLigne("ADRESSE_OPERANT") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("ADRESSE_OPERANT")
                                            drLigne("CODE_POSTAL_OPERANT") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("CODE_POSTAL_OPERANT")
                                            drLigne("VILLE_OPERANT") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("VILLE_OPERANT")
                                            drLigne("RIB_OPERANT") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("RIB_OPERANT")
                                            drLigne("CODE_PAYS") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("CODE_PAYS")
                                        End If

                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        intNbOperations = intNbOperations + 1
                                        intNbOperation = intNbOperation + 1
                                        ' Per-beneficiary sum, written onto the FO row when the
                                        ' next FO or the T record arrives.
                                        dbTotalRemise = dbTotalRemise + CDbl(drLigne("MONTANT_OPERATION").ToString())

                                    ' An FA line adds a row but is neither counted nor added to
                                    ' the beneficiary sum.
                                    Case "FA"  ' Enregistrement FA

                                        ' After an FA, another FA, an EC, a new FO or the T may
                                        ' follow.
                                        strCodeEnregistrementAttendu = "FA/EC/FO/T "

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow
                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")
                                        drLigne("CODE_ENREGISTREMENT") = "07"
                                        drLigne("CODE_OPERATION") = strCodeOperation

                                        drLigne("NOM_FICHIER") = oFichier.Name
                                        drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName


                                        drLigne("ID_REMISE") = lngIdRemise
                                        drLigne("NUM_SEQUENCE") = intNumSequence
                                        ' ID_LOT_OPERATION is the value of the EC before it.
                                        drLigne("ID_LOT_OPERATION") = lngNumSequence
                                        ' REF_TIRE and REF_TIREUR are 20 characters each, from
                                        ' positions 5 and 25.
                                        drLigne("REF_TIRE") = Trim(Mid(strEnregistrement, 5, 20))
                                        drLigne("REF_TIREUR") = Trim(Mid(strEnregistrement, 25, 20))

                                        ' The FA amount is 15 characters from position 48. It is
                                        ' stored but not added to the beneficiary sum.
                                        drLigne("MONTANT_OPERATION") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 48, 15))), 2)
                                        ' VIR_MOTIF3 is one character from position 63.
                                        drLigne("VIR_MOTIF3") = Trim(Mid(strEnregistrement, 63, 1))
                                        ' DATE_CREATION is eight characters from position 64, with
                                        ' no blank test.
                                        drLigne("DATE_CREATION") = TransmissionFormaterDates(Trim(Mid(strEnregistrement, 64, 8)))
                                        ' LIBELLE_OPERATION is 32 characters from position 72.
                                        drLigne("LIBELLE_OPERATION") = Trim(Mid(strEnregistrement, 72, 32))

                                        drLigne("NUM_LIGNE") = inti
                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                    ' A "T " record closes the remittance. The header's
                                    ' NB_OPERATIONS receives intNbOperation, which this method
                                    ' never resets, and the last beneficiary is closed as for FO.
                                    Case "T "

                                        ' After the T, only a new "H " header may follow.
                                        strCodeEnregistrementAttendu = "H "

                                        'Créé le nouvel enregistrement
                                        drLigne = Nothing
                                        drLigne = TableDetailFichierDeRemise.NewRow

                                        drLigne("TYPE_FICHIER") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("TYPE_FICHIER")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")
                                        drLigne("CODE_ENREGISTREMENT") = "08"
                                        drLigne("CODE_OPERATION") = strCodeOperation

                                        drLigne("NOM_FICHIER") = oFichier.Name
                                        drLigne("CHEMIN_COMPLET_FICHIER") = oFichier.FullName

                                        drLigne("ID_REMISE") = lngIdRemise
                                        drLigne("NUM_SEQUENCE") = intNumSequence
                                        ' The T row carries the last EC's sequence number and the
                                        ' file-wide FO count reached so far.
                                        drLigne("ID_LOT_OPERATION") = lngNumSequence

                                        ' The total is the last 15 characters of the line, the
                                        ' same span as the EC amounts. It is read from the record,
                                        ' not computed.
                                        drLigne("MONTANT_TOTAL_REMISE") = TransmissionFormaterMontant(CDbl(Trim(Mid(strEnregistrement, 386, 15))), 2)


                                        drLigne("NUM_LIGNE") = inti

                                        ' The header also receives the T record's total and line
                                        ' number.
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NB_OPERATIONS") = intNbOperation
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("MONTANT_TOTAL_REMISE") = drLigne("MONTANT_TOTAL_REMISE")
                                        TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("NUM_FIN_REMISE") = inti

                                        ' The header's domiciliation fields and IBAN are copied
                                        ' onto the T row.
                                        drLigne("DOS_BANQUE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_BANQUE")
                                        drLigne("DOS_AGENCE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_AGENCE")
                                        drLigne("DOS_SIEGE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_SIEGE")
                                        drLigne("SOC_AD1") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_AD1")
                                        drLigne("SOC_AD2") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_AD2")
                                        drLigne("SOC_CP") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_CP")
                                        drLigne("SOC_VILLE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("SOC_VILLE")

                                        drLigne("RAISON_SOCIALE") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("RAISON_SOCIALE")


                                        drLigne("DOS_IBAN") = TableDetailFichierDeRemise.Rows(lngIndexEnregistrementRE).Item("DOS_IBAN")

                                        TableDetailFichierDeRemise.Rows.Add(drLigne)

                                        ' The last beneficiary of the remittance has no following
                                        ' FO, so it is closed here with the same sum and count
                                        ' rule.
                                        If lngIndexEnregistrementDE <> 0 Then
                                            TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("MONTANT_A_PAYER") = dbTotalRemise
                                            TableDetailFichierDeRemise.Rows(lngIndexEnregistrementDE).Item("NB_OPERATIONS") = intNbOperations

                                        End If

                                        dbTotalRemise = 0
                                        intNbOperations = 0
                                        ' Set to 0 so that the first FO of the next remittance
                                        ' does not write totals onto this remittance's last
                                        ' beneficiary.
                                        lngIndexEnregistrementDE = 0


                                End Select


                            ' Lines of any other length are skipped without an error and without a
                            ' row.
                            Case Else


                        End Select
                    Loop
                Catch ex As Exception
                    ' The message gives only the line number, not the text of the exception.
                    strErreur = "Erreur dans le fichier à la ligne " & inti & "."
                    ' Code "03" is used whatever the format of the line that raised.
                    TransmissionErreurFichierRemise(strErreur, "03", inti, lngIdRemise, oFichier)
                End Try

                ' Runs after both a normal end of file and a handled error, since the Catch takes
                ' every exception.
                objFiche.Close()
            Else
                ' An error text left by TransmissionTestFichierXML is reported with code "PII",
                ' and nothing is deserialised.
                If strErreur <> "" Then
                    oFichier = New System.IO.FileInfo(strFichierDeRemise)
                    ' The prefix goes through Traduire. The rest is the text left by
                    ' TransmissionTestFichierXML.
                    strErreur = Traduire("Erreur") & " " & strErreur
                    ' inti is still 0 here, since no line of the XML file was read.
                    TransmissionErreurFichierRemise(strErreur, "PII", inti, lngIdRemise, oFichier)
                    Exit Sub
                End If

                ' This Select has no Case Else. An XML code other than these three loads nothing
                ' and reports nothing.
                Select Case strCodeOperation
                    ' "SCT" files are loaded by the SCT deserialiser and then passed to
                    ' TransmissionRemplirTable.
                    Case "SCT"
                        ' Each deserialiser is given the folder and file name separately through
                        ' GestionFichier.
                        Dim objGestionFichierSCT As New GestionDesFichiers.GestionFichier(System.IO.Path.GetDirectoryName(strFichierDeRemise), System.IO.Path.GetFileName(strFichierDeRemise))
                        ' The SCT deserialiser receives the GestionFichier object as well as the
                        ' path it returns.
                        objCreditTransfert = CreditTransfert.DeserialiserXMLCreditTransfert(objGestionFichierSCT, objGestionFichierSCT.RecupererCheminFichierRemise(), strErreur)
                        If Not IsNothing(objCreditTransfert) Then
                            ' On success, the document, the file path and strErreur go to
                            ' TransmissionRemplirTable.
                            TransmissionRemplirTable(objCreditTransfert, strFichierDeRemise, strErreur)
                        Else
                            ' Only a Nothing value is replaced by the generic text. An empty
                            ' string is passed on to the error report as it is.
                            If IsNothing(strErreur) Then strErreur = Traduire("Erreur lors du traitement du fichier.")
                            oFichier = New System.IO.FileInfo(strFichierDeRemise)
                            TransmissionErreurFichierRemise(strErreur, "PII", 0, lngIdRemise, oFichier)
                            oFichier = Nothing
                        End If

                    Case "SCTv4"
                        Dim objGestionFichierSCTv4 As New GestionDesFichiers.GestionFichier(System.IO.Path.GetDirectoryName(strFichierDeRemise), System.IO.Path.GetFileName(strFichierDeRemise))
                        ' The SCTv4 deserialiser receives only the path, not the GestionFichier
                        ' object.
                        objCreditTransfertSCTv4 = CreditTransfert.DeserialiserXMLCreditTransferSCTv4(objGestionFichierSCTv4.RecupererCheminFichierRemise(), strErreur)
                        If Not IsNothing(objCreditTransfertSCTv4) Then
                            TransmissionRemplirTable(objCreditTransfertSCTv4, strFichierDeRemise, strErreur)
                        Else
                            If IsNothing(strErreur) Then strErreur = Traduire("Erreur lors du traitement du fichier.")
                            oFichier = New System.IO.FileInfo(strFichierDeRemise)
                            TransmissionErreurFichierRemise(strErreur, "PII", 0, lngIdRemise, oFichier)
                            oFichier = Nothing
                        End If

                    Case "SDD"
                        ''Debit direct
                        Dim objGestionFichierSDD As New GestionDesFichiers.GestionFichier(System.IO.Path.GetDirectoryName(strFichierDeRemise), System.IO.Path.GetFileName(strFichierDeRemise))
                        ' strErreur is passed for the error argument here, so it receives the
                        ' deserialiser's error text.
                        objDebitDirect = DebitDirect.DeserialiserXMLDebitDirect(objGestionFichierSDD, objGestionFichierSDD.RecupererCheminFichierRemise(), strErreur)
                        If Not IsNothing(objDebitDirect) Then
                            TransmissionRemplirTable(objDebitDirect, strFichierDeRemise, strErreur)
                        Else
                            If IsNothing(strErreur) Then strErreur = Traduire("Erreur lors du traitement du fichier.")
                            oFichier = New System.IO.FileInfo(strFichierDeRemise)
                            TransmissionErreurFichierRemise(strErreur, "PII", 0, lngIdRemise, oFichier)
                            oFichier = Nothing
                        End If
                End Select
            End If

        Else
            ' Finds the position of the last backslash, or 0 if there is none. For
            ' "C:\Remises\F1.txt", i ends at 11 and Mid returns the 6 characters "F1.txt". Forward
            ' slashes are not taken into account.
            Dim i As Integer = 0
            Do While InStr(i + 1, strFichierDeRemise, "\", CompareMethod.Text) <> 0
                i = InStr(i + 1, strFichierDeRemise, "\", CompareMethod.Text)
            Loop

            strErreur = "Fichier inexistant."
            ' Only the file name, without its folder, is passed for removing the linked records.
            TransmissionSupprimerEnregistrementLiesAuFichier(Mid(strFichierDeRemise, i + 1, strFichierDeRemise.Length - i))
        End If

    End Sub

End Module
