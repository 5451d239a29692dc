' Groups file helpers for a directory-plus-name pair, content hashes and INI access.
' GestionFichier keeps one folder and one file name and rebuilds the full path on every call. Its
' backup, restore, create, read, append and delete members therefore all act on the same file, and
' the backup is that base name with a .SAV extension in the same folder. The hashing functions
' return Base64 SHA-1 or SHA-256 digests or hex MD5 text. CalculHashSHA1Fichier reads BP_ETEW.INI
' through GestionFichierIni to choose between a full content hash and a quick hash of name, size
' and write time. The INI module wraps the ANSI kernel32 profile functions, both as free functions
' taking a path and as a class bound to one path.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Runtime.InteropServices

Public Module GestionDesFichiers
    ''' <summary>
    ''' Holds a folder and a file name given at construction; no member changes them, so every call
    ''' targets the same file and its .SAV backup.
    ''' </summary>
    Public Class GestionFichier
        ''' <summary>
        ''' File name only, without folder; each method joins it to strRepertoireFichier with
        ''' Path.Combine.
        ''' </summary>
        Private strFichier As String
        Private strRepertoireFichier As String

        Public Sub New(ByVal strRepertoireFichierPP As String, ByVal strNomFichierPP As String)
            strFichier = strNomFichierPP
            strRepertoireFichier = strRepertoireFichierPP
        End Sub

        ''' <summary>
        ''' Gives the same full path the other members build inline; SupprimerSauvegardeFichier
        ''' derives its backup path from it.
        ''' </summary>
        Function RecupererCheminFichierRemise() As String
            Return System.IO.Path.Combine(strRepertoireFichier, strFichier)
        End Function

        ''' <summary>
        ''' Declared As String, so the Boolean result reaches callers as the text "True" or "False".
        ''' </summary>
        Function TestFichierExist() As String
            If System.IO.File.Exists(System.IO.Path.Combine(strRepertoireFichier, strFichier)) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Copies the file over any earlier backup named from its base name, so dir\Remise.xml is
        ''' saved as dir\Remise.SAV. Returns False without copying when the source is missing, and
        ''' logs both paths at severity 2 when the copy throws.
        ''' </summary>
        Function SauvegardeFichier() As Boolean
            Try
                If System.IO.File.Exists(System.IO.Path.Combine(strRepertoireFichier, strFichier)) Then
                    System.IO.File.Copy(System.IO.Path.Combine(strRepertoireFichier, strFichier), _
                    System.IO.Path.Combine(strRepertoireFichier, System.IO.Path.GetFileNameWithoutExtension(strFichier) + ".SAV"), True)
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                AddErreurSev2ToLog("Erreur lors du backup du Config.xml en Config.sav : " + System.IO.Path.Combine(strRepertoireFichier, strFichier) + vbCrLf + "--> " + _
                System.IO.Path.Combine(strRepertoireFichier, System.IO.Path.GetFileNameWithoutExtension(strFichier) + ".SAV"))
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Reverse of SauvegardeFichier: overwrites the working file with the .SAV copy when one
        ''' exists and keeps the .SAV. A missing backup returns False without logging.
        ''' </summary>
        Function RestaurerSauvegardeFichier() As Boolean
            Try
                If System.IO.File.Exists(System.IO.Path.Combine(strRepertoireFichier, System.IO.Path.GetFileNameWithoutExtension(strFichier) + ".SAV")) Then
                    System.IO.File.Copy(System.IO.Path.Combine(strRepertoireFichier, System.IO.Path.GetFileNameWithoutExtension(strFichier) + ".SAV"), _
                    System.IO.Path.Combine(strRepertoireFichier, strFichier), True)
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                AddErreurSev2ToLog("Erreur lors de la restauration du Config.sav en Config.xml : " + System.IO.Path.Combine(strRepertoireFichier, System.IO.Path.GetFileNameWithoutExtension(strFichier) + ".SAV") + vbCrLf + "--> " + _
                System.IO.Path.Combine(strRepertoireFichier, strFichier))
                Return False
            End Try
        End Function

        Sub SupprimerSauvegardeFichier()
            ' Rebuilds the backup path with a lowercase .sav extension; Windows file names ignore
            ' case, so this names the same file SauvegardeFichier writes.
            Dim s_PathSav As String = IO.Path.Combine(IO.Path.GetDirectoryName(RecupererCheminFichierRemise), IO.Path.GetFileNameWithoutExtension(RecupererCheminFichierRemise) + ".sav")

            If IO.File.Exists(s_PathSav) Then
                ' Clears the read-only flag only when the attributes are exactly ReadOnly, or
                ' ReadOnly plus Archive, so that Delete is allowed; a read-only file carrying any
                ' other flag, such as Hidden, keeps its attributes.
                If (IO.File.GetAttributes(s_PathSav) = (IO.FileAttributes.Archive Or IO.FileAttributes.ReadOnly)) Or IO.File.GetAttributes(s_PathSav) = IO.FileAttributes.ReadOnly Then
                    System.IO.File.SetAttributes(s_PathSav, IO.FileAttributes.Archive)
                End If
                ' There is no Try here, so an error from Delete or SetAttributes reaches the
                ' caller.
                System.IO.File.Delete(s_PathSav)
            End If
        End Sub

        ''' <summary>
        ''' FileMode.Create truncates an existing file to zero length; the 0 and 1 returns convert
        ''' to False and True.
        ''' </summary>
        Function CreerFichier() As Boolean
            Try
                Dim OutStream1 As System.IO.FileStream
                OutStream1 = New System.IO.FileStream(System.IO.Path.Combine(strRepertoireFichier, strFichier), IO.FileMode.Create, IO.FileAccess.Write) 'Création du fichier Output
                Dim sw As New System.IO.StreamWriter(OutStream1, System.Text.Encoding.ASCII)
                ' Closing the writer also closes the underlying FileStream, releasing the handle
                ' so the file can be opened again by the other methods.
                sw.Close()
                sw = Nothing
            Catch ex As Exception
                Return 0
            End Try

            Return 1

        End Function

        ''' <summary>
        ''' Reads the whole file in the system ANSI code page. When the file is missing or the read
        ''' throws, the Boolean False is converted to the string "False", which callers receive in
        ''' place of content.
        ''' </summary>
        Function LireFichierComplet() As String
            Dim Chaine As String
            Dim sw As System.IO.StreamReader
            Dim bw As System.IO.FileStream

            If System.IO.File.Exists(System.IO.Path.Combine(strRepertoireFichier, strFichier)) Then
                Try
                    bw = New System.IO.FileStream(System.IO.Path.Combine(strRepertoireFichier, strFichier), System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    sw = New System.IO.StreamReader(bw, System.Text.Encoding.Default)

                    Chaine = sw.ReadToEnd()
                    sw.Close()
                    bw.Close()
                    Return Chaine
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Appends strContenu plus a line break in the system ANSI code page. It never creates the
        ''' file, so when the file may be absent CreerFichier must run first; otherwise the result
        ''' is False.
        ''' </summary>
        Function EcrireFichier(ByVal strContenu As String) As Boolean
            Dim flux As System.IO.StreamWriter
            Dim bw As System.IO.FileStream

            If System.IO.File.Exists(System.IO.Path.Combine(strRepertoireFichier, strFichier)) Then
                Try
                    bw = New System.IO.FileStream(System.IO.Path.Combine(strRepertoireFichier, strFichier), System.IO.FileMode.Append, System.IO.FileAccess.Write)
                    flux = New System.IO.StreamWriter(bw, System.Text.Encoding.Default)

                    flux.WriteLine(strContenu)
                    flux.Close()
                    flux = Nothing
                Catch ex As Exception
                    Return False
                End Try

                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Returns False both when the file is absent and when deletion throws; True only after a
        ''' successful delete.
        ''' </summary>
        Function SupprimeFichier() As Boolean
            If System.IO.File.Exists(System.IO.Path.Combine(strRepertoireFichier, strFichier)) Then
                Try
                    System.IO.File.Delete(System.IO.Path.Combine(strRepertoireFichier, strFichier))
                Catch ex As Exception
                    Return False
                End Try

                Return True
            Else
                Return False
            End If

        End Function

    End Class


    ''' <summary>
    ''' Writes two uppercase hex digits per byte, so bytes 10 and 255 give "0AFF" and a 16-byte MD5
    ''' becomes 32 characters.
    ''' </summary>
    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        Dim i As Integer
        Dim sb As New System.Text.StringBuilder(arrInput.Length)
        For i = 0 To arrInput.Length - 1
            sb.Append(arrInput(i).ToString("X2"))
        Next
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Returns a Base64 SHA-1 string, either of the file's bytes or, in quick mode, of a short text
    ''' key built from the file's metadata.
    ''' </summary>
    Public Function CalculHashSHA1Fichier(ByVal strNomFichierRemise As String, Optional ByVal strForcage As String = "") As String
        Dim shaAlgo As SHA1 = SHA1.Create()

        Dim b_Result As Byte()
        Dim stFichier As System.IO.FileStream = Nothing
        Dim b_ActiverHashRapide As Boolean

        Try
            Dim objFichierIni As New GestionDesFichiersIni.GestionFichierIni(My.Application.Info.DirectoryPath & "\BP_ETEW.INI")

            ' FORCESHA1 always hashes the content, whatever the INI setting or the global flag
            ' say.
            If strForcage = "FORCESHA1" Then
                b_ActiverHashRapide = False
            Else
                ' Quick mode is on when the global flag is set or when ACTIVER_QUICKHASH in
                ' section GENERAL reads exactly TRUE; an absent key reads as FALSE.
                Dim blnHashRapide As Boolean? = gblnUseHashRapide Or (objFichierIni.LireINI("GENERAL", "ACTIVER_QUICKHASH", "FALSE") = "TRUE")
                b_ActiverHashRapide = blnHashRapide.GetValueOrDefault()
            End If

            If b_ActiverHashRapide Then
                Try
                    ''''''Méthode rapide
                    Dim inFichier As New System.IO.FileInfo(strNomFichierRemise)
                    ' The key is the upper-case name without folder, then the byte length, then
                    ' the last write time as text in the current culture. For example, remise.txt
                    ' of 1024 bytes yields "REMISE.TXT1024" followed by the time. A file changed
                    ' without a new size or write time therefore keeps its hash.
                    Dim string2add_DateLength As String = inFichier.Name.ToUpper & inFichier.Length & inFichier.LastWriteTime
                    b_Result = shaAlgo.ComputeHash(Encoding.UTF8.GetBytes(string2add_DateLength))
                Catch ex As Exception
                    ' If the metadata cannot be read, for example when FileInfo.Length finds no
                    ' file, it falls back to hashing the content; an error there leaves the
                    ' function.
                    stFichier = New System.IO.FileStream(strNomFichierRemise, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    b_Result = shaAlgo.ComputeHash(stFichier)
                End Try
            Else
                stFichier = New System.IO.FileStream(strNomFichierRemise, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                b_Result = shaAlgo.ComputeHash(stFichier)
            End If

        Finally
            ' Runs on every path, including exceptions, so the stream handle is released and the
            ' algorithm state cleared; b_Result is already computed by then.
            If stFichier IsNot Nothing Then stFichier.Close()
            If Not shaAlgo Is Nothing Then shaAlgo.Clear()
        End Try

        Return Convert.ToBase64String(b_Result)

    End Function

    ''' <summary>
    ''' Builds the same quick key as CalculHashSHA1Fichier but with no content fallback: failures
    ''' are written to the report and rethrown as a new Exception carrying only the message.
    ''' </summary>
    Public Function CalculHashRapideFichier(ByVal strNomFichierRemise As String, Optional ByVal strForcage As String = "") As String
        Dim shaAlgo As SHA1 = SHA1.Create()

        Dim b_Result As Byte()

        Try

            ''''''Méthode rapide
            Dim inFichier As New System.IO.FileInfo(strNomFichierRemise)
            Dim string2add_DateLength As String = inFichier.Name.ToUpper & inFichier.Length & inFichier.LastWriteTime
            b_Result = shaAlgo.ComputeHash(Encoding.UTF8.GetBytes(string2add_DateLength))

        Catch ex As Exception
            AddEntreeRapport("Erreur lors du calcul de Hash rapide : " + ex.Message, Nothing, False, True, False)
            Throw New Exception("Erreur lors du calcul de Hash rapide : " + ex.Message)
        End Try

        Return Convert.ToBase64String(b_Result)

    End Function

    ''' <summary>
    ''' Computes a Base64 SHA-256 of the file after CR, LF and Chr(26) bytes are dropped, so
    ''' line-ending style does not change the result: content "AB" CR LF "C" hashes as "ABC". The
    ''' file is fed through TransformBlock chunk by chunk, so it is never held whole in memory.
    ''' </summary>
    Public Function CalculHashEBICS(ByVal strCheminFichier As String) As String
        Dim stFichier As System.IO.FileStream = Nothing
        Dim shaAlgo As New SHA256Managed

        Try
            stFichier = New System.IO.FileStream(strCheminFichier, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            Dim bufferStream As New IO.MemoryStream
            ' An upper bound of 1000000 gives 1,000,001 bytes, the same piece size
            ' Filtrage_char_EBICS uses, so each chunk is filtered in a single pass.
            Dim segment As Byte() = New Byte(1000000) {}
            Dim Taille_lu As Integer = 0


            Do
                Taille_lu = stFichier.Read(segment, 0, segment.Length)
                If Taille_lu > 0 Then
                    ' A short read shrinks segment so the filter sees only the bytes actually
                    ' read. The shrunk array is reused, so later reads ask for at most that many
                    ' bytes, and the loop still runs until Read returns 0.
                    If Taille_lu < segment.Length Then
                        ReDim Preserve segment(Taille_lu - 1)
                    End If


                    Dim TabByteFiltre As Byte() = Filtrage_char_EBICS(segment)

                    Dim resultByte As Byte() = New Byte(TabByteFiltre.Length - 1) {}
                    ' Adds the filtered bytes to the running hash; the digest is read only from
                    ' shaAlgo.Hash after the final block.
                    shaAlgo.TransformBlock(TabByteFiltre, 0, TabByteFiltre.Length, resultByte, 0)

                    TabByteFiltre = Nothing
                    GC.Collect()
                End If


            Loop While Taille_lu <> 0

            ' A zero-length final block closes the digest; reading shaAlgo.Hash before this call
            ' would throw.
            shaAlgo.TransformFinalBlock(segment, 0, 0)

        Catch ex As Exception
            ' Rethrows with only the message, so the original exception type and stack trace are
            ' not kept.
            Throw New Exception(ex.Message)
        Finally
            If stFichier IsNot Nothing Then stFichier.Close()
        End Try

        Return Convert.ToBase64String(shaAlgo.Hash)


    End Function

    ''' <summary>
    ''' Splits the array into 1,000,001-byte pieces and decodes each in the system ANSI code page.
    ''' It removes CR, LF and Chr(26), re-encodes the text and appends it to the result; the input
    ''' array itself is left unchanged.
    ''' </summary>
    Function Filtrage_char_EBICS(ByRef TabByte As Byte()) As Byte()
        Dim octetLu As Int32 = 1000001
        ' Ceiling of Length / octetLu: 1,000,001 bytes give 1 pass, 1,000,002 give 2, and an empty
        ' array gives 0 passes and an empty result.
        Dim NbrIterFor As Integer = Int(TabByte.Length / octetLu) + IIf(TabByte.Length Mod octetLu = 0, 0, 1)
        Dim resultByte As Byte() = New Byte() {}

        Dim Stream As New IO.MemoryStream(TabByte)

        For i = 0 To NbrIterFor - 1
            Dim Byte2Read As Integer = octetLu
            Dim ExportBuffer As Byte() = New Byte(octetLu - 1) {}
            Dim Taille_lu As Integer = 0
            Taille_lu = Stream.Read(ExportBuffer, 0, Byte2Read)
            If Taille_lu <> Byte2Read Then
                ' Trims the last piece to the bytes read so no trailing zero bytes are decoded
                ' into the text.
                ReDim Preserve ExportBuffer(Taille_lu - 1)
            End If

            Dim strSegment As String = System.Text.Encoding.Default.GetString(ExportBuffer)
            strSegment = strSegment.Replace(vbCr, "")
            strSegment = strSegment.Replace(vbLf, "")
            strSegment = strSegment.Replace(Chr(26), "")

            Dim Tab_Byte As Byte() = System.Text.Encoding.Default.GetBytes(strSegment)

            'On redimensionne le tableau de byte et on le remplie
            ReDim Preserve resultByte(resultByte.Length + Tab_Byte.Length - 1)
            ' After the resize the array is Tab_Byte.Length longer, so the copy starts at the old
            ' end: 5 bytes held plus 3 new gives 8, filled from offset 5.
            Buffer.BlockCopy(Tab_Byte, 0, resultByte, resultByte.Length - Tab_Byte.Length, Tab_Byte.Length)


            GC.Collect()
        Next


        Return resultByte


    End Function

    ''' <summary>
    ''' Hashes the whole file from its start and returns the MD5 as 32 uppercase hex characters via
    ''' ByteArrayToString.
    ''' </summary>
    Public Function Checksum(ByVal StrCheminFichier As String) As String
        'Cette fonction donne la clé d'intégrité d'un fichier (une clé MD5 = 128 bits).
        Dim fs As New System.IO.FileStream(StrCheminFichier, IO.FileMode.Open, IO.FileAccess.Read)
        Dim md5 As New MD5CryptoServiceProvider
        Dim b() As Byte = md5.ComputeHash(fs)
        fs.Close()
        Return ByteArrayToString(b)
    End Function

    ''' <summary>
    ''' In the default mode only tabByte is hashed and streamFichier is ignored; with blnAncienMode
    ''' the stream is hashed and tabByte is ignored.
    ''' </summary>
    Public Function Checksum(ByVal tabByte As Byte(), ByVal streamFichier As System.IO.Stream, Optional ByVal blnAncienMode As Boolean = False) As String
        'Cette fonction donne la clé d'intégrité d'un fichier (une clé MD5 = 128 bits).

        If blnAncienMode Then
            ' An upper bound of Length makes Length + 1 elements, and one Read from the current
            ' position fills at most Length of them. The digest thus covers the stream bytes plus
            ' a trailing zero byte, and it differs from the default mode's hash of the same bytes.
            Dim TabOctetLu(streamFichier.Length) As Byte
            streamFichier.Read(TabOctetLu, 0, streamFichier.Length)

            Dim md5 As New MD5CryptoServiceProvider
            Dim b() As Byte = md5.ComputeHash(TabOctetLu)
            Return ByteArrayToString(b)
        Else
            Dim md5 As New MD5CryptoServiceProvider
            Dim b() As Byte = md5.ComputeHash(tabByte)
            Return ByteArrayToString(b)
        End If

    End Function

    ''' -----------------------------------------------------------------------------
    ''' Project	 : RalreRex.Util
    ''' Function	 : GestionDesFichiers.CopyDirectory
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Copie un dossier + son contenu
    ''' </summary>
    ''' <param name="strCheminRepertoireOrigine">Chemin  du dossier à copier</param>
    ''' <param name="strCheminRepertoireDestination">Le chemin du dossier après la copie</param>
    ''' <returns>TRUE si succès ou FALSE</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function CopyDirectory(ByVal strCheminRepertoireOrigine As String, ByVal strCheminRepertoireDestination As String) As Boolean
        ' Any exception stops the copy and returns False; files already copied stay in the
        ' destination.
        Try
            If Not Directory.Exists(strCheminRepertoireDestination) Then Directory.CreateDirectory(strCheminRepertoireDestination)

            For Each strFichier As String In Directory.GetFiles(strCheminRepertoireOrigine)
                ' The destination path replaces every occurrence of the origin text in the source
                ' path, so origin C:\A and destination D:\B map C:\A\x.txt to D:\B\x.txt. Files
                ' already present at the destination are skipped, never overwritten.
                If Not File.Exists(strFichier.Replace(strCheminRepertoireOrigine, strCheminRepertoireDestination)) Then
                    File.Copy(strFichier, strFichier.Replace(strCheminRepertoireOrigine, strCheminRepertoireDestination))
                End If
            Next

            For Each strRep As String In Directory.GetDirectories(strCheminRepertoireOrigine)
                ' Recurses with the same prefix substitution; a False from any subfolder ends the
                ' loop and is passed up.
                If Not CopyDirectory(strRep, strRep.Replace(strCheminRepertoireOrigine, strCheminRepertoireDestination)) Then Return False
            Next

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ''' -----------------------------------------------------------------------------
    ''' Project	 : RalreRex.Util
    ''' Function	 : GestionDesFichiers.SortFileBySize
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Tri les fichiers Path par leur taille
    ''' </summary>
    ''' <param name="lstPath">La liste de fichier de type List(Of String)</param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub SortFileBySize(ByRef lstPath As List(Of String))

        ' Sorts the list in place by ascending byte size, reading each size from disk at every
        ' comparison. List.Sort is not stable, so files of equal size may change order, and a
        ' missing file makes FileInfo.Length throw and aborts the sort.
        lstPath.Sort(Function(strPath1, strPath2)
                         Dim fic1 As New System.IO.FileInfo(strPath1)
                         Dim fic2 As New System.IO.FileInfo(strPath2)
                         Return fic1.Length.CompareTo(fic2.Length)
                     End Function)

    End Sub

End Module

''' <summary>
''' Every string passes through the ANSI entry points, so characters outside the system code page do
''' not survive a round trip.
''' </summary>
Public Module GestionDesFichiersIni

    ''' <summary>
    ''' Buffer size in characters for each read; the API cuts longer values to fit.
    ''' </summary>
    Private Const MAX_ENTRY As Integer = 32768

    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer

    Private Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Long

    ''' <summary>
    ''' Paths of the two INI files beside the executable, computed once when the module is first
    ''' used.
    ''' </summary>
    Public gstrPathBPEtewIni As String = My.Application.Info.DirectoryPath & "\BP_ETEW.INI"
    Public gstrPathRalreRexIni As String = My.Application.Info.DirectoryPath & "\RalreRex.ini"

    ''' <summary>
    ''' Returns the value of Variable under [Entete], or StrDefault when the key is absent. An
    ''' exception from the call itself, such as a marshalling failure, also yields StrDefault.
    ''' </summary>
    Public Function LireFichierINI(ByVal strCheminFichier As String, ByVal Entete As String, ByVal Variable As String, Optional ByVal StrDefault As String = "") As String
        Dim Résultat As System.Text.StringBuilder
        Dim ValDefaut As String
        Dim Taille As Integer

        ValDefaut = StrDefault
        Résultat = New System.Text.StringBuilder(MAX_ENTRY)

        Try
            Taille = GetPrivateProfileString(Entete, Variable, ValDefaut, Résultat, MAX_ENTRY, strCheminFichier)
            LireFichierINI = Résultat.ToString
        Catch ex As Exception
            LireFichierINI = ValDefaut
        End Try
    End Function

    ''' <summary>
    ''' Returns the API result directly, nonzero on success. As the Win32 function defines, a
    ''' Nothing value deletes the key and a Nothing Variable deletes the section.
    ''' </summary>
    Public Function EcrireFichierINI(ByVal strCheminFichier As String, ByVal Entete As String, ByVal Variable As String, ByVal Valeur As String) As Long
        EcrireFichierINI = WritePrivateProfileString(Entete, Variable, Valeur, strCheminFichier)
    End Function

    Public Function GestionFichiersIniCreerFichierINIBPeuro() As Boolean

        ' Writes into RalreRex.ini beside the executable. Listed keys are overwritten and other
        ' keys are kept.
        Dim StrCheminFichierINI As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "RalreRex.ini")
        ' Writes through the class wrapper, one key per call, each call opening and updating the
        ' file separately.
        Dim objFichierIni As New GestionDesFichiersIni.GestionFichierIni(StrCheminFichierINI)
        Dim Numero As Integer = 0

        Try

            ' EcrireINI drops the API result, so this Try catches only exceptions, and a write
            ' that fails without throwing still ends with True.
            objFichierIni.EcrireINI("GENERAL", "DernMiseAJour", "")
            objFichierIni.EcrireINI("GENERAL", "NumVersion", "32")
            objFichierIni.EcrireINI("GENERAL", "DateDernUtil", "")
            objFichierIni.EcrireINI("GENERAL", "Historique", "999")
            objFichierIni.EcrireINI("GENERAL", "DelaiSauv", "30")
            objFichierIni.EcrireINI("GENERAL", "DelaiRappel", "10")
            objFichierIni.EcrireINI("GENERAL", "BordSimp", "0")
            objFichierIni.EcrireINI("GENERAL", "MediaUtilise", "1")
            objFichierIni.EcrireINI("GENERAL", "CheminDisquette", "")
            objFichierIni.EcrireINI("GENERAL", "ETEBAC", System.IO.Path.Combine(My.Application.Info.DirectoryPath, "Turbo_Teletransmission.exe"))
            objFichierIni.EcrireINI("GENERAL", "Profil", "")
            objFichierIni.EcrireINI("GENERAL", "Tooltip", "True")
            objFichierIni.EcrireINI("GENERAL", "CheminSauvegardeAuto", "")
            objFichierIni.EcrireINI("GENERAL", "ActiverCompressionBase", "1")
            ' The vbCrLf appended to the last key of a section is passed to the API as part of the
            ' value text.
            objFichierIni.EcrireINI("GENERAL", "ActiverMAJAuto", "1" & vbCrLf)

            objFichierIni.EcrireINI("Portefeuille", "SaisieAdr", "-1" & vbCrLf)

            objFichierIni.EcrireINI("Virements Internationaux", "IndiceDebitRemise", "2")
            objFichierIni.EcrireINI("Virements Internationaux", "CodeEco", "010")
            objFichierIni.EcrireINI("Virements Internationaux", "CodeFrais", "14")
            objFichierIni.EcrireINI("Virements Internationaux", "ModeReg", "0" & vbCrLf)


            objFichierIni.EcrireINI("Prelevements", "GeneAuto", "0" & vbCrLf)

            objFichierIni.EcrireINI("Releves", "InteAuto", "0")
            objFichierIni.EcrireINI("Releves", "InteForce", "0")
            objFichierIni.EcrireINI("Releves", "InteRemise", "1")
            objFichierIni.EcrireINI("Releves", "EditEquiv", "0")
            objFichierIni.EcrireINI("Releves", "SuppAuto", "0")
            objFichierIni.EcrireINI("Releves", "TypeFichierAutres", "0,240")
            objFichierIni.EcrireINI("Releves", "EditionRapport", "0")
            objFichierIni.EcrireINI("Releves", "AffichageLibelle", "-1")
            objFichierIni.EcrireINI("Releves", "RelScenario", "")
            objFichierIni.EcrireINI("Releves", "CreationEcrDetail", "-1")
            objFichierIni.EcrireINI("Releves", "EditionAuto", "0" & vbCrLf)

            ' Stores the current date as month/day/year with no zero padding, whatever the culture
            ' settings.
            objFichierIni.EcrireINI("SAUVEGARDE", "DernSauvegarde", Today.Month & "/" & Today.Day & "/" & Today.Year)
            objFichierIni.EcrireINI("SAUVEGARDE", "CheminSauvegarde", "")
            objFichierIni.EcrireINI("SAUVEGARDE", "NomFichier", "")
            objFichierIni.EcrireINI("SAUVEGARDE", "Taille", vbCrLf)

            objFichierIni.EcrireINI("Transmission", "EditionDetaillee", "-1" & vbCrLf)

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ' ===========================
    '     Division de "Classe" permettant d'utiliser les Fonctions INI comme
    '         une classe
    ' ===========================
    Public Class GestionFichierIni

        Private Declare Ansi Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer

        Private Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (<MarshalAs(UnmanagedType.LPStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFileName As String) As Long


        ''' <summary>
        ''' INI path passed to every API call; set once in the constructor.
        ''' </summary>
        Private Fichier As String
        ''' <summary>
        ''' Copy of the module's 32768 buffer size, used for both value reads and section-name
        ''' reads.
        ''' </summary>
        Private MAX_ENTRY As Integer = GestionDesFichiersIni.MAX_ENTRY

        ' Par défaut MAX_ENTRY = 32768
        '---------------------------------------------
        ' Rend une valeur d'un fichier INI
        ' Si pas trouve rend la valeur par défaut
        '-------------------------------------------- 
        ' Création de la classe avec paramétrage
        ' ===========================
        '     Creation de la classe
        ' ===========================
        Public Sub New(ByVal FichierPP As String)
            Fichier = FichierPP
        End Sub
        ' ===========================
        '     Lecture d'une valeur
        ' ===========================
        Public Function LireINI(ByVal Entete As String, ByVal Variable As String, Optional ByVal strValeurParDefautPP As String = "-1") As String
            Dim Résultat As System.Text.StringBuilder
            Dim ValDefaut As String
            Dim Taille As Integer
            ' Unlike LireFichierINI, the default returned when the key is absent and no default is
            ' given is "-1".
            ValDefaut = strValeurParDefautPP
            Résultat = New System.Text.StringBuilder(MAX_ENTRY)

            Try
                Taille = GetPrivateProfileString(Entete, Variable, ValDefaut, Résultat, MAX_ENTRY, Fichier)
                LireINI = Résultat.ToString
            Catch ex As Exception
                LireINI = ValDefaut
            End Try

        End Function

        ' ===========================
        '   Ecriture d'une valeur
        ' ===========================
        Public Function EcrireINI(ByVal Entete As String, ByVal Variable As String, ByVal Valeur As String) As Long
            ' The API's success flag is dropped, so callers always get 0.
            WritePrivateProfileString(Entete, Variable, Valeur, Fichier)
            EcrireINI = 0
        End Function

        ' =======================================
        '   Supprime un paramètre
        '   ou toutes les clés d'une entête
        ' =======================================
        Public Function SupprimeINI(ByVal Entete As String, Optional ByVal Variable As String = Nothing) As Long
            Dim Retour As Long
            Dim rien As String = Nothing

            ' A Nothing value deletes Variable; when Variable is also Nothing the whole [Entete]
            ' section goes. Retour is never assigned, so the function returns 0.
            WritePrivateProfileString(Entete, Variable, rien, Fichier)
            ' Si une variable alors elle ne doit pas exister
            ' si pas de variable alors Entete n'existe pas

            SupprimeINI = Retour
        End Function

        ' ===========================
        '  Donne un ArrayList
        '  comprenant les différentes
        '      sections du fichier
        ' ===========================
        Public Function SectionsINI() As ArrayList
            Dim Retour As New ArrayList
            ' Allocates MAX_ENTRY + 1 bytes; the API fills it with names each ended by a zero byte
            ' and closes the list with one more zero byte.
            Dim ReturnedString(MAX_ENTRY) As Byte
            Dim myString As String
            Dim myIndex As Integer = 0

            Dim Resultat As Int32
            Try
                ' Resultat is the number of bytes copied, without the final terminator; an
                ' exception from the call returns an empty list.
                Resultat = GetPrivateProfileSectionNames(ReturnedString, MAX_ENTRY, Fichier)
            Catch
                Return Retour
            End Try

            Dim encod As ASCIIEncoding = New ASCIIEncoding()
            If Resultat > 0 Then
                ' ASCII decoding turns every byte above 127 into "?", so section names with
                ' accented letters come back altered.
                myString = encod.GetString(ReturnedString)

                Dim Pos As Integer = 0
                Dim OldPos As Integer = -1
                Resultat = 0

                Dim Boucle As Integer = 0
                Do While True
                    Pos = myString.IndexOf(Chr(0), OldPos + 1)
                    ' Two adjacent zeros mark the end of the list, and no further zero means the
                    ' buffer is used up; either case stops the scan.
                    If (Pos - OldPos = 1) OrElse (Pos = -1) Then
                        Exit Do
                    End If
                    Try
                        ' The length Pos - OldPos - 1 leaves out each name's terminating Chr(0).
                        ' For example, "A" Chr(0) "BC" Chr(0) Chr(0) yields "A" and then "BC".
                        Retour.Add(myString.Substring(OldPos + 1, Pos - OldPos - 1))
                    Catch
                    End Try
                    OldPos = Pos
                Loop

            End If

            SectionsINI = Retour
        End Function

        ''' <summary>
        ''' A byte array marshals as a raw buffer, so the zero bytes separating names are kept for
        ''' the parsing loop.
        ''' </summary>
        Private Declare Function GetPrivateProfileSectionNames Lib "kernel32.dll" Alias "GetPrivateProfileSectionNamesA" (ByVal lpszReturnBuffer() As Byte,
                                ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    End Class

End Module
