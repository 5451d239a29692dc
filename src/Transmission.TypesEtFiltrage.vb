Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports Proxy

Partial Public Module Transmission

#Region "Transmissions de fichiers"

    ''' <summary>
    ''' Fonction qui spécifie le type de fichier de la remise réclamée
    ''' Fichiers CFONB traités : 
    '''    - Virements domestique (03)
    '''    - Prélèvements domestique (08)
    '''    - Virements de trésorerie (16)
    '''    - Virements normaux sans charge sociales (02)
    '''    - Virements normaux avec charge sociales (28)
    '''    - Virements de trésorerie salaires (77)
    '''    - Virements manuels (20)
    ''' Fichiers Non CFONB traités : 
    ''' - Virements international (PI)
    ''' - Virements commerciaux (H ) : formats CFONB normé ou propriétaire
    ''' - Prélèvements impayés (T ) : formats CFONB normé ou propriétaire
    ''' </summary>
    ''' <param name="strFichierRemise">Chemin complet du fichier réclamé</param>
    ''' <returns>Retourne le type de la remise</returns>
    ''' <remarks></remarks>
    Private Function TransmissionRecupTypeFichierRemise(ByVal strFichierRemise As String) As String

        Dim Remise As System.IO.FileInfo = Nothing
        Dim strLigneRemiseCFONB As String = "", stEnregistrementComplementaire As String = "", strTypeFichier As String = "", strTypeRemise As String = ""

        Try
            If System.IO.File.Exists(strFichierRemise) Then

                ' Attributes are only reset when they are exactly ReadOnly or ReadOnly plus
                ' Archive. Any other combination is left as is.
                If (System.IO.File.GetAttributes(strFichierRemise) = (IO.FileAttributes.ReadOnly Or IO.FileAttributes.Archive) _
                           Or System.IO.File.GetAttributes(strFichierRemise) = IO.FileAttributes.ReadOnly) Then

                    ' Replaces all attributes with Archive alone, which clears ReadOnly.
                    System.IO.File.SetAttributes(strFichierRemise, IO.FileAttributes.Archive)
                End If

                If isXML(strFichierRemise) Then
                    strTypeRemise = TransmissionRecupTypeXML(strFichierRemise)
                Else
                    Dim Fichier As New System.IO.StreamReader(strFichierRemise, System.Text.Encoding.Default, True)
                    ' Only the first line decides. A line of 6 characters or fewer ends the search
                    ' with no type.
                    Do Until Fichier.Peek < 0
                        ' Lecture de la ligne
                        strLigneRemiseCFONB = Fichier.ReadLine()

                        If Len(strLigneRemiseCFONB) > 6 Then
                            'Recherche de l'enregistrement complémentaire (01 ou 08)
                            stEnregistrementComplementaire = Trim(Mid(strLigneRemiseCFONB, 3, 2))

                            'Recherche du code opération (03/06/08 : Virements et Prélèvements CFONB
                            '16 : Virement de trésorerie
                            'PI : Virement international RF : SWIFT
                            'H  : Virement Commercial)
                            strTypeFichier = Trim(Mid(strLigneRemiseCFONB, 1, 2))
                        Else
                            ' Lecture terminée (Un enregistrement inférieur à 7 indique une fin de fichier)
                            Exit Do
                        End If


                        Select Case UCase(stEnregistrementComplementaire)
                            Case "PI"
                                strTypeRemise = "Virement international"
                            Case "RF"
                                strTypeRemise = "MT101 (SWIFT)"
                            Case "CH"
                                strTypeRemise = "Image Chèques"
                            Case "02", "27", "28", "73", "77", "78"
                                strTypeRemise = "Virement normal"
                            Case "76"
                                strTypeRemise = "Virement de trésorerie"
                            Case "08", "85"
                                strTypeRemise = "Prélèvement"
                            Case "86"
                                strTypeRemise = "Téléreglement"
                            Case "60"
                                strTypeRemise = "LCR"
                            Case "62"
                                strTypeRemise = "Réponse aux LCR"
                            Case Else
                                'Test du code opération si PI non trouvé avec l'enregistrement complémentaire
                                If UCase(Left(strLigneRemiseCFONB, 2)) = "H " AndAlso UCase(Mid(strLigneRemiseCFONB, 3, 6)) = "REMFAC" Then
                                    strTypeRemise = "Virement commercial"
                                Else
                                    strTypeRemise = "Type de fichier inconnu"
                                End If
                        End Select
                        ' Leaves after the first long enough line has been classified.
                        Exit Do
                    Loop
                    Fichier.Close()
                    Remise = Nothing
                End If
            End If
        Catch ex As Exception
            ' Any read or attribute error is reported as an unknown type.
            Return "Type de fichier inconnu"
        End Try

        ' A file that does not exist returns an empty string, not the unknown-type text.
        Return strTypeRemise
    End Function

    Public Function TransmissionRecupTypeXML(ByVal StrPathFile As String) As String

        Dim Fichier As New System.IO.StreamReader(StrPathFile)
        Dim DataBuffer(1000) As Char

        ' Only the first 1000 characters are searched, so the root tag must appear within them.
        ' Unread slots stay NUL.
        Fichier.ReadBlock(DataBuffer, 0, 1000)
        Fichier.Close()
        Dim StrTmpData As String = ""

        For I As Integer = 0 To DataBuffer.Length - 1
            StrTmpData &= DataBuffer(I)
        Next

        If InStr(StrTmpData, "<pain.001.001.02>") <> 0 OrElse InStr(StrTmpData, "<CstmrCdtTrfInitn>") <> 0 Then
            Return "Virement SEPA"
        ElseIf InStr(StrTmpData, "<CstmrDrctDbtInitn>") <> 0 Then
            Return "Prélèvement SEPA"
        Else
            Return "Type de fichier inconnu"
        End If

    End Function

    Public Function GetFileTypeXMLSepa(ByVal StrPathFile As String) As String

        Dim Fichier As System.IO.FileStream = Nothing
        Dim CtModeRead As Integer = 10000
        Dim DataRead(CtModeRead - 1) As Byte

        Try
            Fichier = New System.IO.FileStream(StrPathFile, IO.FileMode.Open, IO.FileAccess.Read)
            ' At most 9,999 bytes are read, so the array is always trimmed to the bytes actually
            ' read. Trailing zero bytes never reach the decoder, and an empty file gives an empty
            ' string.
            Dim ctBytesRead As Integer = Fichier.Read(DataRead, 0, CtModeRead - 1)

            If ctBytesRead <> CtModeRead Then
                ReDim Preserve DataRead(ctBytesRead - 1)
            End If

            Dim StrData As String = System.Text.Encoding.UTF8.GetString(DataRead)

            ' pain.001.001.02 is tested before CstmrCdtTrfInitn, so a file holding both reports
            ' SCTv3.
            If InStr(StrData, "<pain.001.001.02>") <> 0 Then
                Return "SCTv3"
            ElseIf InStr(StrData, "<CstmrCdtTrfInitn>") <> 0 Then
                Return "SCTv4"
            ElseIf InStr(StrData, "<CstmrDrctDbtInitn>") <> 0 Then
                Return "SDD"
            ElseIf InStr(StrData, "activation.request@payment.activation") <> 0 Then
                Return "SMR"
            End If

        Catch ex As Exception
            Return "Type de fichier inconnu"
        Finally
            If Fichier IsNot Nothing Then
                Fichier.Close()
            End If
        End Try

        ' A file with none of the markers is reported the same way as a read error.
        Return "Type de fichier inconnu"

    End Function

    ''' <summary>
    ''' Fonction controlant les enregistrements (03 ou 04 suivi de 08 uniquement)
    ''' Fichiers CFONB traités : 
    '''    - Virements domestique (03)
    '''    - Prélèvements domestique (08)
    '''    - Virements de trésorerie (16)
    '''    - Virements normaux sans charge sociales (02)
    '''    - Virements normaux avec charge sociales (28)
    '''    - Virements de trésorerie salaires (77)
    ''' Fichiers Non CFONB traités : 
    ''' - virements manuels  (20 suivi de 01)
    ''' - Virements international (PI suivi de 4 ou 5)
    ''' - Virements commerciaux (H  avec les FO et FC optionnels)
    ''' - Prélèvements impayés (T  seul)
    ''' </summary>
    ''' <param name="strLigneRemise">Ligne intégrale de la remise</param>
    ''' <param name="strCodeOperation">Distingue le type de remise (valeur rapportée)</param>
    ''' <param name="strEnregistrementAttendu">Enregistrement complémentaire attendu (1 pour virements et prélèvements domestiques,H  pour les autres types de remises)</param>
    ''' <param name="strFichierRemise">Chemin complet de la remise</param>
    ''' <returns>
    ''' Retourne un message d'erreur pour la remise si une anomalie est détectée
    ''' </returns>
    ''' <remarks></remarks>
    Private Function TransmissionControlerEnregistrementsRemises(ByVal strLigneRemise As String, ByRef strCodeOperation As String, ByVal strEnregistrementAttendu As String, ByVal strFichierRemise As String) As String

        Dim strEnregistrementTheorique As String = ""

        ' An empty result means the record passed every check.
        TransmissionControlerEnregistrementsRemises = ""

        ' Cas des fichiers émanant de bases de données hétérogènes
        If UCase(Trim(Left(strLigneRemise, 3))) = "UNB" Then
            ' EDIFACT interchanges start with UNB. They are reported with their own operation code
            ' and are not checked further.
            strCodeOperation = "VCEF"
            TransmissionControlerEnregistrementsRemises = "Virement Commercial EDIFACT (Format non pris en charge)."
            Exit Function
        End If

        ' Contrôle de la longueur de l'enregistrement
        If Len(strLigneRemise) <> 160 And _
           Len(strLigneRemise) <> 240 And _
           Len(strLigneRemise) <> 320 And _
           Len(strLigneRemise) <> 400 Then

            ' Gestion des fichiers dont la ligne de fin n'est pas avec des "*"
            If Len(Trim(strLigneRemise)) = 1 AndAlso _
                  (Not (strEnregistrementAttendu <> "03" AndAlso strEnregistrementAttendu <> "01") OrElse strEnregistrementAttendu = "H ") Then
                Exit Function
            End If

            TransmissionControlerEnregistrementsRemises = "50102 : Longueur des enregistrements incorrecte."
            Exit Function
        End If

        ' Recherche du code opération
        Select Case Len(strLigneRemise)
            Case 240
                strCodeOperation = Trim(Mid(strLigneRemise, 9, 2))
            Case 400
                strCodeOperation = "VC"
            Case Else
                strCodeOperation = Trim(Mid(strLigneRemise, 3, 2))
        End Select

        ' Recherche de l'enregistrement complémentaire attendu
        If strEnregistrementAttendu = "03" Then
            ' Manual transfers (code 20 in 240-character records) expect 01 records. 400-character
            ' records expect "H " records.
            If strCodeOperation = "20" And Len(strLigneRemise) = 240 Then
                strEnregistrementAttendu = "01"
            End If

            ' Recherche de l'enregistrement complémentaire attendu
            If strCodeOperation = "VC" And Len(strLigneRemise) = 400 Then
                strEnregistrementAttendu = "H "
            End If

            ' Mémorisation des deux enregistrements rencontrés qui ne sont pas forcement identiques
            If InStr(strEnregistrementAttendu, Left(strLigneRemise, 2)) = 0 Then
                If strEnregistrementAttendu = "01" Then
                    TransmissionControlerEnregistrementsRemises = "50200 : Alternance des enregistrements 01 et 08 incorrecte."
                ElseIf strEnregistrementAttendu = "H " Then
                    TransmissionControlerEnregistrementsRemises = "50201 : Alternance des enregistrements H et T incorrecte."
                Else
                    TransmissionControlerEnregistrementsRemises = "50201 : Alternance des enregistrements 03 et 08 incorrecte."
                End If

                Exit Function
            End If
        End If

        ' Recherche de l'alternance théorique en fonction du type d'opération
        Select Case strCodeOperation
            Case "60"
                strEnregistrementTheorique = "03/06/07/16/08"
            Case "62"
                strEnregistrementTheorique = "03/06/08"
            Case "20"
                strEnregistrementTheorique = "01/04/09"
            Case "02", "27", "28", "73", "76", "77", "78"
                strEnregistrementTheorique = "03/06/07/08"
            Case "PI", "RF"
                strEnregistrementTheorique = "03/04/05/06/07/08"
            Case "CH"
                strEnregistrementTheorique = "03/04/08"
            Case "VC"
                strEnregistrementTheorique = "H /FO/FC/EC/FA/T "
            Case Else
                strEnregistrementTheorique = "03/06/08"
        End Select

        ' Vérification de l'alternance des enregistrements
        If InStr(strEnregistrementTheorique, Left(strLigneRemise, 2)) = 0 Then
            TransmissionControlerEnregistrementsRemises = "50202 : Alternance des enregistrements incorrecte."
            Exit Function
        End If

        ' Vérification de l'alternance des enregistrements complémentaires
        If InStr(strEnregistrementAttendu, Left(strLigneRemise, 2)) = 0 Then
            TransmissionControlerEnregistrementsRemises = "50202 : Alternance des enregistrements incorrecte."
            Exit Function
        End If

    End Function

    Public Function isCFONB(ByVal StrPathFile As String) As Boolean
        Try
            Dim Fichier As New System.IO.StreamReader(StrPathFile)
            Dim DataBuffer(10) As Char

            Fichier.ReadBlock(DataBuffer, 0, 10)
            Fichier.Close()
            Dim StrTmpData As String = ""

            For I As Integer = 0 To DataBuffer.Length - 1
                StrTmpData &= DataBuffer(I)
            Next

            ' Only the first 2 or 4 characters are compared. An empty or unreadable file gives
            ' False.
            If Left(StrTmpData, 2) <> "03" And _
               Left(StrTmpData, 4) <> "EOCA" And _
               Left(StrTmpData, 2) <> "01" And _
               Left(StrTmpData, 2) <> "04" And _
               Left(StrTmpData, 2) <> "09" And _
               Left(StrTmpData, 2) <> "H " Then

                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Filtrage_Fichier(ByVal Fic_source As String) As Boolean
        Dim FileIn As System.IO.FileStream = Nothing
        Dim FileOut As System.IO.FileStream = Nothing
        Dim fic_tmp As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Log\") & System.IO.Path.GetFileName(Fic_source) & ".tmp"

        Try

            If Not System.IO.Directory.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Log")) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Log"))
            End If

            ' The default is empty, so filtering is off unless the key is exactly "1".
            Dim lecture_ini_general As String = GestionDesFichiersIni.LireFichierINI(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "bp_etew.ini"), "GENERAL", "Filtrage", "")

            'Si le Filtrage n'est pas coché dans la config logiciel, on sort
            If lecture_ini_general <> "1" Then Return (False)

            'Si le fichier traiter est un XML (SEPA par exemple) on sort
            If isXML(Fic_source) Then Return (False)

            'Si le fichier traiter n'est pas reconnu comme étant un fichier de type CFONB (Domestique, Virement Commerciaux), on sort
            If isCFONB(Fic_source) = False Then Return (False)

            Dim HeureDebut As Date
            HeureDebut = Now()

            Dim ChunkSize As Integer = 1000000

            'CHUNK=100 0000 = taille d'un buffer en Octets
            'Cela correspond à un fichier avec 7 (voire 9 ) blocs de 10 000 virements
            'Chaque bloc peut faire par exemple 8Mo (Vir standart ) ou 14Mo (Vir de tréso ) d'informations.
            'Pour éviter de charger trop de RAM, on peut choisir des blocs plus petits (ex.: 500Ko,1Mo,2Mo,4Mo,32Mo...)
            'du moment que cela ne décale pas la Lecture/Ecriture du fichier, et que cela ne divise pas la vitesse de traitement
            'Arbitrairement, nous on choisi de figer cette valeur à 1Mo.

            FileIn = New System.IO.FileStream(Fic_source, IO.FileMode.Open, IO.FileAccess.Read)
            FileOut = New System.IO.FileStream(fic_tmp, IO.FileMode.Create)

            Dim expression As Regex
            ' Allowed characters are A-Z, a-z, 0-9, +, space, /, ., -, *, CR, LF and parentheses.
            expression = New Regex("[^A-Za-z0-9+ /\.\-\*\r\n\)\(]") 'autorise 0-9 et A-Z sans accentuation ni apostrophe 

            ' Number of chunks rounded up. For example, 2,500,000 bytes gives 2 + 1 = 3 chunks,
            ' and exactly 2,000,000 bytes gives 2.
            Dim NbChunks As Integer = Int(FileIn.Length / ChunkSize) + IIf(((FileIn.Length Mod ChunkSize) = 0), 0, 1)

            Dim Buffer() As Byte = {}
            Dim FichierModifie As Boolean = False

            For I As Integer = 0 To NbChunks - 1
                Dim buffer_bloc(ChunkSize - 1) As Byte
                Dim BytesRead As Integer = FileIn.Read(buffer_bloc, 0, ChunkSize)
                ' The last chunk is shrunk to the bytes read so that padding zeros are not decoded
                ' and written.
                If BytesRead <> ChunkSize Then
                    ReDim Preserve buffer_bloc(BytesRead - 1)
                End If

                ' Scanning stops after the first disallowed character is found, but replacement
                ' still runs on every chunk.
                If FichierModifie = False Then
                    If System.Text.RegularExpressions.Regex.IsMatch(System.Text.ASCIIEncoding.Default.GetString(buffer_bloc), "[^A-Za-z0-9+ /\.\-\*\r\n\)\(]") Then
                        FichierModifie = True
                    End If
                End If

                Dim StrFormatee As String = expression.Replace(System.Text.ASCIIEncoding.Default.GetString(buffer_bloc), " ")
                ' Every disallowed character becomes exactly one space. With the single-byte
                ' default code page, each byte gives one character and one output byte, so the
                ' 160/240/320/400 record lengths checked elsewhere are kept.
                FileOut.Write(System.Text.ASCIIEncoding.Default.GetBytes(StrFormatee), 0, buffer_bloc.Length)
            Next

            ' Both streams must be closed before the source is deleted and the temporary file
            ' moved over it.
            FileIn.Close()
            FileOut.Close()

            ' The source is only replaced when a character changed. Otherwise the temporary copy
            ' is deleted and the source is left as it was.
            If FichierModifie = True Then
                System.IO.File.Delete(Fic_source)
                System.IO.File.Move(fic_tmp, Fic_source)
            Else
                System.IO.File.Delete(fic_tmp)
            End If

            Return (FichierModifie)

        Catch ex As Exception
            Dim MsgEx As String = "Filtrage du fichier" & ex.Message
            GestionLogs.Ecrit_Log_Exception(MsgEx)
            If Not IsNothing(FileIn) Then FileIn.Close()
            If Not IsNothing(FileOut) Then FileOut.Close()
            If IO.File.Exists(fic_tmp) Then IO.File.Delete(fic_tmp)
            Return (False)
        End Try
    End Function


    Public Function Filtrage_Fichier_SEPA(ByVal Fic_source As String) As Boolean
        Dim FileIn As System.IO.FileStream = Nothing
        Dim FileOut As System.IO.FileStream = Nothing
        Dim fic_tmp As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Log\") & System.IO.Path.GetFileName(Fic_source) & ".tmp"

        Try

            If Not System.IO.Directory.Exists(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Log")) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Log"))
            End If

            ' The default is "1", so SEPA filtering is on unless the key says otherwise.
            Dim lecture_ini_general As String = GestionDesFichiersIni.LireFichierINI(System.IO.Path.Combine(My.Application.Info.DirectoryPath, "bp_etew.ini"), "GENERAL", "FiltrageSEPA", "1")

            'Si le Filtrage n'est pas coché dans la config logiciel, on sort
            If lecture_ini_general <> "1" Then Return (False)

            'Si le fichier traiter n'est pas un XML (SEPA par exemple), on sort
            If isXML(Fic_source) = False Then Return (False)


            Dim ChunkSize As Integer = 1000000

            'CHUNK=100 0000 = taille d'un buffer en Octets
            'Cela correspond à un fichier avec 7 (voire 9 ) blocs de 10 000 virements
            'Chaque bloc peut faire par exemple 8Mo (Vir standart ) ou 14Mo (Vir de tréso ) d'informations.
            'Pour éviter de charger trop de RAM, on peut choisir des blocs plus petits (ex.: 500Ko,1Mo,2Mo,4Mo,32Mo...)
            'du moment que cela ne décale pas la Lecture/Ecriture du fichier, et que cela ne divise pas la vitesse de traitement
            'Arbitrairement, nous on choisi de figer cette valeur à 1Mo.


            FileIn = New System.IO.FileStream(Fic_source, IO.FileMode.Open, IO.FileAccess.Read)
            FileOut = New System.IO.FileStream(fic_tmp, IO.FileMode.Create)


            Dim NbChunks As Integer = Int(FileIn.Length / ChunkSize) + IIf(((FileIn.Length Mod ChunkSize) = 0), 0, 1)

            Dim Buffer() As Byte = {}
            Dim FichierModifie As Boolean = False
            Dim FlagAjoutSlisLeft As Boolean = False
            Dim FlagAjoutSlisLeft_PremierCaractere As Boolean = True
            Dim FinPrecedentIsSlash As String = ""
            Dim DecodeurUTF8 As System.Text.Decoder = System.Text.Encoding.UTF8.GetDecoder()

            For I As Integer = 0 To NbChunks - 1
                Dim buffer_bloc(ChunkSize - 1) As Byte
                Dim BytesRead As Integer = FileIn.Read(buffer_bloc, 0, ChunkSize)
                If BytesRead <> ChunkSize Then
                    ReDim Preserve buffer_bloc(BytesRead - 1)
                End If

                Dim StrFormatee As String = Nothing

                Dim sha1 As System.Security.Cryptography.SHA1 = System.Security.Cryptography.SHA1.Create()

                Dim hash_res As String = General.ToBase64(sha1.ComputeHash(buffer_bloc))

                ' A UTF-8 BOM in the first chunk is skipped (3 bytes), so the rewritten file has
                ' no BOM.
                If I = 0 AndAlso IsBOM(buffer_bloc) Then
                    StrFormatee = General.ReplaceAccent(DecoderBloc(DecodeurUTF8, buffer_bloc, 3, buffer_bloc.Length - 3, I = NbChunks - 1))
                Else
                    StrFormatee = General.ReplaceAccent(DecoderBloc(DecodeurUTF8, buffer_bloc, 0, buffer_bloc.Length, I = NbChunks - 1))
                    ' The hash of the raw chunk is compared with the hash of the re-encoded text,
                    ' so any change made by ReplaceAccent or by UTF-8 decoding marks the file as
                    ' modified. The BOM chunk skips this test and relies on the length check
                    ' below.
                    If hash_res <> General.ToBase64(sha1.ComputeHash(System.Text.ASCIIEncoding.UTF8.GetBytes(StrFormatee))) Then
                        FichierModifie = True
                    End If
                End If

                If System.Text.RegularExpressions.Regex.IsMatch(StrFormatee, "[\*&]") Then
                    StrFormatee = System.Text.RegularExpressions.Regex.Replace(StrFormatee, "[\*&]", "?")
                    FichierModifie = True
                End If

                ' The previous chunk's last two characters are prepended so that a slash split
                ' across a chunk boundary is still seen. The third argument is True only for the
                ' first chunk.
                If isFiltrageSlashNecessaire(FinPrecedentIsSlash & StrFormatee, Fic_source, IIf(I = 0, True, False)) Then
                    FlagAjoutSlisLeft = True
                End If

                'S'il y a déjà un Slash en fin du bloc de données précédent (fin XML de type </tag -> on garde le ">" EN PLUS du caractère<
                If StrFormatee.Length > 2 Then
                    FinPrecedentIsSlash = Right(StrFormatee, 2)
                End If

                'Si le nombre de caractères lue, est différent du nombre de caractères format, alors le fichier a été modifié
                If StrFormatee.Length < BytesRead Then
                    FichierModifie = True
                End If


                ' The text is written with the default code page, one byte per character, so
                ' non-ASCII characters left after ReplaceAccent depend on that page.
                FileOut.Write(System.Text.ASCIIEncoding.Default.GetBytes(StrFormatee), 0, StrFormatee.Length)
            Next

            FileIn.Close()
            FileOut.Close()

            If FichierModifie = True Then
                System.IO.File.Delete(Fic_source)
                System.IO.File.Move(fic_tmp, Fic_source)
            Else
                System.IO.File.Delete(fic_tmp)
            End If

            ' The slash correction runs on the file after the temporary copy has replaced it. Once
            ' triggered, it always reports the file as modified.
            If FlagAjoutSlisLeft = True Then
                CorrectionSlash(Fic_source, True)
                FichierModifie = True
            End If

            Return (FichierModifie)

        Catch ex As Exception
            Dim MsgEx As String = "Filtrage du fichier" & ex.Message
            GestionLogs.Ecrit_Log_Exception(MsgEx)
            If Not IsNothing(FileIn) Then FileIn.Close()
            If Not IsNothing(FileOut) Then FileOut.Close()
            If IO.File.Exists(fic_tmp) Then IO.File.Delete(fic_tmp)
            Return (False)
        End Try
    End Function

    Private Function DecoderBloc(ByVal decodeur As System.Text.Decoder, ByVal octets() As Byte, ByVal index As Integer, ByVal nombre As Integer, ByVal dernier As Boolean) As String
        Dim caracteres(decodeur.GetCharCount(octets, index, nombre, dernier)) As Char
        Dim nb As Integer = decodeur.GetChars(octets, index, nombre, caracteres, 0, dernier)
        Return New String(caracteres, 0, nb)
    End Function

#End Region

End Module
