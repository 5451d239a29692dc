Imports System.Data.SqlTypes
Imports System.Text.RegularExpressions
Imports GestionFichierXML
Imports System.Text
Imports System.IO
Imports System.Data.Odbc
Imports System.Xml

Partial Public Module Transmission
#Region "Variables"
#End Region

#Region "Routines/Fonctions Privées"

    '-------------------------------------------------------------------------------------------------------------------------
#Region "Fonctions privées de validation des fichiers"

    ''' <summary>
    ''' FUNCTION: TransmissionTestFichierXML
    ''' 
    ''' Cette fonction teste si un fichier est au format xml et retourne le nom et la version du moteur. Si la fonction retourne false
    ''' c'est que le fichier n'est pas au format xml. Le message d'erreur de validation ou de fichier inconnu est present
    ''' dans l'objet strMsgErreur. La chaine de transmission est indiquée dans le parametre strCodeOperation : SCT|SCTv4|SDD.
    ''' </summary>
    ''' <param name="strFichierRemise"></param>
    ''' <param name="strMsgErreur"></param>
    ''' <param name="strCodeOperation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TransmissionTestFichierXML(ByVal strFichierRemise As String, ByRef strMsgErreur As String, ByRef strCodeOperation As String) As Boolean
        Dim objGestionFichierXml As XMLFile = Nothing

        Try
            'tester si le fichier est XML
            If Not isXML(strFichierRemise) Then
                'le fichier n'est pas au format xml respectant la norme
                Return False
            End If

            'charger le fichier xml
            objGestionFichierXml = New XMLFile(strFichierRemise)
            If IsNothing(objGestionFichierXml.XDoc) = False Then
                Dim xTemp As XmlElement = objGestionFichierXml.GetRootElement()
                ' The file type is chosen from the name of the root's first child. The old SCT
                ' format is recognised by an element named "pain.001.001.02".
                Select Case xTemp.FirstChild.Name
                    Case "CstmrCdtTrfInitn" 'SCT v4
                        strCodeOperation = "SCTv4"
                        Dim validation As New ValidationFichierXML
                        ' The schema files are looked up in the application folder.
                        validation.ValidationXML(strFichierRemise,
                                                 Path.Combine(My.Application.Info.DirectoryPath, "pain.001.001.03.xsd"),
                                                 "urn:iso:std:iso:20022:tech:xsd:pain.001.001.03")
                        If validation.ListMessageErreur.Count > 0 Then
                            ' Only the first validation error is returned to the caller.
                            strMsgErreur = validation.ListMessageErreur(0)
                        Else
                            strMsgErreur = ""
                        End If

                    Case "pain.001.001.02" 'ancien SCT
                        strCodeOperation = "SCT"
                        Dim validation As New ValidationFichierXML
                        validation.ValidationXML(strFichierRemise,
                                                 Path.Combine(My.Application.Info.DirectoryPath, "pain.001.001.02.xsd"),
                                                 "urn:iso:std:iso:20022:tech:xsd:pain.001.001.02")
                        If validation.ListMessageErreur.Count > 0 Then
                            strMsgErreur = validation.ListMessageErreur(0)
                        Else
                            strMsgErreur = ""
                        End If

                    Case "CstmrDrctDbtInitn" 'SDD
                        strCodeOperation = "SDD"
                        Dim validation As New ValidationFichierXML
                        validation.ValidationXML(strFichierRemise,
                                                 Path.Combine(My.Application.Info.DirectoryPath, "pain.008.001.02.xsd"),
                                                 "urn:iso:std:iso:20022:tech:xsd:pain.008.001.02")
                        If validation.ListMessageErreur.Count > 0 Then
                            strMsgErreur = validation.ListMessageErreur(0)
                        Else
                            strMsgErreur = ""
                        End If

                    Case Else
                        strCodeOperation = ""
                        ' An unknown XML file still returns True. The caller must check
                        ' strMsgErreur and strCodeOperation, not just the return value.
                        strMsgErreur = " : Le fichier XML est inconnu."
                End Select
            Else
                'ce n'est pas un fichier XML
                Return False
            End If

        Catch ex As Exception
            ' False is returned only when the file cannot be read as XML. A schema-invalid file
            ' still returns True with the error in strMsgErreur.
            Return False
        Finally
            ' This runs on the early Return False paths too. It is why objGestionFichierXml starts
            ' as Nothing.
            If IsNothing(objGestionFichierXml) = False Then objGestionFichierXml.CloseFile()
        End Try

        'fichier xml chargé
        Return True

    End Function

    ''' <summary>
    ''' Supprime les enregistrements lies au fichier anomalie
    ''' </summary>
    ''' <param name="strNomDuFichier"></param>
    ''' <remarks></remarks>
    Private Sub TransmissionSupprimerEnregistrementLiesAuFichier(ByVal strNomDuFichier As String)
        Dim dvListeFichier As DataView

        Dim strFiltre As Object = strNomDuFichier
        Dim lIng_Idx As Integer = 0
        dvListeFichier = New DataView(TableDetailFichierDeRemise)
        ' DataView.Find requires a sort on the searched column.
        dvListeFichier.Sort = "NOM_FICHIER"

        'recherche des occurences à supprimer
        While lIng_Idx <> -1
            ' Deleted rows drop out of the view's default row state filter. Each Find therefore
            ' returns another remaining match until none is left and it returns -1.
            lIng_Idx = dvListeFichier.Find(strFiltre)
            If lIng_Idx <> -1 Then
                dvListeFichier(lIng_Idx).Delete()
            End If
        End While

    End Sub

#End Region

    '-------------------------------------------------------------------------------------------------------------------------
#Region "Fonctions privées de formatage des fichiers"

    ''' <summary>
    ''' Convertit un fichier CFONB ANOMALIE => Longueur = 240 octets
    ''' Convertit un fichier CFONB COMPTA => Longueur = 160 octets
    ''' </summary>
    ''' <param name="Fic_source"></param>
    ''' <param name="Longueur"></param>
    ''' <returns>Vrai si le traitement s'est déroulé normalement</returns>
    ''' <remarks></remarks>
    Public Function TransmissionConversionFichier(ByVal Fic_source As String, ByVal Longueur As Integer) As Boolean
        Dim bln_Conforme As Boolean = True
        Dim objFicSource As StreamReader = Nothing
        ' The destination lives in the Log folder as the source file name plus ".tmp". Two sources
        ' with the same name in different folders share this path.
        Dim strFicDestination As String = Path.Combine(My.Application.Info.DirectoryPath, "Log\") & Path.GetFileName(Fic_source) & ".tmp"

        ''on teste le répertoire de log, s'il n'existe pas on le créé
        If Not Directory.Exists(Path.Combine(My.Application.Info.DirectoryPath, "Log")) Then System.IO.Directory.CreateDirectory(Path.Combine(My.Application.Info.DirectoryPath, "Log"))

        'Lecture du fichier pour tester la longueur des lignes.
        Try
            objFicSource = New StreamReader(Fic_source, Encoding.Default, True)

            Dim strLigne As String = Nothing
            Dim intNumLigne As Integer = 1
            While objFicSource.Peek >= 0
                strLigne = objFicSource.ReadLine
                If strLigne.Length = Longueur Then
                    intNumLigne = intNumLigne + 1
                Else
                    bln_Conforme = False
                    Exit While
                End If

                'si au dela de 10000 lignes du fichier tout est bon alors => le fichier est bon et pas de conversion à effectuer
                If intNumLigne > 10000 Then
                    bln_Conforme = True
                    Exit While
                End If
            End While

            'fermeture du fichier source
            objFicSource.Close()

            'on teste si le fichier est déja conforme donc pas de conversion à effectuer
            If bln_Conforme Then
                ' False here means "nothing to convert", not a failure. The function also returns
                ' False after any exception. True is returned only once the source has been
                ' overwritten.
                Return False
            End If

            'test de la présence du fichier destination
            If Dir(strFicDestination) <> "" Then
                ' The conversion branches open the destination in Append mode. A leftover file
                ' from an earlier run would otherwise be extended.
                My.Computer.FileSystem.DeleteFile(strFicDestination)
            End If

            'Récupération des informations contenues dans l'entête
            ' C'est à dire les 81 premiers caractère + les 2 derniers carcatères de remplissage (20)
            Dim strLigneEntete As String
            ' The header is read as the first 1824 characters in binary mode. This lets the line
            ' terminator be found before any line-based reading is done.
            strLigneEntete = Space(1824)
            Dim iF_ As Integer
            iF_ = FreeFile()
            FileOpen(iF_, Fic_source, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, 1824)
            FileGet(iF_, strLigneEntete, 1, False)
            FileClose(iF_)

            'Routine de conversion si le line terminator est CRLF
            Dim intCrLf As Integer = InStr(strLigneEntete, vbCrLf)
            ' CRLF at position 81 means the first line is 80 characters long.
            If intCrLf = 81 Then
                ' For Longueur 160, each pair of 80-character lines becomes one line. For example,
                ' lines A, B, C give "AB" and then "C" followed by 80 spaces. Lines longer than 80
                ' are not truncated.
                If Longueur = 160 Then

                    'Routine de conversion d'un fichier COMPTA d'une taille ligne X 40 
                    Dim intNbLignesLues As Integer = 0
                    Dim intReste As Integer = 0
                    Dim strLigneInf As String = ""
                    Dim strLigneSuP As String = ""
                    Dim strChaine As String

                    'ouvrir le fichier en lecture
                    iF_ = FreeFile()
                    FileOpen(iF_, Fic_source, OpenMode.Input)

                    'ouvir le fichier en écriture
                    Dim iFSortie_ As Integer
                    iFSortie_ = FreeFile()
                    FileOpen(iFSortie_, strFicDestination, OpenMode.Append)

                    'Ecrire une ligne toutes les deux lignes lues
                    While Not FileSystem.EOF(iF_)
                        strChaine = LineInput(iF_)
                        'Padder la ligne strChaine
                        If Len(strChaine) < 80 Then
                            strChaine = strChaine & New String(" "c, 80 - Len(strChaine))
                        End If
                        'Incrémenter le nombre de ligne lues
                        intNbLignesLues = intNbLignesLues + 1
                        'tester si on a lu une ligne paire
                        intReste = intNbLignesLues Mod 2

                        If intReste = 0 Then
                            'si oui écrire la ligne lue dans le fichier de sortie
                            PrintLine(iFSortie_, strLigneInf & strChaine)
                        End If
                        ' The current line is kept so the next even read can prefix it. After an
                        ' odd count, it is the line written alone with 80 spaces of padding.
                        strLigneInf = strChaine
                    End While

                    'si nombre de lignes impair alors padding de la ligne manquante avec du vide
                    If intReste <> 0 Then
                        'Padder la ligne strChaine
                        PrintLine(iFSortie_, strLigneInf & New String(" "c, 80))
                    End If

                    'fermeture des fichiers
                    FileClose(iFSortie_)
                    FileClose(iF_)

                Else
                    'Routine de conversion d'un fichier CFONB passant une ligne sur deux et qui ne fait pas 240 carateres

                    bln_Conforme = True
                    Dim strChaine As String = ""
                    ''tester si le fichier est répond au nouveau format sans CRLF (pour les anomaliese par exemple)
                    iF_ = FreeFile()
                    FileOpen(iF_, Fic_source, OpenMode.Input)
                    While Not FileSystem.EOF(iF_)
                        strChaine = LineInput(iF_)
                        If Len(strChaine) <> Longueur Then
                            bln_Conforme = False
                            Exit While
                        End If
                    End While
                    FileClose(iF_)


                    'si le fichier est deja au bon format
                    If bln_Conforme Then
                        Return False
                    End If

                    ''Conversion du Fic_source en fichier mono ligne
                    ''ouvrir le fichier en lecture
                    FileOpen(iF_, Fic_source, OpenMode.Input)
                    'ouvir le fichier en écriture
                    Dim iFSortie_ As Integer
                    iFSortie_ = FreeFile()
                    FileOpen(iFSortie_, strFicDestination, OpenMode.Append)
                    'Ecrire une ligne toutes les lignes lues
                    While Not FileSystem.EOF(iF_)
                        strChaine = LineInput(iF_)

                        'Padder la ligne strChaine
                        If Len(strChaine) < Longueur Then
                            ' Short lines are padded to Longueur. Longer lines are written
                            ' unchanged in this branch.
                            strChaine = strChaine & New String(" "c, Longueur - Len(strChaine))
                        End If

                        PrintLine(iFSortie_, strChaine)

                    End While

                    'fermeture des fichiers
                    FileClose(iFSortie_)
                    FileClose(iF_)
                End If
            Else
                ' No CRLF in the first 1824 characters, or a first line longer than Longueur,
                ' means the file is not split into records. InStr is 1-based, so a line of exactly
                ' Longueur characters puts CRLF at Longueur + 1. Such files are cut into fixed
                ' blocks instead of being read line by line.
                If intCrLf = 0 OrElse intCrLf > Longueur + 1 Then
                    'Routine de conversion en accès direct d'un fichier CFONB mono-ligne ou ne terminant pas tous par le terminateur CRLF
                    Dim strFichierTampon As String = Path.Combine(My.Application.Info.DirectoryPath, "Log\") & Path.GetFileName(Fic_source) & "_ACCESDIRECT.tmp"
                    Dim srcFile As StreamReader = Nothing
                    Dim dstFile As StreamWriter = Nothing

                    'Réécrire le fichier source garder les lignes de taille inferieures à la longueur
                    'Créer le fichier temporaire d'accès direct
                    CreationFichierAccesDirectTampon(Fic_source, strFichierTampon)
                    'ouvrir le fichier en lecture acces sequentiel
                    bln_Conforme = True
                    Try
                        'Ouvrir le fichier accès direct
                        srcFile = New StreamReader(strFichierTampon)

                        'Ouvrir le fichier destination accès séquentiel
                        dstFile = New StreamWriter(strFicDestination, False, Encoding.Default)

                        ' The buffer is reused for every block. A short final read leaves
                        ' characters from the previous block after iCharsRead, which is why only
                        ' full blocks are written.
                        Dim tabChar(0 To Longueur - 1) As Char
                        Dim iCharsRead As Integer = srcFile.ReadBlock(tabChar, 0, Longueur)

                        'Lire tout le fichier
                        While iCharsRead <> 0

                            'Pattern MUE pour la comparaison
                            Dim strLigneTestPatternMue As String
                            strLigneTestPatternMue = New String(tabChar)

                            'si la ligne lue est de type Fonctionnement, Mouvement, fin de position ou fin général et de la bonne longueur
                            Dim pattern As String = "[0-9]"
                            Dim strCode As String = Left(New String(tabChar), 1)
                            Dim strPat2 As String = "FO|EC|FA|FC|H |T "
                            Dim strCode2 As String = Left(New String(tabChar), 2)
                            ' A block is kept only when it starts with a digit or with FO, EC, FA,
                            ' FC, "H " or "T ", and is a full Longueur characters. Any other block
                            ' is dropped from the output.
                            If (Regex.IsMatch(strCode, pattern) = True OrElse Regex.IsMatch(strCode2, strPat2) = True) And iCharsRead = Longueur Then
                                dstFile.WriteLine(tabChar)
                                ' Set to False as soon as one block is written. If no block
                                ' qualifies, the destination is deleted and no replacement
                                ' happens.
                                bln_Conforme = False
                            End If

                            'Lire la ligne suivante
                            iCharsRead = srcFile.ReadBlock(tabChar, 0, Longueur)
                        End While

                    Catch ex As Exception
                        ' The rethrown exception is caught by the outer Catch, which logs it
                        ' again and returns False.
                        AddErreurSev2ToLog("Erreur lors de la création du nouveau fichier CFONB" & Longueur & ", " & strFicDestination & "(Function: TransmissionConversionFichier => message: " & ex.Message.ToString & ")")
                        Throw New Exception("Erreur dans la création du nouveau fichier CFONB" & Longueur)
                    Finally
                        If srcFile IsNot Nothing Then srcFile.Close()
                        If dstFile IsNot Nothing Then dstFile.Close()
                        ' The direct-access buffer is deleted whether or not the copy succeeded.
                        My.Computer.FileSystem.DeleteFile(strFichierTampon)
                    End Try

                    'si le fichier est deja au bon format
                    If bln_Conforme Then
                        If Dir(strFicDestination) <> "" Then
                            My.Computer.FileSystem.DeleteFile(strFicDestination)
                        End If
                        Return False
                    End If

                ElseIf intCrLf <= Longueur + 1 Then
                    Dim strChaine As String = ""
                    ' Routine de conversion en accès séquentiel d'un fichier CFONB mono-ligne ou ne terminant pas tous par le terminator CRLF
                    ''tester si le fichier est répond au nouveau format sans CRLF (pour les anomalies par exemple)
                    bln_Conforme = True
                    iF_ = FreeFile()
                    FileOpen(iF_, Fic_source, OpenMode.Input)
                    While Not FileSystem.EOF(iF_)
                        strChaine = LineInput(iF_)
                        If Len(strChaine) <> Longueur Then
                            bln_Conforme = False
                            Exit While
                        End If
                    End While
                    FileClose(iF_)

                    'si le fichier est deja au bon format
                    If bln_Conforme Then
                        Return False
                    End If

                    'Conversion du fichier
                    iF_ = FreeFile()
                    FileOpen(iF_, Fic_source, OpenMode.Input)
                    'ouvir le fichier en écriture
                    Dim iFSortie_ As Integer
                    iFSortie_ = FreeFile()
                    FileOpen(iFSortie_, strFicDestination, OpenMode.Append)
                    'Ecrire une ligne toutes les lignes lues
                    While Not FileSystem.EOF(iF_)
                        strChaine = LineInput(iF_)
                        ' Empty lines, and lines that become blank after padding, are left out of
                        ' the output.
                        If Len(strChaine) = 0 Then
                            Continue While
                        End If

                        'remise à la bonne taille de la ligne
                        If Len(strChaine) > Longueur AndAlso strChaine.Substring(Longueur, Len(strChaine) - Longueur).Trim = String.Empty Then
                            strChaine = strChaine.Substring(0, Longueur)
                        ElseIf Len(strChaine) < Longueur Then
                            strChaine = strChaine & New String(" "c, Longueur - Len(strChaine))
                        End If

                        'eviter les lignes blanches
                        If String.IsNullOrEmpty(strChaine.Trim) Then
                            Continue While
                        End If

                        PrintLine(iFSortie_, strChaine)

                    End While

                    'fermeture des fichiers
                    FileClose(iFSortie_)
                    FileClose(iF_)
                End If
            End If


            'Copier le fichier destination dans le fichier source
            My.Computer.FileSystem.CopyFile(strFicDestination, Fic_source, True)
            'Effacer le fichier destination
            My.Computer.FileSystem.DeleteFile(strFicDestination)

            Return True

        Catch ex As Exception
            ' FileClose without arguments closes every handle opened with FileOpen, including any
            ' left open by the branch that failed. This is done before the destination is deleted.
            FileClose()
            AddErreurSev2ToLog("Erreur lors de la conversion du fichier CFONB" & Longueur & ", " & Fic_source & "(Function: TransmissionConversionFichier => message: " & ex.Message.ToString & ")")
            If Dir(strFicDestination) <> "" Then
                My.Computer.FileSystem.DeleteFile(strFicDestination)
            End If

            Return False
        End Try
    End Function

#End Region

#End Region

#Region "Méthode publique"
#Region "Fonction de verification de la structure du fichier importé"
    ''' <summary>
    ''' Fonctions qui vérifie s'il s'agit d'un fichier CFONB ou d'un fichier XML et que le fichier est conforme
    ''' <Param name="strFichierAverifier">Chemin du fichier à vérifier</Param>
    ''' </summary>
    ''' <remarks>Les fichiers XML ne sont pas testés. Les fichiers CFONB non conformes sont convertis.</remarks>
    Public Sub TransmissionVerificationFichier(ByVal strFichierAverifier As String)

        Dim fichierInfo As FileInfo = Nothing

        Dim line As String = ""
        Dim Couple As String = ""
        Dim CoupleEnTete As String = ""
        Dim LongFic As Integer = -1
        Dim IntLargeurFich As Integer = 0

        'tester les droits de lectures
        If Not isLectureRepertoireAuthorisee(Path.GetDirectoryName(strFichierAverifier)) Then Exit Sub
        If Not isLectureFichierAuthorisee(strFichierAverifier) Then Exit Sub

        If Not File.Exists(strFichierAverifier) Then Exit Sub

        ''' modification des attributs du fichier pour qu'il ne soit plus en mode "lecture seule"
        If System.IO.File.GetAttributes(strFichierAverifier) = (System.IO.FileAttributes.ReadOnly Or System.IO.FileAttributes.Archive) Or System.IO.File.GetAttributes(strFichierAverifier) = System.IO.FileAttributes.ReadOnly Then
            System.IO.File.SetAttributes(strFichierAverifier, System.IO.FileAttributes.Archive)
        End If

        'Traitement de la vérification 
        fichierInfo = New IO.FileInfo(strFichierAverifier)

        ' Teste si le Fichier est au format XML ?
        Dim monfic As XMLFile = New XMLFile(fichierInfo.FullName)
        ' XML files go through no structure check and no conversion.
        If IsNothing(monfic.XDoc) = False Then
            'fichier XML donc pas de tests effectués
            monfic.CloseFile()
            fichierInfo = Nothing
            Return
        End If
        monfic.CloseFile()

        Dim fichreader As New StreamReader(fichierInfo.FullName, Encoding.Default, True)
        ' Only the first line is examined, because the loop always exits after one pass. A first
        ' line of 6 characters or fewer leaves LongFic at -1, so nothing is converted.
        Do While fichreader.Peek >= 0
            line = fichreader.ReadLine
            If Len(line) > 6 Then
                ' Couple is taken from characters 3-4 and the header code from characters 1-2,
                ' both trimmed.
                Couple = Trim(Mid(line, 3, 2))
                CoupleEnTete = Trim(Mid(line, 1, 2))
            Else
                Exit Do
            End If


            Select Case UCase(Couple)
                Case "PI", "RF", "VF", "CH"
                    LongFic = 320
                Case "08", "85", "86", "60", "02", "27", "28", "73", "76", "77", "78"
                    LongFic = 160
                Case "00"
                    'controle si enregistrement scénario 20
                    If Left(line, 2) = "01" AndAlso Mid(line, 9, 2) = "20" Then
                        LongFic = 240
                        ' Forcing "03" lets the scenario-20 header pass the check before
                        ' conversion.
                        CoupleEnTete = "03"
                    End If
                Case Else
                    'Enregistrement d'entête du fichier compta ou anomalie CFONB => Ne marche que pour anomalie
                    If UCase(Left(line, 2)) = "H " AndAlso UCase(Mid(line, 3, 6)) = "REMFAC" Then
                        ' Trim turned "H " into "H", so the value is set again with its space to
                        ' match the check below.
                        CoupleEnTete = "H "
                        LongFic = 400
                    Else
                        LongFic = -1
                    End If
            End Select
            Exit Do
        Loop
        fichreader.Close()
        fichierInfo = Nothing


        ' Conversion only happens for a "03" or "H " header with a known length. A 160 or 320 code
        ' under any other header leaves the file untouched.
        If (LongFic <> -1 AndAlso CoupleEnTete = "03") OrElse (CoupleEnTete = "H " AndAlso LongFic <> -1) Then
            Transmission.TransmissionConversionFichier(strFichierAverifier, LongFic)
        End If

    End Sub


#End Region

#Region "Fonctions de formatage"
    ''' <summary>
    ''' Convertit une date au format JJMMA, JJMMAA ou AAAAMMJJ en date.
    ''' Pour le format JJMMA, la décennie retenue est celle la plus proche de l'année en cours.
    ''' </summary>
    ''' <param name="strDateAFormater"></param>
    ''' <returns>La date convertie ou DateTime.MinValue si le format n'est pas reconnu</returns>
    ''' <remarks></remarks>
    Public Function TransmissionFormaterDates(ByVal strDateAFormater As String) As DateTime
        Dim dteResultat As DateTime = DateTime.MinValue
        Dim dteDecennie1 As DateTime = DateTime.MinValue
        Dim dteDecennie2 As DateTime = DateTime.MinValue
        Dim dteDecennie3 As DateTime = DateTime.MinValue

        ' A Nothing argument throws on .Length. Any length other than 5, 6 or 8, or non-numeric
        ' text, returns DateTime.MinValue.
        If strDateAFormater.Length = 5 And IsNumeric(strDateAFormater) Then
            Dim lngEcart1, lngEcart2, lngEcart3 As Long
            Dim intAnnee As Integer = CInt(Mid(strDateAFormater, 5, 1))
            Dim intMois As Integer = CInt(Mid(strDateAFormater, 3, 2))
            Dim intJour As Integer = CInt(Mid(strDateAFormater, 1, 2))

            'dates candidates sur trois décennies
            dteDecennie1 = DateSerial(intAnnee + 10, intMois, intJour)
            dteDecennie2 = DateSerial(intAnnee + 20, intMois, intJour)
            dteDecennie3 = DateSerial(intAnnee + 30, intMois, intJour)

            'écart en années avec la date du jour
            lngEcart1 = Math.Abs(DateDiff(DateInterval.Year, dteDecennie1, Now))
            lngEcart2 = Math.Abs(DateDiff(DateInterval.Year, dteDecennie2, Now))
            lngEcart3 = Math.Abs(DateDiff(DateInterval.Year, dteDecennie3, Now))

            'retenir la date la plus proche
            dteResultat = dteDecennie1
            ' Comparisons are strict, so on a tie the earlier candidate wins.
            If lngEcart2 < lngEcart1 Then
                dteResultat = dteDecennie2
                If lngEcart3 < lngEcart2 Then dteResultat = dteDecennie3
            ElseIf lngEcart3 < lngEcart1 Then
                dteResultat = dteDecennie3
                If lngEcart2 < lngEcart3 Then dteResultat = dteDecennie2
            End If

            dteResultat = DateSerial(dteResultat.Year, intMois, intJour)
        ElseIf strDateAFormater.Length = 6 And IsNumeric(strDateAFormater) Then
            ' Six-digit dates always fall in 2000-2099; for example, 311224 becomes 31/12/2024.
            dteResultat = DateSerial(CInt("20" & Mid(strDateAFormater, 5, 2)), CInt(Mid(strDateAFormater, 3, 2)), CInt(Mid(strDateAFormater, 1, 2)))
        ElseIf strDateAFormater.Length = 8 And IsNumeric(strDateAFormater) Then
            dteResultat = DateSerial(CInt(Mid(strDateAFormater, 1, 4)), CInt(Mid(strDateAFormater, 5, 2)), CInt(Mid(strDateAFormater, 7, 2)))
        End If

        Return dteResultat
    End Function

    ''' <summary>
    ''' Convertit un montant exprimé sans séparateur décimal en montant décimal.
    ''' </summary>
    ''' <param name="dblMontant"></param>
    ''' <param name="intDecimal">Nombre de décimales implicites</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TransmissionFormaterMontant(ByVal dblMontant As Double, Optional ByVal intDecimal As Integer = 2) As Double
        ' For example, 12345 with 2 implied decimals gives 123.45. The result is a Double, so it
        ' is not always exact in binary.
        Return dblMontant / Math.Pow(10, intDecimal)
    End Function
#End Region
#End Region

End Module
