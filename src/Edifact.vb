' Reads EDIFACT interchanges held on a single line and turns each message into a table row.
' IsEdifact checks the first characters for a UNB prefix. Both loaders cut the line into segments
' on the apostrophe with SplitEdifact, locate every UNH segment, and for each one scan the
' segments up to the next UNH, picking values by segment tag and qualifier.
' LoadEdifactDansTransmission fills a caller-supplied transmission table, while
' LoadEdifactPourEdition builds fresh header and detail tables for display. GetDateTimeEdifact and
' GetQualifiantCodeIdentification convert DTM values and party qualifiers for them.
Imports SoldeLia.TurboDBAccess
Imports GestionDesErreurs
Imports System.IO

''' <summary>
''' Classe pour gérer les messages EDIFACT
''' </summary>
''' <remarks>Pas encore implémenté au niveau de la LIBRE</remarks>
Public Module Edifact

#Region "Public"

    ''' <summary>
    ''' Indique si un fichier est de format EDIFACT
    ''' </summary>
    ''' <param name="strCheminFichier">Path du fichier à analyser</param>
    Public Function IsEdifact(ByVal strCheminFichier As String) As Boolean
        Try
            Dim sr As New StreamReader(strCheminFichier)
            ' aTexte(10) has eleven slots, and ReadBlock fills at most ten. The unfilled slots
            ' stay null characters; they are concatenated too but leave the three-character prefix
            ' test unaffected.
            Dim aTexte(10) As Char
            sr.ReadBlock(aTexte, 0, 10)
            sr.Close()

            Dim strTexte As String = ""
            For i As Integer = 0 To aTexte.Length - 1
                strTexte += aTexte(i)
            Next

            ' Only the exact prefix UNB counts; a file opening with any other segment, including
            ' UNA, gives False.
            If strTexte.StartsWith("UNB") Then Return True Else Return False

        Catch ex As Exception
            ' Open or read errors are logged and treated as not EDIFACT rather than raised.
            AddErreurSev2ToLog("erreur dans le controle edifact : " & ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Alimente une table de transmission depuis un fichier EDIFACT
    ''' </summary>
    Public Sub LoadEdifactDansTransmission(ByVal strCheminFichier As String, ByRef dtTableTransmission As DataTable)

        ' Only the first line is read, so the interchange must sit on one line. An empty file
        ' gives a null line, and SplitEdifact throws on it.
        Using SRdr1 As New StreamReader(strCheminFichier)
            Dim strLigne As String = SRdr1.ReadLine
            Dim aSegments() As String = SplitEdifact(strLigne, CChar("'"))
            ' Each UNH opens a message that becomes one row. For segments UNB, UNH, DTM, MOA, UNT,
            ' UNH, MOA, UNT, UNZ and the empty piece after the last apostrophe, the list holds 1
            ' and 5.
            Dim alIndexSegmentsUNH As New List(Of Integer)
            Dim idxSegment As Integer = 0
            For Each Segment As String In aSegments
                If Segment.StartsWith("UNH") Then alIndexSegmentsUNH.Add(idxSegment)
                idxSegment += 1
            Next

            'remplissage des opérations
            For i As Integer = 0 To alIndexSegmentsUNH.Count - 1

                Dim drow As DataRow
                ' The row takes the caller's schema, so every column written below must already
                ' exist in dtTableTransmission or the assignment throws.
                drow = dtTableTransmission.NewRow

                drow("NOM_FICHIER") = IO.Path.GetFileName(strCheminFichier)
                drow("CHEMIN_COMPLET_FICHIER") = strCheminFichier
                drow("TYPE_FICHIER") = "Virement commercial Edifact"
                drow("TYPE_REMISE") = "Virement commercial Edifact"

                drow("CODE_ENREGISTREMENT") = "UNB"
                drow("CODE_OPERATION") = "UNB"
                ' ID_REMISE is the message's 1-based position in the file.
                drow("ID_REMISE") = i + 1
                drow("NB_OPERATIONS") = 1

                Dim intIdxDTM As Integer = alIndexSegmentsUNH(i) + 1

                ' The scan runs from after this UNH up to and including the next UNH, or to the
                ' last segment. In the example above, message 1 scans segments 2 to 5 and message
                ' 2 scans 6 to 9. The UNH and the empty trailing piece match no tag.
                Dim intIdxFin As Integer = If(i >= alIndexSegmentsUNH.Count - 1, aSegments.Length - 1, alIndexSegmentsUNH(i + 1))

                For j As Integer = intIdxDTM To intIdxFin

                    ' Elements are cut with SplitEdifact, which skips released separators, but
                    ' components are cut with a plain Split on ':'. A tag met twice overwrites the
                    ' earlier value in the row.
                    Dim strLigneOp() As String = SplitEdifact(aSegments(j), CChar("+"))

                    Select Case strLigneOp(0)
                        Case "DTM"
                            Dim DTMValue() As String = strLigneOp(1).Split(CChar(":"))
                            If DTMValue(0) = "203" Then drow("DATE_ECHEANCE") = GetDateTimeEdifact(DTMValue(1))

                        Case "RFF"
                            Dim RFFValue() As String = strLigneOp(1).Split(CChar(":"))
                            If RFFValue(0) = "CR" Then drow("REF_OPERATION") = RFFValue(1)

                        Case "MOA"
                            Dim strMOAValue() As String = strLigneOp(1).Split(CChar(":"))
                            If strMOAValue(0) = "9" Then
                                ' Only MOA qualifier 9 is read. The amount fills both the
                                ' operation and the remittance total since each row holds one
                                ' operation, and the optional third component is the currency.
                                drow("MONTANT_OPERATION") = TransformeCDec(strMOAValue(1), 0)
                                drow("MONTANT_TOTAL_REMISE") = TransformeCDec(strMOAValue(1), 0)
                                If strMOAValue.Length > 2 Then drow("VIR_DEVISE") = strMOAValue(2)
                            End If

                        Case "FII"
                            Select Case strLigneOp(1)
                                Case "BF"
                                    ' The account is the first component of the third element and
                                    ' is passed to each RIB helper. The OR case below splits the
                                    ' same component into bank, branch, account and key columns.
                                    drow("RIB_OPERANT") = GeneralFormaterRIB(strLigneOp(2).Split(CChar(":"))(0))
                                    drow("DOS_BANQUE") = GetBanqueFromRIB((strLigneOp(2).Split(CChar(":"))(0)), True)
                                    drow("DOS_INTITULE") = GetIntituleCompteFromRib((strLigneOp(2).Split(CChar(":"))(0)))
                                    drow("DOS_AGENCE") = GetAgenceFromRIB(strLigneOp(2).Split(CChar(":"))(0), True)

                                Case "OR"
                                    Dim strRib As String = strLigneOp(2).Split(CChar(":"))(0)
                                    drow("DOS_CB") = GetCodeBanqueFromRIB(strRib)
                                    drow("DOS_CG") = GetCodeGuichetFromRIB(strRib)
                                    drow("DOS_COMPTE") = GetNumeroDeCompteFromRIB(strRib)
                                    drow("DOS_CLERIB") = GetClefRibFromRIB(strRib)

                            End Select

                        Case "NAD"
                            Select Case strLigneOp(1)
                                Case "OY"
                                    ' Names come from the fifth element, index 4; a shorter NAD
                                    ' segment throws IndexOutOfRangeException.
                                    drow("RAISON_SOCIALE") = strLigneOp(4)
                                Case "BE"
                                    drow("NOM_OPERANT") = strLigneOp(4)
                            End Select
                    End Select


                Next


                dtTableTransmission.Rows.Add(drow)

            Next
        End Using

    End Sub

    ''' <summary>
    ''' Extrait une date à partir du champ DTM (de la forme AAAAMMJJhhmm)
    ''' </summary>
    ''' <param name="strDTM">Valeur du champ DTM</param>
    Public Function GetDateTimeEdifact(ByVal strDTM As String) As DateTime
        ' A value under eight characters gives Date.MinValue. Characters 0-3, 4-5 and 6-7 are
        ' year, month and day. Characters 8-9 and 10-11 are hour and minute only at exactly twelve
        ' characters, so any other length keeps midnight. Non-digits or an impossible date throw,
        ' uncaught here.
        If strDTM.Length < 8 Then Return Date.MinValue
        Dim dtNow As DateTime = Now
        Dim intAnnee As Integer = CInt(strDTM.Substring(0, 4))
        Dim intMois As Integer = CInt(strDTM.Substring(4, 2))
        Dim intJour As Integer = CInt(strDTM.Substring(6, 2))
        Dim intHeure As Integer = 0, intMinutes As Integer = 0
        If strDTM.Length = 12 Then
            intHeure = CInt(strDTM.Substring(8, 2))
            intMinutes = CInt(strDTM.Substring(10, 2))
        End If

        Return New DateTime(intAnnee, intMois, intJour, intHeure, intMinutes, 0)

    End Function

    ''' <summary>
    ''' Renvoie le texte associé à un code de qualifiant de code identification (EDIFACT)
    ''' </summary>
    ''' <param name="strQualifiant">Code qualifiant</param>
    ''' <returns>Libellé</returns>
    Public Function GetQualifiantCodeIdentification(ByVal strQualifiant As String) As String
        ' Several qualifiers share a label; unknown ones give an empty string.
        Select Case strQualifiant
            Case "1", "9" : Return "DUNS (Dun & Bradstreet)"
            Case "5", "22" : Return "SIRET/INSEE"
            Case "14" : Return "EAN (Association européenne de numérotation des articles)"
            Case "30" : Return "ISO 6523"
            Case Else : Return ""
        End Select
    End Function


    ''' <summary>
    ''' Charge les données utiles à partir d'un message EDIFACT pour l'afficher sous forme de grille
    ''' </summary>
    ''' <param name="strFichier">Fichier Edifact à traiter</param>
    ''' <param name="dtEntete">Table d'entete ramenant quelques infos sur le fichier lui-même</param>
    ''' <param name="dtDetail">Table des opérations</param>
    Public Sub LoadEdifactPourEdition(ByVal strFichier As String, ByRef dtEntete As DataTable, ByRef dtDetail As DataTable)

        ' New tables replace whatever the caller passed. Only VIR_DATE and VIR_MONTANT are typed;
        ' the other columns hold strings.
        dtEntete = New DataTable
        dtEntete.Columns.Add("EMETTEUR_QUALIFIANT")
        dtEntete.Columns.Add("EMETTEUR_ID")

        dtEntete.Columns.Add("DESTINATAIRE_QUALIFIANT")
        dtEntete.Columns.Add("DESTINATAIRE_ID")

        dtEntete.Columns.Add("DATE")
        dtEntete.Columns.Add("HEURE")
        dtEntete.Columns.Add("REFERENCE")


        dtDetail = New DataTable
        dtDetail.Columns.Add("VIR_DATE", GetType(Date))
        dtDetail.Columns.Add("VIR_REFERENCE")
        dtDetail.Columns.Add("VIR_MONTANT", GetType(Decimal))
        dtDetail.Columns.Add("VIR_DEVISE")

        dtDetail.Columns.Add("VIR_COMPTE_BENEF")
        dtDetail.Columns.Add("VIR_COMPTE_DEB")
        dtDetail.Columns.Add("VIR_NOM_BENEF")
        dtDetail.Columns.Add("VIR_NOM_DEB")

        Using SRdr1 As New StreamReader(strFichier)

            Dim strLigne As String = SRdr1.ReadLine
            Dim aSegments() As String = SplitEdifact(strLigne, CChar("'"))

            'Entete
            If aSegments(0).StartsWith("UNB") Then
                ' The header row exists only when the first segment starts with UNB. Its elements
                ' are cut with a plain Split on '+', without release handling.
                Dim aDecompositionUNB() As String = aSegments(0).Split(CChar("+"))
                Dim drowEntete As DataRow = dtEntete.NewRow()
                If aDecompositionUNB.Length > 2 AndAlso aDecompositionUNB(2).Length > 0 Then
                    ' Sender, recipient and date elements need a ':' component; without one the
                    ' access to index 1 throws.
                    Dim aChampEmetteur() As String = aDecompositionUNB(2).Split(CChar(":"))
                    drowEntete.Item("EMETTEUR_ID") = aChampEmetteur(0)
                    drowEntete.Item("EMETTEUR_QUALIFIANT") = GetQualifiantCodeIdentification(aChampEmetteur(1))
                End If

                If aDecompositionUNB.Length > 3 AndAlso aDecompositionUNB(3).Length > 0 Then
                    Dim aChampDestinataire() As String = aDecompositionUNB(3).Split(CChar(":"))
                    drowEntete.Item("DESTINATAIRE_ID") = aChampDestinataire(0)
                    drowEntete.Item("DESTINATAIRE_QUALIFIANT") = GetQualifiantCodeIdentification(aChampDestinataire(1))
                End If

                If aDecompositionUNB.Length > 4 AndAlso aDecompositionUNB(4).Length > 0 Then
                    Dim aDateHeure() As String = aDecompositionUNB(4).Split(CChar(":"))
                    Dim strDate As String = aDateHeure(0)
                    Dim strHeure As String = aDateHeure(1)

                    ' YYMMDD becomes DD/MM/20YY and HHMM becomes HH:MM; any other length gives an
                    ' empty string.
                    drowEntete.Item("DATE") = If(strDate.Length = 6, strDate.Substring(4, 2) & "/" & strDate.Substring(2, 2) & "/20" & strDate.Substring(0, 2), "")
                    drowEntete.Item("HEURE") = If(strHeure.Length = 4, strHeure.Substring(0, 2) & ":" & strHeure.Substring(2, 2), "")
                End If

                If aDecompositionUNB.Length > 5 AndAlso aDecompositionUNB(5).Length > 0 Then
                    drowEntete.Item("REFERENCE") = aDecompositionUNB(5)
                End If
                dtEntete.Rows.Add(drowEntete)
            End If

            'Détail
            Dim alIndexSegmentsUNH As New List(Of Integer)
            Dim idxSegment As Integer = 0
            For Each Segment As String In aSegments
                If Segment.StartsWith("UNH") Then alIndexSegmentsUNH.Add(idxSegment)
                idxSegment += 1
            Next

            'remplissage des opérations
            For i As Integer = 0 To alIndexSegmentsUNH.Count - 1

                ' Message boundaries are the same as in the transmission loader. A message whose
                ' segments match nothing still adds a row of nulls.
                Dim drowDetail As DataRow = dtDetail.NewRow()

                'Parcours de toutes les opérations pour en extraire la seule que l'on veut
                Dim intIdxDTM As Integer = alIndexSegmentsUNH(i) + 1
                Dim intIdxFin As Integer = If(i >= alIndexSegmentsUNH.Count - 1, aSegments.Length - 1, alIndexSegmentsUNH(i + 1))

                For j As Integer = intIdxDTM To intIdxFin

                    Dim strLigneOp() As String = SplitEdifact(aSegments(j), CChar("+"))

                    Select Case strLigneOp(0)
                        Case "DTM"
                            Dim DTMValue() As String = strLigneOp(1).Split(CChar(":"))
                            If DTMValue(0) = "203" Then drowDetail("VIR_DATE") = GetDateTimeEdifact(DTMValue(1))

                        Case "RFF"
                            Dim RFFValue() As String = strLigneOp(1).Split(CChar(":"))
                            If RFFValue(0) = "CR" Then drowDetail("VIR_REFERENCE") = RFFValue(1)

                        Case "MOA"
                            Dim strMOAValue() As String = strLigneOp(1).Split(CChar(":"))
                            If strMOAValue(0) = "9" Then
                                drowDetail("VIR_MONTANT") = TransformeCDec(strMOAValue(1), 0)
                                If strMOAValue.Length > 2 Then drowDetail("VIR_DEVISE") = strMOAValue(2)
                            End If

                        Case "FII"
                            Select Case strLigneOp(1)
                                Case "BF"
                                    ' BF fills the beneficiary account and OR the debited one.
                                    ' Both are formatted from the first component of the third
                                    ' element.
                                    drowDetail("VIR_COMPTE_BENEF") = GeneralFormaterRIB(strLigneOp(2).Split(CChar(":"))(0))

                                Case "OR"
                                    drowDetail("VIR_COMPTE_DEB") = GeneralFormaterRIB(strLigneOp(2).Split(CChar(":"))(0))

                            End Select

                        Case "NAD"
                            Select Case strLigneOp(1)
                                Case "BE"
                                    drowDetail("VIR_NOM_BENEF") = strLigneOp(4)
                                Case "OY"
                                    drowDetail("VIR_NOM_DEB") = strLigneOp(4)
                            End Select
                    End Select


                Next

                dtDetail.Rows.Add(drowDetail)

            Next

        End Using


    End Sub

#End Region

#Region "Privé"

    ''' <summary>
    ''' Prédicat pour identifier un objet UNH
    ''' </summary>
    ''' <param name="s">Un segment</param>
    ''' <returns>True si segment UNH</returns>
    Private Function PredicateEqualsUNH(ByVal s As String) As Boolean
        ' True only for a segment that is exactly UNH with no data elements, unlike the StartsWith
        ' tests in the loaders.
        Return s = "UNH"
    End Function

    ''' <summary>
    ''' Découpe une chaîne sur un séparateur en tenant compte du caractère de libération "?"
    ''' </summary>
    Friend Function SplitEdifact(ByVal s As String, ByVal cSep As Char) As String()
        ' The '?' and the character after it are both copied, so the escape stays in the piece:
        ' splitting AB?+C+D on '+' gives AB?+C and D. A final '?' is copied as plain text.
        Dim lst As New List(Of String)
        Dim sb As New System.Text.StringBuilder
        Dim k As Integer = 0
        While k < s.Length
            If s(k) = "?"c AndAlso k + 1 < s.Length Then
                sb.Append(s(k)).Append(s(k + 1))
                k += 2
            ElseIf s(k) = cSep Then
                lst.Add(sb.ToString())
                sb.Length = 0
                k += 1
            Else
                sb.Append(s(k))
                k += 1
            End If
        End While
        ' The last piece is always added, so n separators give n+1 pieces. An empty input gives
        ' one empty string, and a trailing separator gives an empty last piece. A null input
        ' throws.
        lst.Add(sb.ToString())
        Return lst.ToArray()
    End Function


#End Region

End Module
